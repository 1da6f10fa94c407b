' Shows the voucher's transaction lines in DataGridView1 and keeps the grid in step with the
' form's item fields while the form is in add or edit mode (AddMode >= 1). PopDataGridView1 clears
' the grid and reloads it from the year-suffixed ictran and icitems tables. Clicks on a row copy
' its item code and description into the text boxes and call ShowStock. Clicks on the H_LOCACODE
' and H_ITEMCODE columns, or F2 on the code columns, fill a code from HelpShow. The click path
' also checks that code against the master table and, for items, recalculates the line's quantity
' and money columns. The shared mQuery and mErrMessage fields carry each query text and the last
' validation message.
Partial Public Class POUpdtPRT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' SetupGridView1 runs after the clear and before any row is added, because the rows below are
    ''' added by position and rely on the columns it lays out.
    ''' </summary>
    Private Sub PopDataGridView1()
        DataGridView1.Rows.Clear()
        SetupGridView1()

        ' Reads each voucher line with its item master fields. sYearTag is appended to every table
        ' name, so that suffix chooses which year's tables are read.
        mQuery = "Select b.tranno,b.itemcode,c.itemdesc,c.packsize,c.pkngunit,c.measunit,"
        mQuery += "b.porqty,b.qty,b.qtyc,b.qtyp,b.rate,b.amount,b.discpct,b.discamnt,"
        mQuery += "b.staxpct,b.staxamnt,b.netamnt,b.porno,b.itemremarks "

        ' The left join keeps lines whose item code has no master row; their itemdesc, packsize
        ' and unit fields come back null and get defaults in the loop.
        mQuery = mQuery + "From (ictran" & sYearTag & " b "
        mQuery = mQuery + "left join icitems" & sYearTag & " c on c.itemcode=b.itemcode) "
        mQuery = mQuery + "where b.brancode=" & Val(brancode.Text) & " "
        ' The branch is passed through Val, so it goes into the SQL as a number. Voucher type and
        ' number get their apostrophes doubled so that text containing one stays inside the quoted
        ' literal.
        mQuery = mQuery + "and b.vochtype='" & Replace(vochtype.Text, "'", "''") & "' and b.vochno='" & Replace(vochno.Text, "'", "''") & "' "
        ' Ordering by tranno makes the grid rows follow the stored line sequence.
        mQuery += "order by b.tranno "

        Dim dt As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
        Dim r As Integer
        With dt
            For r = 0 To .Rows.Count - 1
                ' A line whose itemcode is null is skipped entirely, so it never appears in the
                ' grid even though the query returned it.
                If Not IsDBNull(dt.Rows(r).Item("itemcode")) Then
                    ' The array's order must match the grid's column order, not the SELECT order:
                    ' for example, qty comes after qtyp here. The third element is always blank.
                    ' Null numbers become 0 and null text becomes a single space.
                    DataGridView1.Rows.Add(New String() {IIf(IsDBNull(dt.Rows(r).Item("tranno")), 0, dt.Rows(r).Item("tranno")), _
                                            IIf(IsDBNull(dt.Rows(r).Item("itemcode")), " ", dt.Rows(r).Item("itemcode")), _
                                            "", _
                                            IIf(IsDBNull(dt.Rows(r).Item("itemdesc")), " ", dt.Rows(r).Item("itemdesc")), _
                                            IIf(IsDBNull(dt.Rows(r).Item("packsize")), 0, dt.Rows(r).Item("packsize")), _
                                            IIf(IsDBNull(dt.Rows(r).Item("porqty")), 0, dt.Rows(r).Item("porqty")), _
                                            IIf(IsDBNull(dt.Rows(r).Item("pkngunit")), " ", dt.Rows(r).Item("pkngunit")), _
                                            IIf(IsDBNull(dt.Rows(r).Item("qtyc")), 0, dt.Rows(r).Item("qtyc")), _
                                            IIf(IsDBNull(dt.Rows(r).Item("measunit")), " ", dt.Rows(r).Item("measunit")), _
                                            IIf(IsDBNull(dt.Rows(r).Item("qtyp")), 0, dt.Rows(r).Item("qtyp")), _
                                            IIf(IsDBNull(dt.Rows(r).Item("qty")), 0, dt.Rows(r).Item("qty")), _
                                            IIf(IsDBNull(dt.Rows(r).Item("rate")), 0, dt.Rows(r).Item("rate")), _
                                            IIf(IsDBNull(dt.Rows(r).Item("amount")), 0, dt.Rows(r).Item("amount")), _
                                            IIf(IsDBNull(dt.Rows(r).Item("discpct")), 0, dt.Rows(r).Item("discpct")), _
                                            IIf(IsDBNull(dt.Rows(r).Item("discamnt")), 0, dt.Rows(r).Item("discamnt")), _
                                            IIf(IsDBNull(dt.Rows(r).Item("staxpct")), 0, dt.Rows(r).Item("staxpct")), _
                                            IIf(IsDBNull(dt.Rows(r).Item("staxamnt")), 0, dt.Rows(r).Item("staxamnt")), _
                                            IIf(IsDBNull(dt.Rows(r).Item("netamnt")), 0, dt.Rows(r).Item("netamnt")), _
                                            IIf(IsDBNull(dt.Rows(r).Item("porno")), " ", dt.Rows(r).Item("porno")), _
                                            IIf(IsDBNull(dt.Rows(r).Item("itemremarks")), " ", dt.Rows(r).Item("itemremarks"))})
                End If
            Next

        End With
    End Sub


    ''' <summary>
    ''' On Error Resume Next lets the handler carry on past errors, for example when CurrentRow is
    ''' Nothing because the grid has no current row.
    ''' </summary>
    Private Sub DataGridView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Click
        On Error Resume Next
        If AddMode >= 1 Then
            If IsDBNull(DataGridView1.CurrentRow.Cells.Item("itemcode").Value) Then
                ' Val turns the cell into a number, so text such as "12A" shows as 12 and
                ' non-numeric text shows as 0.
                itemcode.Text = 0
            Else
                itemcode.Text = Val(DataGridView1.CurrentRow.Cells.Item("itemcode").Value)
            End If
            If IsDBNull(DataGridView1.CurrentRow.Cells.Item("itemdesc").Value) Then
                itemdesc.Text = ""
            Else
                itemdesc.Text = Trim(CStr(DataGridView1.CurrentRow.Cells.Item("itemdesc").Value))
            End If
            ShowStock()
        End If
        ' Turns normal error handling back on before the handler returns.
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Because this event is handled, the grid does not show its default error dialog when a cell
    ''' value cannot be converted or displayed.
    ''' </summary>
    Private Sub DataGridView1_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        e.Cancel = True
    End Sub

    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        If AddMode >= 1 Then
            With DataGridView1
                If (DataGridView1.Rows.Count) >= 1 And e.RowIndex >= 0 Then
                    ' Clicking the H_LOCACODE or H_ITEMCODE column opens the lookup for the code
                    ' on the same row; a header click (row -1) opens none. F2 does the same on the
                    ' code column itself.
                    If UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "H_LOCACODE" Then
                        ' Whatever HelpShow returns overwrites the locacode cell before it is
                        ' validated. The lookup is given sBranCode.
                        DataGridView1.CurrentRow.Cells.Item("locacode").Value = HelpShow("locacode", Me.Name, "", "locacode", sBranCode, "")
                        mQuery = "Select * from icloca" & sYearTag & " "
                        ' A location counts as valid only if it belongs to the form's branch and
                        ' is not cancelled (iscancel null or <= 0).
                        mQuery = mQuery + "where (iscancel is null or iscancel<=0) and brancode=" & Val(brancode.Text) & " "
                        mQuery = mQuery + "and locacode=" & Val(DataGridView1.CurrentRow.Cells.Item("locacode").Value) & " "
                        Dim dt As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
                        ' mErrMessage is reset to a single space, so a message remains only if
                        ' this check fails.
                        mErrMessage = " "
                        ' When there is no match, the error is raised only if the cell holds
                        ' non-blank text, so an empty lookup result goes through silently.
                        If dt.Rows.Count <= 0 Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells.Item("locacode").Value)) > 0 Then
                                mErrMessage = "Invalid Code, please enter a valid one!"
                                .CurrentCell.Selected = True
                                Beep()
                            End If
                        Else
                            If IsDBNull(dt.Rows(0).Item("locacode")) Then
                                ' A matched row with a null locacode is flagged only when the
                                ' click is not on the grid's last row.
                                If Len(Trim(DataGridView1.CurrentRow.Cells.Item("locacode").Value)) > 0 And e.RowIndex <> .Rows.Count - 1 Then
                                    mErrMessage = "Invalid Code, please enter a valid one!"
                                    .CurrentCell.Selected = True
                                    Beep()
                                End If
                            Else
                                ' On a match only locadesc is copied into the row, or a blank if
                                ' it is null.
                                DataGridView1.CurrentRow.Cells.Item("locadesc").Value = IIf(IsDBNull(dt.Rows(0).Item("locadesc")), "", dt.Rows(0).Item("locadesc"))
                            End If
                        End If
                        ' This repeats the Click handler's sync, so the text boxes and the stock
                        ' display follow the row after a lookup.
                        If AddMode >= 1 Then
                            If IsDBNull(DataGridView1.CurrentRow.Cells.Item("itemcode").Value) Then
                                itemcode.Text = 0
                            Else
                                itemcode.Text = Val(DataGridView1.CurrentRow.Cells.Item("itemcode").Value)
                            End If
                            If IsDBNull(DataGridView1.CurrentRow.Cells.Item("itemdesc").Value) Then
                                itemdesc.Text = ""
                            Else
                                itemdesc.Text = Trim(CStr(DataGridView1.CurrentRow.Cells.Item("itemdesc").Value))
                            End If
                            ShowStock()
                        End If
                    ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "H_ITEMCODE" Then
                        DataGridView1.CurrentRow.Cells.Item("itemcode").Value = HelpShow("itemcode", Me.Name, "", "itemcode", sBranCode, "")
                        ' Unlike the location check, items are not filtered by branch; only
                        ' cancelled items are rejected.
                        mQuery = "Select * from icitems" & sYearTag & " "
                        mQuery = mQuery + "where (iscancel is null or iscancel<=0) "
                        mQuery = mQuery + "and itemcode=" & Val(DataGridView1.CurrentRow.Cells.Item("itemcode").Value) & " "
                        Dim dt As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
                        mErrMessage = " "
                        If dt.Rows.Count <= 0 Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells.Item("itemcode").Value)) > 0 Then
                                mErrMessage = "Invalid Code, please enter a valid one!"
                                .CurrentCell.Selected = True
                                Beep()
                            End If
                        Else
                            If IsDBNull(dt.Rows(0).Item("itemcode")) Then
                                If Len(Trim(DataGridView1.CurrentRow.Cells.Item("itemcode").Value)) > 0 And e.RowIndex <> .Rows.Count - 1 Then
                                    mErrMessage = "Invalid Code, please enter a valid one!"
                                    .CurrentCell.Selected = True
                                    Beep()
                                End If
                            Else
                                ' Each master field is copied to both the form text box and the
                                ' grid cell only when it is not null. A null leaves the row's
                                ' earlier value in place.
                                If IsDBNull(dt.Rows(0).Item("itemdesc")) Then
                                Else
                                    itemdesc.Text = Trim(dt.Rows(0).Item("itemdesc"))
                                    DataGridView1.CurrentRow.Cells.Item("itemdesc").Value = Trim(dt.Rows(0).Item("itemdesc"))
                                End If
                                If IsDBNull(dt.Rows(0).Item("packsize")) Then
                                Else
                                    packsize.Text = Val(dt.Rows(0).Item("packsize"))
                                    DataGridView1.CurrentRow.Cells.Item("packsize").Value = Val(dt.Rows(0).Item("packsize"))
                                End If
                                If IsDBNull(dt.Rows(0).Item("pkngunit")) Then
                                Else
                                    pkngunit.Text = Trim(dt.Rows(0).Item("pkngunit"))
                                    DataGridView1.CurrentRow.Cells.Item("pkngunit").Value = Trim(dt.Rows(0).Item("pkngunit"))
                                End If
                                If IsDBNull(dt.Rows(0).Item("measunit")) Then
                                Else
                                    measunit.Text = Trim(dt.Rows(0).Item("measunit"))
                                    DataGridView1.CurrentRow.Cells.Item("measunit").Value = Trim(dt.Rows(0).Item("measunit"))
                                End If
                                If IsDBNull(dt.Rows(0).Item("staxpct")) Then
                                Else
                                    ' The tax percent goes only to the grid and has no text box
                                    ' here.
                                    DataGridView1.CurrentRow.Cells.Item("staxpct").Value = Val(dt.Rows(0).Item("staxpct"))
                                End If
                                ' When purcprice is null the rate stays 0, which makes amount,
                                ' discount, tax and net all 0.
                                Dim mRate As Double = 0
                                If IsDBNull(dt.Rows(0).Item("purcprice")) Then
                                Else
                                    mRate = Val(dt.Rows(0).Item("purcprice"))
                                End If

                                ' These steps must run in this order, because each one reads a
                                ' cell written by the one before. qty = qtyc * packsize + qtyp,
                                ' using the qtyc and qtyp already in the row: 2 * 12 + 3 = 27.
                                DataGridView1.CurrentRow.Cells.Item("qty").Value = Val(DataGridView1.CurrentRow.Cells.Item("qtyc").Value) * Val(DataGridView1.CurrentRow.Cells.Item("packsize").Value) + Val(DataGridView1.CurrentRow.Cells.Item("qtyp").Value)
                                DataGridView1.CurrentRow.Cells.Item("rate").Value = mRate
                                ' Amount is rounded to 2 places: 27 * 10.5 = 283.5.
                                DataGridView1.CurrentRow.Cells.Item("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells.Item("qty").Value) * Val(DataGridView1.CurrentRow.Cells.Item("rate").Value), 2)
                                ' The discount amount is rounded to a whole number, using the
                                ' discpct already in the row.
                                DataGridView1.CurrentRow.Cells.Item("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells.Item("amount").Value) * calcDiv(Val(DataGridView1.CurrentRow.Cells.Item("discpct").Value), 100), 0)

                                ' Tax applies to the amount after discount and is also rounded to
                                ' a whole number.
                                DataGridView1.CurrentRow.Cells.Item("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells.Item("amount").Value) - Val(DataGridView1.CurrentRow.Cells.Item("discamnt").Value)) * calcDiv(Val(DataGridView1.CurrentRow.Cells.Item("staxpct").Value), 100), 0)

                                ' Net = amount - discount + tax, rounded to 2 places: 283.5 - 28 +
                                ' 43 = 298.5.
                                DataGridView1.CurrentRow.Cells.Item("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells.Item("amount").Value) - Val(DataGridView1.CurrentRow.Cells.Item("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells.Item("staxamnt").Value), 2)

                            End If
                        End If
                        If AddMode >= 1 Then
                            If IsDBNull(DataGridView1.CurrentRow.Cells.Item("itemcode").Value) Then
                                itemcode.Text = 0
                            Else
                                itemcode.Text = Val(DataGridView1.CurrentRow.Cells.Item("itemcode").Value)
                            End If
                            If IsDBNull(DataGridView1.CurrentRow.Cells.Item("itemdesc").Value) Then
                                itemdesc.Text = ""
                            Else
                                itemdesc.Text = Trim(CStr(DataGridView1.CurrentRow.Cells.Item("itemdesc").Value))
                            End If
                            ShowStock()
                        End If
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' F2 acts on the LOCACODE and ITEMCODE columns, while clicks act on the H_ columns. The column
    ''' name is compared in upper case.
    ''' </summary>
    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        If AddMode >= 1 Then
            Select Case e.KeyCode
                Case Keys.F2
                    With DataGridView1
                        If (.Rows.Count) >= 1 Then
                            If UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "LOCACODE" Then
                                ' Here the HelpShow result is only placed in the cell. Unlike the
                                ' click path, this handler does not validate it, fill descriptions
                                ' or recalculate amounts.
                                DataGridView1.CurrentRow.Cells.Item("locacode").Value = HelpShow("locacode", Me.Name, "", "locacode", sBranCode, "")
                            ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "ITEMCODE" Then
                                DataGridView1.CurrentRow.Cells.Item("itemcode").Value = HelpShow("itemcode", Me.Name, "", "itemcode", sBranCode, "")
                            End If
                            ' Focus is returned to the grid after the lookup so the user can keep
                            ' editing.
                            .Focus()
                        End If
                    End With
            End Select
        End If
    End Sub

End Class
