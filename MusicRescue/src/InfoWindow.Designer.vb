<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InfoWindow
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
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.pbArtwork = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblArtist = New System.Windows.Forms.Label()
        Me.lblAlbum = New System.Windows.Forms.Label()
        Me.lvTags = New System.Windows.Forms.ListView()
        Me.chProperty = New System.Windows.Forms.ColumnHeader()
        Me.chValue = New System.Windows.Forms.ColumnHeader()
        Me.pnliTunes = New System.Windows.Forms.Panel()
        Me.pbiTunesStatus = New System.Windows.Forms.PictureBox()
        Me.lbliTunesStatus = New System.Windows.Forms.Label()
        Me.lbSimilar = New System.Windows.Forms.ListBox()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.pnlHeader.SuspendLayout()
        CType(Me.pbArtwork, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnliTunes.SuspendLayout()
        CType(Me.pbiTunesStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHeader
        '
        Me.pnlHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.pnlHeader.Controls.Add(Me.pbArtwork)
        Me.pnlHeader.Controls.Add(Me.lblTitle)
        Me.pnlHeader.Controls.Add(Me.lblArtist)
        Me.pnlHeader.Controls.Add(Me.lblAlbum)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(420, 152)
        Me.pnlHeader.TabIndex = 0
        '
        'pbArtwork
        '
        Me.pbArtwork.Location = New System.Drawing.Point(12, 12)
        Me.pbArtwork.Name = "pbArtwork"
        Me.pbArtwork.Size = New System.Drawing.Size(128, 128)
        Me.pbArtwork.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbArtwork.TabIndex = 0
        Me.pbArtwork.TabStop = False
        '
        'lblTitle
        '
        Me.lblTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitle.AutoEllipsis = True
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(152, 16)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(256, 36)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "[Title]"
        '
        'lblArtist
        '
        Me.lblArtist.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblArtist.AutoEllipsis = True
        Me.lblArtist.Location = New System.Drawing.Point(152, 56)
        Me.lblArtist.Name = "lblArtist"
        Me.lblArtist.Size = New System.Drawing.Size(256, 18)
        Me.lblArtist.TabIndex = 2
        Me.lblArtist.Text = "[Artist]"
        '
        'lblAlbum
        '
        Me.lblAlbum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAlbum.AutoEllipsis = True
        Me.lblAlbum.ForeColor = System.Drawing.Color.DimGray
        Me.lblAlbum.Location = New System.Drawing.Point(152, 76)
        Me.lblAlbum.Name = "lblAlbum"
        Me.lblAlbum.Size = New System.Drawing.Size(256, 18)
        Me.lblAlbum.TabIndex = 3
        Me.lblAlbum.Text = "[Album]"
        '
        'lvTags
        '
        Me.lvTags.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chProperty, Me.chValue})
        Me.lvTags.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvTags.FullRowSelect = True
        Me.lvTags.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvTags.Location = New System.Drawing.Point(0, 152)
        Me.lvTags.MultiSelect = False
        Me.lvTags.Name = "lvTags"
        Me.lvTags.Size = New System.Drawing.Size(420, 228)
        Me.lvTags.TabIndex = 1
        Me.lvTags.UseCompatibleStateImageBehavior = False
        Me.lvTags.View = System.Windows.Forms.View.Details
        '
        'chProperty
        '
        Me.chProperty.Text = "Property"
        Me.chProperty.Width = 110
        '
        'chValue
        '
        Me.chValue.Text = "Value"
        Me.chValue.Width = 290
        '
        'pnliTunes
        '
        Me.pnliTunes.Controls.Add(Me.pbiTunesStatus)
        Me.pnliTunes.Controls.Add(Me.lbliTunesStatus)
        Me.pnliTunes.Controls.Add(Me.lbSimilar)
        Me.pnliTunes.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnliTunes.Location = New System.Drawing.Point(0, 380)
        Me.pnliTunes.Name = "pnliTunes"
        Me.pnliTunes.Size = New System.Drawing.Size(420, 112)
        Me.pnliTunes.TabIndex = 2
        '
        'pbiTunesStatus
        '
        Me.pbiTunesStatus.Location = New System.Drawing.Point(12, 10)
        Me.pbiTunesStatus.Name = "pbiTunesStatus"
        Me.pbiTunesStatus.Size = New System.Drawing.Size(16, 16)
        Me.pbiTunesStatus.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbiTunesStatus.TabIndex = 0
        Me.pbiTunesStatus.TabStop = False
        '
        'lbliTunesStatus
        '
        Me.lbliTunesStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbliTunesStatus.Location = New System.Drawing.Point(34, 10)
        Me.lbliTunesStatus.Name = "lbliTunesStatus"
        Me.lbliTunesStatus.Size = New System.Drawing.Size(374, 30)
        Me.lbliTunesStatus.TabIndex = 1
        Me.lbliTunesStatus.Text = "[iTunes status]"
        '
        'lbSimilar
        '
        Me.lbSimilar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbSimilar.IntegralHeight = False
        Me.lbSimilar.Location = New System.Drawing.Point(12, 44)
        Me.lbSimilar.Name = "lbSimilar"
        Me.lbSimilar.Size = New System.Drawing.Size(396, 62)
        Me.lbSimilar.TabIndex = 2
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnClose)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 492)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(420, 40)
        Me.pnlButtons.TabIndex = 3
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(318, 9)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(90, 23)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'InfoWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(420, 532)
        Me.Controls.Add(Me.lvTags)
        Me.Controls.Add(Me.pnliTunes)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.pnlHeader)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(360, 400)
        Me.Name = "InfoWindow"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Item Info"
        Me.pnlHeader.ResumeLayout(False)
        CType(Me.pbArtwork, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnliTunes.ResumeLayout(False)
        CType(Me.pbiTunesStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents pbArtwork As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblArtist As System.Windows.Forms.Label
    Friend WithEvents lblAlbum As System.Windows.Forms.Label
    Friend WithEvents lvTags As System.Windows.Forms.ListView
    Friend WithEvents chProperty As System.Windows.Forms.ColumnHeader
    Friend WithEvents chValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnliTunes As System.Windows.Forms.Panel
    Friend WithEvents pbiTunesStatus As System.Windows.Forms.PictureBox
    Friend WithEvents lbliTunesStatus As System.Windows.Forms.Label
    Friend WithEvents lbSimilar As System.Windows.Forms.ListBox
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
