Partial Public Class POUpdtPRT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the form from one or more saved POR documents chosen in the POFindPORs dialog, loading
    ''' only the item quantities not yet covered by later stock postings. It acts only while AddMode
    ''' is 1 or more, and cmdsav_Click resets AddMode to 0 after a successful save, so after that a
    ''' pick does nothing.
    ''' </summary>
    Private Sub pickPOR_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pickPOR.Click
        If Not (AddMode < 1) Then
            ' The shared DLLModule.sPORNumbers is cleared before the dialog opens, so when nothing
            ' is chosen the value read back is empty and the Else branch below restores manual
            ' item entry.
            DLLModule.sPORNumbers = ""
            Dim frmFind As New POFindPORs
            Dim sPORs, sVochType As String
            With frmFind
                .ShowDialog()
                .Dispose()
            End With
            sVochType = "POR"
            sPORs = DLLModule.sPORNumbers
            If Len(Trim(sPORs)) > 0 Then
                ' Turns the comma-separated selection into a quoted SQL IN list: single quotes are
                ' doubled first, then each comma becomes ','. For example, A1,B2 becomes
                ' 'A1','B2'. The quoted list stays in porno, is reused by the queries below and is
                ' later saved as the header porno.
                porno.Text = "'" & Trim(Replace(Replace(Trim(sPORs), "'", "''"), ",", "','")) & "'"
                ' Checks that at least one non-cancelled POR header of this branch exists among
                ' the picked numbers. A cancelled or other-branch number simply drops out, and the
                ' pick is rejected only when none remain.
                mQuery = "Select * from glmast" & DLLModule.sYearTag & " where (iscancel is null or iscancel<=0) and brancode=" & Val(brancode.Text) & " "
                mQuery = mQuery & "and vochtype='" & sVochType & "' and vochno in(" & Trim(porno.Text) & ") "
                Dim dt As DataTable = DBFunctions.getdata(DBFunctions.dsnCompType, DBFunctions.dsnCompStr, mQuery)
                If Not (dt.Rows.Count > 0) Then
                    MsgBox("Invalid Quote/Estimate #, Please re-selected correct one!", MsgBoxStyle.OkOnly)
                    porno.Text = ""
                    ' Both reject paths clear porno and unlock the party code, so the user can
                    ' pick again or type a party.
                    corrcode.ReadOnly = False
                    h_corrcode.Enabled = True
                    Exit Sub
                End If
                Dim ans As Object = MsgBox("Pick Document ?", MsgBoxStyle.YesNo, "Question")
                If ans <> MsgBoxResult.Yes Then
                    porno.Text = ""
                    corrcode.ReadOnly = False
                    h_corrcode.Enabled = True
                    Exit Sub
                End If
                ' After confirmation the party code is locked, because the header and lines loaded
                ' next come from the picked POR.
                corrcode.ReadOnly = True
                h_corrcode.Enabled = False
                mQuery = "Select * from glmast" & DLLModule.sYearTag & " where (iscancel is null or iscancel<=0) and brancode=" & Val(brancode.Text) & " "
                mQuery = mQuery & "and vochtype='" & sVochType & "' and vochno in(" & Trim(porno.Text) & ") "
                ' Same query as the existence check above, run again to read the header fields.
                dt = DBFunctions.getdata(DBFunctions.dsnCompType, DBFunctions.dsnCompStr, mQuery)
                If Not (dt.Rows.Count < 1) Then
                    ' Header fields come from the first returned row only. When several PORs are
                    ' picked, the others contribute lines but no header values. A null or
                    ' non-positive iscancel hides the cancelled flag.
                    If IsDBNull(dt.Rows(0)("isCancel")) Then
                        isCancel.Visible = False
                    Else
                        isCancel.Visible = CBool(IIf(Val(dt.Rows(0)("iscancel")) <= 0, False, True))
                    End If
                    If Not IsDBNull(dt.Rows(0)("vochdate")) Then
                        vochdate.Value = CDate(Format(dt.Rows(0)("vochdate"), DLLModule.sDTDefaultFMT))
                    End If
                    If IsDBNull(dt.Rows(0)("corrcode")) Then
                        corrcode.Text = ""
                    Else
                        corrcode.Text = dt.Rows(0)("corrcode")
                    End If
                    If IsDBNull(dt.Rows(0)("refno")) Then
                        refno.Text = ""
                    Else
                        refno.Text = dt.Rows(0)("refno")
                    End If
                    If IsDBNull(dt.Rows(0)("remarks")) Then
                        remarks.Text = ""
                    Else
                        remarks.Text = dt.Rows(0)("remarks")
                    End If
                    ' A null cartamnt becomes 0, while a null invdisca or invdiscp leaves whatever
                    ' the text box already held.
                    If IsDBNull(dt.Rows(0)("cartamnt")) Then
                        cartamnt.Text = 0
                    Else
                        cartamnt.Text = Val(dt.Rows(0)("cartamnt"))
                    End If
                    If Not IsDBNull(dt.Rows(0)("invdisca")) Then
                        invdisca.Text = Val(dt.Rows(0)("invdisca"))
                    End If
                    If Not IsDBNull(dt.Rows(0)("invdiscp")) Then
                        invdiscp.Text = Val(dt.Rows(0)("invdiscp"))
                    End If
                End If
                ' Party name and telephone come from the glaccts account matching the corrcode
                ' just loaded. When no account matches, both keep their previous text.
                mQuery = "Select * from glaccts" & DLLModule.sYearTag & " where brancode=" & Val(brancode.Text) & " and acctcode='" & Replace(corrcode.Text, "'", "''") & "' "
                dt = DBFunctions.getdata(DBFunctions.dsnCompType, DBFunctions.dsnCompStr, mQuery)
                If Not (dt.Rows.Count < 1) Then
                    prtyname.Text = IIf(IsDBNull(dt.Rows(0)("acctdesc")), "", dt.Rows(0)("acctdesc"))
                    telno.Text = IIf(IsDBNull(dt.Rows(0)("telno")), "", dt.Rows(0)("telno"))
                End If
                ' The grid is cleared and set up again before loading, so rows from an earlier
                ' pick do not accumulate.
                DataGridView1.Rows.Clear()
                SetupGridView1()
                ' Reads the lines of all picked PORs in tranno order. The left join keeps a line
                ' whose item is missing from icitems, leaving its description and units null.
                mQuery = "Select b.vochtype,b.vochno,b.vochdate,b.tranno,b.itemcode,c.itemdesc,c.packsize,c.pkngunit,c.measunit,"
                mQuery &= "b.qty,b.qtyc,b.qtyp,b.rate,b.amount,b.discpct,b.discamnt,"
                mQuery &= "b.staxpct,b.staxamnt,b.netamnt,b.itemremarks "
                mQuery = mQuery & "From (ictran" & DLLModule.sYearTag & " b "
                mQuery = mQuery & "left join icitems" & DLLModule.sYearTag & " c on c.itemcode=b.itemcode) "
                mQuery = mQuery & "where b.brancode=" & Val(brancode.Text) & " "
                mQuery = mQuery & "and b.vochtype='" & sVochType & "' and b.vochno in(" & Trim(porno.Text) & ") "
                mQuery &= "order by b.tranno "
                dt = DBFunctions.getdata(DBFunctions.dsnCompType, DBFunctions.dsnCompStr, mQuery)
                For n As Integer = 0 To dt.Rows.Count - 1
                    If Not IsDBNull(dt.Rows(n)("itemcode")) Then
                        Dim sPorNo As String = Trim(dt.Rows(n)("vochno"))
                        Dim nItemCode As Double = 0
                        nItemCode = Val(dt.Rows(n)("itemcode"))
                        Dim nQty As Double = IIf(IsDBNull(dt.Rows(n)("qty")), 0, dt.Rows(n)("qty"))
                        Dim sQry As String = ""
                        ' The outstanding quantity is the POR line qty minus the signed sum of
                        ' qty*drcrsign over non-cancelled stock lines (stcktran >= 1) that carry
                        ' this POR number in porno and the same item code. A qty of 10 with a
                        ' signed sum of 4 leaves 6; a null sum leaves 10. Lines written by
                        ' cmdsav_Click set stcktran=1 and the grid's porno, so they are counted
                        ' here.
                        sQry = "select sum(isnull(b.qty,0)*isnull(b.drcrsign,0)) as qty from ictran b "
                        sQry = sQry & "where (b.iscancel is null or b.iscancel<=0) and b.brancode=" & Val(brancode.Text) & " "
                        sQry = sQry & "and isnull(b.stcktran,0)>=1 and b.porno='" & Replace(sPorNo, "'", "''") & "' "
                        sQry = sQry & "and b.itemcode=" & nItemCode & " "
                        Dim dtDone As DataTable = DBFunctions.getdata(DBFunctions.dsnCompType, DBFunctions.dsnCompStr, sQry)
                        If dtDone.Rows.Count > 0 Then
                            If Not IsDBNull(dtDone.Rows(0)("qty")) Then
                                nQty -= Val(dtDone.Rows(0)("qty"))
                            End If
                        End If
                        ' Lines with nothing outstanding, or with a negative result, are left out
                        ' of the grid.
                        If nQty > 0 Then
                            ' Rows.Add fills cells by position, so this array's order must match
                            ' the grid's column order. The sixth entry is the outstanding
                            ' quantity, not the POR qty, while amount is copied as stored on the
                            ' POR line. The POR number is the nineteenth entry, and the literal
                            ' zeros and the empty third entry are not taken from the POR line.
                            Dim aRow As String() = New String() { _
                                IIf(IsDBNull(dt.Rows(n)("tranno")), 0, dt.Rows(n)("tranno")), _
                                IIf(IsDBNull(dt.Rows(n)("itemcode")), " ", dt.Rows(n)("itemcode")), _
                                "", _
                                IIf(IsDBNull(dt.Rows(n)("itemdesc")), " ", dt.Rows(n)("itemdesc")), _
                                IIf(IsDBNull(dt.Rows(n)("packsize")), 0, dt.Rows(n)("packsize")), _
                                nQty, _
                                IIf(IsDBNull(dt.Rows(n)("pkngunit")), " ", dt.Rows(n)("pkngunit")), _
                                0, _
                                IIf(IsDBNull(dt.Rows(n)("measunit")), " ", dt.Rows(n)("measunit")), _
                                0, _
                                0, _
                                IIf(IsDBNull(dt.Rows(n)("rate")), 0, dt.Rows(n)("rate")), _
                                IIf(IsDBNull(dt.Rows(n)("amount")), 0, dt.Rows(n)("amount")), _
                                IIf(IsDBNull(dt.Rows(n)("discpct")), 0, dt.Rows(n)("discpct")), _
                                0, _
                                IIf(IsDBNull(dt.Rows(n)("staxpct")), 0, dt.Rows(n)("staxpct")), _
                                0, _
                                0, _
                                sPorNo, _
                                IIf(IsDBNull(dt.Rows(n)("itemremarks")), " ", dt.Rows(n)("itemremarks"))}
                            DataGridView1.Rows.Add(aRow)
                        End If
                    End If
                Next
                ' With lines taken from a POR, adding and deleting rows is disabled and item codes
                ' are locked, so the grid carries only the picked POR items.
                BAdd1.Enabled = False
                BDel1.Enabled = False
                DataGridView1.Columns("itemcode").ReadOnly = True
                DataGridView1.Columns("itemcode").DefaultCellStyle.BackColor = Color.WhiteSmoke
                DataGridView1.Columns("h_itemcode").Visible = False
                RefrTotal()
            Else
                ' With no selection, the grid is left as it was and manual editing is re-enabled.
                BAdd1.Enabled = True
                BDel1.Enabled = True
                DataGridView1.Columns("itemcode").ReadOnly = False
                DataGridView1.Columns("itemcode").DefaultCellStyle.BackColor = Color.White
                DataGridView1.Columns("h_itemcode").Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Preview and print both go through RefrPrnt and differ only in the argument 1 or 2.
    ''' </summary>
    Private Sub cmdPrvw_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrvw.Click
        RefrPrnt(1)
    End Sub

    Private Sub locadesc_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles locadesc.SelectedIndexChanged
        ' Only while AddMode is 1 or more does choosing a location copy its code and look up its
        ' prefix among non-cancelled icloca rows. cmdsav_Click repeats this lookup unconditionally
        ' before saving.
        If Not (AddMode < 1) Then
            locacode.Text = locadesc.SelectedValue
            locaprefix.Text = DBFunctions.getitem(DBFunctions.dsnCompType, DBFunctions.dsnCompStr, "select top 1 isnull(locaprefix,'') as locaprefix from icloca where isnull(iscancel,0)<=0 and locacode=" & Val(locacode.Text))
        End If
    End Sub

    Private Sub cmdPrnt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrnt.Click
        RefrPrnt(2)
    End Sub

End Class
