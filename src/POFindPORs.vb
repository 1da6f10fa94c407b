''' <summary>
''' A lookup form that lists POR vouchers that are not cancelled, with their vendor and item lines.
''' The list is filtered live by vendor, voucher-number and item text boxes, and the user ticks rows
''' to build a comma-separated list of POR numbers. Find_Now rebuilds the query and the grid on load
''' and on each filter change. FindGrid_CellValueChanged keeps the SelectedPOs text in step with the
''' checkbox column, and FindNow_Click copies that text to sPORNumbers and closes the form. Find_Now
''' never clears SelectedPOs, so numbers ticked under one filter stay in the list after the filter
''' changes and the grid reloads.
''' </summary>
Public Class POFindPORs
    Private misErrors As VariantType
    ''' <summary>
    ''' Holds the SQL text, which Find_Now rebuilds from scratch on each call.
    ''' </summary>
    Private mFindQuery As String
    Private mErrMessage As String
    ''' <summary>
    ''' Holds the latest query result; the grid is bound to its DefaultView, so it is replaced on
    ''' every refresh.
    ''' </summary>
    Dim dtFindHelpData As DataTable

    Private mTopFindSw As Integer = 0

    ''' <summary>
    ''' Turns Enter into Tab on text boxes, combo boxes and date pickers so Enter moves focus to the
    ''' next field; returning True swallows the Enter. The match is on the exact type name, so other
    ''' controls, including the grid and buttons, get normal Enter handling. The key comes from
    ''' WParam, which carries no modifier bits, so Shift+Enter is converted as well.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Dim iKeyCode As Keys = CType(msg.WParam.ToInt32(), Keys)
        If iKeyCode = Keys.Enter Then

            Dim ctrlname = Me.ActiveControl.GetType().Name.Trim().ToUpper()

            If ctrlname = "TextBox".ToUpper Then
                System.Windows.Forms.SendKeys.Send("{tab}")
                Return True
            End If
            If ctrlname = "ComboBox".ToUpper Then
                System.Windows.Forms.SendKeys.Send("{tab}")
                Return True
            End If
            If ctrlname = "DateTimePicker".ToUpper Then
                System.Windows.Forms.SendKeys.Send("{tab}")
                Return True
            End If

            Return MyBase.ProcessCmdKey(msg, keyData)
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' Runs the search once with all filters empty, so the grid opens showing every active POR
    ''' line.
    ''' </summary>
    Private Sub POFindPORs_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Find_Now()

    End Sub

    Private Sub POFindPORs_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Doubles backslashes and single quotes so user text stays inside the quoted literal, e.g.
    ''' O'Neil becomes O''Neil. Percent and underscore are left alone, so they still act as LIKE
    ''' wildcards inside the filter text.
    ''' </summary>
    Private Function SqlText(ByVal sText As String) As String
        Return Replace(Replace(sText, "\", "\\"), "'", "''")
    End Function

    ''' <summary>
    ''' Rebuilds the whole grid: styling, query, columns and binding. Header, line, vendor and item
    ''' tables carry the sYearTag suffix. Each ictran line becomes its own row, so a POR with three
    ''' lines shows three times, and a header with no lines still shows once with empty item fields.
    ''' </summary>
    Private Sub Find_Now()
        With FindGrid.ColumnHeadersDefaultCellStyle
            .BackColor = Color.Navy
            .ForeColor = Color.White
            .Font = New Font(FindGrid.Font, FontStyle.Bold)
            .Alignment = DataGridViewContentAlignment.MiddleCenter
        End With
        With FindGrid
            .ReadOnly = True
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
            .CellBorderStyle = DataGridViewCellBorderStyle.Single
            .GridColor = Color.Black
            .RowHeadersVisible = False
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .MultiSelect = True
        End With


        ' Selected starts as 0 for every row so all checkboxes load unticked.
        mFindQuery = "select 0 as Selected,a.vochno as PONumber,a.vochdate as PODate,"
        mFindQuery &= "a.corrcode as VendorId,c.acctdesc as VendorName,"
        mFindQuery &= "b.itemcode,d.itemdesc,b.qty as PORQty "
        mFindQuery &= "from (((glmast" & sYearTag & " a "
        mFindQuery &= "left join ictran" & sYearTag & " b on b.vochtype=a.vochtype and b.vochno=a.vochno and b.brancode=a.brancode) "
        mFindQuery &= "left join glaccts" & sYearTag & " c on c.acctcode=a.corrcode and c.brancode=a.brancode) "
        mFindQuery &= "left join icitems" & sYearTag & " d on d.itemcode=b.itemcode) "
        ' A null cancel flag or any value up to 0 counts as active.
        mFindQuery &= "where (a.iscancel is null or a.iscancel<=0) "
        mFindQuery &= "and a.vochtype='POR' "

        ' The vendor filter is a substring match on either the account description or the
        ' voucher's party name.
        If Len(Trim(FindAcct.Text)) > 0 Then
            mFindQuery &= "and ( c.acctdesc like '%" & SqlText(Trim(FindAcct.Text)) & "%' or a.PrtyName like '%" & SqlText(Trim(FindAcct.Text)) & "%' ) "
        End If
        If Len(Trim(findvoch.Text)) > 0 Then
            mFindQuery &= "and a.vochno like '%" & SqlText(Trim(findvoch.Text)) & "%' "
        End If
        If Len(Trim(FindItem.Text)) > 0 Then
            ' This condition is on a left-joined table, so rows whose item has no description
            ' match are dropped rather than kept with nulls.
            mFindQuery &= "and d.itemdesc like '%" & SqlText(Trim(FindItem.Text)) & "%' "
        End If
        ' Ordering by voucher number, then line number, keeps all lines of one POR together in
        ' line order.
        mFindQuery &= "order by a.vochno,b.tranno "

        dtFindHelpData = getdata(dsnCompType, dsnCompStr, mFindQuery)

        ' Bound to the numeric Selected column, so it is typed Double. CellValueChanged treats any
        ' value of 1 or more as ticked.
        Dim SCselected As New DataGridViewCheckBoxColumn
        With SCselected
            .HeaderText = "Selected"
            .Name = "Selected"
            .DataPropertyName = "Selected"
            .Width = 80
            .ReadOnly = False
            .ValueType = GetType(Double)
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .DefaultCellStyle.BackColor = Color.White
        End With


        Dim SPONum As New DataGridViewTextBoxColumn()
        With SPONum
            .HeaderText = "POR#"
            .ValueType = GetType(String)
            .Name = "PONumber"
            .DataPropertyName = "PONumber"
            .Width = 80
            .Frozen = False
            .Resizable = DataGridViewTriState.True
            .ReadOnly = True
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.BackColor = Color.WhiteSmoke
        End With

        Dim Sdate As New DataGridViewTextBoxColumn
        With Sdate
            .HeaderText = "Date"
            .ValueType = GetType(String)
            .Name = "PODate"
            .DataPropertyName = "PODate"
            .Width = 80
            .Frozen = False
            .Resizable = DataGridViewTriState.True
            .ReadOnly = True
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.BackColor = Color.WhiteSmoke
        End With

        Dim SVendorCode As New DataGridViewTextBoxColumn()
        With SVendorCode
            .HeaderText = "VendorId"
            .ValueType = GetType(String)
            .Name = "VendorId"
            .DataPropertyName = "VendorId"
            .Width = 80
            .Frozen = False
            .Resizable = DataGridViewTriState.True
            .ReadOnly = True
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.BackColor = Color.WhiteSmoke
        End With

        Dim SVendorName As New DataGridViewTextBoxColumn()
        With SVendorName
            .HeaderText = "VendorName"
            .ValueType = GetType(String)
            .Name = "VendorName"
            .DataPropertyName = "VendorName"
            .Width = 200
            .Frozen = False
            .Resizable = DataGridViewTriState.True
            .ReadOnly = True
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.BackColor = Color.WhiteSmoke
        End With


        Dim sItemC As New DataGridViewTextBoxColumn()
        With sItemC
            .HeaderText = "Item"
            .Name = "itemcode"
            .DataPropertyName = "itemcode"
            .ValueType = GetType(String)
            .Width = 65
            .ReadOnly = True
            .Frozen = False
            .Resizable = DataGridViewTriState.True
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.BackColor = Color.WhiteSmoke
        End With

        Dim sItemD As New DataGridViewTextBoxColumn()
        With sItemD
            .HeaderText = "Description"
            .ValueType = GetType(String)
            .Name = "itemdesc"
            .DataPropertyName = "itemdesc"
            .Width = 300
            .ReadOnly = True
            .Frozen = False
            .Resizable = DataGridViewTriState.True
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.BackColor = Color.WhiteSmoke
        End With

        Dim sPORQty As New DataGridViewNumericTextBoxColumn()
        With sPORQty
            .HeaderText = "P-O Qty"
            .Name = "porqty"
            .DataPropertyName = "porqty"
            .AllowDecimal = True
            .Width = 75
            .ReadOnly = True
            .Frozen = False
            .Resizable = DataGridViewTriState.True
            .ValueType = GetType(Decimal)
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .MaxInputLength = 15
            ' Shows whole numbers with thousands separators even though decimals are allowed, so
            ' 1234.6 displays as 1,235.
            .DefaultCellStyle.Format = "#,##0"
            .DefaultCellStyle.BackColor = Color.WhiteSmoke
        End With

        ' Errors while rebuilding columns and binding are ignored until the GoTo 0 below restores
        ' normal error handling.
        On Error Resume Next
        With FindGrid
            ' Overrides the ReadOnly set above so the checkbox column can be edited; every other
            ' column is marked ReadOnly individually.
            .ReadOnly = False
            ' Clearing before re-adding stops columns from piling up, since this runs on every
            ' keystroke in a filter box.
            .Columns.Clear()
            .Columns.Add(SCselected)
            .Columns.Add(SPONum)
            .Columns.Add(Sdate)
            .Columns.Add(SVendorCode)
            .Columns.Add(SVendorName)
            .Columns.Add(sItemC)
            .Columns.Add(sItemD)
            .Columns.Add(sPORQty)

        End With
        FindGrid.DataSource = dtFindHelpData.DefaultView
        On Error GoTo 0

    End Sub
    Private Sub FindNow_Click(sender As Object, e As EventArgs) Handles FindNow.Click
        ' Hands the ticked list out through sPORNumbers before closing; an empty list gives an
        ' empty string.
        sPORNumbers = Trim(SelectedPOs.Text)

        Me.Close()
    End Sub

    Private Sub FindAcct_TextChanged(sender As Object, e As EventArgs) Handles FindAcct.TextChanged
        Find_Now()
    End Sub

    Private Sub findvoch_TextChanged(sender As Object, e As EventArgs) Handles findvoch.TextChanged
        Find_Now()
    End Sub

    Private Sub findrefno_TextChanged(sender As Object, e As EventArgs)

        Find_Now()
    End Sub

    Private Sub FindItem_TextChanged(sender As Object, e As EventArgs) Handles FindItem.TextChanged
        Find_Now()
    End Sub

    Private Sub branddesc_TextChanged(sender As Object, e As EventArgs)


        Find_Now()
    End Sub

    Private Sub FindGrid_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles FindGrid.CellClick

    End Sub

    Private Sub FindGrid_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles FindGrid.CellContentClick
    End Sub

    Private Sub FindGrid_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles FindGrid.CellEndEdit

    End Sub

    ''' <summary>
    ''' Syncs SelectedPOs with a checkbox change on a data row, reading the POR number from
    ''' CurrentRow. Example: with "P1,P2", ticking a P3 line gives "P1,P2,P3", and unticking a P2
    ''' line gives "P1,P3". Because one POR can span several rows, ticking any of its rows adds the
    ''' number once. Unticking any one of its rows removes it even while its other rows stay ticked.
    ''' </summary>
    Private Sub FindGrid_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles FindGrid.CellValueChanged
        Dim tmpFG As DataGridView = CType(sender, DataGridView)
        If tmpFG.Columns(e.ColumnIndex).GetType() Is GetType(DataGridViewCheckBoxColumn) And e.RowIndex >= 0 Then
            Dim sPONUmber As String = Trim(tmpFG.CurrentRow.Cells("PONumber").Value)

            If IsDBNull(tmpFG.CurrentRow.Cells("Selected").Value) Then
                ' A null value counts as unticked and removes every entry equal to this number. On
                ' an empty list, Split gives one empty entry and the join returns an empty string.
                SelectedPOs.Text = String.Join(",", Split(Trim(SelectedPOs.Text), ",").Where(Function(s) s <> sPONUmber))
            Else
                If Val(tmpFG.CurrentRow.Cells("Selected").Value) >= 1 Then
                    ' The existing entries are checked first so a POR ticked on several line rows
                    ' is listed only once.
                    If Split(Trim(SelectedPOs.Text), ",").Contains(sPONUmber) Then
                    Else
                        If Len(Trim(SelectedPOs.Text)) > 0 Then
                            SelectedPOs.Text = Trim(SelectedPOs.Text) & "," & sPONUmber
                        Else
                            SelectedPOs.Text = sPONUmber
                        End If
                    End If
                Else
                    SelectedPOs.Text = String.Join(",", Split(Trim(SelectedPOs.Text), ",").Where(Function(s) s <> sPONUmber))
                End If
            End If
        End If

    End Sub

End Class
