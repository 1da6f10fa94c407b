' Handles the end of a cell edit in the line grid of the POUpdtPRT form, and does nothing unless
' AddMode is 1 or more. The edited column's name, compared in upper case, picks a branch. Location
' and item codes are looked up in the icloca and icitems tables with the sYearTag suffix, which
' fills descriptive cells and header text boxes. Quantity, rate, discount and tax columns instead
' rerun part of one fixed calculation chain: qty, then amount, then discamnt, then staxamnt, then
' netamnt, where each step reads cells written by the steps before it. An invalid code puts a
' message in txtMessage and beeps, and RefrTotal is called once the branch finishes.
Imports MySql.Data.MySqlClient
Partial Public Class POUpdtPRT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs after the user leaves an edited cell. Neither the branches nor RefrTotal run unless
    ''' AddMode is 1 or more.
    ''' </summary>
    Private Sub DataGridView1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        If AddMode >= 1 Then
            ' The column branches run only on an editable grid with at least one row. RefrTotal
            ' below still runs when this test fails.
            If DataGridView1.ReadOnly = False And DataGridView1.RowCount > 0 Then
                ' Clears any earlier message with a single space before the edited column is
                ' examined.
                txtMessage.Text = " "
                With DataGridView1
                    ' Column names are compared in upper case, so names that differ only in case
                    ' still reach the right branch. The later branches use ToUpper, which compares
                    ' the same way.
                    If UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "LOCACODE" Then
                        ' A lone question mark asks for the lookup helper. The cell is replaced
                        ' with whatever HelpShow returns before the query is built, so the lookup
                        ' checks the chosen code and not the question mark.
                        If DataGridView1.CurrentRow.Cells("locacode").Value = "?" Then
                            DataGridView1.CurrentRow.Cells("locacode").Value = HelpModule.HelpShow("locacode", Me.Name, "", "locacode", sBranCode, "")
                        End If
                        ' The table name gets sYearTag appended. The filter keeps rows that are
                        ' not cancelled and not inactive, counting a null flag as neither, for the
                        ' branch number in brancode and the entered code. Val turns non-numeric
                        ' input into 0, so text such as abc queries code 0.
                        mQuery = "Select * from icloca" + sYearTag + " "
                        mQuery += "where (iscancel is null or iscancel<=0) and brancode=" & Val(brancode.Text) & " "
                        mQuery += "and (inactive is null or inactive<=0) "
                        mQuery += "and locacode=" & Val(DataGridView1.CurrentRow.Cells("locacode").Value) & " "
                        ' getdata gets the connection type and string from DBFunctions, and only
                        ' the first returned row is inspected.
                        Dim dtb As DataTable = DBFunctions.getdata(DBFunctions.dsnCompType, DBFunctions.dsnCompStr, mQuery)
                        txtMessage.Text = " "
                        ' There are three outcomes. A row with a null locacode counts as invalid,
                        ' a row with a code fills locadesc, and no row at all is invalid unless
                        ' the cell is blank.
                        If dtb.Rows.Count > 0 Then
                            If IsDBNull(dtb.Rows(0).Item("locacode")) Then
                                If Len(Trim(DataGridView1.CurrentRow.Cells("locacode").Value)) > 0 Then
                                    ' In this null-code case no message is shown when the edited
                                    ' row is the grid's last row. The no-row case below reports
                                    ' the error on any row.
                                    If e.RowIndex <> .Rows.Count - 1 Then
                                        txtMessage.Text = "Invalid Code, please enter a valid one!"
                                        .CurrentCell.Selected = True
                                        Beep()
                                    End If
                                End If
                            Else
                                ' A null description becomes an empty string, so locadesc never
                                ' receives DBNull from this lookup.
                                DataGridView1.CurrentRow.Cells("locadesc").Value = IIf(IsDBNull(dtb.Rows(0).Item("locadesc")), "", dtb.Rows(0).Item("locadesc"))
                            End If
                        Else
                            ' A blank or whitespace-only code passes without a message, so
                            ' clearing a code is not reported as an error.
                            If Len(Trim(DataGridView1.CurrentRow.Cells("locacode").Value)) > 0 Then
                                txtMessage.Text = "Invalid Code, please enter a valid one!"
                                .CurrentCell.Selected = True
                                Beep()
                            End If
                        End If

                        ' Copies the current row's item code and description into the header text
                        ' boxes before ShowStock is called. It uses 0 and an empty string when
                        ' those cells hold DBNull.
                        If AddMode >= 1 Then
                            If IsDBNull(DataGridView1.CurrentRow.Cells("itemcode").Value) Then
                                itemcode.Text = 0
                            Else
                                itemcode.Text = Val(DataGridView1.CurrentRow.Cells("itemcode").Value)
                            End If
                            If IsDBNull(DataGridView1.CurrentRow.Cells("itemdesc").Value) Then
                                itemdesc.Text = ""
                            Else
                                itemdesc.Text = Trim(DataGridView1.CurrentRow.Cells("itemdesc").Value)
                            End If
                            'fetching the computation of stock
                            ShowStock()
                        End If
                    ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "ITEMCODE" Then
                        ' Uses the same question-mark help as the location column, but with the
                        ' item-code helper.
                        If DataGridView1.CurrentRow.Cells("itemcode").Value = "?" Then
                            DataGridView1.CurrentRow.Cells("itemcode").Value = HelpModule.HelpShow("itemcode", Me.Name, "", "itemcode", sBranCode, "")
                        End If
                        ' Looks up the item by code in the year-suffixed icitems table. Cancelled
                        ' or inactive items are skipped, and null flags count as active.
                        mQuery = "Select a.* "
                        mQuery += "from icitems" + sYearTag + " a "
                        mQuery += "where (a.iscancel is null or a.iscancel<=0) "
                        mQuery += "and (a.inactive is null or a.inactive<=0) "
                        mQuery += "and a.itemcode=" & Val(DataGridView1.CurrentRow.Cells("itemcode").Value) & " "
                        Dim dtb As DataTable = DBFunctions.getdata(DBFunctions.dsnCompType, DBFunctions.dsnCompStr, mQuery)
                        txtMessage.Text = " "
                        If dtb.Rows.Count > 0 Then
                            ' As with location, a matched row whose code is null counts as
                            ' invalid, and the message is suppressed on the grid's last row.
                            If IsDBNull(dtb.Rows(0).Item("itemcode")) Then
                                If Len(Trim(DataGridView1.CurrentRow.Cells("itemcode").Value)) > 0 Then
                                    If e.RowIndex <> .Rows.Count - 1 Then
                                        txtMessage.Text = "Invalid Code, please enter a valid one!"
                                        .CurrentCell.Selected = True
                                        Beep()
                                    End If
                                End If
                            Else
                                ' Each item field is copied only when it is not null. A null field
                                ' leaves both the header box and the grid cell holding whatever
                                ' they had before.
                                If IsDBNull(dtb.Rows(0).Item("itemdesc")) Then
                                Else
                                    itemdesc.Text = Trim(dtb.Rows(0).Item("itemdesc"))
                                    DataGridView1.CurrentRow.Cells("itemdesc").Value = Trim(dtb.Rows(0).Item("itemdesc"))
                                End If
                                If IsDBNull(dtb.Rows(0).Item("packsize")) Then
                                Else
                                    packsize.Text = Val(dtb.Rows(0).Item("packsize"))
                                    DataGridView1.CurrentRow.Cells("packsize").Value = Val(dtb.Rows(0).Item("packsize"))
                                End If
                                If IsDBNull(dtb.Rows(0).Item("pkngunit")) Then
                                Else
                                    pkngunit.Text = Trim(dtb.Rows(0).Item("pkngunit"))
                                    DataGridView1.CurrentRow.Cells("pkngunit").Value = Trim(dtb.Rows(0).Item("pkngunit"))
                                End If
                                If IsDBNull(dtb.Rows(0).Item("measunit")) Then
                                Else
                                    measunit.Text = Trim(dtb.Rows(0).Item("measunit"))
                                    DataGridView1.CurrentRow.Cells("measunit").Value = Trim(dtb.Rows(0).Item("measunit"))
                                End If
                                ' The staxpct value goes into the grid cell only; no header box is
                                ' filled for it.
                                If IsDBNull(dtb.Rows(0).Item("staxpct")) Then
                                Else
                                    DataGridView1.CurrentRow.Cells("staxpct").Value = Val(dtb.Rows(0).Item("staxpct"))
                                End If
                                ' rateVal starts at 0, so an item with a null purcprice sets the
                                ' line rate to 0. The fields above instead keep their previous
                                ' value when null.
                                Dim rateVal As Double = 0
                                If IsDBNull(dtb.Rows(0).Item("purcprice")) Then
                                Else
                                    rateVal = Val(dtb.Rows(0).Item("purcprice"))
                                End If

                                ' A newly loaded item recalculates the whole line. packsize was
                                ' just refreshed above when not null, so qty uses that pack size
                                ' together with the row's qtyc and qtyp.
                                DataGridView1.CurrentRow.Cells("qty").Value = Val(DataGridView1.CurrentRow.Cells("qtyc").Value) * Val(DataGridView1.CurrentRow.Cells("packsize").Value) + Val(DataGridView1.CurrentRow.Cells("qtyp").Value)
                                DataGridView1.CurrentRow.Cells("rate").Value = rateVal
                                DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 2)
                                DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * calcDiv(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                                DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * calcDiv(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 0)
                                DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                            End If
                        Else
                            ' A blank item code is not reported, the same as for location.
                            If Len(Trim(DataGridView1.CurrentRow.Cells("itemcode").Value)) > 0 Then
                                txtMessage.Text = "Invalid Code, please enter a valid one!"
                                .CurrentCell.Selected = True
                                Beep()
                            End If
                        End If
                        ' Refreshes the header boxes from the row after the lookup, so they show
                        ' the number Val produces and the description just written.
                        If AddMode >= 1 Then
                            If IsDBNull(DataGridView1.CurrentRow.Cells("itemcode").Value) Then
                                itemcode.Text = 0
                            Else
                                itemcode.Text = Val(DataGridView1.CurrentRow.Cells("itemcode").Value)
                            End If
                            If IsDBNull(DataGridView1.CurrentRow.Cells("itemdesc").Value) Then
                                itemdesc.Text = ""
                            Else
                                itemdesc.Text = Trim(DataGridView1.CurrentRow.Cells("itemdesc").Value)
                            End If
                            'fetching the computation of stock
                            ShowStock()
                        End If
                    ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "QTYC" Then
                        ' qty is qtyc times packsize plus qtyp. For example, qtyc 2, packsize 12
                        ' and qtyp 3 give 27, and a rate of 10 makes amount 270. If calcDiv(5,
                        ' 100) yields 0.05, a discpct of 5 gives 13.5, which Math.Round to zero
                        ' places turns into 14 because it rounds halves to even. A staxpct of 10
                        ' then gives 25.6 on 256, rounded to 26, so netamnt is 270 - 14 + 26 =
                        ' 282.
                        DataGridView1.CurrentRow.Cells("qty").Value = Val(DataGridView1.CurrentRow.Cells("qtyc").Value) * Val(DataGridView1.CurrentRow.Cells("packsize").Value) + Val(DataGridView1.CurrentRow.Cells("qtyp").Value)
                        DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 2)
                        DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * calcDiv(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                        DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * calcDiv(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 0)
                        DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "QTYP" Then
                        ' Runs the same full chain as QTYC, because qty depends on both qtyc and
                        ' qtyp.
                        DataGridView1.CurrentRow.Cells("qty").Value = Val(DataGridView1.CurrentRow.Cells("qtyc").Value) * Val(DataGridView1.CurrentRow.Cells("packsize").Value) + Val(DataGridView1.CurrentRow.Cells("qtyp").Value)
                        DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 2)
                        DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * calcDiv(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                        DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * calcDiv(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 0)
                        DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    ElseIf DataGridView1.Columns(.CurrentCell.ColumnIndex).Name.ToUpper() = "RATE" Then
                        'this is to evaluate if the price is negative
                        If Val(DataGridView1.CurrentRow.Cells("rate").Value) < 0 Then
                            ' A negative rate stores the message in mErrMessage and leaves the sub
                            ' at once. The line amounts keep their old values and RefrTotal is not
                            ' called for this edit.
                            mErrMessage = "Negative Rate is not allowed!"
                            .CurrentCell.Selected = True
                            Beep()
                            Exit Sub
                        End If
                        ' Rate does not feed qty, so the chain starts at amount. discamnt and
                        ' staxamnt round to whole numbers, while amount and netamnt keep two
                        ' decimals.
                        DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 2)
                        DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * calcDiv(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                        DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * calcDiv(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 0)
                        DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    ElseIf DataGridView1.Columns(.CurrentCell.ColumnIndex).Name.ToUpper() = "AMOUNT" Then
                    ElseIf DataGridView1.Columns(.CurrentCell.ColumnIndex).Name.ToUpper() = "DISCPCT" Then
                        ' Editing discpct recomputes from discamnt onward and leaves amount as it
                        ' stands. Editing amount or netamnt alone triggers no recalculation in
                        ' this handler, only RefrTotal.
                        DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * calcDiv(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                        DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * calcDiv(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 0)
                        DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)

                    ElseIf DataGridView1.Columns(.CurrentCell.ColumnIndex).Name.ToUpper() = "DISCAMNT" Then
                        ' This branch rebuilds discamnt from amount and discpct, so the cell ends
                        ' up holding the figure derived from the percentage. staxamnt and netamnt
                        ' then follow from it.
                        DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * calcDiv(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                        DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * calcDiv(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 0)
                        DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    ElseIf DataGridView1.Columns(.CurrentCell.ColumnIndex).Name.ToUpper() = "STAXPCT" Then
                        ' staxamnt is taken on amount less discamnt, so the discount is always
                        ' applied before tax.
                        DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * calcDiv(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 0)
                        DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    ElseIf DataGridView1.Columns(.CurrentCell.ColumnIndex).Name.ToUpper() = "STAXAMNT" Then
                        ' As in the discamnt branch, staxamnt is rebuilt from staxpct before
                        ' netamnt is recomputed.
                        DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * calcDiv(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 0)
                        DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    ElseIf DataGridView1.Columns(.CurrentCell.ColumnIndex).Name.ToUpper() = "NETAMNT" Then
                    End If
                End With
            End If
            ' Runs after every finished edit while AddMode is 1 or more, including when the grid
            ' test above failed. It does not run after the negative-rate exit.
            RefrTotal()
        End If
    End Sub


End Class
