''' <summary>
''' Covers building a return from open purchase orders. Orders seeds two open orders for V001, one
''' cancelled order for V002, and a receipt of 15 against P-100's first line. The finder lists open
''' order lines and filters them by vendor, number and item. Ticked orders go back to the form after
''' a Yes confirmation. The form then copies the first order's header, fills lines with the quantity
''' still open, and locks vendor and line editing.
''' </summary>
Public Class PickTests
    Private Shared ReadOnly Orders() As String = Seed.Masters.Concat({
        "insert into glmast (brancode,vochtype,vochno,vochdate,corrcode,prtyname,refno,remarks,cartamnt,invdiscp,iscancel) values " &
        "(1,'POR','P-100','2026-12-01','V001','Acme Traders','REF-1','rush',20,2,0),(1,'POR','P-200','2026-12-02','V001','Acme Traders','REF-2','',0,0,0),(1,'POR','P-300','2026-12-03','V002','Beta Supplies','','',0,0,1)",
        "insert into ictran (brancode,vochtype,vochno,tranno,itemcode,qty,rate,amount,stcktran,drcrsign,porno,iscancel) values " &
        "(1,'POR','P-100',1,1001,50,2.5,125,0,0,'',0),(1,'POR','P-100',2,1002,20,10,200,0,0,'',0),(1,'POR','P-200',1,1001,10,2.5,25,0,0,'',0),(1,'POR','P-300',1,1002,5,10,50,0,0,'',0)," &
        "(1,'PUR','MS26-0009',1,1001,15,2.5,37.5,1,1,'P-100',0)"}).ToArray()

    ''' <summary>A finder answer: ticks the rows of the given P/O numbers, then Proceed.</summary>
    Private Shared Function Tick(ByVal ParamArray numbers() As String) As Action(Of Form)
        Return Sub(f)
                   Dim grid As DataGridView = f.Controls.Find("FindGrid", True)(0)
                   For Each row As DataGridViewRow In grid.Rows
                       If numbers.Contains(CStr(row.Cells("PONumber").Value)) Then
                           ' The current cell is moved onto the tick box before the value is set,
                           ' as a user's click would.
                           grid.CurrentCell = row.Cells("Selected")
                           row.Cells("Selected").Value = 1
                       End If
                   Next
                   ' Proceed is pressed only after every matching row is ticked, so all the given
                   ' orders go back together.
                   CType(f.Controls.Find("FindNow", True)(0), Button).PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' The header comes from P-100, and porno holds the picked numbers quoted. Lines carry the open
    ''' quantity, 35 for 1001. One carton typed on the first line saves as 12, the pack size, and 2
    ''' loose units on the second saves as 2.
    ''' </summary>
    <Fact>
    Public Sub PickedOrderFillsTheReturnWithTheOpenQuantities()
        ResetDatabase(Orders)
        Using form = OpenForm(), dialogs As New Dialogs(Tick("P-100"), DialogResult.Yes)
            form.cmdNew.PerformClick()
            form.pickPOR.PerformClick()
            Assert.Equal({"'P-100'", "V001", "Acme Traders", "REF-1", "rush", "20", "2"}, {form.porno.Text, form.corrcode.Text, form.prtyname.Text, form.refno.Text, form.remarks.Text, form.cartamnt.Text, form.invdiscp.Text})
            Assert.True(form.corrcode.ReadOnly)
            Assert.False(form.h_corrcode.Enabled Or form.BAdd1.Enabled Or form.BDel1.Enabled)
            Dim grid = form.DataGridView1
            Assert.Equal("1001 35 P-100;1002 20 P-100", String.Join(";", grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("itemcode").Value & " " & r.Cells("porqty").Value & " " & r.Cells("porno").Value)))
            Assert.True(grid.Columns("itemcode").ReadOnly)
            TypeCell(grid, 0, "qtyc", "1")
            TypeCell(grid, 1, "qtyp", "2")
            form.cmdSav.PerformClick()
            Assert.Equal("1001 12 P-100;1002 2 P-100", Scalar("select group_concat(concat_ws(' ',itemcode,qty,porno) order by tranno separator ';') from ictran where vochtype='PRT'"))
        End Using
    End Sub

    ''' <summary>
    ''' The finder shows each line's ordered quantity, so 50 appears for P-100/1001 rather than the
    ''' open 35. Beta's only order is cancelled, so filtering on Beta empties the list. Clearing a
    ''' filter brings every line back. Closing the first finder picks nothing and leaves line
    ''' buttons enabled. The second pick then loads both orders' three lines.
    ''' </summary>
    <Fact>
    Public Sub FinderListsOpenOrderLinesAndFiltersThem()
        ResetDatabase(Orders)
        Dim seen As New List(Of String)
        Dim look As Action(Of Form) = Sub(f)
                                          Dim grid As DataGridView = f.Controls.Find("FindGrid", True)(0)
                                          Dim rows = Function() String.Join(",", grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("PONumber").Value & "/" & r.Cells("itemcode").Value))
                                          seen.Add(rows())
                                          seen.Add(String.Join(",", grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("VendorName").Value & " " & r.Cells("itemdesc").Value & " " & r.Cells("porqty").Value)))
                                          For Each typed As String In {"FindAcct:Beta", "FindAcct:", "findvoch:200", "findvoch:", "FindItem:Gad"}
                                              CType(f.Controls.Find(typed.Split(":"c)(0), True)(0), TextBox).Text = typed.Split(":"c)(1)
                                              seen.Add(rows())
                                          Next
                                          f.Close()
                                      End Sub
        Using form = OpenForm(), dialogs As New Dialogs(look, Tick("P-100", "P-200"), DialogResult.Yes)
            form.cmdNew.PerformClick()
            form.pickPOR.PerformClick()
            Assert.Equal({"P-100/1001,P-100/1002,P-200/1001", "Acme Traders Widget 50,Acme Traders Gadget 20,Acme Traders Widget 10", "", "P-100/1001,P-100/1002,P-200/1001", "P-200/1001", "P-100/1001,P-100/1002,P-200/1001", "P-100/1002"}, seen)
            Assert.True(form.BAdd1.Enabled And form.BDel1.Enabled)
            form.pickPOR.PerformClick()
            Assert.Equal("'P-100','P-200'", form.porno.Text)
            Assert.Equal("1001 10 P-200;1001 35 P-100;1002 20 P-100", String.Join(";", form.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("itemcode").Value & " " & r.Cells("porqty").Value & " " & r.Cells("porno").Value).OrderBy(Function(t) t)))
        End Using
    End Sub

    ''' <summary>
    ''' P-10 is added so that unticking it must not touch P-100, whose number starts the same way.
    ''' The list keeps tick order and drops only the exact number unticked.
    ''' </summary>
    <Fact>
    Public Sub TickingAndUntickingKeepsTheListExact()
        ResetDatabase(Orders.Concat({"insert into glmast (brancode,vochtype,vochno,corrcode,iscancel) values (1,'POR','P-10','V001',0)"}).ToArray())
        Dim lists As New List(Of String)
        Dim clicks As Action(Of Form) = Sub(f)
                                            Dim grid As DataGridView = f.Controls.Find("FindGrid", True)(0)
                                            For Each click As String In {"P-100:1", "P-10:1", "P-200:1", "P-200:0", "P-10:0"}
                                                Dim row = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("PONumber").Value) = click.Split(":"c)(0))
                                                grid.CurrentCell = row.Cells("Selected")
                                                row.Cells("Selected").Value = Val(click.Split(":"c)(1))
                                                lists.Add(f.Controls.Find("SelectedPOs", True)(0).Text)
                                            Next
                                            f.Close()
                                        End Sub
        Using form = OpenForm(), dialogs As New Dialogs(clicks)
            form.cmdNew.PerformClick()
            form.pickPOR.PerformClick()
        End Using
        Assert.Equal({"P-100", "P-100,P-10", "P-100,P-10,P-200", "P-100,P-10", "P-100"}, lists)
    End Sub

    ''' <summary>
    ''' Answering No after ticking leaves the number, vendor and lines empty and the vendor still
    ''' editable.
    ''' </summary>
    <Fact>
    Public Sub AnsweringNoPicksNothing()
        ResetDatabase(Orders)
        Using form = OpenForm(), dialogs As New Dialogs(Tick("P-100"), DialogResult.No)
            form.cmdNew.PerformClick()
            form.pickPOR.PerformClick()
            Assert.Equal({"", ""}, {form.porno.Text, form.corrcode.Text})
            Assert.False(form.corrcode.ReadOnly)
            Assert.Equal(0, form.DataGridView1.Rows.Count)
        End Using
    End Sub
End Class
