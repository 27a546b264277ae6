<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNAudiobookCopyConfiguration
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
        Me.lbliTunes = New System.Windows.Forms.Label
        Me.lblFiles = New System.Windows.Forms.Label
        Me.lblSortingPreset = New System.Windows.Forms.Label
        Me.lblCopyTo = New System.Windows.Forms.Label
        Me.ckBoxForceMetaData = New System.Windows.Forms.CheckBox
        Me.ckboxRecopyTracks = New System.Windows.Forms.CheckBox
        Me.ckboxAddToiTunes = New System.Windows.Forms.CheckBox
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.ckboxRebuildPlaylists = New System.Windows.Forms.CheckBox
        Me.pnliTunesControls = New System.Windows.Forms.Panel
        Me.pnlNoiTunes = New System.Windows.Forms.Panel
        Me.lblNoiTunes = New System.Windows.Forms.Label
        Me.KnCopyToCombo1 = New MusicRescue.KNCopyToCombo
        Me.KnSortingPresetCombo1 = New MusicRescue.KNSortingPresetCombo
        Me.pnliTunesControls.SuspendLayout()
        Me.pnlNoiTunes.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbliTunes
        '
        Me.lbliTunes.AutoSize = True
        Me.lbliTunes.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbliTunes.Location = New System.Drawing.Point(18, 152)
        Me.lbliTunes.Name = "lbliTunes"
        Me.lbliTunes.Size = New System.Drawing.Size(44, 13)
        Me.lbliTunes.TabIndex = 35
        Me.lbliTunes.Text = "iTunes"
        '
        'lblFiles
        '
        Me.lblFiles.AutoSize = True
        Me.lblFiles.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFiles.Location = New System.Drawing.Point(18, 55)
        Me.lblFiles.Name = "lblFiles"
        Me.lblFiles.Size = New System.Drawing.Size(32, 13)
        Me.lblFiles.TabIndex = 31
        Me.lblFiles.Text = "Files"
        '
        'lblSortingPreset
        '
        Me.lblSortingPreset.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSortingPreset.AutoSize = True
        Me.lblSortingPreset.Location = New System.Drawing.Point(45, 89)
        Me.lblSortingPreset.Name = "lblSortingPreset"
        Me.lblSortingPreset.Size = New System.Drawing.Size(79, 13)
        Me.lblSortingPreset.TabIndex = 32
        Me.lblSortingPreset.Text = "Sorting Preset:"
        Me.lblSortingPreset.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCopyTo
        '
        Me.lblCopyTo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCopyTo.AutoSize = True
        Me.lblCopyTo.Location = New System.Drawing.Point(17, 23)
        Me.lblCopyTo.Name = "lblCopyTo"
        Me.lblCopyTo.Size = New System.Drawing.Size(107, 13)
        Me.lblCopyTo.TabIndex = 29
        Me.lblCopyTo.Text = "Copy Audiobooks to:"
        Me.lblCopyTo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ckBoxForceMetaData
        '
        Me.ckBoxForceMetaData.AutoSize = True
        Me.ckBoxForceMetaData.Location = New System.Drawing.Point(40, 26)
        Me.ckBoxForceMetaData.Name = "ckBoxForceMetaData"
        Me.ckBoxForceMetaData.Size = New System.Drawing.Size(102, 17)
        Me.ckBoxForceMetaData.TabIndex = 37
        Me.ckBoxForceMetaData.Text = "Force Metadata"
        Me.ckBoxForceMetaData.UseVisualStyleBackColor = True
        '
        'ckboxRecopyTracks
        '
        Me.ckboxRecopyTracks.AutoSize = True
        Me.ckboxRecopyTracks.Location = New System.Drawing.Point(54, 116)
        Me.ckboxRecopyTracks.Name = "ckboxRecopyTracks"
        Me.ckboxRecopyTracks.Size = New System.Drawing.Size(195, 17)
        Me.ckboxRecopyTracks.TabIndex = 34
        Me.ckboxRecopyTracks.Text = "Copy previously copied Audiobooks"
        Me.ckboxRecopyTracks.UseVisualStyleBackColor = True
        '
        'ckboxAddToiTunes
        '
        Me.ckboxAddToiTunes.AutoSize = True
        Me.ckboxAddToiTunes.Checked = True
        Me.ckboxAddToiTunes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckboxAddToiTunes.Location = New System.Drawing.Point(18, 3)
        Me.ckboxAddToiTunes.Name = "ckboxAddToiTunes"
        Me.ckboxAddToiTunes.Size = New System.Drawing.Size(149, 17)
        Me.ckboxAddToiTunes.TabIndex = 36
        Me.ckboxAddToiTunes.Text = "Add audiobooks to iTunes"
        Me.ckboxAddToiTunes.UseVisualStyleBackColor = True
        '
        'ckboxRebuildPlaylists
        '
        Me.ckboxRebuildPlaylists.AutoSize = True
        Me.ckboxRebuildPlaylists.Location = New System.Drawing.Point(40, 49)
        Me.ckboxRebuildPlaylists.Name = "ckboxRebuildPlaylists"
        Me.ckboxRebuildPlaylists.Size = New System.Drawing.Size(102, 17)
        Me.ckboxRebuildPlaylists.TabIndex = 39
        Me.ckboxRebuildPlaylists.Text = "Rebuild Playlists"
        Me.ckboxRebuildPlaylists.UseVisualStyleBackColor = True
        '
        'pnliTunesControls
        '
        Me.pnliTunesControls.Controls.Add(Me.ckboxRebuildPlaylists)
        Me.pnliTunesControls.Controls.Add(Me.ckBoxForceMetaData)
        Me.pnliTunesControls.Controls.Add(Me.ckboxAddToiTunes)
        Me.pnliTunesControls.Location = New System.Drawing.Point(36, 178)
        Me.pnliTunesControls.Name = "pnliTunesControls"
        Me.pnliTunesControls.Size = New System.Drawing.Size(299, 66)
        Me.pnliTunesControls.TabIndex = 40
        '
        'pnlNoiTunes
        '
        Me.pnlNoiTunes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlNoiTunes.Controls.Add(Me.lblNoiTunes)
        Me.pnlNoiTunes.Location = New System.Drawing.Point(21, 174)
        Me.pnlNoiTunes.Name = "pnlNoiTunes"
        Me.pnlNoiTunes.Size = New System.Drawing.Size(329, 68)
        Me.pnlNoiTunes.TabIndex = 41
        '
        'lblNoiTunes
        '
        Me.lblNoiTunes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNoiTunes.Location = New System.Drawing.Point(44, 6)
        Me.lblNoiTunes.Name = "lblNoiTunes"
        Me.lblNoiTunes.Size = New System.Drawing.Size(240, 45)
        Me.lblNoiTunes.TabIndex = 0
        Me.lblNoiTunes.Text = "iTunes is not present on your computer.  Please install iTunes to use Music Rescu" & _
            "e's iTunes functionality."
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
        Me.KnCopyToCombo1.Location = New System.Drawing.Point(130, 20)
        Me.KnCopyToCombo1.Name = "KnCopyToCombo1"
        Me.KnCopyToCombo1.Size = New System.Drawing.Size(200, 24)
        Me.KnCopyToCombo1.TabIndex = 42
        '
        'KnSortingPresetCombo1
        '
        Me.KnSortingPresetCombo1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KnSortingPresetCombo1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.KnSortingPresetCombo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.KnSortingPresetCombo1.FormattingEnabled = True
        Me.KnSortingPresetCombo1.ItemHeight = 18
        Me.KnSortingPresetCombo1.Location = New System.Drawing.Point(130, 86)
        Me.KnSortingPresetCombo1.Name = "KnSortingPresetCombo1"
        Me.KnSortingPresetCombo1.Size = New System.Drawing.Size(200, 24)
        Me.KnSortingPresetCombo1.TabIndex = 43
        '
        'KNAudiobookCopyConfiguration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.KnSortingPresetCombo1)
        Me.Controls.Add(Me.KnCopyToCombo1)
        Me.Controls.Add(Me.lbliTunes)
        Me.Controls.Add(Me.lblFiles)
        Me.Controls.Add(Me.lblSortingPreset)
        Me.Controls.Add(Me.lblCopyTo)
        Me.Controls.Add(Me.ckboxRecopyTracks)
        Me.Controls.Add(Me.pnlNoiTunes)
        Me.Controls.Add(Me.pnliTunesControls)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "KNAudiobookCopyConfiguration"
        Me.Size = New System.Drawing.Size(370, 259)
        Me.pnliTunesControls.ResumeLayout(False)
        Me.pnliTunesControls.PerformLayout()
        Me.pnlNoiTunes.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbliTunes As System.Windows.Forms.Label
    Friend WithEvents lblFiles As System.Windows.Forms.Label
    Friend WithEvents lblSortingPreset As System.Windows.Forms.Label
    Friend WithEvents lblCopyTo As System.Windows.Forms.Label
    Friend WithEvents ckBoxForceMetaData As System.Windows.Forms.CheckBox
    Friend WithEvents ckboxRecopyTracks As System.Windows.Forms.CheckBox
    Friend WithEvents ckboxAddToiTunes As System.Windows.Forms.CheckBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ckboxRebuildPlaylists As System.Windows.Forms.CheckBox
    Friend WithEvents pnliTunesControls As System.Windows.Forms.Panel
    Friend WithEvents pnlNoiTunes As System.Windows.Forms.Panel
    Friend WithEvents lblNoiTunes As System.Windows.Forms.Label
    Friend WithEvents KnCopyToCombo1 As MusicRescue.KNCopyToCombo
    Friend WithEvents KnSortingPresetCombo1 As MusicRescue.KNSortingPresetCombo
End Class
