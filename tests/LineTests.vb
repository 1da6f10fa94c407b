''' <summary>
''' Checks how a return line is filled and priced as an item is entered, and how the footer totals
''' follow. Each test resets the masters, opens the form and starts a new return with one entered
''' line. Cell edits and grid events then drive the form's line logic, and its text boxes and stock
''' grid are read back. Lookup answers are queued in the order the finders open.
''' </summary>
Public Class LineTests
    ''' <summary>
    ''' Qty 41 is 3 packs of 12 plus 5 loose, at 2.5 giving 102.5. The 10% discount of 10.25 shows
    ''' as 10. Tax at 17% of the remaining 92.5 is 15.725, shown as 16, so the line's net is 108.5.
    ''' </summary>
    <Fact>
    Public Sub ItemEntryFillsTheLineAndTotals()
        ResetDatabase(Seed.Masters)
        Using form = OpenForm()
            Dim grid = NewReturnWithLine(form)
            Dim cell = Function(name As String) CStr(grid.Rows(0).Cells(name).Value)
            Assert.Equal({"1", "Widget", "12", "CTN", "PCS", "17", "2.5"}, {cell("tranno"), cell("itemdesc"), cell("packsize"), cell("pkngunit"), cell("measunit"), cell("staxpct"), cell("rate")})
            Assert.Equal({"41", "102.5", "10", "16", "108.5"}, {cell("qty"), cell("amount"), cell("discamnt"), cell("staxamnt"), cell("netamnt")})
            Assert.Equal({"41", "102.5", "10", "16", "108.5"}, {form.tqty.Text, form.tamount.Text, form.tdiscamnt.Text, form.tstaxamnt.Text, form.gnetamnt.Text})
            ' An invoice discount of 5% on 108.5 is 5.425, shown as 5, leaving 103.5. Cartage of
            ' 30 then brings the final net to 133.5.
            form.invdiscp.Text = "5"
            form.cartamnt.Text = "30"
            Assert.Equal({"5", "103.5", "133.5"}, {form.invdisca.Text, form.tnetamnt.Text, form.nnetamnt.Text})
            form.BAdd1.PerformClick()
            Assert.Equal("2", CStr(grid.Rows(1).Cells("tranno").Value))
            form.BDel1.PerformClick()
            Assert.Equal(1, grid.Rows.Count)
        End Using
    End Sub

    ''' <summary>
    ''' A typed discount amount skips the percentage and is taken off directly: 108.5 less 8.5 is
    ''' 100.
    ''' </summary>
    <Fact>
    Public Sub TypedInvoiceDiscountAmountRefreshesTheTotals()
        ResetDatabase(Seed.Masters)
        Using form = OpenForm()
            NewReturnWithLine(form)
            form.invdisca.Text = "8.5"
            Assert.Equal("100", form.tnetamnt.Text)
        End Using
    End Sub

    ''' <summary>
    ''' Only the 60 received in 2020 counts as stock; the receipt of 5 dated 2099 is left out.
    ''' Clicking the line also copies its pack size and units to the header fields.
    ''' </summary>
    <Fact>
    Public Sub ClickingALineShowsItsStockPerStore()
        ResetDatabase(Seed.Masters.Concat({"insert into ictran (brancode,vochtype,vochno,vochdate,locacode,itemcode,qty,stcktran,drcrsign) values (1,'PUR','X1','2020-01-01',1,1001,60,1,1),(1,'PUR','X2','2099-01-01',1,1001,5,1,1)"}).ToArray())
        Using form = OpenForm()
            Dim grid = NewReturnWithLine(form)
            Raise(grid, "OnClick", EventArgs.Empty)
            Assert.Equal("Main Store", CStr(form.GridStock.Rows(0).Cells("StoreName").Value))
            Assert.Equal(60.0, CDbl(form.GridStock.Rows(0).Cells("Stock").Value))
            Assert.Equal({"12", "CTN", "PCS"}, {form.packsize.Text, form.pkngunit.Text, form.measunit.Text})
        End Using
    End Sub

    ''' <summary>
    ''' Three lookups take the three answers in turn. Typing "?" in the cell opens the first, F2 on
    ''' the item cell the second, and the button cell the third. The last pick also reloads the rate
    ''' of 10 from the item.
    ''' </summary>
    <Fact>
    Public Sub ItemLookupOpensFromQuestionMarkF2AndTheButtonCell()
        ResetDatabase(Seed.Masters)
        Using form = OpenForm(), dialogs As New Dialogs(Pick("1002"), Pick("1001"), Pick("1002"))
            form.cmdNew.PerformClick()
            form.BAdd1.PerformClick()
            Dim grid = form.DataGridView1
            TypeCell(grid, 0, "itemcode", "?")
            Assert.Equal("Gadget", CStr(grid.Rows(0).Cells("itemdesc").Value))
            grid.CurrentCell = grid.Rows(0).Cells("itemcode")
            Raise(grid, "OnKeyDown", New KeyEventArgs(Keys.F2))
            Assert.Equal("1001", CStr(grid.Rows(0).Cells("itemcode").Value))
            grid.CurrentCell = grid.Rows(0).Cells("h_itemcode")
            Raise(grid, "OnCellClick", New DataGridViewCellEventArgs(grid.Columns("h_itemcode").Index, 0))
            Assert.Equal("1002", CStr(grid.Rows(0).Cells("itemcode").Value))
            Assert.Equal("10", CStr(grid.Rows(0).Cells("rate").Value))
        End Using
    End Sub

    ''' <summary>
    ''' A negative rate is rejected, so amount and net keep their earlier values. An unknown item
    ''' code shows the message in the form's message box.
    ''' </summary>
    <Fact>
    Public Sub UnknownItemAndNegativeRateAreRefused()
        ResetDatabase(Seed.Masters)
        Using form = OpenForm()
            Dim grid = NewReturnWithLine(form)
            TypeCell(grid, 0, "rate", "-1")
            Assert.Equal("102.5", CStr(grid.Rows(0).Cells("amount").Value))
            Assert.Equal("108.5", form.gnetamnt.Text)
            form.BAdd1.PerformClick()
            TypeCell(grid, 1, "itemcode", "9999")
            Assert.Equal("Invalid Code, please enter a valid one!", form.txtMessage.Text)
        End Using
    End Sub
End Class
