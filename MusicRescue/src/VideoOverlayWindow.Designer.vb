<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VideoOverlayWindow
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
        Me.lblDuration = New System.Windows.Forms.Label()
        Me.lblRemaining = New System.Windows.Forms.Label()
        Me.KnVideoButtonRev = New MusicRescue.KNVideoButton()
        Me.KnVideoButtonFF = New MusicRescue.KNVideoButton()
        Me.KnVideoButtonPlayPause = New MusicRescue.KNVideoButton()
        Me.KnTrackbar1 = New MusicRescue.KNTrackbar()
        Me.SuspendLayout()
        '
        'lblDuration
        '
        Me.lblDuration.Location = New System.Drawing.Point(4, 49)
        Me.lblDuration.Name = "lblDuration"
        Me.lblDuration.Size = New System.Drawing.Size(48, 15)
        Me.lblDuration.TabIndex = 1
        Me.lblDuration.Text = "0:00"
        Me.lblDuration.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRemaining
        '
        Me.lblRemaining.Location = New System.Drawing.Point(248, 49)
        Me.lblRemaining.Name = "lblRemaining"
        Me.lblRemaining.Size = New System.Drawing.Size(48, 15)
        Me.lblRemaining.TabIndex = 2
        Me.lblRemaining.Text = "-0:00"
        Me.lblRemaining.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'KnVideoButtonRev
        '
        Me.KnVideoButtonRev.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.KnVideoButtonRev.ForegroundImage = My.Resources.Resources.VideoREW
        Me.KnVideoButtonRev.Location = New System.Drawing.Point(86, 10)
        Me.KnVideoButtonRev.Margin = New System.Windows.Forms.Padding(4)
        Me.KnVideoButtonRev.Name = "KnVideoButtonRev"
        Me.KnVideoButtonRev.Size = New System.Drawing.Size(32, 32)
        Me.KnVideoButtonRev.TabIndex = 5
        '
        'KnVideoButtonFF
        '
        Me.KnVideoButtonFF.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.KnVideoButtonFF.ForegroundImage = My.Resources.Resources.VideoFF
        Me.KnVideoButtonFF.Location = New System.Drawing.Point(182, 10)
        Me.KnVideoButtonFF.Margin = New System.Windows.Forms.Padding(4)
        Me.KnVideoButtonFF.Name = "KnVideoButtonFF"
        Me.KnVideoButtonFF.Size = New System.Drawing.Size(32, 32)
        Me.KnVideoButtonFF.TabIndex = 4
        '
        'KnVideoButtonPlayPause
        '
        Me.KnVideoButtonPlayPause.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.KnVideoButtonPlayPause.ForegroundImage = My.Resources.Resources.VideoPlay
        Me.KnVideoButtonPlayPause.Location = New System.Drawing.Point(134, 10)
        Me.KnVideoButtonPlayPause.Margin = New System.Windows.Forms.Padding(4)
        Me.KnVideoButtonPlayPause.Name = "KnVideoButtonPlayPause"
        Me.KnVideoButtonPlayPause.Size = New System.Drawing.Size(32, 32)
        Me.KnVideoButtonPlayPause.TabIndex = 3
        '
        'KnTrackbar1
        '
        Me.KnTrackbar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KnTrackbar1.drawGradients = False
        Me.KnTrackbar1.Location = New System.Drawing.Point(58, 48)
        Me.KnTrackbar1.Margin = New System.Windows.Forms.Padding(4)
        Me.KnTrackbar1.Name = "KnTrackbar1"
        Me.KnTrackbar1.PenColor = System.Drawing.Color.White
        Me.KnTrackbar1.PenWidth = 1
        Me.KnTrackbar1.Size = New System.Drawing.Size(184, 17)
        Me.KnTrackbar1.TabIndex = 0
        Me.KnTrackbar1.TrackbarHeight = 12
        Me.KnTrackbar1.Value = 0.0R
        '
        'VideoOverlayWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(300, 70)
        Me.Controls.Add(Me.KnVideoButtonRev)
        Me.Controls.Add(Me.KnVideoButtonFF)
        Me.Controls.Add(Me.KnVideoButtonPlayPause)
        Me.Controls.Add(Me.lblRemaining)
        Me.Controls.Add(Me.lblDuration)
        Me.Controls.Add(Me.KnTrackbar1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "VideoOverlayWindow"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "VideoOverlayWindow"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents KnTrackbar1 As MusicRescue.KNTrackbar
    Friend WithEvents lblDuration As System.Windows.Forms.Label
    Friend WithEvents lblRemaining As System.Windows.Forms.Label
    Friend WithEvents KnVideoButtonPlayPause As MusicRescue.KNVideoButton
    Friend WithEvents KnVideoButtonFF As MusicRescue.KNVideoButton
    Friend WithEvents KnVideoButtonRev As MusicRescue.KNVideoButton
End Class
