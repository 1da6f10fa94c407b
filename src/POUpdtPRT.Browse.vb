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

End Class
