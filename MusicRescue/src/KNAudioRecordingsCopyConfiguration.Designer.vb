<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNAudioRecordingsCopyConfiguration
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
        Me.lbliTunes = New System.Windows.Forms.Label()
        Me.lblCopyTo = New System.Windows.Forms.Label()
        Me.ckBoxCreatePlaylist = New System.Windows.Forms.CheckBox()
        Me.ckboxAddToiTunes = New System.Windows.Forms.CheckBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtPlaylistName = New System.Windows.Forms.TextBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.pnliTunesControls = New System.Windows.Forms.Panel()
        Me.pnlNoiTunes = New System.Windows.Forms.Panel()
        Me.lblNoiTunes = New System.Windows.Forms.Label()
        Me.KnCopyToCombo1 = New MusicRescue.KNCopyToCombo()
        Me.pnliTunesControls.SuspendLayout()
        Me.pnlNoiTunes.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbliTunes
        '
        Me.lbliTunes.AutoSize = True
        Me.lbliTunes.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbliTunes.Location = New System.Drawing.Point(19, 55)
        Me.lbliTunes.Name = "lbliTunes"
        Me.lbliTunes.Size = New System.Drawing.Size(44, 13)
        Me.lbliTunes.TabIndex = 41
        Me.lbliTunes.Text = "iTunes"
        '
        'lblCopyTo
        '
        Me.lblCopyTo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCopyTo.AutoSize = True
        Me.lblCopyTo.Location = New System.Drawing.Point(20, 23)
        Me.lblCopyTo.Name = "lblCopyTo"
        Me.lblCopyTo.Size = New System.Drawing.Size(105, 13)
        Me.lblCopyTo.TabIndex = 39
        Me.lblCopyTo.Text = "Copy Recordings to:"
        Me.lblCopyTo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ckBoxCreatePlaylist
        '
        Me.ckBoxCreatePlaylist.AutoSize = True
        Me.ckBoxCreatePlaylist.Location = New System.Drawing.Point(53, 27)
        Me.ckBoxCreatePlaylist.Name = "ckBoxCreatePlaylist"
        Me.ckBoxCreatePlaylist.Size = New System.Drawing.Size(198, 17)
        Me.ckBoxCreatePlaylist.TabIndex = 43
        Me.ckBoxCreatePlaylist.Text = "Create playlist for added recordings"
        Me.ckBoxCreatePlaylist.UseVisualStyleBackColor = True
        '
        'ckboxAddToiTunes
        '
        Me.ckboxAddToiTunes.AutoSize = True
        Me.ckboxAddToiTunes.Location = New System.Drawing.Point(31, 4)
        Me.ckboxAddToiTunes.Name = "ckboxAddToiTunes"
        Me.ckboxAddToiTunes.Size = New System.Drawing.Size(145, 17)
        Me.ckboxAddToiTunes.TabIndex = 42
        Me.ckboxAddToiTunes.Text = "Add recordings to iTunes"
        Me.ckboxAddToiTunes.UseVisualStyleBackColor = True
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(50, 50)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(38, 13)
        Me.lblName.TabIndex = 45
        Me.lblName.Text = "Name:"
        '
        'txtPlaylistName
        '
        Me.txtPlaylistName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPlaylistName.Location = New System.Drawing.Point(94, 47)
        Me.txtPlaylistName.Name = "txtPlaylistName"
        Me.txtPlaylistName.Size = New System.Drawing.Size(213, 21)
        Me.txtPlaylistName.TabIndex = 46
        '
        'pnliTunesControls
        '
        Me.pnliTunesControls.Controls.Add(Me.txtPlaylistName)
        Me.pnliTunesControls.Controls.Add(Me.lblName)
        Me.pnliTunesControls.Controls.Add(Me.ckBoxCreatePlaylist)
        Me.pnliTunesControls.Controls.Add(Me.ckboxAddToiTunes)
        Me.pnliTunesControls.Location = New System.Drawing.Point(24, 86)
        Me.pnliTunesControls.Name = "pnliTunesControls"
        Me.pnliTunesControls.Size = New System.Drawing.Size(320, 80)
        Me.pnliTunesControls.TabIndex = 47
        '
        'pnlNoiTunes
        '
        Me.pnlNoiTunes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlNoiTunes.Controls.Add(Me.lblNoiTunes)
        Me.pnlNoiTunes.Location = New System.Drawing.Point(21, 79)
        Me.pnlNoiTunes.Name = "pnlNoiTunes"
        Me.pnlNoiTunes.Size = New System.Drawing.Size(329, 68)
        Me.pnlNoiTunes.TabIndex = 48
        '
        'lblNoiTunes
        '
        Me.lblNoiTunes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNoiTunes.Location = New System.Drawing.Point(44, 6)
        Me.lblNoiTunes.Name = "lblNoiTunes"
        Me.lblNoiTunes.Size = New System.Drawing.Size(240, 45)
        Me.lblNoiTunes.TabIndex = 0
        Me.lblNoiTunes.Text = "iTunes is not present on your computer.  Please install iTunes to use Music Rescue" & _
    "'s iTunes functionality."
        Me.lblNoiTunes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'KnCopyToCombo1
        '
        Me.KnCopyToCombo1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KnCopyToCombo1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.KnCopyToCombo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.KnCopyToCombo1.FormattingEnabled = True
        Me.KnCopyToCombo1.ItemHeight = 18
        Me.KnCopyToCombo1.Location = New System.Drawing.Point(131, 20)
        Me.KnCopyToCombo1.Name = "KnCopyToCombo1"
        Me.KnCopyToCombo1.Size = New System.Drawing.Size(200, 24)
        Me.KnCopyToCombo1.TabIndex = 49
        '
        'KNAudioRecordingsCopyConfiguration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.KnCopyToCombo1)
        Me.Controls.Add(Me.lbliTunes)
        Me.Controls.Add(Me.lblCopyTo)
        Me.Controls.Add(Me.pnlNoiTunes)
        Me.Controls.Add(Me.pnliTunesControls)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "KNAudioRecordingsCopyConfiguration"
        Me.Size = New System.Drawing.Size(370, 235)
        Me.pnliTunesControls.ResumeLayout(False)
        Me.pnliTunesControls.PerformLayout()
        Me.pnlNoiTunes.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbliTunes As System.Windows.Forms.Label
    Friend WithEvents lblCopyTo As System.Windows.Forms.Label
    Friend WithEvents ckBoxCreatePlaylist As System.Windows.Forms.CheckBox
    Friend WithEvents ckboxAddToiTunes As System.Windows.Forms.CheckBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtPlaylistName As System.Windows.Forms.TextBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents pnliTunesControls As System.Windows.Forms.Panel
    Friend WithEvents pnlNoiTunes As System.Windows.Forms.Panel
    Friend WithEvents lblNoiTunes As System.Windows.Forms.Label
    Friend WithEvents KnCopyToCombo1 As MusicRescue.KNCopyToCombo

End Class
