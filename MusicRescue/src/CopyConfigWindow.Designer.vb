<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CopyConfigWindow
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CopyConfigWindow))
        Me.btnCopy = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.KnTableViewSource = New KNControls.KNTableView
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.lblDontStealMusic = New System.Windows.Forms.Label
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblInstructions = New System.Windows.Forms.Label
        Me.KnArrowPanel1 = New KNArrowPanel
        Me.pnlConfig = New System.Windows.Forms.Panel
        Me.pnlDone = New System.Windows.Forms.Panel
        Me.btnDone = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.KnArrowPanel1.SuspendLayout()
        Me.pnlDone.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCopy
        '
        Me.btnCopy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCopy.Enabled = False
        Me.btnCopy.Location = New System.Drawing.Point(571, 8)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(85, 23)
        Me.btnCopy.TabIndex = 0
        Me.btnCopy.Text = "&Begin Copy"
        Me.btnCopy.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(480, 8)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(85, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'KnTableViewSource
        '
        Me.KnTableViewSource.AllowEmptySelection = True
        Me.KnTableViewSource.AllowsMultipleSelection = False
        Me.KnTableViewSource.AlternateBackgroundColour = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.KnTableViewSource.AlternatingRowBackgrounds = False
        Me.KnTableViewSource.AutoHideScrollBars = True
        Me.KnTableViewSource.BackgroundColour = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.KnTableViewSource.CornerCell = Nothing
        Me.KnTableViewSource.DataSource = Nothing
        Me.KnTableViewSource.DefaultRowHeight = 52
        Me.KnTableViewSource.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KnTableViewSource.DrawHorizontalGridLines = False
        Me.KnTableViewSource.DrawVerticalGridLines = False
        Me.KnTableViewSource.GridColour = System.Drawing.Color.LightGray
        Me.KnTableViewSource.HeaderHeight = 0
        Me.KnTableViewSource.HeaderSizingMode = KNControls.KNTableView.HeaderAutoSizing.LastColumnAutoSize
        Me.KnTableViewSource.Location = New System.Drawing.Point(0, 38)
        Me.KnTableViewSource.Margin = New System.Windows.Forms.Padding(4)
        Me.KnTableViewSource.Name = "KnTableViewSource"
        Me.KnTableViewSource.SelectedRows = CType(resources.GetObject("KnTableViewSource.SelectedRows"), System.Collections.ArrayList)
        Me.KnTableViewSource.SelectionStyling = KNControls.KNTableView.SelectionStyle.Normal
        Me.KnTableViewSource.Size = New System.Drawing.Size(668, 341)
        Me.KnTableViewSource.TabIndex = 3
        Me.KnTableViewSource.TableDelegate = Nothing
        Me.KnTableViewSource.TabStop = False
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.lblDontStealMusic)
        Me.pnlButtons.Controls.Add(Me.btnCopy)
        Me.pnlButtons.Controls.Add(Me.btnCancel)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 379)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(668, 38)
        Me.pnlButtons.TabIndex = 4
        '
        'lblDontStealMusic
        '
        Me.lblDontStealMusic.AutoSize = True
        Me.lblDontStealMusic.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDontStealMusic.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblDontStealMusic.Location = New System.Drawing.Point(13, 13)
        Me.lblDontStealMusic.Name = "lblDontStealMusic"
        Me.lblDontStealMusic.Size = New System.Drawing.Size(107, 13)
        Me.lblDontStealMusic.TabIndex = 3
        Me.lblDontStealMusic.Text = "Don't steal music."
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.lblInstructions)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(668, 38)
        Me.pnlTop.TabIndex = 6
        '
        'lblInstructions
        '
        Me.lblInstructions.AutoSize = True
        Me.lblInstructions.Location = New System.Drawing.Point(13, 13)
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.Size = New System.Drawing.Size(259, 13)
        Me.lblInstructions.TabIndex = 3
        Me.lblInstructions.Text = "Choose and configure the media to be copied below."
        '
        'KnArrowPanel1
        '
        Me.KnArrowPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KnArrowPanel1.ArrowHeight = 20
        Me.KnArrowPanel1.ArrowPosition = 60
        Me.KnArrowPanel1.ArrowWidth = 20
        Me.KnArrowPanel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(254, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.KnArrowPanel1.BorderColor = System.Drawing.Color.DarkGray
        Me.KnArrowPanel1.Controls.Add(Me.pnlConfig)
        Me.KnArrowPanel1.Controls.Add(Me.pnlDone)
        Me.KnArrowPanel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KnArrowPanel1.Location = New System.Drawing.Point(145, 24)
        Me.KnArrowPanel1.Name = "KnArrowPanel1"
        Me.KnArrowPanel1.Padding = New System.Windows.Forms.Padding(22, 2, 2, 2)
        Me.KnArrowPanel1.Size = New System.Drawing.Size(514, 372)
        Me.KnArrowPanel1.TabIndex = 5
        Me.KnArrowPanel1.Visible = False
        '
        'pnlConfig
        '
        Me.pnlConfig.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlConfig.Location = New System.Drawing.Point(22, 2)
        Me.pnlConfig.Name = "pnlConfig"
        Me.pnlConfig.Size = New System.Drawing.Size(490, 323)
        Me.pnlConfig.TabIndex = 1
        '
        'pnlDone
        '
        Me.pnlDone.Controls.Add(Me.btnDone)
        Me.pnlDone.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlDone.Location = New System.Drawing.Point(22, 325)
        Me.pnlDone.Name = "pnlDone"
        Me.pnlDone.Padding = New System.Windows.Forms.Padding(23, 0, 23, 0)
        Me.pnlDone.Size = New System.Drawing.Size(490, 45)
        Me.pnlDone.TabIndex = 0
        '
        'btnDone
        '
        Me.btnDone.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDone.Location = New System.Drawing.Point(405, 12)
        Me.btnDone.Name = "btnDone"
        Me.btnDone.Size = New System.Drawing.Size(75, 23)
        Me.btnDone.TabIndex = 0
        Me.btnDone.Text = "Done"
        Me.btnDone.UseVisualStyleBackColor = True
        '
        'CopyConfigWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(668, 417)
        Me.ControlBox = False
        Me.Controls.Add(Me.KnArrowPanel1)
        Me.Controls.Add(Me.KnTableViewSource)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.pnlTop)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CopyConfigWindow"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Copy Configuration"
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlButtons.PerformLayout()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.KnArrowPanel1.ResumeLayout(False)
        Me.pnlDone.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents KnTableViewSource As KNControls.KNTableView
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents KnArrowPanel1 As KNArrowPanel
    Friend WithEvents btnDone As System.Windows.Forms.Button
    Friend WithEvents pnlDone As System.Windows.Forms.Panel
    Friend WithEvents pnlConfig As System.Windows.Forms.Panel
    Friend WithEvents KnPodcastCopyConfiguration1 As KNPodcastCopyConfiguration
    Friend WithEvents lblDontStealMusic As System.Windows.Forms.Label
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblInstructions As System.Windows.Forms.Label
End Class
