<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class POFindPORs
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.FindGrid = New System.Windows.Forms.DataGridView()
        Me.PanelAcct = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.FindItem = New System.Windows.Forms.TextBox()
        Me.findvoch = New System.Windows.Forms.TextBox()
        Me.FindNow = New System.Windows.Forms.Button()
        Me.FindAcct = New System.Windows.Forms.TextBox()
        Me.vochtype = New System.Windows.Forms.TextBox()
        Me.brancode = New System.Windows.Forms.TextBox()
        Me.SelectedPOs = New System.Windows.Forms.TextBox()
        Me.Panel2.SuspendLayout()
        CType(Me.FindGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelAcct.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.SelectedPOs)
        Me.Panel2.Controls.Add(Me.FindGrid)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 57)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(983, 321)
        Me.Panel2.TabIndex = 18
        '
        'FindGrid
        '
        Me.FindGrid.AllowUserToAddRows = False
        Me.FindGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FindGrid.Location = New System.Drawing.Point(7, 4)
        Me.FindGrid.Name = "FindGrid"
        Me.FindGrid.Size = New System.Drawing.Size(966, 266)
        Me.FindGrid.TabIndex = 289
        '
        'PanelAcct
        '
        Me.PanelAcct.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PanelAcct.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelAcct.Controls.Add(Me.Label2)
        Me.PanelAcct.Controls.Add(Me.Label1)
        Me.PanelAcct.Controls.Add(Me.Label5)
        Me.PanelAcct.Controls.Add(Me.FindItem)
        Me.PanelAcct.Controls.Add(Me.findvoch)
        Me.PanelAcct.Controls.Add(Me.FindNow)
        Me.PanelAcct.Controls.Add(Me.FindAcct)
        Me.PanelAcct.Controls.Add(Me.vochtype)
        Me.PanelAcct.Controls.Add(Me.brancode)
        Me.PanelAcct.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelAcct.Location = New System.Drawing.Point(0, 0)
        Me.PanelAcct.Name = "PanelAcct"
        Me.PanelAcct.Size = New System.Drawing.Size(983, 57)
        Me.PanelAcct.TabIndex = 15
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(145, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 13)
        Me.Label2.TabIndex = 393
        Me.Label2.Text = "Document #"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(520, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 13)
        Me.Label1.TabIndex = 392
        Me.Label1.Text = "Item Description"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(265, 13)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(121, 13)
        Me.Label5.TabIndex = 391
        Me.Label5.Text = "Customer/Vendor Name"
        '
        'FindItem
        '
        Me.FindItem.BackColor = System.Drawing.Color.AliceBlue
        Me.FindItem.ForeColor = System.Drawing.Color.DarkGreen
        Me.FindItem.Location = New System.Drawing.Point(466, 29)
        Me.FindItem.MaxLength = 0
        Me.FindItem.Name = "FindItem"
        Me.FindItem.Size = New System.Drawing.Size(183, 20)
        Me.FindItem.TabIndex = 390
        '
        'findvoch
        '
        Me.findvoch.BackColor = System.Drawing.Color.AliceBlue
        Me.findvoch.ForeColor = System.Drawing.Color.DarkGreen
        Me.findvoch.Location = New System.Drawing.Point(128, 29)
        Me.findvoch.MaxLength = 0
        Me.findvoch.Name = "findvoch"
        Me.findvoch.Size = New System.Drawing.Size(97, 20)
        Me.findvoch.TabIndex = 388
        '
        'FindNow
        '
        Me.FindNow.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.FindNow.Location = New System.Drawing.Point(894, 24)
        Me.FindNow.Name = "FindNow"
        Me.FindNow.Size = New System.Drawing.Size(75, 25)
        Me.FindNow.TabIndex = 387
        Me.FindNow.Text = "Proceed"
        Me.FindNow.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.FindNow.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.FindNow.UseVisualStyleBackColor = False
        '
        'FindAcct
        '
        Me.FindAcct.BackColor = System.Drawing.Color.AliceBlue
        Me.FindAcct.ForeColor = System.Drawing.Color.DarkGreen
        Me.FindAcct.Location = New System.Drawing.Point(268, 29)
        Me.FindAcct.MaxLength = 0
        Me.FindAcct.Name = "FindAcct"
        Me.FindAcct.Size = New System.Drawing.Size(162, 20)
        Me.FindAcct.TabIndex = 386
        '
        'vochtype
        '
        Me.vochtype.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.vochtype.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.vochtype.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.vochtype.Location = New System.Drawing.Point(7, 3)
        Me.vochtype.MaxLength = 0
        Me.vochtype.Name = "vochtype"
        Me.vochtype.ReadOnly = True
        Me.vochtype.Size = New System.Drawing.Size(35, 20)
        Me.vochtype.TabIndex = 385
        Me.vochtype.TabStop = False
        '
        'brancode
        '
        Me.brancode.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.brancode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.brancode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.brancode.Location = New System.Drawing.Point(7, 29)
        Me.brancode.MaxLength = 0
        Me.brancode.Name = "brancode"
        Me.brancode.ReadOnly = True
        Me.brancode.Size = New System.Drawing.Size(35, 20)
        Me.brancode.TabIndex = 380
        Me.brancode.TabStop = False
        '
        'SelectedPOs
        '
        Me.SelectedPOs.BackColor = System.Drawing.Color.AliceBlue
        Me.SelectedPOs.ForeColor = System.Drawing.Color.DarkGreen
        Me.SelectedPOs.Location = New System.Drawing.Point(10, 276)
        Me.SelectedPOs.MaxLength = 0
        Me.SelectedPOs.Name = "SelectedPOs"
        Me.SelectedPOs.ReadOnly = True
        Me.SelectedPOs.Size = New System.Drawing.Size(598, 20)
        Me.SelectedPOs.TabIndex = 389
        '
        'POFindPORs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(983, 378)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.PanelAcct)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "POFindPORs"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.FindGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelAcct.ResumeLayout(False)
        Me.PanelAcct.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents FindGrid As System.Windows.Forms.DataGridView
    Friend WithEvents PanelAcct As System.Windows.Forms.Panel
    Friend WithEvents brancode As System.Windows.Forms.TextBox
    Friend WithEvents vochtype As System.Windows.Forms.TextBox
    Friend WithEvents findvoch As System.Windows.Forms.TextBox
    Friend WithEvents FindNow As System.Windows.Forms.Button
    Friend WithEvents FindAcct As System.Windows.Forms.TextBox
    Friend WithEvents FindItem As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SelectedPOs As System.Windows.Forms.TextBox
End Class
