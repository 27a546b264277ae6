<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutWindow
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AboutWindow))
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.btnLicense = New System.Windows.Forms.Button()
        Me.btnSupport = New System.Windows.Forms.Button()
        Me.pbMR = New System.Windows.Forms.PictureBox()
        Me.linkLblMusicRescue = New System.Windows.Forms.LinkLabel()
        Me.pnlButtons.SuspendLayout()
        CType(Me.pbMR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.BackColor = System.Drawing.SystemColors.Control
        Me.pnlButtons.Controls.Add(Me.btnLicense)
        Me.pnlButtons.Controls.Add(Me.btnSupport)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 284)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(606, 47)
        Me.pnlButtons.TabIndex = 0
        '
        'btnLicense
        '
        Me.btnLicense.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLicense.Location = New System.Drawing.Point(290, 12)
        Me.btnLicense.Name = "btnLicense"
        Me.btnLicense.Size = New System.Drawing.Size(149, 23)
        Me.btnLicense.TabIndex = 0
        Me.btnLicense.Text = "License"
        Me.btnLicense.UseVisualStyleBackColor = True
        Me.btnLicense.Visible = False
        '
        'btnSupport
        '
        Me.btnSupport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSupport.Location = New System.Drawing.Point(445, 12)
        Me.btnSupport.Name = "btnSupport"
        Me.btnSupport.Size = New System.Drawing.Size(149, 23)
        Me.btnSupport.TabIndex = 0
        Me.btnSupport.Text = "Support"
        Me.btnSupport.UseVisualStyleBackColor = True
        '
        'pbMR
        '
        Me.pbMR.Image = CType(resources.GetObject("pbMR.Image"), System.Drawing.Image)
        Me.pbMR.Location = New System.Drawing.Point(8, 17)
        Me.pbMR.Name = "pbMR"
        Me.pbMR.Size = New System.Drawing.Size(256, 256)
        Me.pbMR.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbMR.TabIndex = 1
        Me.pbMR.TabStop = False
        '
        'linkLblMusicRescue
        '
        Me.linkLblMusicRescue.AutoSize = True
        Me.linkLblMusicRescue.Location = New System.Drawing.Point(270, 254)
        Me.linkLblMusicRescue.Name = "linkLblMusicRescue"
        Me.linkLblMusicRescue.Size = New System.Drawing.Size(92, 13)
        Me.linkLblMusicRescue.TabIndex = 2
        Me.linkLblMusicRescue.TabStop = True
        Me.linkLblMusicRescue.Text = "kMusicRescueURL"
        '
        'AboutWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(606, 331)
        Me.Controls.Add(Me.linkLblMusicRescue)
        Me.Controls.Add(Me.pbMR)
        Me.Controls.Add(Me.pnlButtons)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutWindow"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About Music Rescue"
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.pbMR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents pbMR As System.Windows.Forms.PictureBox
    Friend WithEvents btnSupport As System.Windows.Forms.Button
    Friend WithEvents linkLblMusicRescue As System.Windows.Forms.LinkLabel
    Friend WithEvents btnLicense As System.Windows.Forms.Button
End Class
