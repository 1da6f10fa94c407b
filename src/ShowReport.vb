''' <summary>The program's report viewer: CrystalReportViewer1 filling the form.</summary>
Public Class ShowReport
    Inherits Form

    Friend WithEvents CrystalReportViewer1 As New CrystalDecisions.Windows.Forms.CrystalReportViewer With {.Dock = DockStyle.Fill}

    Public Sub New()
        Text = "Report"
        Size = New Size(900, 600)
        Controls.Add(CrystalReportViewer1)
    End Sub
End Class
