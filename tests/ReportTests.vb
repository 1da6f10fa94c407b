''' <summary>
''' Checks preview and print of a saved return. SavedReturn seeds one return with two lines, a 5%
''' invoice discount and an invoice discount amount of 7. Preview opens a ShowReport window whose
''' viewer holds a parameter text box and a grid of report rows. Print instead writes the report
''' text to a file in the temp folder and opens no window. Both depend on a loaded document and on
''' the access the form is opened with.
''' </summary>
Public Class ReportTests
    Private Shared ReadOnly SavedReturn() As String = Seed.Masters.Concat({
        "insert into glmast (brancode,vochtype,vochno,vochdate,corrcode,prtyname,locacode,cartamnt,invdiscp,invdisca,docstatus,iscancel) values (1,'PRT','MS26-0001','2026-12-01','V001','Acme Traders',1,30,5,7,'OPEN',0)",
        "insert into ictran (brancode,vochtype,vochno,tranno,itemcode,qtyc,qtyp,qty,rate,amount,discpct,discamnt,staxpct,staxamnt,netamnt,iscancel) values " &
        "(1,'PRT','MS26-0001',1,1001,3,5,41,2.5,102.5,10,10,17,16,108.5,0),(1,'PRT','MS26-0001',2,1002,0,2,2,10,20,0,0,17,3,23,0)"}).ToArray()

    ''' <summary>
    ''' The parameters appear in order: company name, discount percentage, then discount amount. The
    ''' grid holds one row per saved line, joined to the vendor and item names.
    ''' </summary>
    <Fact>
    Public Sub PreviewShowsTheParametersAndOneRowPerLine()
        ResetDatabase(SavedReturn)
        Using form = OpenForm(linkDoc:="MS26-0001")
            form.cmdPrvw.PerformClick()
            Using viewer = Application.OpenForms.OfType(Of ShowReport).Single()
                Dim grid = viewer.CrystalReportViewer1.Controls.OfType(Of DataGridView).Single()
                Assert.Equal({"Parameter 0: Demo Traders (Pvt) Ltd", "Parameter 1: 5", "Parameter 2: 7"}, viewer.CrystalReportViewer1.Controls.OfType(Of TextBox).Single().Lines)
                Assert.Equal("MS26-0001 V001 Acme Traders 1001 Widget 41 2.5 108.5;MS26-0001 V001 Acme Traders 1002 Gadget 2 10 23",
                             String.Join(";", grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join(" ", {"vochno", "PrtyCode", "PrtyName", "itemcode", "itemdesc", "qty", "rate", "netamnt"}.Select(Function(c) r.Cells(c).Value)))))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub PrintWritesTheReportTextAndShowsNoViewer()
        ResetDatabase(SavedReturn)
        ' The file is deleted first, so reading it proves this print wrote it.
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "POPrntPUR.txt")
        IO.File.Delete(file)
        Using form = OpenForm(linkDoc:="MS26-0001")
            form.cmdPrnt.PerformClick()
            Assert.Empty(Application.OpenForms.OfType(Of ShowReport))
            Dim text = IO.File.ReadAllText(file)
            Assert.StartsWith("Parameter 0: Demo Traders (Pvt) Ltd", text)
            Assert.Contains(vbTab & "Gadget" & vbTab, text)
        End Using
    End Sub

    ''' <summary>
    ''' With this access value both buttons stay off even though a document is loaded. On a fresh
    ''' form, a number with no saved return makes preview report missing data instead of opening a
    ''' viewer.
    ''' </summary>
    <Fact>
    Public Sub PreviewNeedsADocumentItsDataAndPrintAccess()
        ResetDatabase(SavedReturn)
        Using form = OpenForm(access:="1110", linkDoc:="MS26-0001")
            Assert.False(form.cmdPrvw.Enabled Or form.cmdPrnt.Enabled)
        End Using
        Using form = OpenForm(), dialogs As New Dialogs()
            Assert.False(form.cmdPrvw.Enabled)
            form.vochno.Text = "NONE"
            form.cmdPrvw.PerformClick()
            Assert.Equal({"Data not exist for selected criteria"}, dialogs.Messages)
        End Using
    End Sub
End Class
