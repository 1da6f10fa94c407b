' Loads and shows one voucher of the type passed in through sFormpara, for the branch in
' sBranCode. The Load handler sets the caption and the access flags, fills the location list, and
' sets the state markers. It then calls InitReco. InitReco checks whether the voucher number
' already exists in the year's glmast table and sets CurRec to match. RefrForm then either clears
' the header or fills it from that row, looks up the party, and flags vouchers whose item batches
' have non-cancelled batch transactions. ProcessCmdKey turns Enter into Tab for common input
' controls.
Imports VB = Microsoft.VisualBasic
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient

Partial Public Class POUpdtPRT
    Inherits System.Windows.Forms.Form

    Friend WithEvents invdiscp As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents brancode As System.Windows.Forms.TextBox
    Friend WithEvents vochdate As System.Windows.Forms.DateTimePicker
    Friend WithEvents vochtype As System.Windows.Forms.TextBox
    Friend WithEvents vochno As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents refno As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents remarks As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tqty As System.Windows.Forms.TextBox
    Friend WithEvents tstaxamnt As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents invdisca As System.Windows.Forms.TextBox
    Friend WithEvents gnetamnt As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents pickPOR As System.Windows.Forms.Button
    Friend WithEvents txtporno As System.Windows.Forms.Label
    Friend WithEvents porno As System.Windows.Forms.TextBox
    Friend WithEvents cmdPrvw As System.Windows.Forms.ToolStripButton
    Friend WithEvents locaprefix As System.Windows.Forms.TextBox
    Friend WithEvents locacode As System.Windows.Forms.TextBox
    Friend WithEvents txtsunitdesc As System.Windows.Forms.Label
    Friend WithEvents locadesc As System.Windows.Forms.ComboBox
    Friend WithEvents cmdPrnt As System.Windows.Forms.ToolStripButton
    Friend WithEvents isConsumed As System.Windows.Forms.Label

    ''' <summary>
    ''' The key is read from the message's WParam rather than keyData. For a key-down message that
    ''' is the bare virtual key, so Enter is caught whatever modifier is held.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Dim ck As Keys = CType(msg.WParam.ToInt32(), Keys)

        Select Case (ck)
            Case Keys.Enter
                ' Control types are matched by their uppercased type name. For example, a CheckBox
                ' gives "CHECKBOX", which equals "Checkbox".ToUpper(), so the mixed-case literals
                ' still match.
                Dim cntlName As String = Me.ActiveControl.GetType().Name.Trim().ToUpper()

                Select Case (cntlName)
                    Case "NumericUpDown".ToUpper()

                        System.Windows.Forms.SendKeys.Send("{tab}")
                        Return True

                    Case "TextBox".ToUpper()

                        System.Windows.Forms.SendKeys.Send("{tab}")
                        Return True

                    Case "RadioButton".ToUpper()

                        System.Windows.Forms.SendKeys.Send("{tab}")
                        Return True

                    Case "DateTimePicker".ToUpper()

                        System.Windows.Forms.SendKeys.Send("{tab}")
                        Return True

                    Case "ComboBox".ToUpper()
                        System.Windows.Forms.SendKeys.Send("{tab}")
                        Return True

                    Case "Checkbox".ToUpper()
                        System.Windows.Forms.SendKeys.Send("{tab}")
                        Return True

                    Case "TabControl".ToUpper()
                        System.Windows.Forms.SendKeys.Send("{tab}")
                        Return True

                    ' A SplitContainer has no statements here. Control therefore reaches Exit
                    ' Function, and the function returns False without calling the base handler.
                    Case "Splitcontainer".ToUpper()

                    Case Else

                        ' Any other control type keeps its normal Enter behaviour, such as a
                        ' button click, through the base class.
                        Return MyBase.ProcessCmdKey(msg, keyData)

                End Select

                Exit Function
        End Select

        Return MyBase.ProcessCmdKey(msg, keyData)

    End Function

    Private Sub POUpdtPRT_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim releaseLabel As String = ""
        ' The release label is the last-write time of this form's own assembly file in
        ' sComponentPath. If that file is not there, the label stays empty.
        Dim tmpDLLName = Me.[GetType]().Assembly.GetName().Name
        tmpDLLName &= ".dll"

        If IO.File.Exists(sComponentPath & "\" & tmpDLLName) Then
            releaseLabel = IO.File.GetLastWriteTime(sComponentPath & "\" & tmpDLLName)
        End If

        Text = sMenudesc & " @ " & sCompName & " (" & sUserId & ")" & " Rel. " & releaseLabel

        ' Each of the first four characters of sAccess is a separate permission flag. For example,
        ' "1101" allows add, edit and print but not delete. Mid returns an empty string past the
        ' end, so a short string turns the missing flags off.
        AlowAdd = (Mid(sAccess, 1, 1) = "1")    'Add   Access
        AlowEdt = (Mid(sAccess, 2, 1) = "1")    'Edit  Access
        AlowDel = (Mid(sAccess, 3, 1) = "1")    'Delete Access
        AlowPrnt = (Mid(sAccess, 4, 1) = "1")    'Print Access

        ' VariantType.Empty (0) and VariantType.Null (1) serve as state markers. RefrForm's CurRec
        ' <= 0 test relies on Empty being 0.
        ActiInit = VariantType.Empty
        CurRec = VariantType.Empty
        AddMode = VariantType.Empty

        vochtype.Text = sFormpara

        mCurrDate = Format(Date.Now, sDTDefaultFMT)

        Me.KeyPreview = True

        cmdSwBranch.Visible = (snoofbranches > 1)

        brancode.Text = sBranCode

        ' Locations are bound before any voucher is loaded. RefrForm can then select a location by
        ' value.
        BindLocations()

        CurRec = VariantType.Empty
        AddMode = VariantType.Empty

        ' When a linked voucher number is supplied, it is placed in vochno so that InitReco looks
        ' it up. Otherwise vochno is cleared, and InitReco loads nothing.
        If Len(Trim(sLinkDoc)) <> 0 Then
            TabControl1.SelectedTab = TabPage1
            brancode.Text = sBranCode
            vochno.Text = sLinkDoc
        Else
            brancode.Text = sBranCode
            RefrRows()
        End If
        ' AddMode is reset to Empty here. InitReco only checks for an existing record when AddMode
        ' is Empty.
        AddMode = VariantType.Empty
        InitReco()

    End Sub

    Private Sub BindLocations()
        Dim locationTable As DataTable = GetLocations()

        ' The combo shows the locadesc column and returns the locacode column as SelectedValue.
        ' RefrForm later sets SelectedValue to a numeric location code.
        locadesc.DisplayMember = "locadesc"
        locadesc.ValueMember = "locacode"

        locadesc.DataSource = locationTable.DefaultView

        ' The first location is selected only when the table has rows. An empty table leaves the
        ' combo with no selection.
        If locationTable.Rows.Count >= 1 Then
            locadesc.SelectedIndex = 0
        End If

        ' Errors are ignored while copying the selected value into locacode. If the assignment
        ' fails, locacode keeps its earlier text.
        On Error Resume Next
        locacode.Text = locadesc.SelectedValue
        On Error GoTo 0

    End Sub

    Private Sub RefrRows()
        vochno.Text = ""
    End Sub

    ''' <summary>
    ''' Escapes a value for a single-quoted SQL literal. Backslashes are doubled first, then quotes.
    ''' For example, O'Ne\ll becomes O''Ne\\ll.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        Return Replace(Replace(value, "\", "\\"), "'", "''")
    End Function

    Private Sub InitReco()

        ' With AddMode Empty, CurRec becomes Null (1) only when a glmast row matches this branch,
        ' type and number. Otherwise it stays Empty (0).
        If AddMode = VariantType.Empty Then  'add at start
            CurRec = VariantType.Empty  'Nothing to add at start
            AddMode = VariantType.Empty
            If Len(Trim(vochno.Text)) <> 0 Then
                ' sYearTag is appended to the table name, so the lookup uses the glmast table for
                ' the current year tag.
                mQuery = "Select vochtype,vochno,vochdate From glmast" & sYearTag & _
                    " where brancode=" & Val(brancode.Text) & " and vochtype='" & SqlText(vochtype.Text) & "' and vochno='" & SqlText(vochno.Text) & "' "

                Dim SqlDtRecExist As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
                If SqlDtRecExist.Rows.Count >= 1 Then
                    CurRec = VariantType.Null
                End If
            End If
        End If
        ' RefrForm runs before ActiForm. RefrForm reads the CurRec and AddMode values just set.
        RefrForm()
        ActiForm()

    End Sub

    Private Sub RefrForm()
        Dim tempdatatable As DataTable

        ' The header is cleared and reloaded only when AddMode is Empty, or when AddMode is Null
        ' and CurRec is Empty. In other states the fields are kept, but the party and consumption
        ' checks below still run.
        If AddMode = VariantType.Empty Or (AddMode = VariantType.Null And CurRec = VariantType.Empty) Then
            isCancel.Visible = False
            txtMessage.Text = ""
            corrcode.Text = ""
            prtyname.Text = ""
            telno.Text = ""
            remarks.Text = ""

            refno.Text = ""
            tamount.Text = 0
            tamount.Text = 0
            tdiscamnt.Text = 0

            invdiscp.Text = 0
            invdisca.Text = 0
            cartamnt.Text = 0
            tstaxamnt.Text = 0

            porno.Text = ""

            ' CurRec Empty (0) means no stored record. In that case, only AddMode Null marks the
            ' voucher as **NEW** with today's date.
            If CurRec <= 0 Then
                If AddMode = VariantType.Null Then  'add at start
                    vochno.Text = "**NEW**"
                    vochdate.Value = Format(mCurrDate, sDTDefaultFMT)
                End If
            Else
                If Len(Trim(vochno.Text)) <> 0 Then

                    mQuery = "Select * from glmast" & sYearTag & _
                      " where brancode=" & Val(brancode.Text) & " and "
                    mQuery = mQuery & _
                      "vochtype='" & SqlText(vochtype.Text) & "' and vochno='" & SqlText(vochno.Text) & "' "

                    Dim SqlDtTable As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
                    If SqlDtTable.Rows.Count >= 1 Then

                        ' isCancel is shown only when the stored value is greater than 0. A null,
                        ' zero or negative value hides it.
                        If IsDBNull(SqlDtTable.Rows(0).Item("isCancel")) Then
                            isCancel.Visible = False
                        Else
                            isCancel.Visible = IIf(Val(SqlDtTable.Rows(0).Item("iscancel")) <= 0, False, True)
                        End If

                        ' A null vochdate leaves the picker at whatever date it already had.
                        If IsDBNull(SqlDtTable.Rows(0).Item("vochdate")) Then
                        Else
                            vochdate.Value = Format(SqlDtTable.Rows(0).Item("vochdate"), sDTDefaultFMT)
                        End If

                        If IsDBNull(SqlDtTable.Rows(0).Item("corrcode")) Then
                            corrcode.Text = ""
                        Else
                            corrcode.Text = SqlDtTable.Rows(0).Item("corrcode")
                        End If

                        If IsDBNull(SqlDtTable.Rows(0).Item("refno")) Then
                            refno.Text = ""
                        Else
                            refno.Text = SqlDtTable.Rows(0).Item("refno")
                        End If

                        If IsDBNull(SqlDtTable.Rows(0).Item("remarks")) Then
                            remarks.Text = ""
                        Else
                            remarks.Text = SqlDtTable.Rows(0).Item("remarks")
                        End If

                        If IsDBNull(SqlDtTable.Rows(0).Item("cartamnt")) Then
                            cartamnt.Text = 0
                        Else
                            cartamnt.Text = Val(SqlDtTable.Rows(0).Item("cartamnt"))
                        End If

                        ' A null discount amount or percent leaves the 0 set in the clearing step
                        ' above.
                        If IsDBNull(SqlDtTable.Rows(0).Item("invdisca")) Then
                        Else
                            invdisca.Text = Val(SqlDtTable.Rows(0).Item("invdisca"))
                        End If

                        If IsDBNull(SqlDtTable.Rows(0).Item("invdiscp")) Then
                        Else
                            invdiscp.Text = Val(SqlDtTable.Rows(0).Item("invdiscp"))
                        End If

                        porno.Text = IIf(IsDBNull(SqlDtTable.Rows(0).Item("porno")), "", SqlDtTable.Rows(0).Item("porno"))

                        ' A null location code becomes 0. The combo is re-selected only for codes
                        ' above 0, so it then keeps its current selection.
                        If IsDBNull(SqlDtTable.Rows(0).Item("locacode")) Then
                            locacode.Text = 0
                        Else
                            locacode.Text = SqlDtTable.Rows(0).Item("locacode")
                        End If

                        If IsDBNull(SqlDtTable.Rows(0).Item("locaprefix")) Then
                            locaprefix.Text = ""
                        Else
                            locaprefix.Text = SqlDtTable.Rows(0).Item("locaprefix")
                        End If

                        If Val(locacode.Text) > 0 Then
                            locadesc.SelectedValue = Val(locacode.Text)
                        End If
                    End If
                End If
            End If
        End If

        ' The party name and phone come from the year's glaccts table through corrcode. When a
        ' column is null, the field keeps its current text.
        mQuery = "Select * from glaccts" & sYearTag & " where brancode=" & Val(brancode.Text) & " and " & _
        "acctcode='" & SqlText(corrcode.Text) & "' "

        tempdatatable = getdata(dsnCompType, dsnCompStr, mQuery)
        If tempdatatable.Rows.Count >= 1 Then

            If IsDBNull(tempdatatable.Rows(0).Item("acctdesc")) Then
            Else
                prtyname.Text = tempdatatable.Rows(0).Item("acctdesc")
            End If

            If IsDBNull(tempdatatable.Rows(0).Item("telno")) Then
            Else
                telno.Text = tempdatatable.Rows(0).Item("telno")
            End If

        End If

        'check whether the batches of this voucher's items are already consumed
        isConsumed.Visible = False
        ' Counts non-cancelled batch transactions, treating a null iscancel as not cancelled. Only
        ' batches whose item code and batch id appear on non-cancelled ictran lines of this
        ' voucher are counted.
        mQuery = "select count(*) as cnt from icbatchtran a "
        mQuery += "where (a.iscancel is null or a.iscancel<=0) and "
        mQuery += "exists(select 1 from ictran x where (x.iscancel is null or x.iscancel<=0) and x.brancode=" & Val(brancode.Text) & " "
        mQuery += "and x.vochtype='" & SqlText(Trim(vochtype.Text)) & "' and x.vochno='" & SqlText(Trim(vochno.Text)) & "' and x.itemcode=a.itemcode and x.batchid=a.batchid "
        mQuery += ") "

        tempdatatable = getdata(dsnCompType, dsnCompStr, mQuery)
        If tempdatatable.Rows.Count >= 1 Then
            If IsDBNull(tempdatatable.Rows(0).Item("cnt")) Then
            Else
                ' Any count of 1 or more shows the isConsumed label. For example, one matching
                ' batch transaction is enough.
                If Val(tempdatatable.Rows(0).Item("cnt")) >= 1 Then isConsumed.Visible = True
            End If
        End If

        ' PopDataGridView1 and RefrTotal are called last, after the header, party and consumption
        ' checks are set.
        PopDataGridView1()
        RefrTotal()

    End Sub

End Class
