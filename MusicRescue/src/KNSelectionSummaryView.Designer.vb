<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNSelectionSummaryView
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.pnlStatus = New System.Windows.Forms.Panel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pbIcon = New System.Windows.Forms.PictureBox()
        Me.pbNothingSelected = New System.Windows.Forms.PictureBox()
        Me.statusPanel = New MusicRescue.KNDoubleBufferedPanel()
        Me.pnlStatus.SuspendLayout()
        CType(Me.pbIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbNothingSelected, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStatus
        '
        Me.pnlStatus.Controls.Add(Me.statusPanel)
        Me.pnlStatus.Controls.Add(Me.lblTitle)
        Me.pnlStatus.Controls.Add(Me.pbIcon)
        Me.pnlStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStatus.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlStatus.Location = New System.Drawing.Point(0, 0)
        Me.pnlStatus.Margin = New System.Windows.Forms.Padding(2)
        Me.pnlStatus.Name = "pnlStatus"
        Me.pnlStatus.Size = New System.Drawing.Size(144, 144)
        Me.pnlStatus.TabIndex = 3
        Me.pnlStatus.Visible = False
        '
        'lblTitle
        '
        Me.lblTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitle.AutoEllipsis = True
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(44, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(0, 38)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(144, 14)
        Me.lblTitle.TabIndex = 4
        Me.lblTitle.Text = "[Title]"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbIcon
        '
        Me.pbIcon.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbIcon.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pbIcon.Location = New System.Drawing.Point(59, 7)
        Me.pbIcon.Margin = New System.Windows.Forms.Padding(2)
        Me.pbIcon.Name = "pbIcon"
        Me.pbIcon.Size = New System.Drawing.Size(26, 26)
        Me.pbIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbIcon.TabIndex = 2
        Me.pbIcon.TabStop = False
        '
        'pbNothingSelected
        '
        Me.pbNothingSelected.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbNothingSelected.Image = My.Resources.Resources.NoSelection
        Me.pbNothingSelected.Location = New System.Drawing.Point(0, 0)
        Me.pbNothingSelected.Margin = New System.Windows.Forms.Padding(2)
        Me.pbNothingSelected.Name = "pbNothingSelected"
        Me.pbNothingSelected.Size = New System.Drawing.Size(144, 144)
        Me.pbNothingSelected.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbNothingSelected.TabIndex = 4
        Me.pbNothingSelected.TabStop = False
        '
        'statusPanel
        '
        Me.statusPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.statusPanel.Location = New System.Drawing.Point(1, 68)
        Me.statusPanel.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.statusPanel.Name = "statusPanel"
        Me.statusPanel.Size = New System.Drawing.Size(142, 75)
        Me.statusPanel.TabIndex = 5
        '
        'KNSelectionSummaryView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.pnlStatus)
        Me.Controls.Add(Me.pbNothingSelected)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "KNSelectionSummaryView"
        Me.Size = New System.Drawing.Size(144, 144)
        Me.pnlStatus.ResumeLayout(False)
        CType(Me.pbIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbNothingSelected, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlStatus As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents pbIcon As System.Windows.Forms.PictureBox
    Friend WithEvents pbNothingSelected As System.Windows.Forms.PictureBox
    Friend WithEvents statusPanel As KNDoubleBufferedPanel


End Class
