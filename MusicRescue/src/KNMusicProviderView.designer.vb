<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNMusicProviderView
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KNMusicProviderView))
        Me.SplitContainer = New System.Windows.Forms.SplitContainer
        Me.TableLayoutPanel = New System.Windows.Forms.TableLayoutPanel
        Me.KnTableViewGenre = New KNControls.KNTableView
        Me.KnTableViewArtist = New KNControls.KNTableView
        Me.KnTableViewAlbum = New KNControls.KNTableView
        Me.KnTableViewTracks = New KNControls.KNTableView
        Me.ContextMenuTracks = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeselectStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InvertSelectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.QueueAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UnqueueAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.GetInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.ExportTrackListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SplitContainer.Panel1.SuspendLayout()
        Me.SplitContainer.Panel2.SuspendLayout()
        Me.SplitContainer.SuspendLayout()
        Me.TableLayoutPanel.SuspendLayout()
        Me.ContextMenuTracks.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer
        '
        Me.SplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SplitContainer.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer.Margin = New System.Windows.Forms.Padding(0)
        Me.SplitContainer.Name = "SplitContainer"
        Me.SplitContainer.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer.Panel1
        '
        Me.SplitContainer.Panel1.Controls.Add(Me.TableLayoutPanel)
        Me.SplitContainer.Panel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SplitContainer.Panel1MinSize = 65
        '
        'SplitContainer.Panel2
        '
        Me.SplitContainer.Panel2.Controls.Add(Me.KnTableViewTracks)
        Me.SplitContainer.Panel2MinSize = 150
        Me.SplitContainer.Size = New System.Drawing.Size(731, 514)
        Me.SplitContainer.SplitterDistance = 150
        Me.SplitContainer.SplitterWidth = 9
        Me.SplitContainer.TabIndex = 0
        '
        'TableLayoutPanel
        '
        Me.TableLayoutPanel.ColumnCount = 3
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel.Controls.Add(Me.KnTableViewGenre, 0, 0)
        Me.TableLayoutPanel.Controls.Add(Me.KnTableViewArtist, 1, 0)
        Me.TableLayoutPanel.Controls.Add(Me.KnTableViewAlbum, 2, 0)
        Me.TableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.TableLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel.Name = "TableLayoutPanel"
        Me.TableLayoutPanel.RowCount = 1
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel.Size = New System.Drawing.Size(731, 150)
        Me.TableLayoutPanel.TabIndex = 0
        '
        'KnTableViewGenre
        '
        Me.KnTableViewGenre.AllowEmptySelection = False
        Me.KnTableViewGenre.AllowsMultipleSelection = False
        Me.KnTableViewGenre.AlternateBackgroundColour = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.KnTableViewGenre.AlternatingRowBackgrounds = False
        Me.KnTableViewGenre.AutoHideScrollBars = False
        Me.KnTableViewGenre.BackgroundColour = System.Drawing.Color.White
        Me.KnTableViewGenre.CornerCell = Nothing
        Me.KnTableViewGenre.DataSource = Nothing
        Me.KnTableViewGenre.DefaultRowHeight = 20
        Me.KnTableViewGenre.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KnTableViewGenre.DrawHorizontalGridLines = False
        Me.KnTableViewGenre.DrawVerticalGridLines = False
        Me.KnTableViewGenre.GridColour = System.Drawing.Color.LightGray
        Me.KnTableViewGenre.HeaderHeight = 18
        Me.KnTableViewGenre.HeaderSizingMode = KNControls.KNTableView.HeaderAutoSizing.KNAutoSizeFill
        Me.KnTableViewGenre.Location = New System.Drawing.Point(0, 0)
        Me.KnTableViewGenre.Margin = New System.Windows.Forms.Padding(0)
        Me.KnTableViewGenre.Name = "KnTableViewGenre"
        Me.KnTableViewGenre.SelectedRows = CType(resources.GetObject("KnTableViewGenre.SelectedRows"), System.Collections.ArrayList)
        Me.KnTableViewGenre.SelectionStyling = KNControls.KNTableView.SelectionStyle.KNGridlinesEndAtCell
        Me.KnTableViewGenre.Size = New System.Drawing.Size(243, 150)
        Me.KnTableViewGenre.TabIndex = 0
        Me.KnTableViewGenre.TableDelegate = Nothing
        '
        'KnTableViewArtist
        '
        Me.KnTableViewArtist.AllowEmptySelection = False
        Me.KnTableViewArtist.AllowsMultipleSelection = False
        Me.KnTableViewArtist.AlternateBackgroundColour = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.KnTableViewArtist.AlternatingRowBackgrounds = False
        Me.KnTableViewArtist.AutoHideScrollBars = False
        Me.KnTableViewArtist.BackgroundColour = System.Drawing.Color.White
        Me.KnTableViewArtist.CornerCell = Nothing
        Me.KnTableViewArtist.DataSource = Nothing
        Me.KnTableViewArtist.DefaultRowHeight = 20
        Me.KnTableViewArtist.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KnTableViewArtist.DrawHorizontalGridLines = False
        Me.KnTableViewArtist.DrawVerticalGridLines = False
        Me.KnTableViewArtist.GridColour = System.Drawing.Color.LightGray
        Me.KnTableViewArtist.HeaderHeight = 18
        Me.KnTableViewArtist.HeaderSizingMode = KNControls.KNTableView.HeaderAutoSizing.KNAutoSizeFill
        Me.KnTableViewArtist.Location = New System.Drawing.Point(243, 0)
        Me.KnTableViewArtist.Margin = New System.Windows.Forms.Padding(0)
        Me.KnTableViewArtist.Name = "KnTableViewArtist"
        Me.KnTableViewArtist.SelectedRows = CType(resources.GetObject("KnTableViewArtist.SelectedRows"), System.Collections.ArrayList)
        Me.KnTableViewArtist.SelectionStyling = KNControls.KNTableView.SelectionStyle.KNGridlinesEndAtCell
        Me.KnTableViewArtist.Size = New System.Drawing.Size(243, 150)
        Me.KnTableViewArtist.TabIndex = 1
        Me.KnTableViewArtist.TableDelegate = Nothing
        '
        'KnTableViewAlbum
        '
        Me.KnTableViewAlbum.AllowEmptySelection = False
        Me.KnTableViewAlbum.AllowsMultipleSelection = False
        Me.KnTableViewAlbum.AlternateBackgroundColour = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.KnTableViewAlbum.AlternatingRowBackgrounds = False
        Me.KnTableViewAlbum.AutoHideScrollBars = False
        Me.KnTableViewAlbum.BackgroundColour = System.Drawing.Color.White
        Me.KnTableViewAlbum.CornerCell = Nothing
        Me.KnTableViewAlbum.DataSource = Nothing
        Me.KnTableViewAlbum.DefaultRowHeight = 20
        Me.KnTableViewAlbum.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KnTableViewAlbum.DrawHorizontalGridLines = False
        Me.KnTableViewAlbum.DrawVerticalGridLines = False
        Me.KnTableViewAlbum.GridColour = System.Drawing.Color.LightGray
        Me.KnTableViewAlbum.HeaderHeight = 18
        Me.KnTableViewAlbum.HeaderSizingMode = KNControls.KNTableView.HeaderAutoSizing.KNAutoSizeFill
        Me.KnTableViewAlbum.Location = New System.Drawing.Point(486, 0)
        Me.KnTableViewAlbum.Margin = New System.Windows.Forms.Padding(0)
        Me.KnTableViewAlbum.Name = "KnTableViewAlbum"
        Me.KnTableViewAlbum.SelectedRows = CType(resources.GetObject("KnTableViewAlbum.SelectedRows"), System.Collections.ArrayList)
        Me.KnTableViewAlbum.SelectionStyling = KNControls.KNTableView.SelectionStyle.KNGridlinesEndAtCell
        Me.KnTableViewAlbum.Size = New System.Drawing.Size(245, 150)
        Me.KnTableViewAlbum.TabIndex = 2
        Me.KnTableViewAlbum.TableDelegate = Nothing
        '
        'KnTableViewTracks
        '
        Me.KnTableViewTracks.AllowEmptySelection = True
        Me.KnTableViewTracks.AllowsMultipleSelection = True
        Me.KnTableViewTracks.AlternateBackgroundColour = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.KnTableViewTracks.AlternatingRowBackgrounds = True
        Me.KnTableViewTracks.AutoHideScrollBars = False
        Me.KnTableViewTracks.BackgroundColour = System.Drawing.Color.White
        Me.KnTableViewTracks.ContextMenuStrip = Me.ContextMenuTracks
        Me.KnTableViewTracks.CornerCell = Nothing
        Me.KnTableViewTracks.DataSource = Nothing
        Me.KnTableViewTracks.DefaultRowHeight = 18
        Me.KnTableViewTracks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KnTableViewTracks.DrawHorizontalGridLines = False
        Me.KnTableViewTracks.DrawVerticalGridLines = False
        Me.KnTableViewTracks.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KnTableViewTracks.GridColour = System.Drawing.Color.LightGray
        Me.KnTableViewTracks.HeaderHeight = 18
        Me.KnTableViewTracks.HeaderSizingMode = KNControls.KNTableView.HeaderAutoSizing.KNAutoSizeFill
        Me.KnTableViewTracks.Location = New System.Drawing.Point(0, 0)
        Me.KnTableViewTracks.Name = "KnTableViewTracks"
        Me.KnTableViewTracks.SelectedRows = CType(resources.GetObject("KnTableViewTracks.SelectedRows"), System.Collections.ArrayList)
        Me.KnTableViewTracks.SelectionStyling = KNControls.KNTableView.SelectionStyle.KNGridlinesEndAtCell
        Me.KnTableViewTracks.Size = New System.Drawing.Size(731, 355)
        Me.KnTableViewTracks.TabIndex = 0
        Me.KnTableViewTracks.TableDelegate = Nothing
        '
        'ContextMenuTracks
        '
        Me.ContextMenuTracks.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectAllToolStripMenuItem, Me.DeselectStripMenuItem, Me.InvertSelectionToolStripMenuItem, Me.ToolStripMenuItem1, Me.QueueAllToolStripMenuItem, Me.UnqueueAllToolStripMenuItem, Me.ToolStripMenuItem2, Me.GetInfoToolStripMenuItem, Me.ToolStripMenuItem3, Me.ExportTrackListToolStripMenuItem})
        Me.ContextMenuTracks.Name = "ContextMenuTracks"
        Me.ContextMenuTracks.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ContextMenuTracks.Size = New System.Drawing.Size(175, 198)
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        Me.SelectAllToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.SelectAllToolStripMenuItem.ShowShortcutKeys = False
        Me.SelectAllToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.SelectAllToolStripMenuItem.Text = "Select &All"
        '
        'DeselectStripMenuItem
        '
        Me.DeselectStripMenuItem.Enabled = False
        Me.DeselectStripMenuItem.Name = "DeselectStripMenuItem"
        Me.DeselectStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.DeselectStripMenuItem.ShowShortcutKeys = False
        Me.DeselectStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.DeselectStripMenuItem.Text = "&Deselect"
        '
        'InvertSelectionToolStripMenuItem
        '
        Me.InvertSelectionToolStripMenuItem.Enabled = False
        Me.InvertSelectionToolStripMenuItem.Name = "InvertSelectionToolStripMenuItem"
        Me.InvertSelectionToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.InvertSelectionToolStripMenuItem.ShowShortcutKeys = False
        Me.InvertSelectionToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.InvertSelectionToolStripMenuItem.Text = "In&vert Selection"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(171, 6)
        '
        'QueueAllToolStripMenuItem
        '
        Me.QueueAllToolStripMenuItem.Name = "QueueAllToolStripMenuItem"
        Me.QueueAllToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.QueueAllToolStripMenuItem.Text = "&Queue All Music"
        '
        'UnqueueAllToolStripMenuItem
        '
        Me.UnqueueAllToolStripMenuItem.Name = "UnqueueAllToolStripMenuItem"
        Me.UnqueueAllToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.UnqueueAllToolStripMenuItem.Text = "&Unqueue All Music"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(171, 6)
        '
        'GetInfoToolStripMenuItem
        '
        Me.GetInfoToolStripMenuItem.Enabled = False
        Me.GetInfoToolStripMenuItem.Name = "GetInfoToolStripMenuItem"
        Me.GetInfoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.GetInfoToolStripMenuItem.ShowShortcutKeys = False
        Me.GetInfoToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.GetInfoToolStripMenuItem.Text = "Get &Info"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(171, 6)
        '
        'ExportTrackListToolStripMenuItem
        '
        Me.ExportTrackListToolStripMenuItem.Name = "ExportTrackListToolStripMenuItem"
        Me.ExportTrackListToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.ExportTrackListToolStripMenuItem.Text = "&Export Track List..."
        '
        'KNMusicProviderView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "KNMusicProviderView"
        Me.Size = New System.Drawing.Size(731, 514)
        Me.SplitContainer.Panel1.ResumeLayout(False)
        Me.SplitContainer.Panel2.ResumeLayout(False)
        Me.SplitContainer.ResumeLayout(False)
        Me.TableLayoutPanel.ResumeLayout(False)
        Me.ContextMenuTracks.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents KnTableViewTracks As KNControls.KNTableView
    Friend WithEvents TableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents KnTableViewGenre As KNControls.KNTableView
    Friend WithEvents KnTableViewArtist As KNControls.KNTableView
    Friend WithEvents KnTableViewAlbum As KNControls.KNTableView
    Friend WithEvents ContextMenuTracks As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SelectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeselectStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GetInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExportTrackListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InvertSelectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QueueAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnqueueAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator

End Class
