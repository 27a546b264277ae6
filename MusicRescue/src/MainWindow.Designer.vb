<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainWindow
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainWindow))
        Me.ImageListSource = New System.Windows.Forms.ImageList(Me.components)
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator
        Me.GetInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GetIPodInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.BeginCopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LastResortCopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripSeparator
        Me.QuitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeselectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InvertSelectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator
        Me.EditPresetsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator
        Me.PreferencesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RulesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.QuickRuleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator
        Me.BuildRulesetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ApplyRulesetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ApplyRule0ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator
        Me.QueueAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UnqueueAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem18 = New System.Windows.Forms.ToolStripSeparator
        Me.QueueSelectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UnqueueSelectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AdvancedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RescanITunesLibraryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator
        Me.ResetStatusCacheToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripSeparator
        Me.ShowCopyLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem19 = New System.Windows.Forms.ToolStripSeparator
        Me.ShowRuntimeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MusicRescueHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.MusicRescueWebsiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MusicToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator
        Me.RegisterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CheckForUpdatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MainMenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.ControlsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PlayPauseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator
        Me.NextTrackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PreviousTrackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripSeparator
        Me.ShuffleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem16 = New System.Windows.Forms.ToolStripSeparator
        Me.RepeatOffToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RepeatOneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RepeatAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem17 = New System.Windows.Forms.ToolStripSeparator
        Me.ShowCurrentTrackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.KnPanelMain = New KNPanel
        Me.KnPanelSourceSummary = New KNPanel
        Me.SourceList = New KNControls.KNTableView
        Me.KnSummaryPanel1 = New KNSummaryPanel
        Me.KnPanelBottom = New KNPanel
        Me.btnCopy = New KNControls.KNLeopardStyleHeaderButton
        Me.KnPanelTop = New KNPanel
        Me.KnBrowseButton1 = New KNBrowseButton
        Me.KnSearchfield1 = New KNSearchfield
        Me.MainMenuStrip1.SuspendLayout()
        Me.KnPanelSourceSummary.SuspendLayout()
        Me.KnPanelBottom.SuspendLayout()
        Me.KnPanelTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageListSource
        '
        Me.ImageListSource.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageListSource.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageListSource.TransparentColor = System.Drawing.Color.Transparent
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.ToolStripMenuItem4, Me.GetInfoToolStripMenuItem, Me.GetIPodInfoToolStripMenuItem, Me.ToolStripMenuItem2, Me.ExportToolStripMenuItem, Me.ToolStripMenuItem3, Me.BeginCopyToolStripMenuItem, Me.LastResortCopyToolStripMenuItem, Me.ToolStripMenuItem14, Me.QuitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 19)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.NewToolStripMenuItem.Text = "&New..."
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(210, 6)
        '
        'GetInfoToolStripMenuItem
        '
        Me.GetInfoToolStripMenuItem.Enabled = False
        Me.GetInfoToolStripMenuItem.Name = "GetInfoToolStripMenuItem"
        Me.GetInfoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.GetInfoToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.GetInfoToolStripMenuItem.Text = "Get Item &Info"
        '
        'GetIPodInfoToolStripMenuItem
        '
        Me.GetIPodInfoToolStripMenuItem.Name = "GetIPodInfoToolStripMenuItem"
        Me.GetIPodInfoToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.GetIPodInfoToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.GetIPodInfoToolStripMenuItem.Text = "Get i&Pod Info"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(210, 6)
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.ExportToolStripMenuItem.Text = "&Export Item List..."
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(210, 6)
        '
        'BeginCopyToolStripMenuItem
        '
        Me.BeginCopyToolStripMenuItem.Name = "BeginCopyToolStripMenuItem"
        Me.BeginCopyToolStripMenuItem.ShortcutKeyDisplayString = "Ctrl+Return"
        Me.BeginCopyToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.BeginCopyToolStripMenuItem.Text = "&Begin Copy..."
        '
        'LastResortCopyToolStripMenuItem
        '
        Me.LastResortCopyToolStripMenuItem.Name = "LastResortCopyToolStripMenuItem"
        Me.LastResortCopyToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.LastResortCopyToolStripMenuItem.Text = "&Last Resort Copy..."
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(210, 6)
        '
        'QuitToolStripMenuItem
        '
        Me.QuitToolStripMenuItem.Name = "QuitToolStripMenuItem"
        Me.QuitToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.QuitToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.QuitToolStripMenuItem.Text = "&Quit"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectAllToolStripMenuItem, Me.DeselectToolStripMenuItem, Me.InvertSelectionToolStripMenuItem, Me.ToolStripMenuItem6, Me.EditPresetsToolStripMenuItem, Me.ToolStripMenuItem11, Me.PreferencesToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(39, 19)
        Me.EditToolStripMenuItem.Text = "&Edit"
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        Me.SelectAllToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.SelectAllToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.SelectAllToolStripMenuItem.Text = "Select &All"
        '
        'DeselectToolStripMenuItem
        '
        Me.DeselectToolStripMenuItem.Enabled = False
        Me.DeselectToolStripMenuItem.Name = "DeselectToolStripMenuItem"
        Me.DeselectToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.DeselectToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.DeselectToolStripMenuItem.Text = "&Deselect"
        '
        'InvertSelectionToolStripMenuItem
        '
        Me.InvertSelectionToolStripMenuItem.Enabled = False
        Me.InvertSelectionToolStripMenuItem.Name = "InvertSelectionToolStripMenuItem"
        Me.InvertSelectionToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.InvertSelectionToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.InvertSelectionToolStripMenuItem.Text = "&Invert Selection"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(221, 6)
        '
        'EditPresetsToolStripMenuItem
        '
        Me.EditPresetsToolStripMenuItem.Name = "EditPresetsToolStripMenuItem"
        Me.EditPresetsToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.EditPresetsToolStripMenuItem.Text = "Edit Sorting Prese&ts..."
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(221, 6)
        '
        'PreferencesToolStripMenuItem
        '
        Me.PreferencesToolStripMenuItem.Name = "PreferencesToolStripMenuItem"
        Me.PreferencesToolStripMenuItem.ShortcutKeyDisplayString = "Ctrl+,"
        Me.PreferencesToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.PreferencesToolStripMenuItem.Text = "P&references..."
        '
        'RulesToolStripMenuItem
        '
        Me.RulesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.QuickRuleToolStripMenuItem, Me.ToolStripMenuItem7, Me.BuildRulesetToolStripMenuItem, Me.ApplyRulesetToolStripMenuItem, Me.ToolStripMenuItem8, Me.QueueAllToolStripMenuItem, Me.UnqueueAllToolStripMenuItem, Me.ToolStripMenuItem18, Me.QueueSelectionToolStripMenuItem, Me.UnqueueSelectionToolStripMenuItem})
        Me.RulesToolStripMenuItem.Name = "RulesToolStripMenuItem"
        Me.RulesToolStripMenuItem.Size = New System.Drawing.Size(54, 19)
        Me.RulesToolStripMenuItem.Text = "&Queue"
        '
        'QuickRuleToolStripMenuItem
        '
        Me.QuickRuleToolStripMenuItem.Name = "QuickRuleToolStripMenuItem"
        Me.QuickRuleToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.QuickRuleToolStripMenuItem.Size = New System.Drawing.Size(270, 22)
        Me.QuickRuleToolStripMenuItem.Text = "Quick &Rule..."
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(267, 6)
        '
        'BuildRulesetToolStripMenuItem
        '
        Me.BuildRulesetToolStripMenuItem.Name = "BuildRulesetToolStripMenuItem"
        Me.BuildRulesetToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.BuildRulesetToolStripMenuItem.Size = New System.Drawing.Size(270, 22)
        Me.BuildRulesetToolStripMenuItem.Text = "&Edit Rulesets..."
        '
        'ApplyRulesetToolStripMenuItem
        '
        Me.ApplyRulesetToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ApplyRule0ToolStripMenuItem})
        Me.ApplyRulesetToolStripMenuItem.Name = "ApplyRulesetToolStripMenuItem"
        Me.ApplyRulesetToolStripMenuItem.Size = New System.Drawing.Size(270, 22)
        Me.ApplyRulesetToolStripMenuItem.Text = "&Apply Ruleset"
        '
        'ApplyRule0ToolStripMenuItem
        '
        Me.ApplyRule0ToolStripMenuItem.Enabled = False
        Me.ApplyRule0ToolStripMenuItem.Name = "ApplyRule0ToolStripMenuItem"
        Me.ApplyRule0ToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.ApplyRule0ToolStripMenuItem.Text = "No Rulesets"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(267, 6)
        '
        'QueueAllToolStripMenuItem
        '
        Me.QueueAllToolStripMenuItem.Name = "QueueAllToolStripMenuItem"
        Me.QueueAllToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.QueueAllToolStripMenuItem.Size = New System.Drawing.Size(270, 22)
        Me.QueueAllToolStripMenuItem.Text = "Queue All"
        '
        'UnqueueAllToolStripMenuItem
        '
        Me.UnqueueAllToolStripMenuItem.Name = "UnqueueAllToolStripMenuItem"
        Me.UnqueueAllToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.UnqueueAllToolStripMenuItem.Size = New System.Drawing.Size(270, 22)
        Me.UnqueueAllToolStripMenuItem.Text = "Unqueue All"
        '
        'ToolStripMenuItem18
        '
        Me.ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        Me.ToolStripMenuItem18.Size = New System.Drawing.Size(267, 6)
        '
        'QueueSelectionToolStripMenuItem
        '
        Me.QueueSelectionToolStripMenuItem.Name = "QueueSelectionToolStripMenuItem"
        Me.QueueSelectionToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.QueueSelectionToolStripMenuItem.Size = New System.Drawing.Size(270, 22)
        Me.QueueSelectionToolStripMenuItem.Text = "Queue Selection"
        '
        'UnqueueSelectionToolStripMenuItem
        '
        Me.UnqueueSelectionToolStripMenuItem.Name = "UnqueueSelectionToolStripMenuItem"
        Me.UnqueueSelectionToolStripMenuItem.ShortcutKeys = CType((((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.UnqueueSelectionToolStripMenuItem.Size = New System.Drawing.Size(270, 22)
        Me.UnqueueSelectionToolStripMenuItem.Text = "Unqueue Selection"
        '
        'AdvancedToolStripMenuItem
        '
        Me.AdvancedToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RescanITunesLibraryToolStripMenuItem, Me.ToolStripMenuItem12, Me.ResetStatusCacheToolStripMenuItem, Me.ToolStripMenuItem13, Me.ShowCopyLogToolStripMenuItem, Me.ToolStripMenuItem19, Me.ShowRuntimeToolStripMenuItem})
        Me.AdvancedToolStripMenuItem.Name = "AdvancedToolStripMenuItem"
        Me.AdvancedToolStripMenuItem.Size = New System.Drawing.Size(72, 19)
        Me.AdvancedToolStripMenuItem.Text = "&Advanced"
        '
        'RescanITunesLibraryToolStripMenuItem
        '
        Me.RescanITunesLibraryToolStripMenuItem.Name = "RescanITunesLibraryToolStripMenuItem"
        Me.RescanITunesLibraryToolStripMenuItem.Size = New System.Drawing.Size(256, 22)
        Me.RescanITunesLibraryToolStripMenuItem.Text = "Refresh &iTunes Library Information"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(253, 6)
        '
        'ResetStatusCacheToolStripMenuItem
        '
        Me.ResetStatusCacheToolStripMenuItem.Name = "ResetStatusCacheToolStripMenuItem"
        Me.ResetStatusCacheToolStripMenuItem.Size = New System.Drawing.Size(256, 22)
        Me.ResetStatusCacheToolStripMenuItem.Text = "Reset &Track Statuses"
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(253, 6)
        '
        'ShowCopyLogToolStripMenuItem
        '
        Me.ShowCopyLogToolStripMenuItem.Name = "ShowCopyLogToolStripMenuItem"
        Me.ShowCopyLogToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.ShowCopyLogToolStripMenuItem.Size = New System.Drawing.Size(256, 22)
        Me.ShowCopyLogToolStripMenuItem.Text = "Show Copy &Logs"
        '
        'ToolStripMenuItem19
        '
        Me.ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        Me.ToolStripMenuItem19.Size = New System.Drawing.Size(253, 6)
        '
        'ShowRuntimeToolStripMenuItem
        '
        Me.ShowRuntimeToolStripMenuItem.Name = "ShowRuntimeToolStripMenuItem"
        Me.ShowRuntimeToolStripMenuItem.Size = New System.Drawing.Size(256, 22)
        Me.ShowRuntimeToolStripMenuItem.Text = "Show &Runtime Information"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MusicRescueHelpToolStripMenuItem, Me.ToolStripMenuItem1, Me.MusicRescueWebsiteToolStripMenuItem, Me.MusicToolStripMenuItem, Me.ToolStripMenuItem10, Me.RegisterToolStripMenuItem, Me.CheckForUpdatesToolStripMenuItem, Me.ToolStripMenuItem9, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 19)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'MusicRescueHelpToolStripMenuItem
        '
        Me.MusicRescueHelpToolStripMenuItem.Name = "MusicRescueHelpToolStripMenuItem"
        Me.MusicRescueHelpToolStripMenuItem.ShortcutKeyDisplayString = ""
        Me.MusicRescueHelpToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
        Me.MusicRescueHelpToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.MusicRescueHelpToolStripMenuItem.Text = "Music Rescue &Help"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(217, 6)
        '
        'MusicRescueWebsiteToolStripMenuItem
        '
        Me.MusicRescueWebsiteToolStripMenuItem.Name = "MusicRescueWebsiteToolStripMenuItem"
        Me.MusicRescueWebsiteToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.MusicRescueWebsiteToolStripMenuItem.Text = "Music Rescue &Web Site"
        '
        'MusicToolStripMenuItem
        '
        Me.MusicToolStripMenuItem.Name = "MusicToolStripMenuItem"
        Me.MusicToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.MusicToolStripMenuItem.Text = "&Music Rescue Support Site"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(217, 6)
        '
        'RegisterToolStripMenuItem
        '
        Me.RegisterToolStripMenuItem.Name = "RegisterToolStripMenuItem"
        Me.RegisterToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.RegisterToolStripMenuItem.Text = "Registration..."
        '
        'CheckForUpdatesToolStripMenuItem
        '
        Me.CheckForUpdatesToolStripMenuItem.Name = "CheckForUpdatesToolStripMenuItem"
        Me.CheckForUpdatesToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.CheckForUpdatesToolStripMenuItem.Text = "Check for Updates..."
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(217, 6)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.AboutToolStripMenuItem.Text = "&About Music Rescue"
        '
        'MainMenuStrip1
        '
        Me.MainMenuStrip1.GripMargin = New System.Windows.Forms.Padding(0)
        Me.MainMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.ControlsToolStripMenuItem, Me.RulesToolStripMenuItem, Me.AdvancedToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MainMenuStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.MainMenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenuStrip1.Name = "MainMenuStrip1"
        Me.MainMenuStrip1.Padding = New System.Windows.Forms.Padding(4, 1, 0, 1)
        Me.MainMenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MainMenuStrip1.Size = New System.Drawing.Size(884, 21)
        Me.MainMenuStrip1.TabIndex = 0
        Me.MainMenuStrip1.Text = "MenuStrip1"
        '
        'ControlsToolStripMenuItem
        '
        Me.ControlsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PlayPauseToolStripMenuItem, Me.ToolStripMenuItem5, Me.NextTrackToolStripMenuItem, Me.PreviousTrackToolStripMenuItem, Me.ToolStripMenuItem15, Me.ShuffleToolStripMenuItem, Me.ToolStripMenuItem16, Me.RepeatOffToolStripMenuItem, Me.RepeatOneToolStripMenuItem, Me.RepeatAllToolStripMenuItem, Me.ToolStripMenuItem17, Me.ShowCurrentTrackToolStripMenuItem})
        Me.ControlsToolStripMenuItem.Name = "ControlsToolStripMenuItem"
        Me.ControlsToolStripMenuItem.Size = New System.Drawing.Size(64, 19)
        Me.ControlsToolStripMenuItem.Text = "&Controls"
        '
        'PlayPauseToolStripMenuItem
        '
        Me.PlayPauseToolStripMenuItem.Enabled = False
        Me.PlayPauseToolStripMenuItem.Name = "PlayPauseToolStripMenuItem"
        Me.PlayPauseToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.PlayPauseToolStripMenuItem.Text = "&Play/Pause"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(215, 6)
        '
        'NextTrackToolStripMenuItem
        '
        Me.NextTrackToolStripMenuItem.Enabled = False
        Me.NextTrackToolStripMenuItem.Name = "NextTrackToolStripMenuItem"
        Me.NextTrackToolStripMenuItem.ShortcutKeyDisplayString = "Ctrl+Right"
        Me.NextTrackToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.NextTrackToolStripMenuItem.Text = "&Next Track"
        '
        'PreviousTrackToolStripMenuItem
        '
        Me.PreviousTrackToolStripMenuItem.Enabled = False
        Me.PreviousTrackToolStripMenuItem.Name = "PreviousTrackToolStripMenuItem"
        Me.PreviousTrackToolStripMenuItem.ShortcutKeyDisplayString = "Ctrl+Left"
        Me.PreviousTrackToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.PreviousTrackToolStripMenuItem.Text = "&Previous Track"
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.Size = New System.Drawing.Size(215, 6)
        '
        'ShuffleToolStripMenuItem
        '
        Me.ShuffleToolStripMenuItem.Name = "ShuffleToolStripMenuItem"
        Me.ShuffleToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.ShuffleToolStripMenuItem.Text = "&Shuffle"
        '
        'ToolStripMenuItem16
        '
        Me.ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        Me.ToolStripMenuItem16.Size = New System.Drawing.Size(215, 6)
        '
        'RepeatOffToolStripMenuItem
        '
        Me.RepeatOffToolStripMenuItem.Checked = True
        Me.RepeatOffToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.RepeatOffToolStripMenuItem.Name = "RepeatOffToolStripMenuItem"
        Me.RepeatOffToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.RepeatOffToolStripMenuItem.Text = "Repeat &Off"
        '
        'RepeatOneToolStripMenuItem
        '
        Me.RepeatOneToolStripMenuItem.Name = "RepeatOneToolStripMenuItem"
        Me.RepeatOneToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.RepeatOneToolStripMenuItem.Text = "Repeat O&ne"
        '
        'RepeatAllToolStripMenuItem
        '
        Me.RepeatAllToolStripMenuItem.Name = "RepeatAllToolStripMenuItem"
        Me.RepeatAllToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.RepeatAllToolStripMenuItem.Text = "Repeat &All"
        '
        'ToolStripMenuItem17
        '
        Me.ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        Me.ToolStripMenuItem17.Size = New System.Drawing.Size(215, 6)
        '
        'ShowCurrentTrackToolStripMenuItem
        '
        Me.ShowCurrentTrackToolStripMenuItem.Enabled = False
        Me.ShowCurrentTrackToolStripMenuItem.Name = "ShowCurrentTrackToolStripMenuItem"
        Me.ShowCurrentTrackToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.ShowCurrentTrackToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.ShowCurrentTrackToolStripMenuItem.Text = "Show &Current Track"
        '
        'KnPanelMain
        '
        Me.KnPanelMain.BackColor = System.Drawing.SystemColors.Control
        Me.KnPanelMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KnPanelMain.DrawGradient = False
        Me.KnPanelMain.Location = New System.Drawing.Point(181, 81)
        Me.KnPanelMain.Name = "KnPanelMain"
        Me.KnPanelMain.Size = New System.Drawing.Size(703, 555)
        Me.KnPanelMain.TabIndex = 2
        '
        'KnPanelSourceSummary
        '
        Me.KnPanelSourceSummary.Controls.Add(Me.SourceList)
        Me.KnPanelSourceSummary.Controls.Add(Me.KnSummaryPanel1)
        Me.KnPanelSourceSummary.Dock = System.Windows.Forms.DockStyle.Left
        Me.KnPanelSourceSummary.DrawGradient = True
        Me.KnPanelSourceSummary.Location = New System.Drawing.Point(0, 81)
        Me.KnPanelSourceSummary.Name = "KnPanelSourceSummary"
        Me.KnPanelSourceSummary.Padding = New System.Windows.Forms.Padding(0, 1, 1, 0)
        Me.KnPanelSourceSummary.Size = New System.Drawing.Size(181, 555)
        Me.KnPanelSourceSummary.TabIndex = 1
        '
        'SourceList
        '
        Me.SourceList.AllowEmptySelection = False
        Me.SourceList.AllowsMultipleSelection = False
        Me.SourceList.AlternateBackgroundColour = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.SourceList.AlternatingRowBackgrounds = False
        Me.SourceList.AutoHideScrollBars = True
        Me.SourceList.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.SourceList.BackgroundColour = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.SourceList.CornerCell = Nothing
        Me.SourceList.DataSource = Nothing
        Me.SourceList.DefaultRowHeight = 20
        Me.SourceList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SourceList.DrawHorizontalGridLines = False
        Me.SourceList.DrawVerticalGridLines = False
        Me.SourceList.GridColour = System.Drawing.Color.LightGray
        Me.SourceList.HeaderHeight = 0
        Me.SourceList.HeaderSizingMode = CType(2, KNControls.KNTableView.HeaderAutoSizing)
        Me.SourceList.Location = New System.Drawing.Point(0, 1)
        Me.SourceList.Margin = New System.Windows.Forms.Padding(4)
        Me.SourceList.Name = "SourceList"
        Me.SourceList.SelectedRows = CType(resources.GetObject("SourceList.SelectedRows"), System.Collections.ArrayList)
        Me.SourceList.SelectionStyling = CType(1, KNControls.KNTableView.SelectionStyle)
        Me.SourceList.Size = New System.Drawing.Size(180, 362)
        Me.SourceList.TabIndex = 0
        Me.SourceList.TableDelegate = Nothing
        '
        'KnSummaryPanel1
        '
        Me.KnSummaryPanel1.BackColor = System.Drawing.Color.White
        Me.KnSummaryPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.KnSummaryPanel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KnSummaryPanel1.HeaderButtonImage = CType(resources.GetObject("KnSummaryPanel1.HeaderButtonImage"), System.Drawing.Bitmap)
        Me.KnSummaryPanel1.HeaderButtonImageAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.KnSummaryPanel1.Location = New System.Drawing.Point(0, 363)
        Me.KnSummaryPanel1.Margin = New System.Windows.Forms.Padding(2)
        Me.KnSummaryPanel1.Name = "KnSummaryPanel1"
        Me.KnSummaryPanel1.Size = New System.Drawing.Size(180, 192)
        Me.KnSummaryPanel1.SummaryPanelMode = KNSummaryPanel.SummaryPanelModeEnum.kSummaryPanelSelection
        Me.KnSummaryPanel1.TabIndex = 1
        '
        'KnPanelBottom
        '
        Me.KnPanelBottom.Controls.Add(Me.btnCopy)
        Me.KnPanelBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.KnPanelBottom.DrawGradient = True
        Me.KnPanelBottom.Location = New System.Drawing.Point(0, 636)
        Me.KnPanelBottom.Name = "KnPanelBottom"
        Me.KnPanelBottom.Size = New System.Drawing.Size(884, 28)
        Me.KnPanelBottom.TabIndex = 3
        '
        'btnCopy
        '
        Me.btnCopy.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnCopy.Borders = 15
        Me.btnCopy.CustomEndColor = System.Drawing.Color.Empty
        Me.btnCopy.CustomStartColor = System.Drawing.Color.Empty
        Me.btnCopy.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCopy.Image = Nothing
        Me.btnCopy.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCopy.Location = New System.Drawing.Point(768, 4)
        Me.btnCopy.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(100, 20)
        Me.btnCopy.Style = CType(1, KNControls.KNLeopardStyleHeaderButton.ButtonStyleEnum)
        Me.btnCopy.TabIndex = 0
        Me.btnCopy.Text = "Begin Copy..."
        Me.btnCopy.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'KnPanelTop
        '
        Me.KnPanelTop.Controls.Add(Me.KnBrowseButton1)
        Me.KnPanelTop.Controls.Add(Me.KnSearchfield1)
        Me.KnPanelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.KnPanelTop.DrawGradient = True
        Me.KnPanelTop.Location = New System.Drawing.Point(0, 21)
        Me.KnPanelTop.Name = "KnPanelTop"
        Me.KnPanelTop.Size = New System.Drawing.Size(884, 60)
        Me.KnPanelTop.TabIndex = 0
        '
        'KnBrowseButton1
        '
        Me.KnBrowseButton1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.KnBrowseButton1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KnBrowseButton1.Location = New System.Drawing.Point(642, 9)
        Me.KnBrowseButton1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.KnBrowseButton1.Name = "KnBrowseButton1"
        Me.KnBrowseButton1.Size = New System.Drawing.Size(59, 48)
        Me.KnBrowseButton1.TabIndex = 3
        Me.KnBrowseButton1.TabStop = False
        '
        'KnSearchfield1
        '
        Me.KnSearchfield1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KnSearchfield1.BackColor = System.Drawing.Color.White
        Me.KnSearchfield1.DisplayFocusGlow = False
        Me.KnSearchfield1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KnSearchfield1.Location = New System.Drawing.Point(708, 14)
        Me.KnSearchfield1.Margin = New System.Windows.Forms.Padding(0)
        Me.KnSearchfield1.Name = "KnSearchfield1"
        Me.KnSearchfield1.Size = New System.Drawing.Size(160, 22)
        Me.KnSearchfield1.TabIndex = 0
        '
        'MainWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(884, 664)
        Me.Controls.Add(Me.KnPanelMain)
        Me.Controls.Add(Me.KnPanelSourceSummary)
        Me.Controls.Add(Me.KnPanelBottom)
        Me.Controls.Add(Me.KnPanelTop)
        Me.Controls.Add(Me.MainMenuStrip1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(699, 501)
        Me.Name = "MainWindow"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Music Rescue 4: "
        Me.MainMenuStrip1.ResumeLayout(False)
        Me.MainMenuStrip1.PerformLayout()
        Me.KnPanelSourceSummary.ResumeLayout(False)
        Me.KnPanelBottom.ResumeLayout(False)
        Me.KnPanelTop.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ImageListSource As System.Windows.Forms.ImageList
    Friend WithEvents KnPanelTop As KNPanel
    Friend WithEvents KnPanelSourceSummary As KNPanel
    Friend WithEvents SourceList As KNControls.KNTableView
    Friend WithEvents KnPanelMain As KNPanel
    Friend WithEvents KnPanelBottom As KNPanel
    Friend WithEvents btnCopy As KNControls.KNLeopardStyleHeaderButton
    Friend WithEvents KnSearchfield1 As KNSearchfield
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GetInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GetIPodInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LastResortCopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BeginCopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents QuitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeselectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InvertSelectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EditPresetsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PreferencesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RulesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QuickRuleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BuildRulesetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ApplyRulesetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ApplyRule0ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents QueueAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnqueueAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AdvancedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RescanITunesLibraryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ResetStatusCacheToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ShowCopyLogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MusicRescueHelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MusicRescueWebsiteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MusicToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RegisterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckForUpdatesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainMenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents KnBrowseButton1 As KNBrowseButton
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ControlsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PlayPauseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NextTrackToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PreviousTrackToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ShuffleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RepeatOffToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RepeatOneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RepeatAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QueueSelectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnqueueSelectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ShowCurrentTrackToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents KnSummaryPanel1 As KNSummaryPanel
    Friend WithEvents ShowRuntimeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem19 As System.Windows.Forms.ToolStripSeparator

End Class
