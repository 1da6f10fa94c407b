Partial Public Class POUpdtPRT
    Inherits System.Windows.Forms.Form

    Private Sub cmdRev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRev.Click
        ' Drops the unsaved changes: a saved document is read again, a new one leaves the form empty.
        If AddMode >= 1 Then
            If vochno.Text = "**NEW**" Then vochno.Text = ""
            AddMode = VariantType.Empty
            InitReco()
        End If
    End Sub

    Private Sub h_corrcode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles h_corrcode.Click
        If AddMode >= 1 Then PickVendor()
    End Sub

    Private Sub corrcode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles corrcode.KeyDown
        If e.KeyCode = Keys.F2 And AddMode >= 1 And Not corrcode.ReadOnly Then PickVendor()
    End Sub

    ''' <summary>The vendor lookup: a picked account fills corrcode, the name and the phone.</summary>
    Private Sub PickVendor()
        Dim xCode As String = HelpShow("corrcode", Me.Name, corrcode.Text, "corrcode", brancode.Text, "")
        If Len(Trim(xCode)) = 0 Then Exit Sub
        corrcode.Text = xCode
        Dim dt As DataTable = getdata(dsnCompType, dsnCompStr, "select acctdesc,telno from glaccts" & sYearTag & " where brancode=@p0 and acctcode=@p1", Val(brancode.Text), xCode)
        If dt.Rows.Count > 0 Then
            prtyname.Text = Convert.ToString(dt.Rows(0)("acctdesc"))
            telno.Text = Convert.ToString(dt.Rows(0)("telno"))
        End If
    End Sub

    ''' <summary>Previous and Next: the document of this type and branch with the next lower or higher number.</summary>
    Private Sub cmdPrevNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrev.Click, cmdNext.Click
        If AddMode = VariantType.Empty Then
            mQuery = If(sender Is cmdPrev, "select max(vochno) from glmast" & sYearTag & " where vochno<@p2", "select min(vochno) from glmast" & sYearTag & " where vochno>@p2")
            Dim xCode As String = getitem(dsnCompType, dsnCompStr, mQuery & " and brancode=@p0 and vochtype=@p1", Val(brancode.Text), vochtype.Text, vochno.Text)
            If Len(xCode) > 0 Then
                vochno.Text = xCode
                InitReco()
            End If
        End If
    End Sub

End Class

