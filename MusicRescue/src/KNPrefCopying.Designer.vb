<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class KNPrefCopying
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.ckbShowCopyStatus = New System.Windows.Forms.CheckBox()
        Me.ckbPLDEF = New System.Windows.Forms.CheckBox()
        Me.cmbCopyFailAction = New System.Windows.Forms.ComboBox()
        Me.cmbTrackCopyOrder = New System.Windows.Forms.ComboBox()
        Me.lblWhenCopyFails = New System.Windows.Forms.Label()
        Me.lblTrackCopyOrder = New System.Windows.Forms.Label()
        Me.lblDefaultCopy = New System.Windows.Forms.Label()
        Me.ckbMusic = New System.Windows.Forms.CheckBox()
        Me.ckbVideo = New System.Windows.Forms.CheckBox()
        Me.ckbPodcasts = New System.Windows.Forms.CheckBox()
        Me.ckbAudiobooks = New System.Windows.Forms.CheckBox()
        Me.ckbRecordings = New System.Windows.Forms.CheckBox()
        Me.ckbNotes = New System.Windows.Forms.CheckBox()
        Me.lblPlaylistExists = New System.Windows.Forms.Label()
        Me.cmbPlaylistExists = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'ckbShowCopyStatus
        '
        Me.ckbShowCopyStatus.AutoSize = True
        Me.ckbShowCopyStatus.Location = New System.Drawing.Point(68, 237)
        Me.ckbShowCopyStatus.Name = "ckbShowCopyStatus"
        Me.ckbShowCopyStatus.Size = New System.Drawing.Size(182, 17)
        Me.ckbShowCopyStatus.TabIndex = 1
        Me.ckbShowCopyStatus.Text = "Show copy status in window title"
        Me.ckbShowCopyStatus.UseVisualStyleBackColor = True
        Me.ckbShowCopyStatus.Visible = False
        '
        'ckbPLDEF
        '
        Me.ckbPLDEF.AutoSize = True
        Me.ckbPLDEF.Location = New System.Drawing.Point(68, 214)
        Me.ckbPLDEF.Name = "ckbPLDEF"
        Me.ckbPLDEF.Size = New System.Drawing.Size(205, 17)
        Me.ckbPLDEF.TabIndex = 1
        Me.ckbPLDEF.Text = "Create playlist definitions (PLDEF) file"
        Me.ckbPLDEF.UseVisualStyleBackColor = True
        Me.ckbPLDEF.Visible = False
        '
        'cmbCopyFailAction
        '
        Me.cmbCopyFailAction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCopyFailAction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCopyFailAction.FormattingEnabled = True
        Me.cmbCopyFailAction.Location = New System.Drawing.Point(224, 154)
        Me.cmbCopyFailAction.Name = "cmbCopyFailAction"
        Me.cmbCopyFailAction.Size = New System.Drawing.Size(223, 21)
        Me.cmbCopyFailAction.TabIndex = 2
        '
        'cmbTrackCopyOrder
        '
        Me.cmbTrackCopyOrder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbTrackCopyOrder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTrackCopyOrder.FormattingEnabled = True
        Me.cmbTrackCopyOrder.Location = New System.Drawing.Point(224, 183)
        Me.cmbTrackCopyOrder.Name = "cmbTrackCopyOrder"
        Me.cmbTrackCopyOrder.Size = New System.Drawing.Size(223, 21)
        Me.cmbTrackCopyOrder.TabIndex = 3
        '
        'lblWhenCopyFails
        '
        Me.lblWhenCopyFails.AutoSize = True
        Me.lblWhenCopyFails.Location = New System.Drawing.Point(61, 157)
        Me.lblWhenCopyFails.Name = "lblWhenCopyFails"
        Me.lblWhenCopyFails.Size = New System.Drawing.Size(130, 13)
        Me.lblWhenCopyFails.TabIndex = 4
        Me.lblWhenCopyFails.Text = "When a sorted copy fails:"
        Me.lblWhenCopyFails.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTrackCopyOrder
        '
        Me.lblTrackCopyOrder.AutoSize = True
        Me.lblTrackCopyOrder.Location = New System.Drawing.Point(99, 186)
        Me.lblTrackCopyOrder.Name = "lblTrackCopyOrder"
        Me.lblTrackCopyOrder.Size = New System.Drawing.Size(92, 13)
        Me.lblTrackCopyOrder.TabIndex = 4
        Me.lblTrackCopyOrder.Text = "Track copy order:"
        Me.lblTrackCopyOrder.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDefaultCopy
        '
        Me.lblDefaultCopy.AutoSize = True
        Me.lblDefaultCopy.Location = New System.Drawing.Point(68, 24)
        Me.lblDefaultCopy.Name = "lblDefaultCopy"
        Me.lblDefaultCopy.Size = New System.Drawing.Size(182, 13)
        Me.lblDefaultCopy.TabIndex = 5
        Me.lblDefaultCopy.Text = "By default, copy the following items:"
        '
        'ckbMusic
        '
        Me.ckbMusic.AutoSize = True
        Me.ckbMusic.Location = New System.Drawing.Point(205, 46)
        Me.ckbMusic.Name = "ckbMusic"
        Me.ckbMusic.Size = New System.Drawing.Size(52, 17)
        Me.ckbMusic.TabIndex = 1
        Me.ckbMusic.Text = "Music"
        Me.ckbMusic.UseVisualStyleBackColor = True
        '
        'ckbVideo
        '
        Me.ckbVideo.AutoSize = True
        Me.ckbVideo.Location = New System.Drawing.Point(205, 70)
        Me.ckbVideo.Name = "ckbVideo"
        Me.ckbVideo.Size = New System.Drawing.Size(52, 17)
        Me.ckbVideo.TabIndex = 1
        Me.ckbVideo.Text = "Video"
        Me.ckbVideo.UseVisualStyleBackColor = True
        '
        'ckbPodcasts
        '
        Me.ckbPodcasts.AutoSize = True
        Me.ckbPodcasts.Location = New System.Drawing.Point(205, 94)
        Me.ckbPodcasts.Name = "ckbPodcasts"
        Me.ckbPodcasts.Size = New System.Drawing.Size(69, 17)
        Me.ckbPodcasts.TabIndex = 1
        Me.ckbPodcasts.Text = "Podcasts"
        Me.ckbPodcasts.UseVisualStyleBackColor = True
        '
        'ckbAudiobooks
        '
        Me.ckbAudiobooks.AutoSize = True
        Me.ckbAudiobooks.Location = New System.Drawing.Point(320, 46)
        Me.ckbAudiobooks.Name = "ckbAudiobooks"
        Me.ckbAudiobooks.Size = New System.Drawing.Size(81, 17)
        Me.ckbAudiobooks.TabIndex = 1
        Me.ckbAudiobooks.Text = "Audiobooks"
        Me.ckbAudiobooks.UseVisualStyleBackColor = True
        '
        'ckbRecordings
        '
        Me.ckbRecordings.AutoSize = True
        Me.ckbRecordings.Location = New System.Drawing.Point(320, 70)
        Me.ckbRecordings.Name = "ckbRecordings"
        Me.ckbRecordings.Size = New System.Drawing.Size(79, 17)
        Me.ckbRecordings.TabIndex = 1
        Me.ckbRecordings.Text = "Recordings"
        Me.ckbRecordings.UseVisualStyleBackColor = True
        '
        'ckbNotes
        '
        Me.ckbNotes.AutoSize = True
        Me.ckbNotes.Location = New System.Drawing.Point(320, 94)
        Me.ckbNotes.Name = "ckbNotes"
        Me.ckbNotes.Size = New System.Drawing.Size(54, 17)
        Me.ckbNotes.TabIndex = 1
        Me.ckbNotes.Text = "Notes"
        Me.ckbNotes.UseVisualStyleBackColor = True
        '
        'lblPlaylistExists
        '
        Me.lblPlaylistExists.AutoSize = True
        Me.lblPlaylistExists.Location = New System.Drawing.Point(96, 126)
        Me.lblPlaylistExists.Name = "lblPlaylistExists"
        Me.lblPlaylistExists.Size = New System.Drawing.Size(95, 13)
        Me.lblPlaylistExists.TabIndex = 4
        Me.lblPlaylistExists.Text = "If a playlist exists:"
        Me.lblPlaylistExists.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbPlaylistExists
        '
        Me.cmbPlaylistExists.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbPlaylistExists.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPlaylistExists.FormattingEnabled = True
        Me.cmbPlaylistExists.Location = New System.Drawing.Point(224, 123)
        Me.cmbPlaylistExists.Name = "cmbPlaylistExists"
        Me.cmbPlaylistExists.Size = New System.Drawing.Size(223, 21)
        Me.cmbPlaylistExists.TabIndex = 2
        '
        'KNPrefCopying
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblDefaultCopy)
        Me.Controls.Add(Me.lblTrackCopyOrder)
        Me.Controls.Add(Me.lblPlaylistExists)
        Me.Controls.Add(Me.lblWhenCopyFails)
        Me.Controls.Add(Me.cmbTrackCopyOrder)
        Me.Controls.Add(Me.cmbPlaylistExists)
        Me.Controls.Add(Me.cmbCopyFailAction)
        Me.Controls.Add(Me.ckbPLDEF)
        Me.Controls.Add(Me.ckbNotes)
        Me.Controls.Add(Me.ckbPodcasts)
        Me.Controls.Add(Me.ckbRecordings)
        Me.Controls.Add(Me.ckbVideo)
        Me.Controls.Add(Me.ckbAudiobooks)
        Me.Controls.Add(Me.ckbMusic)
        Me.Controls.Add(Me.ckbShowCopyStatus)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "KNPrefCopying"
        Me.Size = New System.Drawing.Size(495, 275)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ckbShowCopyStatus As CheckBox
    Friend WithEvents ckbPLDEF As CheckBox
    Friend WithEvents cmbCopyFailAction As ComboBox
    Friend WithEvents cmbTrackCopyOrder As ComboBox
    Friend WithEvents lblWhenCopyFails As Label
    Friend WithEvents lblTrackCopyOrder As Label
    Friend WithEvents lblDefaultCopy As Label
    Friend WithEvents ckbMusic As CheckBox
    Friend WithEvents ckbVideo As CheckBox
    Friend WithEvents ckbPodcasts As CheckBox
    Friend WithEvents ckbAudiobooks As CheckBox
    Friend WithEvents ckbRecordings As CheckBox
    Friend WithEvents ckbNotes As CheckBox
    Friend WithEvents lblPlaylistExists As Label
    Friend WithEvents cmbPlaylistExists As ComboBox
End Class
