<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class KNNoteProviderView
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
        Me.NotesTreeView = New System.Windows.Forms.TreeView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.QueueAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UnqueueAllNotesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportTrackListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageListIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlSummary = New System.Windows.Forms.Panel()
        Me.pbFileIcon = New System.Windows.Forms.PictureBox()
        Me.lblSize = New System.Windows.Forms.Label()
        Me.LblSizeTitle = New System.Windows.Forms.Label()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.LblDateTitle = New System.Windows.Forms.Label()
        Me.lblPath = New System.Windows.Forms.Label()
        Me.lblWhereTitle = New System.Windows.Forms.Label()
        Me.txtNoteContents = New System.Windows.Forms.TextBox()
        Me.NoteSplitContainer = New System.Windows.Forms.SplitContainer()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.pnlSummary.SuspendLayout()
        CType(Me.pbFileIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NoteSplitContainer.Panel1.SuspendLayout()
        Me.NoteSplitContainer.Panel2.SuspendLayout()
        Me.NoteSplitContainer.SuspendLayout()
        Me.SuspendLayout()
        '
        'NotesTreeView
        '
        Me.NotesTreeView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.NotesTreeView.CheckBoxes = True
        Me.NotesTreeView.ContextMenuStrip = Me.ContextMenuStrip1
        Me.NotesTreeView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NotesTreeView.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NotesTreeView.FullRowSelect = True
        Me.NotesTreeView.ImageIndex = 0
        Me.NotesTreeView.ImageList = Me.ImageListIcons
        Me.NotesTreeView.Indent = 14
        Me.NotesTreeView.ItemHeight = 18
        Me.NotesTreeView.Location = New System.Drawing.Point(0, 0)
        Me.NotesTreeView.Name = "NotesTreeView"
        Me.NotesTreeView.SelectedImageIndex = 0
        Me.NotesTreeView.ShowLines = False
        Me.NotesTreeView.Size = New System.Drawing.Size(200, 513)
        Me.NotesTreeView.TabIndex = 0
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.QueueAllToolStripMenuItem, Me.UnqueueAllNotesToolStripMenuItem, Me.ToolStripMenuItem2, Me.ExportTrackListToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(174, 76)
        '
        'QueueAllToolStripMenuItem
        '
        Me.QueueAllToolStripMenuItem.Name = "QueueAllToolStripMenuItem"
        Me.QueueAllToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.QueueAllToolStripMenuItem.Text = "&Queue All Notes"
        '
        'UnqueueAllNotesToolStripMenuItem
        '
        Me.UnqueueAllNotesToolStripMenuItem.Name = "UnqueueAllNotesToolStripMenuItem"
        Me.UnqueueAllNotesToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.UnqueueAllNotesToolStripMenuItem.Text = "&Unqueue All Notes"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(170, 6)
        '
        'ExportTrackListToolStripMenuItem
        '
        Me.ExportTrackListToolStripMenuItem.Name = "ExportTrackListToolStripMenuItem"
        Me.ExportTrackListToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.ExportTrackListToolStripMenuItem.Text = "&Export Note List..."
        '
        'ImageListIcons
        '
        Me.ImageListIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListIcons.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageListIcons.TransparentColor = System.Drawing.Color.Transparent
        '
        'pnlSummary
        '
        Me.pnlSummary.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.pnlSummary.Controls.Add(Me.pbFileIcon)
        Me.pnlSummary.Controls.Add(Me.lblSize)
        Me.pnlSummary.Controls.Add(Me.LblSizeTitle)
        Me.pnlSummary.Controls.Add(Me.lblDate)
        Me.pnlSummary.Controls.Add(Me.LblDateTitle)
        Me.pnlSummary.Controls.Add(Me.lblPath)
        Me.pnlSummary.Controls.Add(Me.lblWhereTitle)
        Me.pnlSummary.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSummary.Location = New System.Drawing.Point(0, 0)
        Me.pnlSummary.Name = "pnlSummary"
        Me.pnlSummary.Size = New System.Drawing.Size(522, 69)
        Me.pnlSummary.TabIndex = 1
        '
        'pbFileIcon
        '
        Me.pbFileIcon.Location = New System.Drawing.Point(16, 18)
        Me.pbFileIcon.Name = "pbFileIcon"
        Me.pbFileIcon.Size = New System.Drawing.Size(32, 32)
        Me.pbFileIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbFileIcon.TabIndex = 3
        Me.pbFileIcon.TabStop = False
        '
        'lblSize
        '
        Me.lblSize.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSize.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSize.Location = New System.Drawing.Point(130, 44)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(377, 16)
        Me.lblSize.TabIndex = 2
        '
        'LblSizeTitle
        '
        Me.LblSizeTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSizeTitle.Location = New System.Drawing.Point(59, 44)
        Me.LblSizeTitle.Name = "LblSizeTitle"
        Me.LblSizeTitle.Size = New System.Drawing.Size(65, 16)
        Me.LblSizeTitle.TabIndex = 2
        Me.LblSizeTitle.Text = "Size:"
        Me.LblSizeTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDate
        '
        Me.lblDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDate.Location = New System.Drawing.Point(130, 26)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(377, 16)
        Me.lblDate.TabIndex = 2
        '
        'LblDateTitle
        '
        Me.LblDateTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDateTitle.Location = New System.Drawing.Point(59, 26)
        Me.LblDateTitle.Name = "LblDateTitle"
        Me.LblDateTitle.Size = New System.Drawing.Size(65, 16)
        Me.LblDateTitle.TabIndex = 2
        Me.LblDateTitle.Text = "Modified:"
        Me.LblDateTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPath
        '
        Me.lblPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPath.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPath.Location = New System.Drawing.Point(130, 8)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(377, 16)
        Me.lblPath.TabIndex = 1
        '
        'lblWhereTitle
        '
        Me.lblWhereTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWhereTitle.Location = New System.Drawing.Point(59, 8)
        Me.lblWhereTitle.Name = "lblWhereTitle"
        Me.lblWhereTitle.Size = New System.Drawing.Size(65, 16)
        Me.lblWhereTitle.TabIndex = 1
        Me.lblWhereTitle.Text = "Where:"
        Me.lblWhereTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtNoteContents
        '
        Me.txtNoteContents.BackColor = System.Drawing.SystemColors.Window
        Me.txtNoteContents.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtNoteContents.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNoteContents.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNoteContents.Location = New System.Drawing.Point(0, 69)
        Me.txtNoteContents.Multiline = True
        Me.txtNoteContents.Name = "txtNoteContents"
        Me.txtNoteContents.ReadOnly = True
        Me.txtNoteContents.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNoteContents.Size = New System.Drawing.Size(522, 444)
        Me.txtNoteContents.TabIndex = 0
        '
        'NoteSplitContainer
        '
        Me.NoteSplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NoteSplitContainer.Location = New System.Drawing.Point(0, 1)
        Me.NoteSplitContainer.Name = "NoteSplitContainer"
        '
        'NoteSplitContainer.Panel1
        '
        Me.NoteSplitContainer.Panel1.Controls.Add(Me.NotesTreeView)
        Me.NoteSplitContainer.Panel1MinSize = 200
        '
        'NoteSplitContainer.Panel2
        '
        Me.NoteSplitContainer.Panel2.Controls.Add(Me.txtNoteContents)
        Me.NoteSplitContainer.Panel2.Controls.Add(Me.pnlSummary)
        Me.NoteSplitContainer.Panel2MinSize = 100
        Me.NoteSplitContainer.Size = New System.Drawing.Size(731, 513)
        Me.NoteSplitContainer.SplitterDistance = 200
        Me.NoteSplitContainer.SplitterWidth = 9
        Me.NoteSplitContainer.TabIndex = 0
        '
        'KNNoteProviderView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.NoteSplitContainer)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "KNNoteProviderView"
        Me.Padding = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.Size = New System.Drawing.Size(731, 514)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.pnlSummary.ResumeLayout(False)
        CType(Me.pbFileIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NoteSplitContainer.Panel1.ResumeLayout(False)
        Me.NoteSplitContainer.Panel2.ResumeLayout(False)
        Me.NoteSplitContainer.Panel2.PerformLayout()
        Me.NoteSplitContainer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents NotesTreeView As System.Windows.Forms.TreeView
    Friend WithEvents pnlSummary As System.Windows.Forms.Panel
    Friend WithEvents txtNoteContents As System.Windows.Forms.TextBox
    Friend WithEvents LblDateTitle As System.Windows.Forms.Label
    Friend WithEvents lblWhereTitle As System.Windows.Forms.Label
    Friend WithEvents LblSizeTitle As System.Windows.Forms.Label
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents QueueAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnqueueAllNotesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExportTrackListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pbFileIcon As System.Windows.Forms.PictureBox
    Friend WithEvents ImageListIcons As System.Windows.Forms.ImageList
    Friend WithEvents NoteSplitContainer As System.Windows.Forms.SplitContainer

End Class
