<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNArtworkView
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
        Me.components = New System.ComponentModel.Container
        Me.KnProgressWheel1 = New KNControls.KNProgressWheel
        Me.pbNothingSelected = New System.Windows.Forms.PictureBox
        Me.pbAlbumArt = New System.Windows.Forms.PictureBox
        Me.TimerToStopFlicker = New System.Windows.Forms.Timer(Me.components)
        CType(Me.pbNothingSelected, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbAlbumArt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'KnProgressWheel1
        '
        Me.KnProgressWheel1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KnProgressWheel1.Location = New System.Drawing.Point(58, 58)
        Me.KnProgressWheel1.Name = "KnProgressWheel1"
        Me.KnProgressWheel1.Size = New System.Drawing.Size(22, 22)
        Me.KnProgressWheel1.TabIndex = 4
        Me.KnProgressWheel1.Visible = False
        '
        'pbNothingSelected
        '
        Me.pbNothingSelected.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbNothingSelected.Image = My.Resources.Resources.NoSelection
        Me.pbNothingSelected.Location = New System.Drawing.Point(0, 0)
        Me.pbNothingSelected.Margin = New System.Windows.Forms.Padding(2)
        Me.pbNothingSelected.Name = "pbNothingSelected"
        Me.pbNothingSelected.Size = New System.Drawing.Size(139, 139)
        Me.pbNothingSelected.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbNothingSelected.TabIndex = 5
        Me.pbNothingSelected.TabStop = False
        '
        'pbAlbumArt
        '
        Me.pbAlbumArt.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.pbAlbumArt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbAlbumArt.Location = New System.Drawing.Point(0, 0)
        Me.pbAlbumArt.Margin = New System.Windows.Forms.Padding(2)
        Me.pbAlbumArt.Name = "pbAlbumArt"
        Me.pbAlbumArt.Size = New System.Drawing.Size(139, 139)
        Me.pbAlbumArt.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbAlbumArt.TabIndex = 6
        Me.pbAlbumArt.TabStop = False
        '
        'TimerToStopFlicker
        '
        Me.TimerToStopFlicker.Enabled = True
        Me.TimerToStopFlicker.Interval = 250
        '
        'KNArtworkView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Controls.Add(Me.KnProgressWheel1)
        Me.Controls.Add(Me.pbNothingSelected)
        Me.Controls.Add(Me.pbAlbumArt)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "KNArtworkView"
        Me.Size = New System.Drawing.Size(139, 139)
        CType(Me.pbNothingSelected, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbAlbumArt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents KnProgressWheel1 As KNControls.KNProgressWheel
    Friend WithEvents pbNothingSelected As System.Windows.Forms.PictureBox
    Friend WithEvents pbAlbumArt As System.Windows.Forms.PictureBox
    Friend WithEvents TimerToStopFlicker As System.Windows.Forms.Timer


End Class
