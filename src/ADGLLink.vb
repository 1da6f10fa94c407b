''' <summary>
''' Rebuilds or cancels the gltranlink rows of one voucher, picked by branch code, voucher type and
''' voucher number, by building SQL text and running it through exec_sql. RemoveGLLink only flags
''' the voucher's gltran and gltranlink rows with iscancel=1. GenrGLLink flags them, inserts fresh
''' debit/credit rows chosen by voucher type from ictran, ictranaccts, glmast and HRTran, and then
''' deletes whatever is still flagged. Both Subs check the branch code through ToBranchCode and
''' double single quotes in the type and number before splicing them into SQL. They share mQuery,
''' mErrMessage and mtranno at module level, so each call overwrites them, and every failure ends
''' the call with a message box and leaves earlier statements in place.
''' </summary>
Module ADGLLink
    ''' <summary>
    ''' Module-level state shared by RemoveGLLink and GenrGLLink. mQuery holds the statement being
    ''' built. mErrMessage holds the text returned by the last exec_sql call, and a blank value
    ''' means the statement succeeded.
    ''' </summary>
    Dim mQuery As String
    Dim mstrPass As String
    ''' <summary>
    ''' Line counter for header-level link rows. Each voucher type that uses it sets it before its
    ''' first insert.
    ''' </summary>
    Dim mtranno As Integer = 0
    Dim mvochtype As String
    Dim mvochno As String
    Dim mcliniccode As String
    Dim mErrMessage As String
    Dim mconsshare As Double = 0
    Dim mincmamnt As Double = 0
    Dim mshareamnt As Double = 0
    Dim msharecode As String = ""
    Dim tservchgs As Double = 0
    Dim mincmcode As String = ""
    '---------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Function ToBranchCode(ByVal value As Object, ByRef brancode As Long) As Boolean
        ' Parses with the invariant culture, so the branch code that later goes into the SQL is a
        ' plain integer. NumberStyles.Integer allows surrounding blanks and a leading sign: " 12 "
        ' gives 12 and "-3" gives -3. "12.5" or "A1" returns False, and so does a null value. On
        ' failure brancode is left at 0.
        Return Long.TryParse(Convert.ToString(value, Globalization.CultureInfo.InvariantCulture), Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, brancode)
    End Function
    '---------------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub RemoveGLLink(ByVal m_brancode, ByVal m_vochtype, ByVal m_vochno)
        ' Doubling each single quote keeps a value such as AB'C inside its SQL string literal as
        ' AB''C. Appending "" first turns a Nothing argument into a blank string before Replace
        ' runs.
        m_vochtype = Replace(m_vochtype & "", "'", "''")
        m_vochno = Replace(m_vochno & "", "'", "''")
        ' Receives the parsed branch code. It is 0 when parsing fails, but the Sub stops before
        ' using it in that case, so a 0 reaches the SQL only when the caller passes 0 itself.
        Dim mBrancode As Long
        ' An unparsable branch code stops the Sub here with a message, before any statement runs.
        If Not ToBranchCode(m_brancode, mBrancode) Then
            ' The raw argument is shown as given. A Nothing argument concatenates as an empty
            ' string, so the message then holds only the prefix.
            MsgBox("Invalid branch code: " & m_brancode)
            ' No statement has been sent yet, so an invalid branch code changes nothing in either
            ' table.
            Exit Sub
        End If
        ' From here on m_brancode holds a Long, so the WHERE clauses carry digits only.
        m_brancode = mBrancode
        ' Flags the voucher's gltran lines as cancelled without deleting them. GenrGLLink deletes
        ' rows flagged this way for the same voucher the next time it runs.
        mQuery = "update gltran" & sYearTag & " set iscancel=1 "
        ' The three values together select one voucher. The branch code goes in unquoted as
        ' digits, while type and number are quoted after quote doubling. For example, branch 3,
        ' type SLS and number 0012 give brancode=3 and vochtype='SLS' and vochno='0012'. The type
        ' is used exactly as passed, so INT_ADD here matches only rows stored as INT_ADD, not the
        ' INT rows that GenrGLLink flags for that type.
        mQuery = mQuery & "Where brancode=" & m_brancode & " and vochtype='" & m_vochtype & "' and vochno='" & m_vochno & "' "
        ' exec_sql receives the module's connection settings dsnCompType and dsnCompStr with the
        ' statement text. Its return value replaces mErrMessage, so any text left from an earlier
        ' statement is discarded.
        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
        ' exec_sql returns error text, and any non-blank text means failure. A non-zero Len
        ' converts to True here. A failure is shown with the failing SQL and the Sub returns
        ' without raising, so the caller cannot tell that it failed.
        If Len(Trim(mErrMessage)) Then
            MsgBox(mErrMessage & " - " & mQuery)
            Exit Sub
        Else
            ' gltranlink is flagged only after the gltran update succeeded. If this second update
            ' fails, gltran stays flagged and gltranlink does not.
            mQuery = "update gltranlink" & sYearTag & " set iscancel=1 "
            ' Uses the same filter as the gltran update, so both tables are flagged for the
            ' identical branch, type and number.
            mQuery = mQuery & "Where brancode=" & m_brancode & " and vochtype='" & m_vochtype & "' and vochno='" & m_vochno & "' "
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
            ' When this second update succeeds, the empty Else ends the Sub with both tables
            ' flagged and no rows removed.
            If Len(Trim(mErrMessage)) Then
                MsgBox(mErrMessage & " - " & mQuery)
                Exit Sub
            Else
            End If
        End If
    End Sub
    '---------------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub GenrGLLink(ByVal m_brancode, ByVal m_vochtype, ByVal m_vochno)
        ' Rebuilds the link lines for one voucher in three phases. First it flags the existing
        ' gltran and gltranlink lines with iscancel=1. Then it inserts new gltranlink lines with
        ' iscancel=0 for the voucher type. Last it deletes the rows that are still flagged. The
        ' inserts must follow the flagging, or the closing delete would remove the new lines as
        ' well. Any failed statement shows its error and SQL and exits. Earlier statements are not
        ' undone here, and an exit after the flagging leaves the old lines flagged but not
        ' deleted. A voucher type matched by no branch inserts nothing, but its old lines are
        ' still deleted at the end.
        m_vochtype = Replace(m_vochtype & "", "'", "''")
        m_vochno = Replace(m_vochno & "", "'", "''")
        Dim mBrancode As Long
        ' This is the same check as in RemoveGLLink. A branch code that is not a whole number ends
        ' the call before any flagging, so neither table is touched.
        If Not ToBranchCode(m_brancode, mBrancode) Then
            MsgBox("Invalid branch code: " & m_brancode)
            Exit Sub
        End If
        ' Rebinding the untyped parameter to the Long makes the later m_brancode = 7 tests numeric
        ' comparisons, and it puts plain digits into every WHERE clause and into the adsetup
        ' lookup.
        m_brancode = mBrancode
        ' Resets the shared message at the start of the call. The first exec_sql below overwrites
        ' it in any case, and every later guard reads the value that this call wrote.
        mErrMessage = ""
        ' Every row of the voucher is flagged, including rows already cancelled, so the closing
        ' delete clears them all. INT_ADD and INT_LESS lines are stored as INT, so INT is flagged.
        Dim mFlagType As String = IIf(m_vochtype = "INT_ADD" Or m_vochtype = "INT_LESS", "INT", m_vochtype)
        mQuery = "update gltran" & sYearTag & " set iscancel=1 "
        mQuery = mQuery & "Where brancode=" & m_brancode & " and vochtype='" & mFlagType & "' and vochno='" & m_vochno & "' "
        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
        If Len(Trim(mErrMessage)) Then
            MsgBox(mErrMessage & " - " & mQuery)
            Exit Sub
        Else
            mQuery = "update gltranlink" & sYearTag & " set iscancel=1 "
            mQuery = mQuery & "Where brancode=" & m_brancode & " and vochtype='" & mFlagType & "' and vochno='" & m_vochno & "' "
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
            If Len(Trim(mErrMessage)) Then
                MsgBox(mErrMessage & " - " & mQuery)
                ' An exit here leaves gltran flagged while gltranlink is not, and no insert has
                ' run yet.
                Exit Sub
            Else

                ' Receiving side of an inter-branch transfer. Each item debits the control
                ' account's purccode and credits the header's corrcode for netamnt, with a null
                ' netamnt taken as 0. m_vochtype becomes INT to match the ictran rows and stays
                ' INT for the rest of the Sub, including the closing deletes.
                If m_vochtype = "INT_ADD" Then
                    Dim mSubject As String
                    mSubject = "TO RECORD PURCHASES "
                    m_vochtype = "INT"
                    ' The column list has 19 entries, from brancode to iscancel, and the SELECT
                    ' below must supply exactly 19 expressions in the same order. Adding a column
                    ' means adding its value in the matching position.
                    mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                    mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                    mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                    mQuery = mQuery & "iscancel) "
                    ' Each live ictran row of the voucher becomes one link row. Both tranno and
                    ' ictranno take the item's own tranno, which ties the line back to its source
                    ' item.
                    mQuery = mQuery & "select b.brancode,b.vochtype,b.vochno,b.vochdate,b.tranno,"
                    ' dramount and cramount hold the same value, so each row balances by itself. A
                    ' null netamnt puts 0 on both sides, never null.
                    mQuery = mQuery & "d.purccode,a.corrcode,isnull(b.netamnt,0),isnull(b.netamnt,0),"
                    ' ltrim(rtrim()) strips padding from the description and the party name. For
                    ' example, itemdesc 'PIPE ' and prtyname ' SUPPLIER' give 'Purchased Item:
                    ' PIPE Vendor: SUPPLIER'. A null on either side becomes a blank through
                    ' isnull, so the whole text is never null.
                    mQuery = mQuery & "'Purchased Item: '+ltrim(rtrim(isnull(c.itemdesc,'')))+' Vendor: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                    mQuery = mQuery & "'Purchased Item: '+ltrim(rtrim(isnull(c.itemdesc,'')))+' Vendor: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                    mQuery = mQuery & "a.refno,b.tranno,b.itemcode,c.itemdesc,b.qty,b.pctrcode,b.pctrdesc,0 "
                    ' sYearTag is appended to each table name here and in every other statement,
                    ' so which tables are read and written depends on that suffix at call time.
                    mQuery = mQuery & "From ictran" & sYearTag & " b "
                    ' The header is matched on tobrancode, so refno and prtyname come from the
                    ' glmast row whose receiving branch is this branch. With a left join a missing
                    ' header gives null values, and isnull turns a null name into a blank in the
                    ' remarks.
                    mQuery = mQuery & "left join glmast" & sYearTag & " a on a.tobrancode=b.brancode and a.vochtype=b.vochtype and a.vochno=b.vochno "
                    ' The item join supplies itemdesc and ctrlcode. An itemcode missing from
                    ' icitems leaves c null, and then the control join finds nothing either.
                    mQuery = mQuery & "left join icitems" & sYearTag & " c on c.itemcode=b.itemcode "
                    ' icitemctrl supplies the posting accounts (purccode, salecode, conscode,
                    ' commcode) for the item's control code. When no control row matches, those
                    ' account codes go into the new line as null.
                    mQuery = mQuery & "left join icitemctrl" & sYearTag & " d on d.ctrlcode=c.ctrlcode "
                    ' An item row counts as live when iscancel is null, zero or negative. The same
                    ' test is used in every insert below.
                    mQuery = mQuery & "where (b.iscancel is null or b.iscancel<=0) "
                    ' The voucher filter is applied to the item rows, so only items stored under
                    ' this branch, type INT and this number are read. The header join decides only
                    ' where refno, corrcode and prtyname come from.
                    mQuery = mQuery & "and b.brancode=" & m_brancode & " and b.vochtype='" & m_vochtype & "' and b.vochno='" & m_vochno & "' "
                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                    If Len(Trim(mErrMessage)) Then
                        MsgBox(mErrMessage & " - " & mQuery)
                        Exit Sub
                    End If

                ElseIf m_vochtype = "INT_LESS" Then
                    Dim mSubject As String
                    mSubject = "TO RECORD SALES "
                    m_vochtype = "INT"
                    mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                    mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                    mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                    mQuery = mQuery & "iscancel) "
                    mQuery = mQuery & "select b.brancode,b.vochtype,b.vochno,b.vochdate,b.tranno,"
                    ' Sending side of the transfer: the header's corrcode is debited and the item
                    ' control account's salecode is credited. This is the reverse of INT_ADD,
                    ' which debits purccode and credits corrcode.
                    mQuery = mQuery & "a.corrcode,d.salecode,isnull(b.netamnt,0),isnull(b.netamnt,0),"
                    mQuery = mQuery & "'Sold Item: '+ltrim(rtrim(isnull(c.itemdesc,'')))+' Customer: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                    mQuery = mQuery & "'Sold Item: '+ltrim(rtrim(isnull(c.itemdesc,'')))+' Customer: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                    mQuery = mQuery & "a.refno,b.tranno,b.itemcode,c.itemdesc,b.qty,b.pctrcode,b.pctrdesc,0 "
                    mQuery = mQuery & "From ictran" & sYearTag & " b "
                    ' The header is joined on fmbrancode rather than tobrancode, so refno,
                    ' prtyname and corrcode come from the glmast row whose fmbrancode equals this
                    ' branch.
                    mQuery = mQuery & "left join glmast" & sYearTag & " a on a.fmbrancode=b.brancode and a.vochtype=b.vochtype and a.vochno=b.vochno "
                    mQuery = mQuery & "left join icitems" & sYearTag & " c on c.itemcode=b.itemcode "
                    mQuery = mQuery & "left join icitemctrl" & sYearTag & " d on d.ctrlcode=c.ctrlcode "
                    mQuery = mQuery & "where (b.iscancel is null or b.iscancel<=0) "
                    mQuery = mQuery & "and b.brancode=" & m_brancode & " and b.vochtype='" & m_vochtype & "' and b.vochno='" & m_vochno & "' "
                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                    If Len(Trim(mErrMessage)) Then
                        MsgBox(mErrMessage & " - " & mQuery)
                        Exit Sub
                    End If
                End If

                ' This starts a new If chain rather than continuing the ElseIf. A voucher
                ' rewritten to INT matches none of the branches below and goes straight to the
                ' closing deletes.
                If m_vochtype = "DSP" Or m_vochtype = "RET" Or m_vochtype = "STO" Or m_vochtype = "STI" Then
                    Dim mSubject As String
                    mSubject = "TO RECORD CONSUMPTION "
                    mtranno = 0
                    ' mErrMessage is always blank here and at every identical guard below, because
                    ' each failed statement above exits the Sub. The Else path therefore always
                    ' runs.
                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        ' DSP and STO debit the consumption account (conscode) and credit
                        ' purccode. RET and STI take the Else path with the two accounts swapped.
                        ' The tranno written is the literal 1.
                        If m_vochtype = "DSP" Or m_vochtype = "STO" Then
                            ' mtranno becomes 1 here, which is the same value the SELECT writes as
                            ' its literal tranno.
                            mtranno = mtranno + 1
                            mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                            mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                            mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                            mQuery = mQuery & "iscancel) "
                            ' Because of the GROUP BY, each distinct combination of date,
                            ' consumption and purchase accounts, refno and profit centre gives one
                            ' row. For example, items under two control codes with different
                            ' conscode values give two rows, both with tranno 1.
                            mQuery = mQuery & "select b.brancode,b.vochtype,b.vochno,b.vochdate,1,"
                            ' The sign of each cost is dropped before summing, so the line amount
                            ' is never negative. For example, costs of -40 and 60 give 100.
                            mQuery = mQuery & "d.conscode,d.purccode,abs(sum(abs(b.costamnt))),abs(sum(abs(b.costamnt))),'" & mSubject & "','" & mSubject & "',"
                            ' The item-level columns are blanked (ictranno 0, itemcode and
                            ' itemdesc empty, qty 0) because one row now stands for many items.
                            ' pctrcode and pctrdesc are kept because they are grouping keys.
                            mQuery = mQuery & "a.refno,0,'','',0,b.pctrcode,b.pctrdesc,0 "
                            mQuery = mQuery & "From ictran" & sYearTag & " b "
                            ' DSP, RET, STO and STI match their header on brancode, unlike the two
                            ' INT types, which use tobrancode or fmbrancode.
                            mQuery = mQuery & "left join glmast" & sYearTag & " a on a.brancode=b.brancode and a.vochtype=b.vochtype and a.vochno=b.vochno "
                            mQuery = mQuery & "left join icitems" & sYearTag & " c on c.itemcode=b.itemcode "
                            mQuery = mQuery & "left join icitemctrl" & sYearTag & " d on d.ctrlcode=c.ctrlcode "
                            mQuery = mQuery & "where (b.iscancel Is null Or b.iscancel<=0) "
                            mQuery = mQuery & "And b.brancode=" & m_brancode & " and b.vochtype='" & m_vochtype & "' and b.vochno='" & m_vochno & "' "
                            ' Every non-aggregated expression in the SELECT must appear in this
                            ' list. Adding a selected column without listing it here makes the
                            ' statement fail.
                            mQuery = mQuery & "group by b.brancode,b.vochtype,b.vochno,b.vochdate,d.conscode,d.purccode,a.refno,b.pctrcode,b.pctrdesc "
                            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                            If Len(Trim(mErrMessage)) Then
                                MsgBox(mErrMessage & " - " & mQuery)
                                Exit Sub
                            End If
                        Else
                            mtranno = mtranno + 1
                            mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                            mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                            mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                            mQuery = mQuery & "iscancel) "
                            mQuery = mQuery & "select b.brancode,b.vochtype,b.vochno,b.vochdate,1,"
                            ' Only the accounts are swapped relative to DSP and STO; the amount
                            ' formula is the same. For example, a RET with costs 30 and -20 debits
                            ' purccode and credits conscode for 50.
                            mQuery = mQuery & "d.purccode,d.conscode,abs(sum(abs(b.costamnt))),abs(sum(abs(b.costamnt))),'" & mSubject & "','" & mSubject & "',"
                            mQuery = mQuery & "a.refno,0,'','',0,b.pctrcode,b.pctrdesc,0 "
                            mQuery = mQuery & "From ictran" & sYearTag & " b "
                            mQuery = mQuery & "left join glmast" & sYearTag & " a on a.brancode=b.brancode and a.vochtype=b.vochtype and a.vochno=b.vochno "
                            mQuery = mQuery & "left join icitems" & sYearTag & " c on c.itemcode=b.itemcode "
                            mQuery = mQuery & "left join icitemctrl" & sYearTag & " d on d.ctrlcode=c.ctrlcode "
                            mQuery = mQuery & "where (b.iscancel Is null Or b.iscancel<=0) "
                            mQuery = mQuery & "And b.brancode=" & m_brancode & " and b.vochtype='" & m_vochtype & "' and b.vochno='" & m_vochno & "' "
                            mQuery = mQuery & "group by b.brancode,b.vochtype,b.vochno,b.vochdate,d.conscode,d.purccode,a.refno,b.pctrcode,b.pctrdesc "
                            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                            If Len(Trim(mErrMessage)) Then
                                MsgBox(mErrMessage & " - " & mQuery)
                                Exit Sub
                            End If
                        End If
                    End If
                    ' Stamps the subject on every gltranlink row of the voucher matched by branch,
                    ' type and number. This includes rows still flagged iscancel=1, which are
                    ' deleted at the end.
                    mQuery = "update gltranlink" & sYearTag & " set drremarksm='" & mSubject & "',crremarksm='" & mSubject & "' where "
                    mQuery = mQuery & "brancode=" & m_brancode & " and vochtype='" & m_vochtype & "' and vochno='" & m_vochno & "' "
                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                    ' If the subject update fails, the new lines stay inserted but carry no
                    ' drremarksm or crremarksm subject.
                    If Len(Trim(mErrMessage)) Then
                        MsgBox(mErrMessage & " - " & mQuery)
                        Exit Sub
                    End If

                ElseIf m_vochtype = "ADJ" Then
                    ' Adjustments post in the same direction as DSP: debit conscode, credit
                    ' purccode. sum(abs()) is already non-negative, so no outer abs is needed. For
                    ' example, -5 and -7 give 12.
                    Dim mSubject As String
                    mSubject = "TO RECORD ADJUSTMENT "
                    mtranno = 0
                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        mtranno = mtranno + 1
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                        mQuery = mQuery & "iscancel) "
                        mQuery = mQuery & "select b.brancode,b.vochtype,b.vochno,b.vochdate,1,"
                        ' As in the DSP insert, costamnt is not wrapped in isnull. sum skips null
                        ' costs, and a group whose costs are all null gets a null amount on both
                        ' sides.
                        mQuery = mQuery & "d.conscode,d.purccode,sum(abs(b.costamnt)),sum(abs(b.costamnt)),'" & mSubject & "','" & mSubject & "',"
                        mQuery = mQuery & "a.refno,0,'','',0,b.pctrcode,b.pctrdesc,0 "
                        mQuery = mQuery & "From ictran" & sYearTag & " b "
                        mQuery = mQuery & "left join glmast" & sYearTag & " a on a.brancode=b.brancode and a.vochtype=b.vochtype and a.vochno=b.vochno "
                        mQuery = mQuery & "left join icitems" & sYearTag & " c on c.itemcode=b.itemcode "
                        mQuery = mQuery & "left join icitemctrl" & sYearTag & " d on d.ctrlcode=c.ctrlcode "
                        mQuery = mQuery & "where (b.iscancel Is null Or b.iscancel<=0) "
                        mQuery = mQuery & "And b.brancode=" & m_brancode & " and b.vochtype='" & m_vochtype & "' and b.vochno='" & m_vochno & "' "
                        mQuery = mQuery & "group by b.brancode,b.vochtype,b.vochno,b.vochdate,d.conscode,d.purccode,a.refno,b.pctrcode,b.pctrdesc "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If
                    ' Stamps TO RECORD ADJUSTMENT on all of the voucher's gltranlink rows, the
                    ' same way the consumption branch stamps its own subject.
                    mQuery = "update gltranlink" & sYearTag & " set drremarksm='" & mSubject & "',crremarksm='" & mSubject & "' where "
                    mQuery = mQuery & "brancode=" & m_brancode & " and vochtype='" & m_vochtype & "' and vochno='" & m_vochno & "' "
                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                    If Len(Trim(mErrMessage)) Then
                        MsgBox(mErrMessage & " - " & mQuery)
                        Exit Sub
                    End If

                ElseIf m_vochtype = "IMP" Then
                    ' Import lines are one-sided: each row fills either the debit or the credit
                    ' and leaves the other account blank with amount 0. This first insert debits
                    ' purccode with each item's netamnt. Rows whose trantype is ACCOUNTS are
                    ' excluded here and handled by the third insert.
                    Dim mSubject As String
                    mSubject = "TO RECORD IMPORT PURCHASES "
                    mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                    mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                    mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                    mQuery = mQuery & "iscancel) "
                    ' Each item yields a debit row here and a credit row from the next insert,
                    ' both carrying the item's tranno. One item therefore produces two rows that
                    ' share a number, each holding one side only.
                    mQuery = mQuery & "select b.brancode,b.vochtype,b.vochno,b.vochdate,b.tranno,"
                    mQuery = mQuery & "d.purccode,'',isnull(b.netamnt,0),0,"
                    mQuery = mQuery & "'Purchased Item: '+ltrim(rtrim(isnull(c.itemdesc,'')))+' Vendor: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                    mQuery = mQuery & "'',"
                    mQuery = mQuery & "a.refno,b.tranno,b.itemcode,c.itemdesc,b.qty,b.pctrcode,b.pctrdesc,0 "
                    mQuery = mQuery & "From ictran" & sYearTag & " b "
                    mQuery = mQuery & "left join glmast" & sYearTag & " a on a.brancode=b.brancode and a.vochtype=b.vochtype and a.vochno=b.vochno "
                    mQuery = mQuery & "left join icitems" & sYearTag & " c on c.itemcode=b.itemcode "
                    mQuery = mQuery & "left join icitemctrl" & sYearTag & " d on d.ctrlcode=c.ctrlcode "
                    ' The explicit null test keeps items with no trantype. A bare
                    ' trantype<>'ACCOUNTS' is not true for a null value, so without it those items
                    ' would be dropped.
                    mQuery = mQuery & "where (b.iscancel is null or b.iscancel<=0) and (b.trantype is null or b.trantype<>'ACCOUNTS') "
                    mQuery = mQuery & "and b.brancode=" & m_brancode & " and b.vochtype='" & m_vochtype & "' and b.vochno='" & m_vochno & "' "
                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                    If Len(Trim(mErrMessage)) Then
                        MsgBox(mErrMessage & " - " & mQuery)
                        Exit Sub
                    End If
                    ' Credits the header's corrcode per item. This credit uses ictran.amount,
                    ' while the debit above uses netamnt.
                    mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                    mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                    mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                    mQuery = mQuery & "iscancel) "
                    mQuery = mQuery & "select b.brancode,b.vochtype,b.vochno,b.vochdate,b.tranno,"
                    ' b.amount is not wrapped in isnull, so an item with a null amount gets a null
                    ' cramount rather than 0.
                    mQuery = mQuery & "'',a.corrcode,0,b.amount,"
                    mQuery = mQuery & "'',"
                    mQuery = mQuery & "'Purchased Item: '+ltrim(rtrim(isnull(c.itemdesc,'')))+' Vendor: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                    mQuery = mQuery & "a.refno,b.tranno,b.itemcode,c.itemdesc,b.qty,b.pctrcode,b.pctrdesc,0 "
                    mQuery = mQuery & "From ictran" & sYearTag & " b "
                    mQuery = mQuery & "left join glmast" & sYearTag & " a on a.brancode=b.brancode and a.vochtype=b.vochtype and a.vochno=b.vochno "
                    mQuery = mQuery & "left join icitems" & sYearTag & " c on c.itemcode=b.itemcode "
                    mQuery = mQuery & "left join icitemctrl" & sYearTag & " d on d.ctrlcode=c.ctrlcode "
                    ' This filter matches the debit insert exactly, so both inserts read the same
                    ' item set, and each debit row has a credit row for the same item.
                    mQuery = mQuery & "where (b.iscancel is null or b.iscancel<=0) and (b.trantype is null or b.trantype<>'ACCOUNTS') "
                    mQuery = mQuery & "and b.brancode=" & m_brancode & " and b.vochtype='" & m_vochtype & "' and b.vochno='" & m_vochno & "' "
                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                    If Len(Trim(mErrMessage)) Then
                        MsgBox(mErrMessage & " - " & mQuery)
                        Exit Sub
                    End If
                    ' Reads ictranaccts rather than ictran and keeps only trantype ACCOUNTS, the
                    ' opposite filter to the two item inserts, so no row is posted by both. Each
                    ' row credits its own acctcode, and the item fields are set to blank or 0.
                    mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                    mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                    mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                    mQuery = mQuery & "iscancel) "
                    mQuery = mQuery & "select b.brancode,b.vochtype,b.vochno,b.vochdate,b.tranno,"
                    ' The credit account comes from the ictranaccts row itself rather than from a
                    ' control account, so this query needs no icitems or icitemctrl join.
                    mQuery = mQuery & "'',b.acctcode,0,b.amount,"
                    mQuery = mQuery & "'','Import Purchased Vendor: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                    ' The item columns get fixed zeros and blanks. pctrcode is 0 here, while the
                    ' item inserts copy b.pctrcode.
                    mQuery = mQuery & "a.refno,0,'','',0,0,'',0 "
                    ' ictranaccts is read under the same b alias and the same voucher filter as
                    ' ictran. It is joined only to glmast, which supplies prtyname and refno.
                    mQuery = mQuery & "From ictranaccts" & sYearTag & " b "
                    mQuery = mQuery & "left join glmast" & sYearTag & " a on a.brancode=b.brancode and a.vochtype=b.vochtype and a.vochno=b.vochno "
                    ' Here trantype must equal ACCOUNTS, so a row with a null trantype is
                    ' excluded. This mirrors the item inserts, which accept null.
                    mQuery = mQuery & "where (b.iscancel is null or b.iscancel<=0) and b.trantype='ACCOUNTS' "
                    mQuery = mQuery & "and b.brancode=" & m_brancode & " and b.vochtype='" & m_vochtype & "' and b.vochno='" & m_vochno & "' "
                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                    If Len(Trim(mErrMessage)) Then
                        MsgBox(mErrMessage & " - " & mQuery)
                        Exit Sub
                    End If

                ElseIf m_vochtype = "PUR" Or m_vochtype = "PRT" Then
                    Dim mSubject As String
                    mSubject = ""
                    ' Inside this branch only PUR satisfies this test, because IMP is handled by
                    ' the branch above. PRT takes the Else path.
                    If m_vochtype = "IMP" Or m_vochtype = "PUR" Then
                        mSubject = "TO RECORD PURCHASES "
                        If Len(Trim(mErrMessage)) > 0 Then
                        Else
                            ' PUR sets drremarksm and crremarksm directly in the insert, because
                            ' this branch has no closing subject update. Each item debits purccode
                            ' and credits corrcode for netamnt.
                            mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                            ' This column list has 21 entries, two more than most inserts, because
                            ' drremarksm and crremarksm are included. The SELECT supplies them
                            ' right after the two remark texts.
                            mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,drremarksm,crremarksm,refno,"
                            mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                            mQuery = mQuery & "iscancel) "
                            mQuery = mQuery & "select b.brancode,b.vochtype,b.vochno,b.vochdate,b.tranno,"
                            ' purccode comes from each item's control account and corrcode from
                            ' the header. Items under different control codes therefore debit
                            ' different accounts but credit the same one.
                            mQuery = mQuery & "d.purccode,a.corrcode,isnull(b.netamnt,0),isnull(b.netamnt,0),"
                            mQuery = mQuery & "'Purchased Item: '+ltrim(rtrim(isnull(c.itemdesc,'')))+' Vendor: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                            mQuery = mQuery & "'Purchased Item: '+ltrim(rtrim(isnull(c.itemdesc,'')))+' Vendor: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                            ' mSubject is spliced in as a quoted literal. It holds fixed text with
                            ' no single quote, so no doubling is needed.
                            mQuery = mQuery & "'" & mSubject & "','" & mSubject & "',"
                            mQuery = mQuery & "a.refno,b.tranno,b.itemcode,c.itemdesc,b.qty,b.pctrcode,b.pctrdesc,0 "
                            mQuery = mQuery & "From ictran" & sYearTag & " b "
                            mQuery = mQuery & "left join glmast" & sYearTag & " a on a.brancode=b.brancode and a.vochtype=b.vochtype and a.vochno=b.vochno "
                            mQuery = mQuery & "left join icitems" & sYearTag & " c on c.itemcode=b.itemcode "
                            mQuery = mQuery & "left join icitemctrl" & sYearTag & " d on d.ctrlcode=c.ctrlcode "
                            mQuery = mQuery & "where (b.iscancel is null or b.iscancel<=0) "
                            mQuery = mQuery & "and b.brancode=" & m_brancode & " and b.vochtype='" & m_vochtype & "' and b.vochno='" & m_vochno & "' "
                            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                            If Len(Trim(mErrMessage)) Then
                                MsgBox(mErrMessage & " - " & mQuery)
                                Exit Sub
                            End If
                        End If
                    Else
                        ' Purchase returns reverse the purchase entry: debit corrcode, credit
                        ' purccode, for netamnt.
                        mSubject = "TO RECORD PURCHASE RETURNS "
                        If Len(Trim(mErrMessage)) > 0 Then
                        Else
                            mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                            mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,drremarksm,crremarksm,refno,"
                            mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                            mQuery = mQuery & "iscancel) "
                            mQuery = mQuery & "select b.brancode,b.vochtype,b.vochno,b.vochdate,b.tranno,"
                            ' The same netamnt feeds both sides. For example, a returned item with
                            ' netamnt 120 debits corrcode 120 and credits purccode 120.
                            mQuery = mQuery & "a.corrcode,d.purccode,isnull(b.netamnt,0),isnull(b.netamnt,0),"
                            mQuery = mQuery & "'Purchased Returned Item: '+ltrim(rtrim(isnull(c.itemdesc,'')))+' Vendor: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                            mQuery = mQuery & "'Purchased Returned Item: '+ltrim(rtrim(isnull(c.itemdesc,'')))+' Vendor: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                            mQuery = mQuery & "'" & mSubject & "','" & mSubject & "',"
                            mQuery = mQuery & "a.refno,b.tranno,b.itemcode,c.itemdesc,b.qty,b.pctrcode,b.pctrdesc,0 "
                            mQuery = mQuery & "From ictran" & sYearTag & " b "
                            mQuery = mQuery & "left join glmast" & sYearTag & " a on a.brancode=b.brancode and a.vochtype=b.vochtype and a.vochno=b.vochno "
                            mQuery = mQuery & "left join icitems" & sYearTag & " c on c.itemcode=b.itemcode "
                            mQuery = mQuery & "left join icitemctrl" & sYearTag & " d on d.ctrlcode=c.ctrlcode "
                            mQuery = mQuery & "where (b.iscancel is null or b.iscancel<=0) "
                            mQuery = mQuery & "and b.brancode=" & m_brancode & " and b.vochtype='" & m_vochtype & "' and b.vochno='" & m_vochno & "' "
                            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                            If Len(Trim(mErrMessage)) Then
                                MsgBox(mErrMessage & " - " & mQuery)
                                Exit Sub
                            End If
                        End If
                    End If

                    ' Fixed account code used for the reversing tax lines below. Those lines are
                    ' written only when the branch code is 7.
                    Dim vataccts As String = "310001"
                    If m_vochtype = "IMP" Or m_vochtype = "PUR" Then
                        ' PUR at branch 7 debits vataccts and credits purccode with each item's
                        ' staxamnt, a null value taken as 0. trantype PUR_ITEMS marks these rows
                        ' apart from the plain item lines.
                        If m_brancode = 7 Then
                            mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                            mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,drremarksm,crremarksm,refno,"
                            ' trantype is added to the column list only for these tax lines, which
                            ' makes 22 columns. The SELECT supplies the trantype value just before
                            ' iscancel.
                            mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,trantype,"
                            mQuery = mQuery & "iscancel) "
                            mQuery = mQuery & "select b.brancode,b.vochtype,b.vochno,b.vochdate,b.tranno,"
                            ' vataccts is spliced in as a quoted literal. The amount is the item's
                            ' staxamnt on both sides. For example, staxamnt 12 debits vataccts 12
                            ' and credits purccode 12, and a null staxamnt writes 0.
                            mQuery = mQuery & "'" & vataccts & "',d.purccode,isnull(b.staxamnt,0),isnull(b.staxamnt,0),"
                            mQuery = mQuery & "'Reverse VAT from Purchase Item: '+ltrim(rtrim(isnull(c.itemdesc,'')))+' Vendor: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                            mQuery = mQuery & "'Reverse VAT from Purchase Item: '+ltrim(rtrim(isnull(c.itemdesc,'')))+' Vendor: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                            ' drremarksm and crremarksm get vendor-level text here, not the branch
                            ' subject that the main PUR line carries.
                            mQuery = mQuery & "'Reverse VAT from Purchase Items Vendor: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                            mQuery = mQuery & "'Reverse VAT from Purchase Items Vendor: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                            mQuery = mQuery & "a.refno,b.tranno,b.itemcode,c.itemdesc,b.qty,b.pctrcode,b.pctrdesc,'PUR_ITEMS',0 "
                            mQuery = mQuery & "From ictran" & sYearTag & " b "
                            mQuery = mQuery & "left join glmast" & sYearTag & " a on a.brancode=b.brancode and a.vochtype=b.vochtype and a.vochno=b.vochno "
                            mQuery = mQuery & "left join icitems" & sYearTag & " c on c.itemcode=b.itemcode "
                            mQuery = mQuery & "left join icitemctrl" & sYearTag & " d on d.ctrlcode=c.ctrlcode "
                            mQuery = mQuery & "where (b.iscancel is null or b.iscancel<=0) "
                            ' The tax lines read the same live item set as the main PUR insert. At
                            ' branch 7, each item therefore gets a purchase line and a tax line
                            ' under the same tranno.
                            mQuery = mQuery & "and b.brancode=" & m_brancode & " and b.vochtype='" & m_vochtype & "' and b.vochno='" & m_vochno & "' "
                            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                            If Len(Trim(mErrMessage)) Then
                                MsgBox(mErrMessage & " - " & mQuery)
                                Exit Sub
                            End If
                        End If
                    Else
                        ' PRT at branch 7 swaps the accounts (debit purccode, credit vataccts) and
                        ' marks the rows PRT_ITEMS.
                        If m_brancode = 7 Then
                            mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                            mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,drremarksm,crremarksm,refno,"
                            mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,trantype,"
                            mQuery = mQuery & "iscancel) "
                            mQuery = mQuery & "select b.brancode,b.vochtype,b.vochno,b.vochdate,b.tranno,"
                            mQuery = mQuery & "d.purccode,'" & vataccts & "',isnull(b.staxamnt,0),isnull(b.staxamnt,0),"
                            mQuery = mQuery & "'Reverse VAT from Purchase Item: '+ltrim(rtrim(isnull(c.itemdesc,'')))+' Vendor: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                            mQuery = mQuery & "'Reverse VAT from Purchase Item: '+ltrim(rtrim(isnull(c.itemdesc,'')))+' Vendor: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                            mQuery = mQuery & "'Reverse VAT from Purchase Items Vendor: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                            mQuery = mQuery & "'Reverse VAT from Purchase Items Vendor: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                            mQuery = mQuery & "a.refno,b.tranno,b.itemcode,c.itemdesc,b.qty,b.pctrcode,b.pctrdesc,'PRT_ITEMS',0 "
                            mQuery = mQuery & "From ictran" & sYearTag & " b "
                            mQuery = mQuery & "left join glmast" & sYearTag & " a on a.brancode=b.brancode and a.vochtype=b.vochtype and a.vochno=b.vochno "
                            mQuery = mQuery & "left join icitems" & sYearTag & " c on c.itemcode=b.itemcode "
                            mQuery = mQuery & "left join icitemctrl" & sYearTag & " d on d.ctrlcode=c.ctrlcode "
                            mQuery = mQuery & "where (b.iscancel is null or b.iscancel<=0) "
                            mQuery = mQuery & "and b.brancode=" & m_brancode & " and b.vochtype='" & m_vochtype & "' and b.vochno='" & m_vochno & "' "
                            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                            If Len(Trim(mErrMessage)) Then
                                MsgBox(mErrMessage & " - " & mQuery)
                                Exit Sub
                            End If
                        End If
                    End If

                    ' Header-level lines are numbered from 101 up, in a separate range from the
                    ' item lines, which carry ictran's tranno. Purchase cartage debits cartcode
                    ' and credits corrcode, and is written only when cartamnt is non-zero.
                    mtranno = 100
                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        mtranno = mtranno + 1
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,drremarksm,crremarksm,refno,"
                        mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                        mQuery = mQuery & "iscancel) "
                        ' Header-level lines read glmast alone, with no item join. Each matching
                        ' header gives at most one row, and the counter value is built into the
                        ' SELECT as a number.
                        mQuery = mQuery & "select a.brancode,a.vochtype,a.vochno,a.vochdate," & mtranno & ","
                        ' For example, cartamnt 40 writes tranno 101 with 40 on each side. A
                        ' cartamnt that is null or 0 writes nothing.
                        mQuery = mQuery & "a.cartcode,a.corrcode,isnull(a.cartamnt,0),isnull(a.cartamnt,0),"
                        mQuery = mQuery & "'To Record Cartage Expenses',"
                        mQuery = mQuery & "'To Record Cartage Expenses',"
                        mQuery = mQuery & "'To Record Cartage Expenses',"
                        mQuery = mQuery & "'To Record Cartage Expenses',"
                        ' The item columns are filled with 0 or blanks, and pctrcode with 0,
                        ' because this line belongs to the header rather than to an item.
                        mQuery = mQuery & "a.refno,0,'','',0,0,'',0 "
                        mQuery = mQuery & "From glmast" & sYearTag & " a "
                        ' The header must be live by the same iscancel rule as the item rows. A
                        ' cancelled header writes no cartage line even when cartamnt is set.
                        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and isnull(a.cartamnt,0)<>0 "
                        mQuery = mQuery & "and a.brancode=" & m_brancode & " and a.vochtype='" & m_vochtype & "' and a.vochno='" & m_vochno & "' "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If
                ElseIf m_vochtype = "CSL" Or m_vochtype = "SLS" Then
                    ' Sales post a one-sided receivable line, per-item sales credits, header-level
                    ' charge and collection lines, commission lines, a summarised cost-of-goods
                    ' line, and then the subject stamp.
                    Dim mSubject As String
                    Dim commaccts As String = ""
                    ' getitem looks up the branch's commcode in adsetup. The branch code is
                    ' concatenated unquoted, as in the other filters.
                    commaccts = getitem(dsnCompType, dsnCompStr, "select commcode from adsetup where brancode=" & m_brancode & "")
                    mSubject = "TO RECORD SALES "
                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        ' One receivable row per header: debit corrcode with the summed amtbcomm2,
                        ' and a blank credit. tranno and ictranno are not in the column list, so
                        ' they take the table's defaults.
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "iscancel) "
                        mQuery = mQuery & "select b.brancode,b.vochtype,b.vochno,b.vochdate,"
                        ' The receivable total sums amtbcomm2 over the voucher's live items, with
                        ' nulls counted as 0. For example, items of 100 and 50 give a single debit
                        ' of 150.
                        mQuery = mQuery & "a.corrcode,'',sum(isnull(b.amtbcomm2,0)),0,"
                        mQuery = mQuery & "'To Record Receivable Customer: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                        ' crremarks is blank, followed by refno and iscancel 0. That completes a
                        ' 12-column list, which is shorter than usual because tranno and the item
                        ' columns are left out.
                        mQuery = mQuery & "'',a.refno,0 "
                        mQuery = mQuery & "From ictran" & sYearTag & " b "
                        mQuery = mQuery & "left join glmast" & sYearTag & " a on a.brancode=b.brancode and a.vochtype=b.vochtype and a.vochno=b.vochno "
                        mQuery = mQuery & "left join icitems" & sYearTag & " c on c.itemcode=b.itemcode "
                        mQuery = mQuery & "left join icitemctrl" & sYearTag & " d on d.ctrlcode=c.ctrlcode "
                        mQuery = mQuery & "where (b.iscancel is null or b.iscancel<=0) "
                        mQuery = mQuery & "and b.brancode=" & m_brancode & " and b.vochtype='" & m_vochtype & "' and b.vochno='" & m_vochno & "' "
                        ' One row is written per distinct combination of these keys. Items that
                        ' share the voucher date and a single header therefore give a single
                        ' receivable row.
                        mQuery = mQuery & "group by b.brancode,b.vochtype,b.vochno,b.vochdate,a.corrcode,a.prtyname,a.refno "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If
                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        ' Each item credits the control account's salecode with netamnt. The debit
                        ' side is blank and 0.
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                        mQuery = mQuery & "iscancel) "
                        mQuery = mQuery & "select b.brancode,b.vochtype,b.vochno,b.vochdate,b.tranno,"
                        mQuery = mQuery & "'',d.salecode,0,isnull(b.netamnt,0),"
                        mQuery = mQuery & "'',"
                        mQuery = mQuery & "'Sold Item: '+ltrim(rtrim(isnull(c.itemdesc,'')))+' Customer: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                        mQuery = mQuery & "a.refno,b.tranno,b.itemcode,c.itemdesc,b.qty,b.pctrcode,b.pctrdesc,0 "
                        mQuery = mQuery & "From ictran" & sYearTag & " b "
                        mQuery = mQuery & "left join glmast" & sYearTag & " a on a.brancode=b.brancode and a.vochtype=b.vochtype and a.vochno=b.vochno "
                        mQuery = mQuery & "left join icitems" & sYearTag & " c on c.itemcode=b.itemcode "
                        mQuery = mQuery & "left join icitemctrl" & sYearTag & " d on d.ctrlcode=c.ctrlcode "
                        mQuery = mQuery & "where (b.iscancel is null or b.iscancel<=0) "
                        mQuery = mQuery & "and b.brancode=" & m_brancode & " and b.vochtype='" & m_vochtype & "' and b.vochno='" & m_vochno & "' "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If
                    ' The counter is advanced before each header insert whether or not that insert
                    ' adds a row. Each line kind therefore keeps a fixed number: commission
                    ' payable 101, cartage 102, plumbing 103, card charges 104, rounding up 105,
                    ' rounding down 106, cash 107, cheque 108, card collection 109. A voucher with
                    ' only a cash collection gets tranno 107.
                    mtranno = 100
                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        mtranno = mtranno + 1
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                        mQuery = mQuery & "iscancel) "
                        ' The counter's current value is concatenated into the SQL text, so the
                        ' tranno is fixed when the statement is built, not when it runs.
                        mQuery = mQuery & "select a.brancode,a.vochtype,a.vochno,a.vochdate," & mtranno & ","
                        ' One-sided credit to commcode2 for commamnt2. A zero or null amount
                        ' writes no row.
                        mQuery = mQuery & "'',a.commcode2,0,isnull(a.commamnt2,0),"
                        mQuery = mQuery & "'',"
                        mQuery = mQuery & "'To Record Commission Payable',"
                        mQuery = mQuery & "a.refno,0,'','',0,0,'',0 "
                        mQuery = mQuery & "From glmast" & sYearTag & " a "
                        ' commamnt2 is a header column, not a sum over items, so each matching
                        ' header gives at most one commission payable line.
                        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and isnull(a.commamnt2,0)<>0 "
                        mQuery = mQuery & "and a.brancode=" & m_brancode & " and a.vochtype='" & m_vochtype & "' and a.vochno='" & m_vochno & "' "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If

                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        ' Per item, debits the control account's commcode and credits the header's
                        ' spercode. This insert does not advance the counter. Items with zero or
                        ' null commamnt are skipped.
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                        mQuery = mQuery & "iscancel) "
                        mQuery = mQuery & "select b.brancode,b.vochtype,b.vochno,b.vochdate,b.tranno,"
                        ' spercode is a header column, so every item credits the same account,
                        ' each with its own commamnt.
                        mQuery = mQuery & "d.commcode,a.spercode,"
                        mQuery = mQuery & "isnull(b.commamnt,0),isnull(b.commamnt,0),"
                        mQuery = mQuery & "'To Record Commission Item: '+ltrim(rtrim(isnull(c.itemdesc,'')))+' Vendor: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                        mQuery = mQuery & "'To Record Commission Item: '+ltrim(rtrim(isnull(c.itemdesc,'')))+' Vendor: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                        mQuery = mQuery & "a.refno,b.tranno,b.itemcode,c.itemdesc,b.qty,b.pctrcode,b.pctrdesc,0 "
                        mQuery = mQuery & "From ictran" & sYearTag & " b "
                        mQuery = mQuery & "left join glmast" & sYearTag & " a on a.brancode=b.brancode and a.vochtype=b.vochtype and a.vochno=b.vochno "
                        mQuery = mQuery & "left join icitems" & sYearTag & " c on c.itemcode=b.itemcode "
                        mQuery = mQuery & "left join icitemctrl" & sYearTag & " d on d.ctrlcode=c.ctrlcode "
                        mQuery = mQuery & "where (b.iscancel is null or b.iscancel<=0) and isnull(b.commamnt,0)<>0 "
                        mQuery = mQuery & "and b.brancode=" & m_brancode & " and b.vochtype='" & m_vochtype & "' and b.vochno='" & m_vochno & "' "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If
                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        ' Cartage gets 102 because the commission payable insert last set the
                        ' counter to 101. The per-item commission insert between them leaves the
                        ' counter unchanged.
                        mtranno = mtranno + 1
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                        mQuery = mQuery & "iscancel) "
                        mQuery = mQuery & "select a.brancode,a.vochtype,a.vochno,a.vochdate," & mtranno & ","
                        ' On sales, cartage is debited to corrcode and credited to cartcode, the
                        ' reverse of the purchase cartage line.
                        mQuery = mQuery & "a.corrcode,a.cartcode,isnull(a.cartamnt,0),isnull(a.cartamnt,0),"
                        mQuery = mQuery & "'To Record Cartage Expenses',"
                        mQuery = mQuery & "'To Record Cartage Expenses',"
                        mQuery = mQuery & "a.refno,0,'','',0,0,'',0 "
                        mQuery = mQuery & "From glmast" & sYearTag & " a "
                        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and isnull(a.cartamnt,0)<>0 "
                        mQuery = mQuery & "and a.brancode=" & m_brancode & " and a.vochtype='" & m_vochtype & "' and a.vochno='" & m_vochno & "' "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If

                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        mtranno = mtranno + 1
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                        mQuery = mQuery & "iscancel) "
                        mQuery = mQuery & "select a.brancode,a.vochtype,a.vochno,a.vochdate," & mtranno & ","
                        ' Plumbing charges debit corrcode and credit plumbcode, both taken from
                        ' the header. A row is written only when plumbchgs is non-zero after a
                        ' null is taken as 0.
                        mQuery = mQuery & "a.corrcode,a.plumbcode,isnull(a.plumbchgs,0),isnull(a.plumbchgs,0),"
                        mQuery = mQuery & "'To Record Plumbering Expenses',"
                        mQuery = mQuery & "'To Record Plumbering Expenses',"
                        mQuery = mQuery & "a.refno,0,'','',0,0,'',0 "
                        mQuery = mQuery & "From glmast" & sYearTag & " a "
                        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and isnull(a.plumbchgs,0)<>0 "
                        mQuery = mQuery & "and a.brancode=" & m_brancode & " and a.vochtype='" & m_vochtype & "' and a.vochno='" & m_vochno & "' "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If
                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        mtranno = mtranno + 1
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                        mQuery = mQuery & "iscancel) "
                        mQuery = mQuery & "select a.brancode,a.vochtype,a.vochno,a.vochdate," & mtranno & ","
                        ' Card charges debit corrcode and credit cardcode. The card collection
                        ' line further down uses a different column, cardcd, as its account.
                        mQuery = mQuery & "a.corrcode,a.cardcode,isnull(a.cardchgs,0),isnull(a.cardchgs,0),"
                        mQuery = mQuery & "'To Record Card Expenses',"
                        mQuery = mQuery & "'To Record Card Expenses',"
                        mQuery = mQuery & "a.refno,0,'','',0,0,'',0 "
                        mQuery = mQuery & "From glmast" & sYearTag & " a "
                        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and isnull(a.cardchgs,0)<>0 "
                        mQuery = mQuery & "and a.brancode=" & m_brancode & " and a.vochtype='" & m_vochtype & "' and a.vochno='" & m_vochno & "' "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If

                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        mtranno = mtranno + 1
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                        mQuery = mQuery & "iscancel) "
                        mQuery = mQuery & "select a.brancode,a.vochtype,a.vochno,a.vochdate," & mtranno & ","
                        ' A positive rounding amount debits corrcode and credits adjcode. A zero
                        ' amount writes neither this row nor the next.
                        mQuery = mQuery & "a.corrcode,a.adjcode,isnull(a.adjamnt,0),isnull(a.adjamnt,0),"
                        mQuery = mQuery & "'To Record Rounding Adjustment',"
                        mQuery = mQuery & "'To Record Rounding Adjustment',"
                        mQuery = mQuery & "a.refno,0,'','',0,0,'',0 "
                        mQuery = mQuery & "From glmast" & sYearTag & " a "
                        ' The strict >0 test here and the <0 test on the next insert are mutually
                        ' exclusive, so at most one rounding line is written per header.
                        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and isnull(a.adjamnt,0)>0 "
                        mQuery = mQuery & "and a.brancode=" & m_brancode & " and a.vochtype='" & m_vochtype & "' and a.vochno='" & m_vochno & "' "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If

                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        mtranno = mtranno + 1
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                        mQuery = mQuery & "iscancel) "
                        mQuery = mQuery & "select a.brancode,a.vochtype,a.vochno,a.vochdate," & mtranno & ","
                        ' A negative rounding amount posts with the accounts swapped, using its
                        ' absolute value. For example, -0.30 debits adjcode and credits corrcode
                        ' for 0.30.
                        mQuery = mQuery & "a.adjcode,a.corrcode,abs(isnull(a.adjamnt,0)),abs(isnull(a.adjamnt,0)),"
                        mQuery = mQuery & "'To Record Rounding Adjustment',"
                        mQuery = mQuery & "'To Record Rounding Adjustment',"
                        mQuery = mQuery & "a.refno,0,'','',0,0,'',0 "
                        mQuery = mQuery & "From glmast" & sYearTag & " a "
                        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and isnull(a.adjamnt,0)<0 "
                        mQuery = mQuery & "and a.brancode=" & m_brancode & " and a.vochtype='" & m_vochtype & "' and a.vochno='" & m_vochno & "' "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If

                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        mtranno = mtranno + 1
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                        mQuery = mQuery & "iscancel) "
                        mQuery = mQuery & "select a.brancode,a.vochtype,a.vochno,a.vochdate," & mtranno & ","
                        ' Cash received debits cashcode and credits corrcode, the opposite side of
                        ' the receivable debit. For example, a receivable of 150 with collcash 150
                        ' and no other header lines leaves corrcode with a 150 debit and a 150
                        ' credit.
                        mQuery = mQuery & "a.cashcode,a.corrcode,isnull(a.collcash,0),isnull(a.collcash,0),"
                        mQuery = mQuery & "'To Record Cash Collection',"
                        mQuery = mQuery & "'To Record Cash Collection',"
                        mQuery = mQuery & "a.refno,0,'','',0,0,'',0 "
                        mQuery = mQuery & "From glmast" & sYearTag & " a "
                        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and isnull(a.collcash,0)<>0 "
                        mQuery = mQuery & "and a.brancode=" & m_brancode & " and a.vochtype='" & m_vochtype & "' and a.vochno='" & m_vochno & "' "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If
                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        mtranno = mtranno + 1
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                        mQuery = mQuery & "iscancel) "
                        mQuery = mQuery & "select a.brancode,a.vochtype,a.vochno,a.vochdate," & mtranno & ","
                        ' collcheq is not wrapped in isnull. A null value fails the <>0 test, so a
                        ' row is written only when the cheque amount is present and non-zero.
                        mQuery = mQuery & "a.cheqcode,a.corrcode,a.collcheq,a.collcheq,"
                        mQuery = mQuery & "'To Record Cheque Collection',"
                        mQuery = mQuery & "'To Record Cheque Collection',"
                        mQuery = mQuery & "a.refno,0,'','',0,0,'',0 "
                        mQuery = mQuery & "From glmast" & sYearTag & " a "
                        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and a.collcheq<>0 "
                        mQuery = mQuery & "and a.brancode=" & m_brancode & " and a.vochtype='" & m_vochtype & "' and a.vochno='" & m_vochno & "' "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If

                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        mtranno = mtranno + 1
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                        mQuery = mQuery & "iscancel) "
                        mQuery = mQuery & "select a.brancode,a.vochtype,a.vochno,a.vochdate," & mtranno & ","
                        mQuery = mQuery & "a.cardcd,a.corrcode,isnull(a.collcard,0),isnull(a.collcard,0),"
                        mQuery = mQuery & "'To Record Collection via Debit/Credit Card',"
                        mQuery = mQuery & "'To Record Collection via Debit/Credit Card',"
                        mQuery = mQuery & "a.refno,0,'','',0,0,'',0 "
                        mQuery = mQuery & "From glmast" & sYearTag & " a "
                        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and isnull(a.collcard,0)<>0 "
                        mQuery = mQuery & "and a.brancode=" & m_brancode & " and a.vochtype='" & m_vochtype & "' and a.vochno='" & m_vochno & "' "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If

                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        ' One cost-of-goods row per conscode/purccode pair, summing absolute
                        ' costs: 25 and -10 give 35. Items with zero cost are excluded. No tranno
                        ' is given, so it takes the table default.
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "iscancel) "
                        mQuery = mQuery & "select b.brancode,b.vochtype,b.vochno,b.vochdate,"
                        ' Unlike the consumption inserts, costamnt is wrapped in isnull before
                        ' abs, so a null cost counts as 0 in the sum.
                        mQuery = mQuery & "d.conscode,d.purccode,sum(abs(isnull(b.costamnt,0))),sum(abs(isnull(b.costamnt,0))),"
                        mQuery = mQuery & "'To Record COGS Customer: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                        mQuery = mQuery & "'To Record COGS Customer: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                        mQuery = mQuery & "a.refno,0 "
                        mQuery = mQuery & "From ictran" & sYearTag & " b "
                        mQuery = mQuery & "left join glmast" & sYearTag & " a on a.brancode=b.brancode and a.vochtype=b.vochtype and a.vochno=b.vochno "
                        mQuery = mQuery & "left join icitems" & sYearTag & " c on c.itemcode=b.itemcode "
                        mQuery = mQuery & "left join icitemctrl" & sYearTag & " d on d.ctrlcode=c.ctrlcode "
                        ' abs(b.costamnt)<>0 also drops items with a null cost, because a
                        ' comparison with null is not true.
                        mQuery = mQuery & "where (b.iscancel is null or b.iscancel<=0) and abs(b.costamnt)<>0 "
                        mQuery = mQuery & "and b.brancode=" & m_brancode & " and b.vochtype='" & m_vochtype & "' and b.vochno='" & m_vochno & "' "
                        mQuery = mQuery & "group by b.brancode,b.vochtype,b.vochno,b.vochdate,"
                        ' prtyname is a grouping key so that it can appear in the remarks. For a
                        ' voucher with one header and one date, this gives one row per
                        ' conscode/purccode pair.
                        mQuery = mQuery & "d.conscode,d.purccode,a.prtyname,a.refno "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If

                    ' Stamps the sales subject on every gltranlink row of the voucher, including
                    ' the one-sided rows inserted above.
                    mQuery = "update gltranlink" & sYearTag & " set drremarksm='" & mSubject & "',crremarksm='" & mSubject & "' where "
                    mQuery = mQuery & "brancode=" & m_brancode & " and vochtype='" & m_vochtype & "' and vochno='" & m_vochno & "' "
                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                    If Len(Trim(mErrMessage)) Then
                        MsgBox(mErrMessage & " - " & mQuery)
                        Exit Sub
                    End If

                ElseIf m_vochtype = "SRT" Or m_vochtype = "CSR" Then
                    ' Sales returns mirror sales. Item lines debit salecode and credit corrcode,
                    ' and most header lines swap their accounts.
                    Dim mSubject As String
                    Dim commaccts As String = ""
                    commaccts = getitem(dsnCompType, dsnCompStr, "select commcode from adsetup where brancode=" & m_brancode & "")
                    mSubject = "TO RECORD SALES RETURNS "
                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                        mQuery = mQuery & "iscancel) "
                        mQuery = mQuery & "select b.brancode,b.vochtype,b.vochno,b.vochdate,b.tranno,"
                        ' Both sides go into one balanced row per item here. Sales instead write a
                        ' summed one-sided receivable row and separate one-sided salecode credits.
                        mQuery = mQuery & "d.salecode,a.corrcode,isnull(b.netamnt,0),isnull(b.netamnt,0),"
                        mQuery = mQuery & "'Sold Returned Item: '+ltrim(rtrim(isnull(c.itemdesc,'')))+' Customer: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                        mQuery = mQuery & "'Sold Returned Item: '+ltrim(rtrim(isnull(c.itemdesc,'')))+' Customer: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                        mQuery = mQuery & "a.refno,b.tranno,b.itemcode,c.itemdesc,b.qty,b.pctrcode,b.pctrdesc,0 "
                        mQuery = mQuery & "From ictran" & sYearTag & " b "
                        mQuery = mQuery & "left join glmast" & sYearTag & " a on a.brancode=b.brancode and a.vochtype=b.vochtype and a.vochno=b.vochno "
                        mQuery = mQuery & "left join icitems" & sYearTag & " c on c.itemcode=b.itemcode "
                        mQuery = mQuery & "left join icitemctrl" & sYearTag & " d on d.ctrlcode=c.ctrlcode "
                        mQuery = mQuery & "where (b.iscancel is null or b.iscancel<=0) "
                        mQuery = mQuery & "and b.brancode=" & m_brancode & " and b.vochtype='" & m_vochtype & "' and b.vochno='" & m_vochno & "' "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If
                    ' Header numbering for returns: cartage 101, plumbing 102, card charges 103,
                    ' rounding up 104, rounding down 105, cash 106, cheque 107, card collection
                    ' 108, commission payable 109. The counter advances even when no row is
                    ' written.
                    mtranno = 100
                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        mtranno = mtranno + 1
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                        mQuery = mQuery & "iscancel) "
                        mQuery = mQuery & "select a.brancode,a.vochtype,a.vochno,a.vochdate," & mtranno & ","
                        ' On returns, cartage is debited to cartcode and credited to corrcode, the
                        ' same direction as on purchases.
                        mQuery = mQuery & "a.cartcode,a.corrcode,isnull(a.cartamnt,0),isnull(a.cartamnt,0),"
                        mQuery = mQuery & "'To Record Cartage Expenses',"
                        mQuery = mQuery & "'To Record Cartage Expenses',"
                        mQuery = mQuery & "a.refno,0,'','',0,0,'',0 "
                        mQuery = mQuery & "From glmast" & sYearTag & " a "
                        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and isnull(a.cartamnt,0)<>0 "
                        mQuery = mQuery & "and a.brancode=" & m_brancode & " and a.vochtype='" & m_vochtype & "' and a.vochno='" & m_vochno & "' "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If
                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        mtranno = mtranno + 1
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                        mQuery = mQuery & "iscancel) "
                        mQuery = mQuery & "select a.brancode,a.vochtype,a.vochno,a.vochdate," & mtranno & ","
                        mQuery = mQuery & "a.plumbcode,a.corrcode,isnull(a.plumbchgs,0),isnull(a.plumbchgs,0),"
                        mQuery = mQuery & "'To Record Plumbering Expenses',"
                        mQuery = mQuery & "'To Record Plumbering Expenses',"
                        mQuery = mQuery & "a.refno,0,'','',0,0,'',0 "
                        mQuery = mQuery & "From glmast" & sYearTag & " a "
                        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and isnull(a.plumbchgs,0)<>0 "
                        mQuery = mQuery & "and a.brancode=" & m_brancode & " and a.vochtype='" & m_vochtype & "' and a.vochno='" & m_vochno & "' "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If
                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        mtranno = mtranno + 1
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                        mQuery = mQuery & "iscancel) "
                        mQuery = mQuery & "select a.brancode,a.vochtype,a.vochno,a.vochdate," & mtranno & ","
                        mQuery = mQuery & "a.cardcode,a.corrcode,isnull(a.cardchgs,0),isnull(a.cardchgs,0),"
                        mQuery = mQuery & "'To Record Card Expenses',"
                        mQuery = mQuery & "'To Record Card Expenses',"
                        mQuery = mQuery & "a.refno,0,'','',0,0,'',0 "
                        mQuery = mQuery & "From glmast" & sYearTag & " a "
                        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and isnull(a.cardchgs,0)<>0 "
                        mQuery = mQuery & "and a.brancode=" & m_brancode & " and a.vochtype='" & m_vochtype & "' and a.vochno='" & m_vochno & "' "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If

                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        mtranno = mtranno + 1
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                        mQuery = mQuery & "iscancel) "
                        mQuery = mQuery & "select a.brancode,a.vochtype,a.vochno,a.vochdate," & mtranno & ","
                        ' On returns, a positive rounding amount debits adjcode and credits
                        ' corrcode. The negative case below swaps the accounts and uses the
                        ' absolute value.
                        mQuery = mQuery & "a.adjcode,a.corrcode,isnull(a.adjamnt,0),isnull(a.adjamnt,0),"
                        mQuery = mQuery & "'To Record Rounding Adjustment',"
                        mQuery = mQuery & "'To Record Rounding Adjustment',"
                        mQuery = mQuery & "a.refno,0,'','',0,0,'',0 "
                        mQuery = mQuery & "From glmast" & sYearTag & " a "
                        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and isnull(a.adjamnt,0)>0 "
                        mQuery = mQuery & "and a.brancode=" & m_brancode & " and a.vochtype='" & m_vochtype & "' and a.vochno='" & m_vochno & "' "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If
                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        mtranno = mtranno + 1
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                        mQuery = mQuery & "iscancel) "
                        mQuery = mQuery & "select a.brancode,a.vochtype,a.vochno,a.vochdate," & mtranno & ","
                        ' For example, adjamnt -0.30 debits corrcode and credits adjcode for 0.30,
                        ' which is the opposite pairing to the sales branch.
                        mQuery = mQuery & "a.corrcode,a.adjcode,abs(isnull(a.adjamnt,0)),abs(isnull(a.adjamnt,0)),"
                        mQuery = mQuery & "'To Record Rounding Adjustment',"
                        mQuery = mQuery & "'To Record Rounding Adjustment',"
                        mQuery = mQuery & "a.refno,0,'','',0,0,'',0 "
                        mQuery = mQuery & "From glmast" & sYearTag & " a "
                        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and isnull(a.adjamnt,0)<0 "
                        mQuery = mQuery & "and a.brancode=" & m_brancode & " and a.vochtype='" & m_vochtype & "' and a.vochno='" & m_vochno & "' "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If
                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        mtranno = mtranno + 1
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                        mQuery = mQuery & "iscancel) "
                        mQuery = mQuery & "select a.brancode,a.vochtype,a.vochno,a.vochdate," & mtranno & ","
                        ' A cash refund debits corrcode and credits cashcode.
                        mQuery = mQuery & "a.corrcode,a.cashcode,isnull(a.collcash,0),isnull(a.collcash,0),"
                        mQuery = mQuery & "'To Record Cash Collection',"
                        mQuery = mQuery & "'To Record Cash Collection',"
                        mQuery = mQuery & "a.refno,0,'','',0,0,'',0 "
                        mQuery = mQuery & "From glmast" & sYearTag & " a "
                        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and isnull(a.collcash,0)<>0 "
                        mQuery = mQuery & "and a.brancode=" & m_brancode & " and a.vochtype='" & m_vochtype & "' and a.vochno='" & m_vochno & "' "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If
                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        mtranno = mtranno + 1
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                        mQuery = mQuery & "iscancel) "
                        mQuery = mQuery & "select a.brancode,a.vochtype,a.vochno,a.vochdate," & mtranno & ","
                        ' The cheque refund debits corrcode and credits cheqcode. As on sales,
                        ' collcheq is taken without isnull, and the <>0 filter drops a null value.
                        mQuery = mQuery & "a.corrcode,a.cheqcode,a.collcheq,a.collcheq,"
                        mQuery = mQuery & "'To Record Cheque Collection',"
                        mQuery = mQuery & "'To Record Cheque Collection',"
                        mQuery = mQuery & "a.refno,0,'','',0,0,'',0 "
                        mQuery = mQuery & "From glmast" & sYearTag & " a "
                        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and a.collcheq<>0 "
                        mQuery = mQuery & "and a.brancode=" & m_brancode & " and a.vochtype='" & m_vochtype & "' and a.vochno='" & m_vochno & "' "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If

                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        mtranno = mtranno + 1
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                        mQuery = mQuery & "iscancel) "
                        mQuery = mQuery & "select a.brancode,a.vochtype,a.vochno,a.vochdate," & mtranno & ","
                        ' The card refund debits corrcode and credits cardcd, the account column
                        ' used by card collections rather than by card charges.
                        mQuery = mQuery & "a.corrcode,a.cardcd,isnull(a.collcard,0),isnull(a.collcard,0),"
                        mQuery = mQuery & "'To Record Collection via Debit/Credit Card',"
                        mQuery = mQuery & "'To Record Collection via Debit/Credit Card',"
                        mQuery = mQuery & "a.refno,0,'','',0,0,'',0 "
                        mQuery = mQuery & "From glmast" & sYearTag & " a "
                        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and isnull(a.collcard,0)<>0 "
                        mQuery = mQuery & "and a.brancode=" & m_brancode & " and a.vochtype='" & m_vochtype & "' and a.vochno='" & m_vochno & "' "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If

                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                        mQuery = mQuery & "iscancel) "
                        mQuery = mQuery & "select b.brancode,b.vochtype,b.vochno,b.vochdate,b.tranno,"
                        ' Per-item commission is reversed: debit spercode, credit the control
                        ' account's commcode. The counter is not advanced.
                        mQuery = mQuery & "a.spercode,d.commcode,isnull(b.commamnt,0),isnull(b.commamnt,0),"
                        mQuery = mQuery & "'To Record Commission Item: '+ltrim(rtrim(isnull(c.itemdesc,'')))+' Vendor: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                        mQuery = mQuery & "'To Record Commission Item: '+ltrim(rtrim(isnull(c.itemdesc,'')))+' Vendor: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                        mQuery = mQuery & "a.refno,b.tranno,b.itemcode,c.itemdesc,b.qty,b.pctrcode,b.pctrdesc,0 "
                        mQuery = mQuery & "From ictran" & sYearTag & " b "
                        mQuery = mQuery & "left join glmast" & sYearTag & " a on a.brancode=b.brancode and a.vochtype=b.vochtype and a.vochno=b.vochno "
                        mQuery = mQuery & "left join icitems" & sYearTag & " c on c.itemcode=b.itemcode "
                        mQuery = mQuery & "left join icitemctrl" & sYearTag & " d on d.ctrlcode=c.ctrlcode "
                        mQuery = mQuery & "where (b.iscancel is null or b.iscancel<=0) and isnull(b.commamnt,0)<>0 "
                        mQuery = mQuery & "and b.brancode=" & m_brancode & " and b.vochtype='" & m_vochtype & "' and b.vochno='" & m_vochno & "' "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If

                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        mtranno = mtranno + 1
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                        mQuery = mQuery & "iscancel) "
                        mQuery = mQuery & "select a.brancode,a.vochtype,a.vochno,a.vochdate," & mtranno & ","
                        ' Commission payable is debited to commcode2 and credited to the branch's
                        ' adsetup commcode, fetched above into commaccts and written into the SQL
                        ' as a literal.
                        mQuery = mQuery & "a.commcode2,'" & commaccts & "',isnull(a.commamnt2,0),isnull(a.commamnt2,0),"
                        mQuery = mQuery & "'To Record Commission Payable',"
                        mQuery = mQuery & "'To Record Commission Payable',"
                        mQuery = mQuery & "a.refno,0,'','',0,0,'',0 "
                        mQuery = mQuery & "From glmast" & sYearTag & " a "
                        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and isnull(a.commamnt2,0)<>0 "
                        mQuery = mQuery & "and a.brancode=" & m_brancode & " and a.vochtype='" & m_vochtype & "' and a.vochno='" & m_vochno & "' "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If
                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                        mQuery = mQuery & "iscancel) "
                        mQuery = mQuery & "select b.brancode,b.vochtype,b.vochno,b.vochdate,b.tranno,"
                        ' Cost of goods is reversed per item rather than summarised: debit
                        ' purccode, credit conscode, with the absolute cost of each item.
                        mQuery = mQuery & "d.purccode,d.conscode,abs(b.costamnt),abs(b.costamnt),"
                        mQuery = mQuery & "'To Record COGS Item: '+ltrim(rtrim(isnull(c.itemdesc,'')))+' Vendor: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                        mQuery = mQuery & "'To Record COGS Item: '+ltrim(rtrim(isnull(c.itemdesc,'')))+' Vendor: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                        mQuery = mQuery & "a.refno,b.tranno,b.itemcode,c.itemdesc,b.qty,b.pctrcode,b.pctrdesc,0 "
                        mQuery = mQuery & "From ictran" & sYearTag & " b "
                        mQuery = mQuery & "left join glmast" & sYearTag & " a on a.brancode=b.brancode and a.vochtype=b.vochtype and a.vochno=b.vochno "
                        mQuery = mQuery & "left join icitems" & sYearTag & " c on c.itemcode=b.itemcode "
                        mQuery = mQuery & "left join icitemctrl" & sYearTag & " d on d.ctrlcode=c.ctrlcode "
                        mQuery = mQuery & "where (b.iscancel is null or b.iscancel<=0) and abs(b.costamnt)<>0 "
                        mQuery = mQuery & "and b.brancode=" & m_brancode & " and b.vochtype='" & m_vochtype & "' and b.vochno='" & m_vochno & "' "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If

                    ' Stamps TO RECORD SALES RETURNS on all of the voucher's gltranlink rows,
                    ' including the per-item commission and cost rows inserted above.
                    mQuery = "update gltranlink" & sYearTag & " set drremarksm='" & mSubject & "',crremarksm='" & mSubject & "' where "
                    mQuery = mQuery & "brancode=" & m_brancode & " and vochtype='" & m_vochtype & "' and vochno='" & m_vochno & "' "
                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                    If Len(Trim(mErrMessage)) Then
                        MsgBox(mErrMessage & " - " & mQuery)
                        Exit Sub
                    End If

                ElseIf m_vochtype = "HRADV" Then
                    ' HR vouchers read HRTran, which has no year suffix, and they get no subject
                    ' stamp afterwards. An advance debits empcode and credits corrcode with the
                    ' summed advamnt. The remarks come from the HRTran row and refno comes from
                    ' cheqno. Every row gets tranno 1.
                    Dim mSubject As String
                    mSubject = "TO RECORD ADVANCE PAYMENT TO EMPLOYEE "
                    mtranno = 0
                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        mtranno = mtranno + 1
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                        mQuery = mQuery & "iscancel) "
                        ' HRTran rows with the same employee, accounts, remarks and cheque number
                        ' collapse into one line with their advances summed. For example, two rows
                        ' of 500 give one line of 1000, while rows that differ in remarks stay
                        ' separate, each with tranno 1.
                        mQuery = mQuery & "select b.brancode,b.vochtype,b.vochno,b.vochdate,1,"
                        mQuery = mQuery & "b.empcode,b.corrcode,sum(isnull(b.advamnt,0)),sum(isnull(b.advamnt,0)),b.remarks,b.bremarks,"
                        mQuery = mQuery & "b.cheqno,0,'','',0,0,'',0 "
                        mQuery = mQuery & "From HRTran b "
                        mQuery = mQuery & "where (b.iscancel Is null Or b.iscancel<=0) "
                        mQuery = mQuery & "And b.brancode=" & m_brancode & " and b.vochtype='" & m_vochtype & "' and b.vochno='" & m_vochno & "' "
                        mQuery = mQuery & "group by b.brancode,b.vochtype,b.vochno,b.vochdate,b.empcode,b.corrcode,b.remarks,b.bremarks,b.cheqno "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If
                ElseIf m_vochtype = "HRLOAN" Then
                    ' A loan posts like an advance, summing loanamnt instead of advamnt.
                    Dim mSubject As String
                    mSubject = "TO RECORD LOAN PAYMENT TO EMPLOYEE "
                    mtranno = 0
                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        mtranno = mtranno + 1
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                        mQuery = mQuery & "iscancel) "
                        mQuery = mQuery & "select b.brancode,b.vochtype,b.vochno,b.vochdate,1,"
                        mQuery = mQuery & "b.empcode,b.corrcode,sum(isnull(b.loanamnt,0)),sum(isnull(b.loanamnt,0)),b.remarks,b.bremarks,"
                        mQuery = mQuery & "b.cheqno,0,'','',0,0,'',0 "
                        mQuery = mQuery & "From HRTran b "
                        mQuery = mQuery & "where (b.iscancel Is null Or b.iscancel<=0) "
                        mQuery = mQuery & "And b.brancode=" & m_brancode & " and b.vochtype='" & m_vochtype & "' and b.vochno='" & m_vochno & "' "
                        mQuery = mQuery & "group by b.brancode,b.vochtype,b.vochno,b.vochdate,b.empcode,b.corrcode,b.remarks,b.bremarks,b.cheqno "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If
                ElseIf m_vochtype = "HRPRL" Then
                    ' Payroll debits the fixed account 410024 and credits each employee's empcode
                    ' with the summed netpay. This gives one row per employee, all with tranno 1
                    ' and a blank refno. Employees whose netpay is zero are left out, and the
                    ' subject is written as the remarks.
                    Dim mSubject As String
                    mSubject = "TO RECORD SALARY PAYABLE "
                    mtranno = 0
                    If Len(Trim(mErrMessage)) > 0 Then
                    Else
                        mtranno = mtranno + 1
                        mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                        mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,"
                        mQuery = mQuery & "ictranno,itemcode,itemdesc,qty,pctrcode,pctrdesc,"
                        mQuery = mQuery & "iscancel) "
                        mQuery = mQuery & "select b.brancode,b.vochtype,b.vochno,b.vochdate,1,"
                        ' The debit account is the quoted literal '410024'. For example, an
                        ' employee with netpay rows of 300 and 200 gets one line that debits
                        ' '410024' and credits empcode for 500.
                        mQuery = mQuery & "'410024',b.empcode,sum(isnull(b.netpay,0)),sum(isnull(b.netpay,0)),'" & mSubject & "','" & mSubject & "',"
                        mQuery = mQuery & "'',0,'','',0,0,'',0 "
                        mQuery = mQuery & "From HRTran b "
                        ' The netpay filter runs on each HRTran row before grouping. An employee
                        ' with rows of 100 and -100 therefore still gets a line, with a total of
                        ' 0.
                        mQuery = mQuery & "where (b.iscancel Is null Or b.iscancel<=0) and isnull(b.netpay,0)<>0 "
                        mQuery = mQuery & "And b.brancode=" & m_brancode & " and b.vochtype='" & m_vochtype & "' and b.vochno='" & m_vochno & "' "
                        ' Grouping only by the voucher keys and empcode merges all of an
                        ' employee's rows into one line, whatever their other columns hold.
                        mQuery = mQuery & "group by b.brancode,b.vochtype,b.vochno,b.vochdate,b.empcode "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) Then
                            MsgBox(mErrMessage & " - " & mQuery)
                            Exit Sub
                        End If
                    End If
                End If
                ' This Sub inserts nothing into gltran, so the voucher's gltran lines flagged at
                ' the start are removed here. For INT_ADD and INT_LESS the match uses the
                ' rewritten type INT.
                mQuery = "delete from gltran" & sYearTag & " where iscancel=1 and brancode=" & m_brancode & " and vochtype='" & m_vochtype & "' and vochno='" & m_vochno & "' "
                mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                If Len(Trim(mErrMessage)) Then
                    MsgBox(mErrMessage & " - " & mQuery)
                    Exit Sub
                Else
                    ' Rows inserted above carry iscancel=0 and survive. Only the lines flagged at
                    ' the start, and any older flagged lines of the same voucher, are deleted.
                    ' This runs only after the gltran delete succeeded.
                    mQuery = "delete from gltranlink" & sYearTag & " where iscancel=1 and brancode=" & m_brancode & " and vochtype='" & m_vochtype & "' and vochno='" & m_vochno & "' "
                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                    ' A failure here happens after gltran's flagged rows are already deleted.
                    ' gltranlink then keeps both its flagged old rows and the new ones.
                    If Len(Trim(mErrMessage)) Then
                        MsgBox(mErrMessage & " - " & mQuery)
                        Exit Sub
                    Else
                    End If
                End If
            End If
        End If
    End Sub
    '---------------------------------------------------------------------------------------------------------------------------------------------------------
End Module
