''' <summary>
''' Lists the branch's open documents of one type (vochtype and brancode are filled by the caller)
''' and reports the one picked through sHelpSele and sHelpText.
''' </summary>
Public Class FindUnInvoiced

    ''' <summary>
    ''' Styles the header and grid, then runs the query straight away, so the open documents show
    ''' before any filter is typed.
    ''' </summary>
    Private Sub FindUnInvoiced_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With FindGrid.ColumnHeadersDefaultCellStyle
            .BackColor = Color.Navy
            .ForeColor = Color.White
            .Font = New Font(FindGrid.Font, FontStyle.Bold)
        End With
        With FindGrid
            .ReadOnly = True
            .EnableHeadersVisualStyles = False
            .RowHeadersVisible = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        End With
        Find_Now()
    End Sub

    Private Sub Find_Now()
        Dim mFindQuery As String = "select a.vochno as DocNumber,a.vochdate as DocDate,a.corrcode as VendorId,"
        mFindQuery &= "a.prtyname as VendorName,a.refno as RefNo from glmast" & sYearTag & " a "
        ' A document counts as not cancelled when iscancel is null or at most 0, and it must be
        ' OPEN.
        mFindQuery &= "where (a.iscancel is null or a.iscancel<=0) and a.docstatus='OPEN' and a.vochtype=@p0 and a.brancode=@p1 "
        ' @p3 appears twice; parameters are bound by name, so the one value filters both the
        ' vendor code and the name.
        mFindQuery &= "and a.vochno like @p2 and (a.corrcode like @p3 or a.prtyname like @p3) order by a.vochno"
        ' Values go in @p0 to @p3 order; Val turns non-numeric branch text into 0, and each filter
        ' is wrapped in % to match anywhere.
        FindGrid.DataSource = getdata(dsnCompType, dsnCompStr, mFindQuery, vochtype.Text, Val(brancode.Text), "%" & Trim(findvoch.Text) & "%", "%" & Trim(FindAcct.Text) & "%")
    End Sub

    ''' <summary>
    ''' Every keystroke in either filter runs the whole query again.
    ''' </summary>
    Private Sub Filter_TextChanged(sender As Object, e As EventArgs) Handles findvoch.TextChanged, FindAcct.TextChanged
        Find_Now()
    End Sub

    ''' <summary>
    ''' Closes the form even without a current row; sHelpSele is only ever set here, never cleared,
    ''' so callers see whatever it held before.
    ''' </summary>
    Private Sub Pick(sender As Object, e As EventArgs) Handles FindNow.Click, FindGrid.CellDoubleClick
        If FindGrid.CurrentRow IsNot Nothing Then
            sHelpText = CStr(FindGrid.CurrentRow.Cells("DocNumber").Value)
            sHelpSele = True
        End If
        Me.Close()
    End Sub

End Class
