''' <summary>
''' The suite's lookup: a small modal list of the codes and descriptions of one kind.
''' </summary>
Public Module HelpModule
    ''' <summary>
    ''' Shows the lookup for kind (itemcode, locacode, brancode or corrcode, the branch's accounts)
    ''' and returns the code picked by double-click or OK; "" when closed without a pick.
    ''' </summary>
    Public Function HelpShow(ByVal kind As String, ByVal formName As String, ByVal current As String, ByVal field As String, ByVal branch As String, ByVal extra As String) As String
        Dim sql As String = ""
        ' kind is lower-cased before matching, so "ItemCode" picks the same list as "itemcode".
        Select Case LCase(kind)
            Case "itemcode"
                ' The item and branch lists take no @p0, so the branch value bound at getdata has
                ' no effect on them.
                sql = "select itemcode as Code,itemdesc as Description from icitems" & sYearTag & " where (iscancel is null or iscancel<=0) and (inactive is null or inactive<=0) order by itemcode"
            Case "locacode"
                sql = "select locacode as Code,locadesc as Description from icloca where (iscancel is null or iscancel<=0) and (inactive is null or inactive<=0) and brancode=@p0 order by locacode"
            Case "brancode"
                sql = "select brancode as Code,brandesc as Description from adsetup order by brancode"
            Case "corrcode"
                ' Accounts are filtered by branch and cancellation only, unlike items and
                ' locations, which also drop inactive rows.
                sql = "select acctcode as Code,acctdesc as Description from glaccts" & sYearTag & " where (iscancel is null or iscancel<=0) and brancode=@p0 order by acctcode"
        End Select
        ' picked stays "" unless pick runs with a current row, so closing the window by its frame
        ' returns "".
        Dim picked As String = ""
        Using frmHelp As New Form With {.Name = "HelpShow", .Text = "Select " & field, .Size = New Size(480, 360), .StartPosition = FormStartPosition.CenterParent}
            Dim grid As New DataGridView With {.Name = "HelpGrid", .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False,
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
            Dim ok As New Button With {.Name = "HelpOK", .Text = "OK", .Dock = DockStyle.Bottom}
            ' Double-click and OK share this; it closes the dialog whether or not a row was
            ' current.
            Dim pick = Sub()
                           If grid.CurrentRow IsNot Nothing Then picked = CStr(grid.CurrentRow.Cells("Code").Value)
                           frmHelp.Close()
                       End Sub
            ' Row index -1 is the header, so double-clicking a column heading picks nothing.
            AddHandler grid.CellDoubleClick, Sub(sender, e) If e.RowIndex >= 0 Then pick()
            AddHandler ok.Click, Sub(sender, e) pick()
            frmHelp.Controls.Add(grid)
            frmHelp.Controls.Add(ok)
            frmHelp.AcceptButton = ok
            ' Val(branch) becomes @p0 and gives 0 for non-numeric text; the "Code" alias in every
            ' query is the column pick reads.
            grid.DataSource = getdata(dsnCompType, dsnCompStr, sql, Val(branch))
            ' ShowDialog blocks until pick or the user closes the form; the lambda has already
            ' stored the result in picked.
            frmHelp.ShowDialog()
        End Using
        Return picked
    End Function
End Module
