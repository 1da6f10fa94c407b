Partial Public Class POUpdtPRT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the document in order: it refreshes the location and party fields, validates, creates
    ''' the glmast header if missing and updates it, then replaces the ictran lines and ICBatchMast
    ''' rows before calling GenrGLLink. Each database step returns an error text from exec_sql. A
    ''' non-empty text shows a message and ends the save, and the steps already done stay in place.
    ''' </summary>
    Private Sub cmdsav_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSav.Click
        ' The location code and prefix are read again here because locadesc_SelectedIndexChanged
        ' updates them only in add mode, and both the prefix check and document numbering below
        ' depend on them.
        locacode.Text = locadesc.SelectedValue
        locaprefix.Text = getitem(dsnCompType, dsnCompStr, "select top 1 isnull(locaprefix,'') as locaprefix from icloca where isnull(iscancel,0)<=0 and locacode=" & Val(locacode.Text) & "")

        ' Party name and telephone are refreshed from glaccts. A missing account or a null column
        ' keeps the text already shown.
        mQuery = "Select * from glaccts" & sYearTag & " where brancode=" & Val(brancode.Text) & " and acctcode=" & "'" & SqlText(corrcode.Text) & "' "
        Dim dt1 As DataTable
        dt1 = getdata(dsnCompType, dsnCompStr, mQuery)
        If dt1.Rows.Count < 1 Then
        Else
            If IsDBNull(dt1.Rows(0).Item("acctdesc")) Then

            Else
                prtyname.Text = dt1.Rows(0).Item("acctdesc")
            End If
            If IsDBNull(dt1.Rows(0).Item("telno")) Then

            Else
                telno.Text = dt1.Rows(0).Item("telno")

            End If
        End If

        ' RefrTotal runs before any check, and before the grid values are read for saving.
        Call RefrTotal()

        ' VariantType.Empty has the value 0, so this resets the error count. Each check below runs
        ' only while the count is still 0, so at most one warning appears per attempt.
        misErrors = VariantType.Empty
        If misErrors <= 0 And IsDBNull(vochdate.Value) = True Then
            MsgBox("Date not properly entered!", MsgBoxStyle.OkOnly, "WARNING")
            misErrors += 1
        End If

        ' This counts every grid row, so a grid whose rows all lack an item code or quantity
        ' passes here and is caught only by the per-row filter in the insert loop.
        If misErrors <= 0 And DataGridView1.Rows.Count <= 0 Then
            MsgBox("No Child Transactions exist, save will not process further", MsgBoxStyle.OkOnly, "WARNING")
            misErrors += 1
        End If

        If misErrors <= 0 And Len(Trim(corrcode.Text)) <= 0 Then
            MsgBox("Invalid Party Code, Document cannot be Saved!", MsgBoxStyle.OkOnly, "WARNING")
            misErrors += 1
        End If
        ' Val of a blank or non-numeric code is 0, so an unresolved location fails here.
        If misErrors <= 0 And Val(locacode.Text) <= 0 Then
            MsgBox("Invalid Location / Store Selected, Document cannot be Saved!", MsgBoxStyle.OkOnly, "WARNING")
            misErrors += 1
        End If

        ' The prefix must be non-empty because it is passed to ChckOEVno when a new number is
        ' generated.
        If misErrors <= 0 And Len(Trim(locaprefix.Text)) <= 0 Then
            MsgBox("Invalid Location Prefix Selected, Document cannot be Saved!", MsgBoxStyle.OkOnly, "WARNING")
            misErrors += 1
        End If

        ' Any validation failure returns focus to the date field and stops before anything is
        ' written.
        If misErrors > 0 Then
            vochdate.Focus()
            Exit Sub
        End If

        If misErrors <= 0 Then
            If Len(Trim(sSystChck)) > 0 Then
                ' When sSystChck is set, any document dated on or after it is refused. The
                ' comparison is between strings, so it follows date order only when both use the
                ' same fixed-width, largest-unit-first layout given by sdtqueryiso.
                If Format(vochdate.Value, sdtqueryiso) >= sSystChck Then
                    MsgBox("Trial Period has been expired -- Contact Admin", MsgBoxStyle.OkOnly, "WARNING")
                    misErrors += 1
                End If
            End If
        End If
        If misErrors > 0 Then
            Exit Sub
        End If
        txtMessage.Text = ""
        ' mErrMessage must start empty because every later step is gated on it being empty.
        misErrors = VariantType.Empty
        mErrMessage = ""


        '**************************************************
        'check and fix seqno

        If Len(Trim(vochno.Text)) <= 0 Or vochno.Text = "**NEW**" Then
            ' A blank number or the **NEW** placeholder gets a fresh number from ChckOEVno, given
            ' the branch, vochtype, the two-digit year of vochdate and the location prefix. An
            ' existing number is kept, so saving again updates the same document.
            vochno.Text = ChckOEVno(Val(brancode.Text), vochtype.Text, Format(vochdate.Value, "yy"), Trim(locaprefix.Text))
        End If
        ' The document key is brancode, vochtype and vochno, with vochno bound as parameter @p0
        ' rather than spliced into the text.
        mQuery = "brancode=" & Val(brancode.Text) & " and  vochtype='" & Trim(vochtype.Text) & "' "
        mQuery = mQuery & "and vochno=@p0 "

        If check_tranexist(dsnCompType, dsnCompStr, "glmast" & sYearTag, mQuery, Trim(vochno.Text)) Then
        Else
            ' A new document first gets a bare header row with status OPEN and the entering user
            ' and time. The Update below then fills every other column, so new and existing
            ' documents share one update path.
            mQuery = "Insert Into glmast" & sYearTag & "(brancode,vochtype,vochno,"
            mQuery = mQuery & "iscancel,cancuser,cancdate,entruser,entrdate,docstatus) "
            mQuery = mQuery & "Values(" & Val(brancode.Text) & ",'" & vochtype.Text & "',"
            mQuery = mQuery & "@p0,"
            mQuery = mQuery & "0,'','','" & sUserId & "','" & Format(Now, "yyyyMMdd HH:mm") & "','OPEN'"
            mQuery = mQuery & ")"

            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, Trim(vochno.Text))
            If Len(Trim(mErrMessage)) > 0 Then
                ' On this path the message shows the SQL text together with the error.
                MsgBox(mQuery & " - " & mErrMessage)
                Exit Sub
            End If
            CurRec = VariantType.Null
        End If
        ' porno holds the quoted list built by pickPOR_Click and is cut to its first 200
        ' characters before being stored, which can drop the tail of a long selection.
        If Len(Trim(porno.Text)) > 200 Then
            porno.Text = Mid(Trim(porno.Text), 1, 200)
        End If

        If Len(Trim(mErrMessage)) <= 0 Then
            ' Rewrites every editable header field and clears any cancellation, so saving a
            ' cancelled header again makes it active. corrdesc and prtyname both receive the party
            ' name.
            mQuery = "Update glmast" & sYearTag & " Set "
            mQuery = mQuery & "vochdate='" & Format(vochdate.Value, "yyyy/MM/dd") & "',"
            mQuery = mQuery & "locacode=" & Val(locacode.Text) & ","
            mQuery = mQuery & "locadesc='" & Trim(SqlText(locadesc.Text)) & "',"
            mQuery = mQuery & "locaprefix='" & SqlText(locaprefix.Text) & "',"
            mQuery = mQuery & "porno='" & Trim(SqlText(porno.Text)) & "',"
            mQuery = mQuery & "refno='" & Trim(SqlText(refno.Text)) & "',"
            mQuery = mQuery & "corrcode='" & SqlText(corrcode.Text) & "',"
            mQuery = mQuery & "corrdesc='" & Trim(SqlText(prtyname.Text)) & "',"
            mQuery = mQuery & "prtyname='" & Trim(SqlText(prtyname.Text)) & "',"
            mQuery = mQuery & "telno='" & Trim(SqlText(telno.Text)) & "',"
            mQuery = mQuery & "cartamnt=" & Val(cartamnt.Text) & ","
            mQuery = mQuery & "invdisca=" & Val(invdisca.Text) & ","
            mQuery = mQuery & "invdiscp=" & Val(invdiscp.Text) & ","
            mQuery = mQuery & "remarks='" & Trim(SqlText(remarks.Text)) & "',"

            mQuery = mQuery & "iscancel=0,cancuser='',cancdate=null,"
            mQuery = mQuery & "updtuser='" & sUserId & "',"
            mQuery = mQuery & "updtdate='" & Format(Now, "yyyy/MM/dd HH:mm") & "' where "
            mQuery = mQuery & "brancode=" & Val(brancode.Text) & " and vochtype='" & vochtype.Text & "' and vochno=@p0 "

            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochno.Text)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage)
                Exit Sub
            End If
        End If


        If Len(Trim(mErrMessage)) <= 0 Then

            ' Existing lines are only flagged iscancel=1 here; they are deleted after the new
            ' lines are inserted. Flagged lines already drop out of pickPOR_Click's
            ' outstanding-quantity sum, which ignores cancelled lines.
            mQuery = "update ictran" & sYearTag & " set iscancel=1 where brancode=" & Val(brancode.Text) & " and vochtype='" & vochtype.Text & "' and vochno=@p0 "

            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochno.Text)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage)
                Exit Sub
            End If

        End If

        ' sSq collects one Insert per saved row and runs them as a single batch. sValues holds the
        ' parameters in @p order: @p0 is vochno, shared by every Insert, and each row's batch id
        ' is appended so its list index becomes its @p number. The first saved row gets @p1, the
        ' second @p2.
        Dim sSq As String = ""
        Dim sValues As New List(Of Object) From {vochno.Text}

        If Len(Trim(mErrMessage)) <= 0 Then
            mtranno = 0
            ' Grid rows with a null or zero item code or quantity are skipped and never reach the
            ' batch.
            For i As Integer = 0 To DataGridView1.Rows.Count - 1

                'Detail/Child table insert 

                If IsDBNull(DataGridView1.Rows(i).Cells("itemcode").Value) Then
                Else
                    If Val(DataGridView1.Rows(i).Cells("itemcode").Value) = 0 Then
                    Else

                        If IsDBNull(DataGridView1.Rows(i).Cells("qty").Value) Then
                        Else
                            If Val(DataGridView1.Rows(i).Cells("qty").Value) = 0 Then

                            Else
                                Dim mitemcode As Double = 0
                                Dim mQty As Double = 0
                                Dim mRate As Double = 0
                                Dim mNetamnt As Double = 0

                                If IsDBNull(DataGridView1.Rows(i).Cells("itemcode").Value) Then
                                Else
                                    mitemcode = Val(DataGridView1.Rows(i).Cells("itemcode").Value)
                                End If
                                If IsDBNull(DataGridView1.Rows(i).Cells("QTY").Value) Then
                                Else
                                    mQty = Val(DataGridView1.Rows(i).Cells("QTY").Value)
                                End If
                                If IsDBNull(DataGridView1.Rows(i).Cells("netamnt").Value) Then
                                Else
                                    mNetamnt = Val(DataGridView1.Rows(i).Cells("netamnt").Value)
                                End If

                                ' The cost rate is net amount over quantity, with the net rounded
                                ' to 2 decimals, the qty to 3 and the result to 4. A net of 100
                                ' over a qty of 3 gives 33.3333.
                                mRate = calcDiv(Math.Round(mNetamnt, 2), Math.Round(mQty, 3))
                                mRate = Math.Round(mRate, 4)
                                ' tranno is reset for each row and then taken from the row's
                                ' tranno cell; a null cell leaves 0.
                                mtranno = 0
                                If IsDBNull(DataGridView1.Rows(i).Cells("tranno").Value) Then
                                Else
                                    mtranno = Val(DataGridView1.Rows(i).Cells("tranno").Value)
                                End If
                                Dim sValue As String = ""
                                ' The batch id joins item code, branch, location, the current
                                ' time, vochtype directly followed by vochno, and tranno with
                                ' underscores. Item 1001, branch 1, location 2, vochtype PRT,
                                ' vochno 7 and tranno 3 give 1001_1_2_, then the fourteen time
                                ' digits, then _PRT7_3. Str puts a leading space before positive
                                ' numbers, which Trim removes, and hh gives the hour on a 12-hour
                                ' clock.
                                sValue = Trim(Str(mitemcode)) & "_" & Trim(brancode.Text) & "_" & Trim(locacode.Text) & "_"
                                sValue = sValue & Format(Now, "yyyyMMddhhmmss") & "_"
                                sValue = sValue & Trim(vochtype.Text) & Trim(vochno.Text) & "_"
                                sValue = sValue & Trim(Str(mtranno))

                                ' Values follow this column list strictly by position, so adding
                                ' or reordering a column means changing both lists together.
                                sSq = sSq & "Insert Into ictran" & sYearTag & "(brancode,vochtype,vochno,tranno,"
                                sSq = sSq & "vochdate,locacode,itemcode,itemdesc,"
                                sSq = sSq & "porqty,qty,qtyc,qtyp,rate,amount,"
                                sSq = sSq & "discpct,discamnt,staxpct,staxamnt,netamnt,"
                                sSq = sSq & "calccost,costqty,costrate,costamnt,"
                                sSq = sSq & "stcktran,drcrtype,drcrsign,"
                                sSq = sSq & "drqty,dramount,crqty,cramount,"
                                sSq = sSq & "porno,itemremarks,batchid,"
                                sSq = sSq & "iscancel) "
                                sSq = sSq & "Values(" & Val(brancode.Text) & ",'" & vochtype.Text & "',@p0,"
                                sSq = sSq & mtranno & ","
                                sSq = sSq & "'" & Format(vochdate.Value, "yyyy/MM/dd") & "',"

                                sSq = sSq & Val(locacode.Text) & ","
                                If IsDBNull(DataGridView1.Rows(i).Cells("itemcode").Value) Then
                                    sSq = sSq & "0,"
                                Else
                                    sSq = sSq & Val(DataGridView1.Rows(i).Cells("itemcode").Value) & ","
                                End If
                                If IsDBNull(DataGridView1.Rows(i).Cells("itemdesc").Value) Then
                                    sSq = sSq & "'',"
                                Else
                                    sSq = sSq & "'" & Trim(SqlText(DataGridView1.Rows(i).Cells("itemdesc").Value)) & "',"
                                End If

                                If IsDBNull(DataGridView1.Rows(i).Cells("porqty").Value) Then
                                    sSq = sSq & "0,"
                                Else
                                    sSq = sSq & Val(DataGridView1.Rows(i).Cells("porqty").Value) & ","
                                End If
                                If IsDBNull(DataGridView1.Rows(i).Cells("qty").Value) Then
                                    sSq = sSq & "0,"
                                Else
                                    sSq = sSq & Val(DataGridView1.Rows(i).Cells("qty").Value) & ","
                                End If
                                If IsDBNull(DataGridView1.Rows(i).Cells("qtyc").Value) Then
                                    sSq = sSq & "0,"
                                Else
                                    sSq = sSq & Val(DataGridView1.Rows(i).Cells("qtyc").Value) & ","
                                End If
                                If IsDBNull(DataGridView1.Rows(i).Cells("qtyp").Value) Then
                                    sSq = sSq & "0,"
                                Else
                                    sSq = sSq & Val(DataGridView1.Rows(i).Cells("qtyp").Value) & ","
                                End If
                                If IsDBNull(DataGridView1.Rows(i).Cells("rate").Value) Then
                                    sSq = sSq & "0,"
                                Else
                                    sSq = sSq & Val(DataGridView1.Rows(i).Cells("rate").Value) & ","
                                End If
                                If IsDBNull(DataGridView1.Rows(i).Cells("amount").Value) Then
                                    sSq = sSq & "0,"
                                Else
                                    sSq = sSq & Val(DataGridView1.Rows(i).Cells("amount").Value) & ","
                                End If
                                If IsDBNull(DataGridView1.Rows(i).Cells("discpct").Value) Then
                                    sSq = sSq & "0,"
                                Else
                                    sSq = sSq & Val(DataGridView1.Rows(i).Cells("discpct").Value) & ","
                                End If
                                If IsDBNull(DataGridView1.Rows(i).Cells("discamnt").Value) Then
                                    sSq = sSq & "0,"
                                Else
                                    sSq = sSq & Val(DataGridView1.Rows(i).Cells("discamnt").Value) & ","
                                End If
                                If IsDBNull(DataGridView1.Rows(i).Cells("staxpct").Value) Then
                                    sSq = sSq & "0,"
                                Else
                                    sSq = sSq & Val(DataGridView1.Rows(i).Cells("staxpct").Value) & ","
                                End If
                                If IsDBNull(DataGridView1.Rows(i).Cells("staxamnt").Value) Then
                                    sSq = sSq & "0,"
                                Else
                                    sSq = sSq & Val(DataGridView1.Rows(i).Cells("staxamnt").Value) & ","
                                End If
                                If IsDBNull(DataGridView1.Rows(i).Cells("netamnt").Value) Then
                                    sSq = sSq & "0,"
                                Else
                                    sSq = sSq & Val(DataGridView1.Rows(i).Cells("netamnt").Value) & ","
                                End If
                                ' The cost columns get calccost=1 with the quantity, derived rate
                                ' and net amount, and stcktran is set to 1. That makes the line
                                ' count as a stock posting in pickPOR_Click's outstanding-quantity
                                ' query.
                                sSq = sSq & "1,"
                                sSq = sSq & mQty & ","
                                sSq = sSq & mRate & ","
                                sSq = sSq & mNetamnt & ","
                                sSq = sSq & "1,"
                                ' A PRT document posts a credit: drcrtype C, drcrsign -1, zero
                                ' debit columns, and the quantity and amount in the credit
                                ' columns. Any other vochtype posts the mirror debit with sign +1.
                                ' This sign is what the outstanding-quantity query multiplies qty
                                ' by.
                                If vochtype.Text = "PRT" Then
                                    sSq = sSq & "'C',"
                                    sSq = sSq & "-1,"
                                    sSq = sSq & "0,0,"
                                    sSq = sSq & mQty & ","
                                    sSq = sSq & mNetamnt & ","
                                Else
                                    sSq = sSq & "'D',"
                                    sSq = sSq & "1,"
                                    sSq = sSq & mQty & ","
                                    sSq = sSq & mNetamnt & ","
                                    sSq = sSq & "0,0,"
                                End If

                                If IsDBNull(DataGridView1.Rows(i).Cells("porno").Value) Then
                                    sSq = sSq & "'',"
                                Else
                                    sSq = sSq & "'" & Trim(SqlText(DataGridView1.Rows(i).Cells("porno").Value)) & "',"
                                End If

                                If IsDBNull(DataGridView1.Rows(i).Cells("itemremarks").Value) Then
                                    sSq = sSq & "'',"
                                Else
                                    sSq = sSq & "'" & Trim(SqlText(DataGridView1.Rows(i).Cells("itemremarks").Value)) & "',"
                                End If

                                ' The trimmed batch id becomes the next parameter and is
                                ' referenced by its index. The closing iscancel=0 marks the row
                                ' live, and the trailing semicolon separates the statements in the
                                ' batch.
                                sValues.Add(Trim(sValue))
                                sSq = sSq & "@p" & (sValues.Count - 1) & ","

                                sSq = sSq & "0);"

                            End If
                        End If

                    End If
                End If
            Next
            'End of detail table insert
        End If


        ' The batch runs only when some row qualified. When none did, no line is inserted, yet the
        ' delete below still removes the flagged old lines.
        If Len(Trim(mErrMessage)) <= 0 And Len(Trim(sSq)) > 0 Then
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, sSq, sValues.ToArray())
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage)
                Exit Sub
            End If
        End If

        If Len(Trim(mErrMessage)) <= 0 Then
            ' Deleting the lines flagged before the insert completes the replacement. Because this
            ' runs only after the batch succeeded, a failed insert leaves the old lines flagged
            ' rather than deleted.
            mQuery = "Delete From ictran" & sYearTag & " Where iscancel=1 and brancode=" & Val(brancode.Text) & " and "
            mQuery = mQuery & "vochtype='" & vochtype.Text & "' and vochno=@p0 "

            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochno.Text)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage)
                Exit Sub
            End If
        End If


        If Len(Trim(mErrMessage)) <= 0 Then
            If Len(Trim(mErrMessage)) <= 0 Then
                ' ICBatchMast and ICBatchTran rows for this document are flagged cancelled first.
                ' ICBatchMast is then rebuilt from the live ictran lines just written, and finally
                ' flagged rows in both tables are deleted. ICBatchTran rows are not rebuilt here.
                mQuery = "Update ICBatchMast" & sYearTag & " set "
                mQuery = mQuery & "iscancel=1 Where vochtype='" & vochtype.Text & "' and vochno=@p0 and brancode=" & Val(brancode.Text) & " "
                mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochno.Text)
                If Len(Trim(mErrMessage)) > 0 Then
                    MsgBox(mErrMessage)
                    Exit Sub
                End If
            End If

            If Len(Trim(mErrMessage)) <= 0 Then
                mQuery = "Update ICBatchTran" & sYearTag & " set "
                mQuery = mQuery & "iscancel=1 Where vochtype='" & vochtype.Text & "' and vochno=@p0 and brancode=" & Val(brancode.Text) & " "
                mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochno.Text)
                If Len(Trim(mErrMessage)) > 0 Then
                    MsgBox(mErrMessage)
                    Exit Sub
                End If
            End If

            ' Only non-cancelled ictran lines are copied, taking batchid, qty, costrate and
            ' costamnt. The new rows carry iscancel 0 from those lines and so survive the delete
            ' of flagged rows below.
            mQuery = "Insert Into ICBatchMast" & sYearTag & "(brancode,vochtype,vochno,vochdate,"
            mQuery = mQuery & "tranno,locacode,itemcode,batchid,batchqty,batchrate,batchamnt,iscancel) "
            mQuery = mQuery & "select a.brancode,a.vochtype,a.vochno,a.vochdate,"
            mQuery = mQuery & "a.tranno,a.locacode,a.itemcode,a.batchid,a.qty,a.costrate,a.costamnt,a.iscancel "
            mQuery = mQuery & "From ictran" & sYearTag & " a Where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & Val(brancode.Text) & " and "
            mQuery = mQuery & "a.vochtype='" & vochtype.Text & "' and a.vochno=@p0 "

            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochno.Text)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage)
                Exit Sub
            End If

            mQuery = "delete from ICBatchMast" & sYearTag & " where iscancel>=1 and "
            mQuery = mQuery & "brancode=" & Val(brancode.Text) & " and vochtype='" & vochtype.Text & "' and vochno=@p0 "
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochno.Text)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage)
                Exit Sub
            End If
            mQuery = "delete from ICBatchTran" & sYearTag & " where iscancel>=1 and "
            mQuery = mQuery & "brancode=" & Val(brancode.Text) & " and vochtype='" & vochtype.Text & "' and vochno=@p0 "
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochno.Text)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage)
                Exit Sub
            End If
        End If

        ' Every earlier failure has already left the method, so mErrMessage is empty when
        ' GenrGLLink is called, and a non-empty value in the check below can only come from what
        ' GenrGLLink does.
        Call GenrGLLink(brancode.Text, vochtype.Text, vochno.Text)

        If Len(Trim(mErrMessage)) > 0 Then
            misErrors += 1
            txtMessage.Text = mErrMessage
            MsgBox("Saving Failed ...... " & Trim(mErrMessage))
        Else
            ' On success the date is kept in mCurrDate and AddMode drops to 0, so the
            ' AddMode-guarded handlers stop acting. CurRec is set to the VariantType.Null value,
            ' and the form is refreshed and reactivated.
            mCurrDate = vochdate.Value
            AddMode = VariantType.Empty
            CurRec = VariantType.Null

            RefrForm()

            ActiForm()
        End If
    End Sub

    ''' <summary>
    ''' Removes single quotes and backslashes outright rather than escaping them, so saved text
    ''' loses those characters: O'Neil\A is stored as ONeilA.
    ''' </summary>
    Private Function SqlText(ByVal value As Object) As String
        Return Replace(Replace(CStr(value), "'", ""), "\", "")
    End Function

End Class
