<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNMediaPlayer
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
        Me.components = New System.ComponentModel.Container()
        Me.lblNothingPlaying = New System.Windows.Forms.Label()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.KnPlayerButtonBack = New KNPlayerButton()
        Me.KnPlayerButtonForward = New KNPlayerButton()
        Me.KnPlayerButtonPlay = New KNPlayerButton()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblInfoLine2 = New System.Windows.Forms.Label()
        Me.lblInfoLine3 = New System.Windows.Forms.Label()
        Me.lblDuration = New System.Windows.Forms.Label()
        Me.lblRemaining = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pnlBlack = New System.Windows.Forms.Panel()
        Me.KnTrackbar1 = New KNTrackbar()
        Me.pnlButtons.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblNothingPlaying
        '
        Me.lblNothingPlaying.AutoEllipsis = True
        Me.lblNothingPlaying.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNothingPlaying.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNothingPlaying.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblNothingPlaying.Location = New System.Drawing.Point(0, 0)
        Me.lblNothingPlaying.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblNothingPlaying.Name = "lblNothingPlaying"
        Me.lblNothingPlaying.Size = New System.Drawing.Size(180, 175)
        Me.lblNothingPlaying.TabIndex = 2
        Me.lblNothingPlaying.Text = "Nothing Playing"
        Me.lblNothingPlaying.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlButtons
        '
        Me.pnlButtons.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.pnlButtons.Controls.Add(Me.KnPlayerButtonBack)
        Me.pnlButtons.Controls.Add(Me.KnPlayerButtonForward)
        Me.pnlButtons.Controls.Add(Me.KnPlayerButtonPlay)
        Me.pnlButtons.Location = New System.Drawing.Point(38, 133)
        Me.pnlButtons.Margin = New System.Windows.Forms.Padding(2)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(106, 28)
        Me.pnlButtons.TabIndex = 7
        '
        'KnPlayerButtonBack
        '
        Me.KnPlayerButtonBack.Image = Global.MusicRescue.My.Resources.Resources.rewind_up
        Me.KnPlayerButtonBack.Location = New System.Drawing.Point(0, 2)
        Me.KnPlayerButtonBack.MouseDownImage = Global.MusicRescue.My.Resources.Resources.rewind_down
        Me.KnPlayerButtonBack.Name = "KnPlayerButtonBack"
        Me.KnPlayerButtonBack.Size = New System.Drawing.Size(32, 28)
        Me.KnPlayerButtonBack.TabIndex = 6
        '
        'KnPlayerButtonForward
        '
        Me.KnPlayerButtonForward.Image = Global.MusicRescue.My.Resources.Resources.forward_up
        Me.KnPlayerButtonForward.Location = New System.Drawing.Point(74, 2)
        Me.KnPlayerButtonForward.MouseDownImage = Global.MusicRescue.My.Resources.Resources.forward_down
        Me.KnPlayerButtonForward.Name = "KnPlayerButtonForward"
        Me.KnPlayerButtonForward.Size = New System.Drawing.Size(32, 28)
        Me.KnPlayerButtonForward.TabIndex = 5
        '
        'KnPlayerButtonPlay
        '
        Me.KnPlayerButtonPlay.Image = Global.MusicRescue.My.Resources.Resources.play_up
        Me.KnPlayerButtonPlay.Location = New System.Drawing.Point(37, 2)
        Me.KnPlayerButtonPlay.MouseDownImage = Global.MusicRescue.My.Resources.Resources.play_down
        Me.KnPlayerButtonPlay.Name = "KnPlayerButtonPlay"
        Me.KnPlayerButtonPlay.Size = New System.Drawing.Size(32, 28)
        Me.KnPlayerButtonPlay.TabIndex = 4
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.PictureBox1.Image = Global.MusicRescue.My.Resources.Resources.MediaPlayer
        Me.PictureBox1.Location = New System.Drawing.Point(74, 5)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'lblTitle
        '
        Me.lblTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitle.AutoEllipsis = True
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(44, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(3, 38)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(173, 14)
        Me.lblTitle.TabIndex = 9
        Me.lblTitle.Text = "[Title]"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitle.Visible = False
        '
        'lblInfoLine2
        '
        Me.lblInfoLine2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInfoLine2.AutoEllipsis = True
        Me.lblInfoLine2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfoLine2.ForeColor = System.Drawing.Color.Black
        Me.lblInfoLine2.Location = New System.Drawing.Point(3, 53)
        Me.lblInfoLine2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblInfoLine2.Name = "lblInfoLine2"
        Me.lblInfoLine2.Size = New System.Drawing.Size(173, 14)
        Me.lblInfoLine2.TabIndex = 9
        Me.lblInfoLine2.Text = "[Title]"
        Me.lblInfoLine2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblInfoLine2.Visible = False
        '
        'lblInfoLine3
        '
        Me.lblInfoLine3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInfoLine3.AutoEllipsis = True
        Me.lblInfoLine3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfoLine3.ForeColor = System.Drawing.Color.Black
        Me.lblInfoLine3.Location = New System.Drawing.Point(3, 68)
        Me.lblInfoLine3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblInfoLine3.Name = "lblInfoLine3"
        Me.lblInfoLine3.Size = New System.Drawing.Size(173, 14)
        Me.lblInfoLine3.TabIndex = 9
        Me.lblInfoLine3.Text = "[Title]"
        Me.lblInfoLine3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblInfoLine3.Visible = False
        '
        'lblDuration
        '
        Me.lblDuration.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblDuration.Location = New System.Drawing.Point(23, 110)
        Me.lblDuration.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblDuration.Name = "lblDuration"
        Me.lblDuration.Size = New System.Drawing.Size(54, 15)
        Me.lblDuration.TabIndex = 10
        Me.lblDuration.Text = "0:00"
        '
        'lblRemaining
        '
        Me.lblRemaining.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRemaining.Location = New System.Drawing.Point(104, 110)
        Me.lblRemaining.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblRemaining.Name = "lblRemaining"
        Me.lblRemaining.Size = New System.Drawing.Size(54, 15)
        Me.lblRemaining.TabIndex = 10
        Me.lblRemaining.Text = "-0:00"
        Me.lblRemaining.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'pnlBlack
        '
        Me.pnlBlack.BackColor = System.Drawing.Color.Black
        Me.pnlBlack.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBlack.Location = New System.Drawing.Point(0, 0)
        Me.pnlBlack.Margin = New System.Windows.Forms.Padding(2)
        Me.pnlBlack.Name = "pnlBlack"
        Me.pnlBlack.Size = New System.Drawing.Size(180, 175)
        Me.pnlBlack.TabIndex = 12
        Me.pnlBlack.Visible = False
        '
        'KnTrackbar1
        '
        Me.KnTrackbar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KnTrackbar1.drawGradients = True
        Me.KnTrackbar1.Location = New System.Drawing.Point(23, 96)
        Me.KnTrackbar1.Name = "KnTrackbar1"
        Me.KnTrackbar1.PenColor = System.Drawing.Color.Black
        Me.KnTrackbar1.PenWidth = 1
        Me.KnTrackbar1.Size = New System.Drawing.Size(135, 14)
        Me.KnTrackbar1.TabIndex = 3
        Me.KnTrackbar1.TrackbarHeight = 4
        Me.KnTrackbar1.Value = 0.0R
        '
        'KNMediaPlayer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.pnlBlack)
        Me.Controls.Add(Me.lblNothingPlaying)
        Me.Controls.Add(Me.lblRemaining)
        Me.Controls.Add(Me.lblDuration)
        Me.Controls.Add(Me.lblInfoLine3)
        Me.Controls.Add(Me.lblInfoLine2)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.KnTrackbar1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "KNMediaPlayer"
        Me.Size = New System.Drawing.Size(180, 175)
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblNothingPlaying As System.Windows.Forms.Label
    Friend WithEvents KnPlayerButtonPlay As KNPlayerButton
    Friend WithEvents KnPlayerButtonForward As KNPlayerButton
    Friend WithEvents KnPlayerButtonBack As KNPlayerButton
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblInfoLine2 As System.Windows.Forms.Label
    Friend WithEvents lblInfoLine3 As System.Windows.Forms.Label
    Friend WithEvents lblDuration As System.Windows.Forms.Label
    Friend WithEvents lblRemaining As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents pnlBlack As System.Windows.Forms.Panel
    Friend WithEvents KnTrackbar1 As KNTrackbar

End Class
