<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FindUnInvoiced
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.FindGrid = New System.Windows.Forms.DataGridView()
        Me.PanelAcct = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.findvoch = New System.Windows.Forms.TextBox()
        Me.FindAcct = New System.Windows.Forms.TextBox()
        Me.FindNow = New System.Windows.Forms.Button()
        Me.vochtype = New System.Windows.Forms.TextBox()
        Me.brancode = New System.Windows.Forms.TextBox()
        CType(Me.FindGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelAcct.SuspendLayout()
        Me.SuspendLayout()
        '
        'FindGrid
        '
        Me.FindGrid.AllowUserToAddRows = False
        Me.FindGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FindGrid.Name = "FindGrid"
        Me.FindGrid.TabIndex = 289
        '
        'PanelAcct
        '
        Me.PanelAcct.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PanelAcct.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelAcct.Controls.Add(Me.Label2)
        Me.PanelAcct.Controls.Add(Me.Label5)
        Me.PanelAcct.Controls.Add(Me.findvoch)
        Me.PanelAcct.Controls.Add(Me.FindAcct)
        Me.PanelAcct.Controls.Add(Me.FindNow)
        Me.PanelAcct.Controls.Add(Me.vochtype)
        Me.PanelAcct.Controls.Add(Me.brancode)
        Me.PanelAcct.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelAcct.Name = "PanelAcct"
        Me.PanelAcct.Size = New System.Drawing.Size(683, 57)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(128, 13)
        Me.Label2.Text = "Document #"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(268, 13)
        Me.Label5.Text = "Vendor"
        '
        'findvoch
        '
        Me.findvoch.BackColor = System.Drawing.Color.AliceBlue
        Me.findvoch.ForeColor = System.Drawing.Color.DarkGreen
        Me.findvoch.Location = New System.Drawing.Point(128, 29)
        Me.findvoch.Name = "findvoch"
        Me.findvoch.Size = New System.Drawing.Size(97, 20)
        Me.findvoch.TabIndex = 1
        '
        'FindAcct
        '
        Me.FindAcct.BackColor = System.Drawing.Color.AliceBlue
        Me.FindAcct.ForeColor = System.Drawing.Color.DarkGreen
        Me.FindAcct.Location = New System.Drawing.Point(268, 29)
        Me.FindAcct.Name = "FindAcct"
        Me.FindAcct.Size = New System.Drawing.Size(162, 20)
        Me.FindAcct.TabIndex = 2
        '
        'FindNow
        '
        Me.FindNow.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.FindNow.Location = New System.Drawing.Point(594, 24)
        Me.FindNow.Name = "FindNow"
        Me.FindNow.Size = New System.Drawing.Size(75, 25)
        Me.FindNow.TabIndex = 3
        Me.FindNow.Text = "Proceed"
        Me.FindNow.UseVisualStyleBackColor = False
        '
        'vochtype
        '
        Me.vochtype.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.vochtype.Location = New System.Drawing.Point(7, 3)
        Me.vochtype.Name = "vochtype"
        Me.vochtype.ReadOnly = True
        Me.vochtype.Size = New System.Drawing.Size(35, 20)
        Me.vochtype.TabStop = False
        '
        'brancode
        '
        Me.brancode.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.brancode.Location = New System.Drawing.Point(7, 29)
        Me.brancode.Name = "brancode"
        Me.brancode.ReadOnly = True
        Me.brancode.Size = New System.Drawing.Size(35, 20)
        Me.brancode.TabStop = False
        '
        'FindUnInvoiced
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(683, 378)
        Me.Controls.Add(Me.FindGrid)
        Me.Controls.Add(Me.PanelAcct)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FindUnInvoiced"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Find"
        CType(Me.FindGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelAcct.ResumeLayout(False)
        Me.PanelAcct.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FindGrid As System.Windows.Forms.DataGridView
    Friend WithEvents PanelAcct As System.Windows.Forms.Panel
    Friend WithEvents brancode As System.Windows.Forms.TextBox
    Friend WithEvents vochtype As System.Windows.Forms.TextBox
    Friend WithEvents findvoch As System.Windows.Forms.TextBox
    Friend WithEvents FindNow As System.Windows.Forms.Button
    Friend WithEvents FindAcct As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
