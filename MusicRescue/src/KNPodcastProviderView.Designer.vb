<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNPodcastProviderView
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KNPodcastProviderView))
        Me.lblPodcastDescription = New System.Windows.Forms.Label()
        Me.ComboBoxPodcasts = New System.Windows.Forms.ComboBox()
        Me.KnTableViewPodcasts = New KNControls.KNTableView()
        Me.ContextMenuPodcasts = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SelectAllStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeselectStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InvertSelectionStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.QueueAllMusicStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UnqueueAllStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.GetInfoStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportTrackListStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KnPanelTop = New KNPanel()
        Me.lblPodcast = New System.Windows.Forms.Label()
        Me.KnPanelArtwork = New KNPanel()
        Me.ContextMenuPodcasts.SuspendLayout()
        Me.KnPanelTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblPodcastDescription
        '
        Me.lblPodcastDescription.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPodcastDescription.AutoEllipsis = True
        Me.lblPodcastDescription.Location = New System.Drawing.Point(141, 52)
        Me.lblPodcastDescription.Name = "lblPodcastDescription"
        Me.lblPodcastDescription.Size = New System.Drawing.Size(575, 74)
        Me.lblPodcastDescription.TabIndex = 5
        Me.lblPodcastDescription.Text = "[Podcast Description]"
        '
        'ComboBoxPodcasts
        '
        Me.ComboBoxPodcasts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBoxPodcasts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxPodcasts.FormattingEnabled = True
        Me.ComboBoxPodcasts.Location = New System.Drawing.Point(215, 16)
        Me.ComboBoxPodcasts.Name = "ComboBoxPodcasts"
        Me.ComboBoxPodcasts.Size = New System.Drawing.Size(272, 25)
        Me.ComboBoxPodcasts.TabIndex = 1
        '
        'KnTableViewPodcasts
        '
        Me.KnTableViewPodcasts.AllowEmptySelection = True
        Me.KnTableViewPodcasts.AllowsMultipleSelection = True
        Me.KnTableViewPodcasts.AlternateBackgroundColour = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.KnTableViewPodcasts.AlternatingRowBackgrounds = True
        Me.KnTableViewPodcasts.AutoHideScrollBars = False
        Me.KnTableViewPodcasts.BackgroundColour = System.Drawing.Color.White
        Me.KnTableViewPodcasts.ContextMenuStrip = Me.ContextMenuPodcasts
        Me.KnTableViewPodcasts.CornerCell = Nothing
        Me.KnTableViewPodcasts.DataSource = Nothing
        Me.KnTableViewPodcasts.DefaultRowHeight = 18
        Me.KnTableViewPodcasts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KnTableViewPodcasts.DrawHorizontalGridLines = False
        Me.KnTableViewPodcasts.DrawVerticalGridLines = False
        Me.KnTableViewPodcasts.GridColour = System.Drawing.Color.LightGray
        Me.KnTableViewPodcasts.HeaderHeight = 18
        Me.KnTableViewPodcasts.HeaderSizingMode = KNControls.KNTableView.HeaderAutoSizing.None
        Me.KnTableViewPodcasts.Location = New System.Drawing.Point(0, 129)
        Me.KnTableViewPodcasts.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.KnTableViewPodcasts.Name = "KnTableViewPodcasts"
        Me.KnTableViewPodcasts.SelectedRows = CType(resources.GetObject("KnTableViewPodcasts.SelectedRows"), System.Collections.ArrayList)
        Me.KnTableViewPodcasts.SelectionStyling = KNControls.KNTableView.SelectionStyle.Normal
        Me.KnTableViewPodcasts.Size = New System.Drawing.Size(731, 385)
        Me.KnTableViewPodcasts.TabIndex = 1
        Me.KnTableViewPodcasts.TableDelegate = Nothing
        '
        'ContextMenuPodcasts
        '
        Me.ContextMenuPodcasts.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectAllStripMenuItem, Me.DeselectStripMenuItem, Me.InvertSelectionStripMenuItem, Me.ToolStripMenuItem1, Me.QueueAllMusicStripMenuItem, Me.UnqueueAllStripMenuItem, Me.ToolStripMenuItem2, Me.GetInfoStripMenuItem, Me.ToolStripMenuItem3, Me.ExportTrackListStripMenuItem})
        Me.ContextMenuPodcasts.Name = "ContextMenuPodcasts"
        Me.ContextMenuPodcasts.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ContextMenuPodcasts.Size = New System.Drawing.Size(222, 190)
        '
        'SelectAllStripMenuItem
        '
        Me.SelectAllStripMenuItem.Name = "SelectAllStripMenuItem"
        Me.SelectAllStripMenuItem.Size = New System.Drawing.Size(221, 24)
        Me.SelectAllStripMenuItem.Text = "Select &All"
        '
        'DeselectStripMenuItem
        '
        Me.DeselectStripMenuItem.Enabled = False
        Me.DeselectStripMenuItem.Name = "DeselectStripMenuItem"
        Me.DeselectStripMenuItem.Size = New System.Drawing.Size(221, 24)
        Me.DeselectStripMenuItem.Text = "&Deselect"
        '
        'InvertSelectionStripMenuItem
        '
        Me.InvertSelectionStripMenuItem.Enabled = False
        Me.InvertSelectionStripMenuItem.Name = "InvertSelectionStripMenuItem"
        Me.InvertSelectionStripMenuItem.Size = New System.Drawing.Size(221, 24)
        Me.InvertSelectionStripMenuItem.Text = "In&vert Selection"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(218, 6)
        '
        'QueueAllMusicStripMenuItem
        '
        Me.QueueAllMusicStripMenuItem.Name = "QueueAllMusicStripMenuItem"
        Me.QueueAllMusicStripMenuItem.Size = New System.Drawing.Size(221, 24)
        Me.QueueAllMusicStripMenuItem.Text = "&Queue All Podcasts"
        '
        'UnqueueAllStripMenuItem
        '
        Me.UnqueueAllStripMenuItem.Name = "UnqueueAllStripMenuItem"
        Me.UnqueueAllStripMenuItem.Size = New System.Drawing.Size(221, 24)
        Me.UnqueueAllStripMenuItem.Text = "&Unqueue All Podcasts"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(218, 6)
        '
        'GetInfoStripMenuItem
        '
        Me.GetInfoStripMenuItem.Enabled = False
        Me.GetInfoStripMenuItem.Name = "GetInfoStripMenuItem"
        Me.GetInfoStripMenuItem.Size = New System.Drawing.Size(221, 24)
        Me.GetInfoStripMenuItem.Text = "Get &Info"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(218, 6)
        '
        'ExportTrackListStripMenuItem
        '
        Me.ExportTrackListStripMenuItem.Name = "ExportTrackListStripMenuItem"
        Me.ExportTrackListStripMenuItem.Size = New System.Drawing.Size(221, 24)
        Me.ExportTrackListStripMenuItem.Text = "&Export Podcasts List..."
        '
        'KnPanelTop
        '
        Me.KnPanelTop.Controls.Add(Me.lblPodcast)
        Me.KnPanelTop.Controls.Add(Me.lblPodcastDescription)
        Me.KnPanelTop.Controls.Add(Me.KnPanelArtwork)
        Me.KnPanelTop.Controls.Add(Me.ComboBoxPodcasts)
        Me.KnPanelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.KnPanelTop.DrawGradient = False
        Me.KnPanelTop.Location = New System.Drawing.Point(0, 0)
        Me.KnPanelTop.Name = "KnPanelTop"
        Me.KnPanelTop.Padding = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.KnPanelTop.Size = New System.Drawing.Size(731, 129)
        Me.KnPanelTop.TabIndex = 2
        '
        'lblPodcast
        '
        Me.lblPodcast.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPodcast.AutoSize = True
        Me.lblPodcast.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPodcast.Location = New System.Drawing.Point(141, 19)
        Me.lblPodcast.Name = "lblPodcast"
        Me.lblPodcast.Size = New System.Drawing.Size(68, 17)
        Me.lblPodcast.TabIndex = 6
        Me.lblPodcast.Text = "Podcast:"
        '
        'KnPanelArtwork
        '
        Me.KnPanelArtwork.Dock = System.Windows.Forms.DockStyle.Left
        Me.KnPanelArtwork.DrawGradient = False
        Me.KnPanelArtwork.Location = New System.Drawing.Point(0, 1)
        Me.KnPanelArtwork.Name = "KnPanelArtwork"
        Me.KnPanelArtwork.Size = New System.Drawing.Size(128, 128)
        Me.KnPanelArtwork.TabIndex = 0
        '
        'KNPodcastProviderView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.KnTableViewPodcasts)
        Me.Controls.Add(Me.KnPanelTop)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "KNPodcastProviderView"
        Me.Size = New System.Drawing.Size(731, 514)
        Me.ContextMenuPodcasts.ResumeLayout(False)
        Me.KnPanelTop.ResumeLayout(False)
        Me.KnPanelTop.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ComboBoxPodcasts As System.Windows.Forms.ComboBox
    Friend WithEvents KnTableViewPodcasts As KNControls.KNTableView
    Friend WithEvents ContextMenuPodcasts As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SelectAllStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeselectStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents QueueAllMusicStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnqueueAllStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GetInfoStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents InvertSelectionStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportTrackListStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblPodcastDescription As System.Windows.Forms.Label
    Friend WithEvents KnPanelTop As KNPanel
    Friend WithEvents KnPanelArtwork As KNPanel
    Friend WithEvents lblPodcast As System.Windows.Forms.Label

End Class
