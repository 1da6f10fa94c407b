''' <summary>
''' Covers saving, editing, undoing and cancelling returns, and what each writes to the header,
''' line, batch and link tables. EnterReturn keys in a standard two-line return. SaveReturn saves it
''' and hands back the open form for further steps. Each test resets the masters first and reads the
''' results back with scalar queries. The global year tag and trial date are set directly where a
''' test needs them.
''' </summary>
Public Class SaveTests
    ''' <summary>New return in store 1 for V001 with lines 1001 (3 packs 5 loose, 10%) and 1002 (2 loose), cartage 30.</summary>
    Private Function EnterReturn(ByVal form As POUpdtPRT, Optional ByVal vendor As String = "V001") As DataGridView
        Dim grid = NewReturnWithLine(form)
        ' Store index 0 is store 1; index 1 is refused as an invalid prefix in the refusal test.
        form.locadesc.SelectedIndex = 0
        form.corrcode.Text = vendor
        form.remarks.Text = "damaged"
        form.BAdd1.PerformClick()
        TypeCell(grid, 1, "itemcode", "1002")
        TypeCell(grid, 1, "qtyp", "2")
        form.cartamnt.Text = "30"
        Return grid
    End Function

    Private Function SaveReturn(Optional ByVal docType As String = "PRT") As POUpdtPRT
        Dim form = OpenForm(docType:=docType)
        ' Saving must raise no dialog at all, so any message fails the test before the form is
        ' returned.
        Using dialogs As New Dialogs()
            EnterReturn(form)
            form.cmdSav.PerformClick()
            Assert.Empty(dialogs.Messages)
        End Using
        Return form
    End Function

    <Fact>
    Public Sub SavePostsTheReturnItsStockBatchesAndGlLink()
        ResetDatabase(Seed.Masters)
        Using form = SaveReturn()
            ' Numbers take the store prefix, a two-digit year and a four-digit sequence, which
            ' starts at 0001 on an empty table.
            Dim number = "MS" & Format(Date.Today, "yy") & "-0001"
            Assert.Equal(number, form.vochno.Text)
            Assert.False(form.cmdSav.Enabled)
            Assert.Equal(2, form.DataGridView1.Rows.Count)
            Assert.Equal("V001|Acme Traders|555-0101|1|30|damaged|OPEN", Scalar("select concat_ws('|',corrcode,prtyname,telno,locacode,cartamnt,remarks,docstatus) from glmast where vochno='" & number & "'"))
            ' A return credits stock: each line is type C with sign -1, and its quantity and
            ' amount go to the credit columns. Each line also gets its own batch.
            Assert.Equal("C|-1|41|108.5;C|-1|2|23", Scalar("select group_concat(concat_ws('|',drcrtype,drcrsign,crqty,cramount) order by tranno separator ';') from ictran where iscancel=0 and batchid<>''"))
            Assert.Equal("2", Scalar("select count(*) from icbatchmast where iscancel=0"))
            ' Each item line debits the vendor and credits P100. Cartage has no debit account and
            ' credits the vendor 30.
            Assert.Equal("V001|P100|108.5|Purchased Returned Item: Widget Vendor: Acme Traders;V001|P100|23|Purchased Returned Item: Gadget Vendor: Acme Traders;|V001|30|To Record Cartage Expenses",
                         Scalar("select group_concat(concat_ws('|',ifnull(dracctcode,''),cracctcode,dramount,drremarks) order by tranno separator ';') from gltranlink where iscancel=0"))
            form.cmdNew.PerformClick()
            form.BAdd1.PerformClick()
            TypeCell(form.DataGridView1, 0, "itemcode", "1001")
            ' After the return takes out 41, a new line for 1001 shows stock of -41.
            Assert.Equal(-41.0, CDbl(form.GridStock.Rows(0).Cells("Stock").Value))
        End Using
    End Sub

    ''' <summary>
    ''' Four refusals come in order: no lines, a blank vendor, a store without a valid prefix, and a
    ''' trial date of today. Nothing is written, and save stays enabled.
    ''' </summary>
    <Fact>
    Public Sub SaveIsRefusedWithoutLinesVendorStoreOrPrefixAndAfterTheTrial()
        ResetDatabase(Seed.Masters)
        Using form = OpenForm(), dialogs As New Dialogs()
            form.cmdNew.PerformClick()
            form.corrcode.Text = "V001"
            form.cmdSav.PerformClick()
            EnterReturn(form, vendor:="")
            form.cmdSav.PerformClick()
            form.corrcode.Text = "V001"
            form.locadesc.SelectedIndex = 1
            form.cmdSav.PerformClick()
            form.locadesc.SelectedIndex = 0
            sSystChck = Format(Date.Today, "yyyy-MM-dd")
            form.cmdSav.PerformClick()
            Assert.Equal({"No Child Transactions exist, save will not process further", "Invalid Party Code, Document cannot be Saved!",
                          "Invalid Location Prefix Selected, Document cannot be Saved!", "Trial Period has been expired -- Contact Admin"}, dialogs.Messages)
            Assert.Equal("0", Scalar("select (select count(*) from glmast)+(select count(*) from ictran)"))
            Assert.True(form.cmdSav.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub SaveTakesANumberWithAQuoteAndTheYearTables()
        ' The prefix O'K carries a quote, and the number built from it must still save and be
        ' found.
        ResetDatabase(Seed.Masters.Concat({"update icloca set locaprefix='O''K' where locacode=1"}).ToArray())
        Using form = SaveReturn()
            Assert.Equal("O'K" & Format(Date.Today, "yy") & "-0001", form.vochno.Text)
            Assert.Equal("1|2|2", Scalar("select concat_ws('|',(select count(*) from glmast where corrcode='V001'),(select count(*) from ictran where iscancel=0),(select count(*) from icbatchmast))"))
        End Using
        ' Copies of the year tables with suffix 25 are created and filled. With sYearTag set to
        ' "25", the save writes only to glmast25 and ictran25, leaving glmast empty.
        ResetDatabase(Seed.Masters.Concat({"glaccts", "icitems", "icitemctrl", "glmast", "ictran", "icbatchmast", "icbatchtran", "gltran", "gltranlink"}.Select(Function(t) "create table " & t & "25 like " & t & "; insert into " & t & "25 select * from " & t)).ToArray())
        Using form = OpenForm(), dialogs As New Dialogs()
            sYearTag = "25"
            EnterReturn(form)
            form.cmdSav.PerformClick()
            Assert.Equal("0|1|V001|2", Scalar("select concat_ws('|',(select count(*) from glmast),count(*),max(corrcode),(select count(*) from ictran25)) from glmast25"))
        End Using
    End Sub

    ''' <summary>
    ''' Editing replaces the lines rather than adding to them, so the counts stay at 2 lines, 2
    ''' batches, 3 links and 1 header. Four units at 10 is 40, plus 17% tax rounded to 7, giving 47.
    ''' The total is 108.5 plus 47, which is 155.5.
    ''' </summary>
    <Fact>
    Public Sub EditReplacesTheLines()
        ResetDatabase(Seed.Masters)
        Using form = SaveReturn(), dialogs As New Dialogs()
            Dim number = form.vochno.Text
            form.cmdEdt.PerformClick()
            TypeCell(form.DataGridView1, 1, "qtyp", "4")
            form.cmdSav.PerformClick()
            Assert.Equal(number, form.vochno.Text)
            Assert.Equal("2|2|3|1", Scalar("select concat_ws('|',(select count(*) from ictran),(select count(*) from icbatchmast),(select count(*) from gltranlink),(select count(*) from glmast))"))
            Assert.Equal("4|47", Scalar("select concat_ws('|',qty,netamnt) from ictran where itemcode=1002"))
            Assert.Equal("155.5", form.gnetamnt.Text)
        End Using
    End Sub

    ''' <summary>
    ''' Undo on a saved return reloads what was saved and re-enables Edit. On a new return it clears
    ''' everything.
    ''' </summary>
    <Fact>
    Public Sub UndoRestoresTheSavedReturnOrEmptiesANewOne()
        ResetDatabase(Seed.Masters)
        Using form = SaveReturn()
            form.cmdEdt.PerformClick()
            form.remarks.Text = "changed"
            TypeCell(form.DataGridView1, 1, "qtyp", "9")
            form.cmdRev.PerformClick()
            Assert.Equal({"damaged", "2"}, {form.remarks.Text, CStr(form.DataGridView1.Rows(1).Cells("qtyp").Value)})
            Assert.True(form.cmdEdt.Enabled)
            form.cmdNew.PerformClick()
            form.corrcode.Text = "V002"
            form.BAdd1.PerformClick()
            form.cmdRev.PerformClick()
            Assert.Equal({"", "", "0"}, {form.vochno.Text, form.corrcode.Text, CStr(form.DataGridView1.Rows.Count)})
        End Using
    End Sub

    ''' <summary>
    ''' Answering No leaves every line uncancelled. After Yes, the lines, batches, links and header
    ''' are all flagged, and the header records ADMIN and the current hour. A reloaded cancelled
    ''' return shows its label and disables edit, cancel, preview and print.
    ''' </summary>
    <Fact>
    Public Sub CancelMarksTheReturnCancelledEverywhere()
        ResetDatabase(Seed.Masters)
        Dim number As String
        Using form = SaveReturn(), dialogs As New Dialogs(DialogResult.No)
            number = form.vochno.Text
            form.cmdDel.PerformClick()
            Assert.Equal("0", Scalar("select sum(iscancel) from ictran"))
            dialogs.Messages.Clear()
        End Using
        Using form = OpenForm(linkDoc:=number), dialogs As New Dialogs(DialogResult.Yes)
            form.cmdDel.PerformClick()
            Assert.Equal("Document Cancelled Seccessfully!", dialogs.Messages.Last())
        End Using
        Assert.Equal("1|1|1|ADMIN|1", Scalar("select concat_ws('|',(select min(iscancel) from ictran),(select min(iscancel) from icbatchmast),(select min(iscancel) from gltranlink),cancuser,iscancel) from glmast where cancdate<>''"))
        Assert.Equal(Format(Now, "yyyy/MM/dd HH"), Left(Scalar("select cancdate from glmast"), 13))
        Using form = OpenForm(linkDoc:=number)
            Assert.True(form.isCancel.Visible)
            Assert.False(form.cmdEdt.Enabled Or form.cmdDel.Enabled Or form.cmdPrvw.Enabled Or form.cmdPrnt.Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' Cancelling fails once icbatchtran is gone, and the link rows stay uncancelled.
    ''' </summary>
    <Fact>
    Public Sub FailedCancelKeepsTheGlLink()
        ResetDatabase(Seed.Masters)
        Using form = SaveReturn(), dialogs As New Dialogs(DialogResult.Yes)
            exec_sql(dsnCompType, dsnCompStr, "drop table icbatchtran")
            form.cmdDel.PerformClick()
            Assert.StartsWith("Cancellation Failed", dialogs.Messages.Last())
            Assert.Equal("0", Scalar("select max(iscancel) from gltranlink"))
        End Using
    End Sub

    ''' <summary>
    ''' A sales row that uses the return's batch for 1002 marks it consumed, which shows the label
    ''' and blocks edit and cancel.
    ''' </summary>
    <Fact>
    Public Sub ConsumedBatchesLockEditAndCancelWithStockChecking()
        ResetDatabase(Seed.Masters)
        Dim number As String
        Using form = SaveReturn()
            number = form.vochno.Text
        End Using
        exec_sql(dsnCompType, dsnCompStr, "insert into icbatchtran (brancode,vochtype,vochno,itemcode,batchid,iscancel) select 1,'SLS','S1',itemcode,batchid,0 from ictran where itemcode=1002")
        Using form = OpenForm(linkDoc:=number)
            Assert.True(form.isConsumed.Visible)
            Assert.False(form.cmdEdt.Enabled Or form.cmdDel.Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' A purchase receipt posts the opposite way to a return: the lines are debits with sign 1. The
    ''' link debits P100 and credits the vendor, with a "Purchased Item" remark.
    ''' </summary>
    <Fact>
    Public Sub PurchaseReceiptPostsDebits()
        ResetDatabase(Seed.Masters)
        Using form = SaveReturn("PUR")
            Assert.Equal("D|1|41|108.5", Scalar("select concat_ws('|',drcrtype,drcrsign,drqty,dramount) from ictran where itemcode=1001"))
            Assert.Equal("P100|V001|Purchased Item: Widget Vendor: Acme Traders", Scalar("select concat_ws('|',dracctcode,cracctcode,drremarks) from gltranlink where itemcode=1001"))
        End Using
    End Sub
End Class
