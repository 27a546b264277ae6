<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class iPodInfoWindow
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(iPodInfoWindow))
        Me.pnlInfo = New System.Windows.Forms.Panel
        Me.lblPodcasts = New System.Windows.Forms.Label
        Me.lblPodcastsTitle = New System.Windows.Forms.Label
        Me.lblTracks = New System.Windows.Forms.Label
        Me.lblFreeSpace = New System.Windows.Forms.Label
        Me.lblTracksTitle = New System.Windows.Forms.Label
        Me.lblFreeSpaceTitle = New System.Windows.Forms.Label
        Me.lblPlaylists = New System.Windows.Forms.Label
        Me.lblCapacity = New System.Windows.Forms.Label
        Me.lblPlaylistsTitle = New System.Windows.Forms.Label
        Me.LblCapcityTitle = New System.Windows.Forms.Label
        Me.lblFriendlyName = New System.Windows.Forms.Label
        Me.pbiPod = New System.Windows.Forms.PictureBox
        Me.lbliPodName = New System.Windows.Forms.Label
        Me.TextBoxSerialNumber = New System.Windows.Forms.TextBox
        Me.pnlInfo.SuspendLayout()
        CType(Me.pbiPod, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlInfo
        '
        Me.pnlInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.pnlInfo.Controls.Add(Me.lblPodcasts)
        Me.pnlInfo.Controls.Add(Me.lblPodcastsTitle)
        Me.pnlInfo.Controls.Add(Me.lblTracks)
        Me.pnlInfo.Controls.Add(Me.lblFreeSpace)
        Me.pnlInfo.Controls.Add(Me.lblTracksTitle)
        Me.pnlInfo.Controls.Add(Me.lblFreeSpaceTitle)
        Me.pnlInfo.Controls.Add(Me.lblPlaylists)
        Me.pnlInfo.Controls.Add(Me.lblCapacity)
        Me.pnlInfo.Controls.Add(Me.lblPlaylistsTitle)
        Me.pnlInfo.Controls.Add(Me.LblCapcityTitle)
        Me.pnlInfo.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlInfo.Location = New System.Drawing.Point(0, 264)
        Me.pnlInfo.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.Size = New System.Drawing.Size(355, 170)
        Me.pnlInfo.TabIndex = 0
        '
        'lblPodcasts
        '
        Me.lblPodcasts.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPodcasts.Location = New System.Drawing.Point(181, 126)
        Me.lblPodcasts.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPodcasts.Name = "lblPodcasts"
        Me.lblPodcasts.Size = New System.Drawing.Size(159, 20)
        Me.lblPodcasts.TabIndex = 0
        Me.lblPodcasts.Text = "[Podcasts]"
        Me.lblPodcasts.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPodcastsTitle
        '
        Me.lblPodcastsTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPodcastsTitle.Location = New System.Drawing.Point(15, 126)
        Me.lblPodcastsTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPodcastsTitle.Name = "lblPodcastsTitle"
        Me.lblPodcastsTitle.Size = New System.Drawing.Size(159, 20)
        Me.lblPodcastsTitle.TabIndex = 0
        Me.lblPodcastsTitle.Text = "Podcasts:"
        Me.lblPodcastsTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTracks
        '
        Me.lblTracks.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTracks.Location = New System.Drawing.Point(181, 99)
        Me.lblTracks.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTracks.Name = "lblTracks"
        Me.lblTracks.Size = New System.Drawing.Size(159, 20)
        Me.lblTracks.TabIndex = 0
        Me.lblTracks.Text = "[Tracks]"
        Me.lblTracks.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFreeSpace
        '
        Me.lblFreeSpace.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFreeSpace.Location = New System.Drawing.Point(181, 44)
        Me.lblFreeSpace.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFreeSpace.Name = "lblFreeSpace"
        Me.lblFreeSpace.Size = New System.Drawing.Size(159, 20)
        Me.lblFreeSpace.TabIndex = 0
        Me.lblFreeSpace.Text = "[Free Space]"
        Me.lblFreeSpace.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTracksTitle
        '
        Me.lblTracksTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTracksTitle.Location = New System.Drawing.Point(15, 99)
        Me.lblTracksTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTracksTitle.Name = "lblTracksTitle"
        Me.lblTracksTitle.Size = New System.Drawing.Size(159, 20)
        Me.lblTracksTitle.TabIndex = 0
        Me.lblTracksTitle.Text = "Tracks:"
        Me.lblTracksTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFreeSpaceTitle
        '
        Me.lblFreeSpaceTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFreeSpaceTitle.Location = New System.Drawing.Point(15, 44)
        Me.lblFreeSpaceTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFreeSpaceTitle.Name = "lblFreeSpaceTitle"
        Me.lblFreeSpaceTitle.Size = New System.Drawing.Size(159, 20)
        Me.lblFreeSpaceTitle.TabIndex = 0
        Me.lblFreeSpaceTitle.Text = "Free Space:"
        Me.lblFreeSpaceTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPlaylists
        '
        Me.lblPlaylists.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPlaylists.Location = New System.Drawing.Point(181, 71)
        Me.lblPlaylists.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPlaylists.Name = "lblPlaylists"
        Me.lblPlaylists.Size = New System.Drawing.Size(159, 20)
        Me.lblPlaylists.TabIndex = 0
        Me.lblPlaylists.Text = "[Playlists]"
        Me.lblPlaylists.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCapacity
        '
        Me.lblCapacity.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCapacity.Location = New System.Drawing.Point(181, 16)
        Me.lblCapacity.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCapacity.Name = "lblCapacity"
        Me.lblCapacity.Size = New System.Drawing.Size(159, 20)
        Me.lblCapacity.TabIndex = 0
        Me.lblCapacity.Text = "[Capacity]"
        Me.lblCapacity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPlaylistsTitle
        '
        Me.lblPlaylistsTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlaylistsTitle.Location = New System.Drawing.Point(15, 71)
        Me.lblPlaylistsTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPlaylistsTitle.Name = "lblPlaylistsTitle"
        Me.lblPlaylistsTitle.Size = New System.Drawing.Size(159, 20)
        Me.lblPlaylistsTitle.TabIndex = 0
        Me.lblPlaylistsTitle.Text = "Playlists:"
        Me.lblPlaylistsTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblCapcityTitle
        '
        Me.LblCapcityTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCapcityTitle.Location = New System.Drawing.Point(15, 16)
        Me.LblCapcityTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblCapcityTitle.Name = "LblCapcityTitle"
        Me.LblCapcityTitle.Size = New System.Drawing.Size(159, 20)
        Me.LblCapcityTitle.TabIndex = 0
        Me.LblCapcityTitle.Text = "Capacity:"
        Me.LblCapcityTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFriendlyName
        '
        Me.lblFriendlyName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFriendlyName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFriendlyName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblFriendlyName.Location = New System.Drawing.Point(11, 205)
        Me.lblFriendlyName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFriendlyName.Name = "lblFriendlyName"
        Me.lblFriendlyName.Size = New System.Drawing.Size(332, 29)
        Me.lblFriendlyName.TabIndex = 2
        Me.lblFriendlyName.Text = "[Friendly Name]"
        Me.lblFriendlyName.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pbiPod
        '
        Me.pbiPod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbiPod.Location = New System.Drawing.Point(97, 16)
        Me.pbiPod.Margin = New System.Windows.Forms.Padding(4)
        Me.pbiPod.Name = "pbiPod"
        Me.pbiPod.Size = New System.Drawing.Size(160, 160)
        Me.pbiPod.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbiPod.TabIndex = 1
        Me.pbiPod.TabStop = False
        '
        'lbliPodName
        '
        Me.lbliPodName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbliPodName.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbliPodName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(34, Byte), Integer), CType(CType(34, Byte), Integer))
        Me.lbliPodName.Location = New System.Drawing.Point(1, 179)
        Me.lbliPodName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbliPodName.Name = "lbliPodName"
        Me.lbliPodName.Size = New System.Drawing.Size(354, 26)
        Me.lbliPodName.TabIndex = 2
        Me.lbliPodName.Text = "[iPod Name]"
        Me.lbliPodName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextBoxSerialNumber
        '
        Me.TextBoxSerialNumber.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.TextBoxSerialNumber.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxSerialNumber.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxSerialNumber.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.TextBoxSerialNumber.Location = New System.Drawing.Point(12, 234)
        Me.TextBoxSerialNumber.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxSerialNumber.Name = "TextBoxSerialNumber"
        Me.TextBoxSerialNumber.ReadOnly = True
        Me.TextBoxSerialNumber.Size = New System.Drawing.Size(332, 17)
        Me.TextBoxSerialNumber.TabIndex = 0
        Me.TextBoxSerialNumber.TabStop = False
        Me.TextBoxSerialNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'iPodInfoWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(355, 434)
        Me.Controls.Add(Me.TextBoxSerialNumber)
        Me.Controls.Add(Me.lblFriendlyName)
        Me.Controls.Add(Me.lbliPodName)
        Me.Controls.Add(Me.pbiPod)
        Me.Controls.Add(Me.pnlInfo)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "iPodInfoWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "iPod Information Window"
        Me.pnlInfo.ResumeLayout(False)
        CType(Me.pbiPod, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlInfo As System.Windows.Forms.Panel
    Friend WithEvents pbiPod As System.Windows.Forms.PictureBox
    Friend WithEvents lbliPodName As System.Windows.Forms.Label
    Friend WithEvents lblFreeSpace As System.Windows.Forms.Label
    Friend WithEvents lblFreeSpaceTitle As System.Windows.Forms.Label
    Friend WithEvents lblCapacity As System.Windows.Forms.Label
    Friend WithEvents LblCapcityTitle As System.Windows.Forms.Label
    Friend WithEvents lblPodcasts As System.Windows.Forms.Label
    Friend WithEvents lblPodcastsTitle As System.Windows.Forms.Label
    Friend WithEvents lblTracks As System.Windows.Forms.Label
    Friend WithEvents lblTracksTitle As System.Windows.Forms.Label
    Friend WithEvents lblPlaylists As System.Windows.Forms.Label
    Friend WithEvents lblPlaylistsTitle As System.Windows.Forms.Label
    Friend WithEvents lblFriendlyName As System.Windows.Forms.Label
    Friend WithEvents TextBoxSerialNumber As System.Windows.Forms.TextBox
End Class
