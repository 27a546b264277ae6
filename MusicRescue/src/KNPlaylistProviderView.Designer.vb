<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNPlaylistProviderView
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KNPlaylistProviderView))
        Me.ContextMenuTracks = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeselectStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InvertSelectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.QueueAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UnqueueAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.GetInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportTrackListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KnTableViewTracks = New KNControls.KNTableView()
        Me.KnPanelTop = New KNPanel()
        Me.KnTableViewRules = New KNControls.KNTableView()
        Me.KnPanelRules = New KNPanel()
        Me.lblOptions = New System.Windows.Forms.Label()
        Me.lblOptionsLbl = New System.Windows.Forms.Label()
        Me.ContextMenuTracks.SuspendLayout()
        Me.KnPanelTop.SuspendLayout()
        Me.KnPanelRules.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuTracks
        '
        Me.ContextMenuTracks.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectAllToolStripMenuItem, Me.DeselectStripMenuItem, Me.InvertSelectionToolStripMenuItem, Me.ToolStripMenuItem1, Me.QueueAllToolStripMenuItem, Me.UnqueueAllToolStripMenuItem, Me.ToolStripMenuItem2, Me.GetInfoToolStripMenuItem, Me.ToolStripMenuItem3, Me.ExportTrackListToolStripMenuItem})
        Me.ContextMenuTracks.Name = "ContextMenuTracks"
        Me.ContextMenuTracks.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ContextMenuTracks.Size = New System.Drawing.Size(170, 176)
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        Me.SelectAllToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.SelectAllToolStripMenuItem.ShowShortcutKeys = False
        Me.SelectAllToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.SelectAllToolStripMenuItem.Text = "Select &All"
        '
        'DeselectStripMenuItem
        '
        Me.DeselectStripMenuItem.Enabled = False
        Me.DeselectStripMenuItem.Name = "DeselectStripMenuItem"
        Me.DeselectStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.DeselectStripMenuItem.ShowShortcutKeys = False
        Me.DeselectStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.DeselectStripMenuItem.Text = "&Deselect"
        '
        'InvertSelectionToolStripMenuItem
        '
        Me.InvertSelectionToolStripMenuItem.Enabled = False
        Me.InvertSelectionToolStripMenuItem.Name = "InvertSelectionToolStripMenuItem"
        Me.InvertSelectionToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.InvertSelectionToolStripMenuItem.ShowShortcutKeys = False
        Me.InvertSelectionToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.InvertSelectionToolStripMenuItem.Text = "In&vert Selection"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(166, 6)
        '
        'QueueAllToolStripMenuItem
        '
        Me.QueueAllToolStripMenuItem.Name = "QueueAllToolStripMenuItem"
        Me.QueueAllToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.QueueAllToolStripMenuItem.Text = "Queue All"
        '
        'UnqueueAllToolStripMenuItem
        '
        Me.UnqueueAllToolStripMenuItem.Name = "UnqueueAllToolStripMenuItem"
        Me.UnqueueAllToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.UnqueueAllToolStripMenuItem.Text = "Unqueue All"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(166, 6)
        '
        'GetInfoToolStripMenuItem
        '
        Me.GetInfoToolStripMenuItem.Enabled = False
        Me.GetInfoToolStripMenuItem.Name = "GetInfoToolStripMenuItem"
        Me.GetInfoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.GetInfoToolStripMenuItem.ShowShortcutKeys = False
        Me.GetInfoToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.GetInfoToolStripMenuItem.Text = "Get &Info"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(166, 6)
        '
        'ExportTrackListToolStripMenuItem
        '
        Me.ExportTrackListToolStripMenuItem.Name = "ExportTrackListToolStripMenuItem"
        Me.ExportTrackListToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.ExportTrackListToolStripMenuItem.Text = "&Export Track List..."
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
        Me.KnTableViewTracks.HeaderSizingMode = KNControls.KNTableView.HeaderAutoSizing.LastColumnAutoSize
        Me.KnTableViewTracks.Location = New System.Drawing.Point(0, 100)
        Me.KnTableViewTracks.Name = "KnTableViewTracks"
        Me.KnTableViewTracks.SelectedRows = CType(resources.GetObject("KnTableViewTracks.SelectedRows"), System.Collections.ArrayList)
        Me.KnTableViewTracks.SelectionStyling = KNControls.KNTableView.SelectionStyle.Normal
        Me.KnTableViewTracks.Size = New System.Drawing.Size(731, 414)
        Me.KnTableViewTracks.TabIndex = 1
        Me.KnTableViewTracks.TableDelegate = Nothing
        '
        'KnPanelTop
        '
        Me.KnPanelTop.Controls.Add(Me.KnTableViewRules)
        Me.KnPanelTop.Controls.Add(Me.KnPanelRules)
        Me.KnPanelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.KnPanelTop.DrawGradient = False
        Me.KnPanelTop.Location = New System.Drawing.Point(0, 0)
        Me.KnPanelTop.Name = "KnPanelTop"
        Me.KnPanelTop.Size = New System.Drawing.Size(731, 100)
        Me.KnPanelTop.TabIndex = 2
        '
        'KnTableViewRules
        '
        Me.KnTableViewRules.AllowEmptySelection = True
        Me.KnTableViewRules.AllowsMultipleSelection = False
        Me.KnTableViewRules.AlternateBackgroundColour = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.KnTableViewRules.AlternatingRowBackgrounds = True
        Me.KnTableViewRules.AutoHideScrollBars = True
        Me.KnTableViewRules.BackgroundColour = System.Drawing.Color.White
        Me.KnTableViewRules.CornerCell = Nothing
        Me.KnTableViewRules.DataSource = Nothing
        Me.KnTableViewRules.DefaultRowHeight = 20
        Me.KnTableViewRules.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KnTableViewRules.DrawHorizontalGridLines = False
        Me.KnTableViewRules.DrawVerticalGridLines = False
        Me.KnTableViewRules.GridColour = System.Drawing.Color.LightGray
        Me.KnTableViewRules.HeaderHeight = 18
        Me.KnTableViewRules.HeaderSizingMode = KNControls.KNTableView.HeaderAutoSizing.LastColumnAutoSize
        Me.KnTableViewRules.Location = New System.Drawing.Point(0, 0)
        Me.KnTableViewRules.Name = "KnTableViewRules"
        Me.KnTableViewRules.SelectedRows = CType(resources.GetObject("KnTableViewRules.SelectedRows"), System.Collections.ArrayList)
        Me.KnTableViewRules.SelectionStyling = KNControls.KNTableView.SelectionStyle.Normal
        Me.KnTableViewRules.Size = New System.Drawing.Size(370, 100)
        Me.KnTableViewRules.TabIndex = 0
        Me.KnTableViewRules.TableDelegate = Nothing
        '
        'KnPanelRules
        '
        Me.KnPanelRules.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.KnPanelRules.Controls.Add(Me.lblOptions)
        Me.KnPanelRules.Controls.Add(Me.lblOptionsLbl)
        Me.KnPanelRules.Dock = System.Windows.Forms.DockStyle.Right
        Me.KnPanelRules.DrawGradient = False
        Me.KnPanelRules.Location = New System.Drawing.Point(370, 0)
        Me.KnPanelRules.Name = "KnPanelRules"
        Me.KnPanelRules.Size = New System.Drawing.Size(361, 100)
        Me.KnPanelRules.TabIndex = 1
        '
        'lblOptions
        '
        Me.lblOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOptions.AutoEllipsis = True
        Me.lblOptions.Location = New System.Drawing.Point(21, 29)
        Me.lblOptions.Name = "lblOptions"
        Me.lblOptions.Size = New System.Drawing.Size(324, 66)
        Me.lblOptions.TabIndex = 2
        '
        'lblOptionsLbl
        '
        Me.lblOptionsLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOptionsLbl.AutoSize = True
        Me.lblOptionsLbl.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOptionsLbl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblOptionsLbl.Location = New System.Drawing.Point(8, 8)
        Me.lblOptionsLbl.Name = "lblOptionsLbl"
        Me.lblOptionsLbl.Size = New System.Drawing.Size(50, 13)
        Me.lblOptionsLbl.TabIndex = 1
        Me.lblOptionsLbl.Text = "Options"
        '
        'KNPlaylistProviderView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.KnTableViewTracks)
        Me.Controls.Add(Me.KnPanelTop)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "KNPlaylistProviderView"
        Me.Size = New System.Drawing.Size(731, 514)
        Me.ContextMenuTracks.ResumeLayout(False)
        Me.KnPanelTop.ResumeLayout(False)
        Me.KnPanelRules.ResumeLayout(False)
        Me.KnPanelRules.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ContextMenuTracks As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SelectAllToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DeselectStripMenuItem As ToolStripMenuItem
    Friend WithEvents GetInfoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripSeparator
    Friend WithEvents ExportTrackListToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents InvertSelectionToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As ToolStripSeparator
    Friend WithEvents KnTableViewTracks As KNControls.KNTableView
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents QueueAllToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents UnqueueAllToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents KnTableViewRules As KNControls.KNTableView
    Friend WithEvents KnPanelRules As KNPanel
    Friend WithEvents lblOptions As Label
    Friend WithEvents lblOptionsLbl As Label
    Friend WithEvents KnPanelTop As KNPanel

End Class
