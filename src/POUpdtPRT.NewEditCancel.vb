' Switches the form between browsing saved documents and editing one, and cancels a saved
' document. AddMode holds the state: Empty (0) means browsing, and New or Edit set it to Null (1),
' which the code reads as entry mode through AddMode >= 1. ActiForm sets which fields are editable
' or visible from AddMode and CurRec, then calls ButtRefr to set the toolbar. Delete marks the
' document cancelled in five tables one after another, stops at the first error, then removes its
' GL link and resets the form.
Imports MySql.Data.MySqlClient

Partial Public Class POUpdtPRT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Compared as a number: above 0 means a saved record is loaded, and 0 or less means none.
    ''' </summary>
    Private CurRec As VariantType
    ''' <summary>
    ''' Empty (0) means browsing. New and Edit set it to Null (1), and every check treats any value
    ''' of 1 or more as entry mode.
    ''' </summary>
    Private AddMode As VariantType
    Private ActiInit As VariantType
    ''' <summary>
    ''' The date a new document starts with: today at load, then the date of the last one saved.
    ''' </summary>
    Private mCurrDate As Date
    ''' <summary>
    ''' Counts failed cancellations. While it is above zero, Delete returns at once without asking.
    ''' </summary>
    Private misErrors As VariantType
    Private mQuery As String
    Private mErrMessage As String
    ''' <summary>
    ''' The four permission flags only gate buttons in ButtRefr. They never lock the fields
    ''' themselves.
    ''' </summary>
    Private AlowAdd As Boolean
    Private AlowEdt As Boolean
    Private AlowDel As Boolean
    Private AlowPrnt As Boolean

    Private Sub ActiForm()
        TabControl1.SelectedTab = TabPage1
        ' The document date can be changed only in entry mode.
        If AddMode >= 1 Then vochdate.Enabled = True Else vochdate.Enabled = False
        porno.ReadOnly = True
        corrcode.ReadOnly = IIf(AddMode < 1, True, False)
        h_corrcode.Enabled = IIf(AddMode >= 1, True, False)
        refno.ReadOnly = IIf(AddMode < 1, True, False)
        ' A number in porno means an existing document is being edited, so corrcode and its lookup
        ' stay locked even in entry mode.
        If (AddMode >= 1 And Len(Trim(porno.Text)) > 0) Then
            corrcode.ReadOnly = True
            h_corrcode.Enabled = False
        End If

        pickPOR.Enabled = IIf(AddMode >= 1, True, False)
        itemdesc.Visible = IIf(AddMode >= 1, True, False)
        itemcode.Visible = IIf(AddMode >= 1, True, False)
        GridStock.Visible = IIf(AddMode >= 1, True, False)
        remarks.ReadOnly = IIf(AddMode < 1, True, False)
        txtpkngunit.Visible = IIf(AddMode >= 1, True, False)
        txtpacksize.Visible = IIf(AddMode >= 1, True, False)
        txtwtpunit.Visible = IIf(AddMode >= 1, True, False)
        pkngunit.Visible = IIf(AddMode >= 1, True, False)
        packsize.Visible = IIf(AddMode >= 1, True, False)
        measunit.Visible = IIf(AddMode >= 1, True, False)
        cartamnt.ReadOnly = IIf(AddMode < 1, True, False)
        txtpacksize.Visible = IIf(AddMode >= 1, True, False)
        txtwtpunit.Visible = IIf(AddMode >= 1, True, False)
        txtpkngunit.Visible = IIf(AddMode >= 1, True, False)
        packsize.Visible = IIf(AddMode >= 1, True, False)
        measunit.Visible = IIf(AddMode >= 1, True, False)
        pkngunit.Visible = IIf(AddMode >= 1, True, False)
        invdisca.ReadOnly = IIf(AddMode < 1, True, False)
        invdiscp.ReadOnly = IIf(AddMode < 1, True, False)
        locacode.Visible = IIf(AddMode >= 1, True, False)
        itemdesc.Visible = IIf(AddMode >= 1, True, False)
        itemcode.Visible = IIf(AddMode >= 1, True, False)
        GridStock.Visible = IIf(AddMode >= 1, True, False)
        ' The location can be picked only when entry mode is on and no saved record is loaded. The
        ' code and prefix fields are read-only in every case.
        If AddMode >= 1 And CurRec <= 0 Then
            locadesc.Enabled = True
            locacode.ReadOnly = True
            locaprefix.ReadOnly = True
        Else
            locadesc.Enabled = False
            locacode.ReadOnly = True
            locaprefix.ReadOnly = True
        End If
        DataGridView1.ReadOnly = IIf(AddMode < 1, True, False)
        BAdd1.Enabled = IIf(AddMode >= 1, True, False)
        BDel1.Enabled = IIf(AddMode >= 1, True, False)
        ' Errors while reading the grid's current row, such as when it has no current row, are
        ' ignored so the rest of the activation still runs.
        On Error Resume Next
        If AddMode >= 1 Then
            If IsDBNull(DataGridView1.CurrentRow.Cells("itemcode").Value) Then
                ' A null item code shows as 0 and a null description as an empty string.
                itemcode.Text = 0
            Else
                itemcode.Text = Val(DataGridView1.CurrentRow.Cells("itemcode").Value)
            End If
            If IsDBNull(DataGridView1.CurrentRow.Cells("itemdesc").Value) Then
                itemdesc.Text = ""
            Else
                itemdesc.Text = Trim(DataGridView1.CurrentRow.Cells("itemdesc").Value)
            End If
            ShowStock()
        End If
        On Error GoTo 0

        ButtRefr()
        ' Focus goes to the date only in entry mode and only when the date field is enabled.
        If AddMode <> VariantType.Empty Then
            If vochdate.Enabled = True Then
                vochdate.Focus()
            End If
        End If
    End Sub

    Private Sub ButtRefr()
        ' Every button except Exit is disabled first, then enabled again for the current state.
        ' Any button not handled below stays off.
        cmdNew.Enabled = False
        cmdEdt.Enabled = False
        cmdDel.Enabled = False
        cmdSav.Enabled = False
        cmdRev.Enabled = False
        cmdExt.Enabled = True
        cmdPrvw.Enabled = False
        cmdPrnt.Enabled = False
        cmdPrev.Enabled = False
        cmdNext.Enabled = False
        If AddMode = VariantType.Empty Then
            cmdNew.Enabled = AlowAdd
            ' Edit, Delete and Preview need a loaded record (CurRec > 0) that is not shown as
            ' cancelled. Print follows Preview.
            cmdEdt.Enabled = (AlowEdt And CurRec > 0 And (Not isCancel.Visible))
            cmdDel.Enabled = (AlowDel And CurRec > 0 And (Not isCancel.Visible))
            cmdPrvw.Enabled = (AlowPrnt And (CurRec > 0 And (Not isCancel.Visible)))
            ' A document flagged as consumed cannot be edited or deleted while sStockCheck is 1 or
            ' more.
            If (isConsumed.Visible = True And sStockCheck >= 1) Then
                cmdEdt.Enabled = (False)
                cmdDel.Enabled = (False)
            End If
            cmdPrnt.Enabled = cmdPrvw.Enabled
            cmdSav.Enabled = False
            cmdRev.Enabled = False
            cmdExt.Enabled = True
            cmdPrev.Enabled = True
            cmdNext.Enabled = True
        Else
            ' In entry mode only Save, Revert and Exit are available.
            cmdSav.Enabled = True
            cmdRev.Enabled = True
        End If
    End Sub

    Private Sub cmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNew.Click
        TabControl1.SelectedTab = TabPage1
        ' New is ignored while an entry is already open. Otherwise it clears CurRec and lets
        ' InitReco prepare a blank record.
        If AddMode = VariantType.Empty Then
            AddMode = VariantType.Null
            CurRec = VariantType.Empty
            InitReco()
        End If
    End Sub

    Private Sub cmdEdt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdt.Click
        TabControl1.SelectedTab = TabPage1
        ' Both branches end in ActiForm. From browse mode the state is first moved to Null so the
        ' fields unlock.
        If AddMode = VariantType.Empty Then
            AddMode = VariantType.Null
            ActiForm()
        Else
            ActiForm()
        End If
    End Sub

    Private Sub cmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDel.Click
        TabControl1.SelectedTab = TabPage1
        If AddMode = VariantType.Empty Then
            Dim rst As Object
            ' After an earlier failure, Delete silently does nothing.
            If misErrors > 0 Then Exit Sub
            rst = MsgBox("Are You Sure, Cancel this document ?", MsgBoxStyle.YesNo, "Question")
            If rst = MsgBoxResult.Yes Then
                misErrors = VariantType.Empty
                mErrMessage = ""
                ' sYearTag is added to each table name. Every update matches the same vochtype,
                ' vochno and brancode, and Val turns a non-numeric branch into 0.
                mQuery = "Update ictran" & sYearTag & " set "
                mQuery = mQuery + "iscancel=1 "
                mQuery = mQuery + "Where vochtype='" & SqlQuote(vochtype.Text) & "' "
                mQuery = mQuery + "and vochno='" & SqlQuote(vochno.Text) & "' "
                mQuery = mQuery + "and brancode=" & Val(brancode.Text) & " "
                mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)

                'UPDATE GLTRANS TABLE
                If Len(Trim(mErrMessage)) <= 0 Then
                    ' Each later update runs only when exec_sql returned an empty or blank message
                    ' for the one before.
                    mQuery = "Update gltran" & sYearTag & " set "
                    mQuery = mQuery + "iscancel=1 "
                    mQuery = mQuery + "Where vochtype='" & SqlQuote(vochtype.Text) & "' "
                    mQuery = mQuery + "and vochno='" & SqlQuote(vochno.Text) & "' "
                    mQuery = mQuery + "and brancode=" & Val(brancode.Text) & " "
                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                End If

                ' UPDATE GLMAST TABLE
                If Len(Trim(mErrMessage)) <= 0 Then
                    mQuery = "Update glmast" & sYearTag & " set "
                    mQuery = mQuery + "iscancel=1,"
                    mQuery = mQuery + "cancuser='" & SqlQuote(sUserId) & "',"
                    ' Only glmast also records who cancelled and when, as a timestamp to the
                    ' minute.
                    mQuery = mQuery + "cancdate='" & Format(Now, "yyyy/MM/dd HH:mm") & "' "
                    mQuery = mQuery + "Where vochtype='" & SqlQuote(vochtype.Text) & "' "
                    mQuery = mQuery + "and vochno='" & SqlQuote(vochno.Text) & "' "
                    mQuery = mQuery + "and brancode=" & Val(brancode.Text) & " "
                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                End If

                'UPDATING BATCH MASTER TABLE
                If Len(Trim(mErrMessage)) <= 0 Then
                    mQuery = "Update ICBatchMast" & sYearTag & " set "
                    mQuery = mQuery + "iscancel=1 "
                    mQuery = mQuery + "Where vochtype='" & SqlQuote(vochtype.Text) & "' "
                    mQuery = mQuery + "and vochno='" & SqlQuote(vochno.Text) & "' "
                    mQuery = mQuery + "and brancode=" & Val(brancode.Text) & " "
                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                End If

                'UPDATING BATCH TRAN TABLE
                If Len(Trim(mErrMessage)) <= 0 Then
                    mQuery = "Update ICBatchTran" & sYearTag & " set "
                    mQuery = mQuery + "iscancel=1 "
                    mQuery = mQuery + "Where vochtype='" & SqlQuote(vochtype.Text) & "' "
                    mQuery = mQuery + "and vochno='" & SqlQuote(vochno.Text) & "' "
                    mQuery = mQuery + "and brancode=" & Val(brancode.Text) & " "
                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                End If

                ' Runs only when every update above succeeded.
                If Len(Trim(mErrMessage)) <= 0 Then ADGLLink.RemoveGLLink(brancode.Text, vochtype.Text, vochno.Text)

                ' On failure the error is shown in txtMessage and a message box, and the document
                ' stays loaded.
                If Len(Trim(mErrMessage)) > 0 Then
                    misErrors = misErrors + 1
                    txtMessage.Text = mErrMessage
                    MsgBox("Cancellation Failed ...... " & Trim(mErrMessage))
                Else
                    MsgBox("Document Cancelled Seccessfully!")
                    ' vochno is cleared and the form returns to browse mode before InitReco
                    ' reloads it.
                    vochno.Text = ""
                    AddMode = VariantType.Empty
                    CurRec = VariantType.Empty
                    InitReco()
                End If
            End If
        End If
    End Sub

    Private Function SqlQuote(ByVal value As String) As String
        ' Backslashes are doubled, then single quotes are doubled, so MySQL reads the literal back
        ' as typed. For example a\b'c becomes a\\b''c.
        Return Replace(Replace(value, "\", "\\"), "'", "''")
    End Function

End Class
