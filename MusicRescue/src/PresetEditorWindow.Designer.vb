<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PresetEditorWindow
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PresetEditorWindow))
        Me.PresetList = New KNControls.KNTableView()
        Me.pnlPreset = New System.Windows.Forms.Panel()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.KnButtonDefault = New KNControls.KNLeopardStyleHeaderButton()
        Me.KnButtonRemove = New KNControls.KNLeopardStyleHeaderButton()
        Me.KnButtonAdd = New KNControls.KNLeopardStyleHeaderButton()
        Me.pnlTokens = New System.Windows.Forms.Panel()
        Me.LblFileInfo = New System.Windows.Forms.Label()
        Me.lblTrackInfo = New System.Windows.Forms.Label()
        Me.KnTableViewTokenPalette = New KNControls.KNTableView()
        Me.pnlFolderStructure = New System.Windows.Forms.Panel()
        Me.pnlFolderControls = New System.Windows.Forms.Panel()
        Me.lblFolderStructure = New System.Windows.Forms.Label()
        Me.pnlFileName = New System.Windows.Forms.Panel()
        Me.pnlFilenameControl = New System.Windows.Forms.Panel()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.pnlFolderAndFile = New System.Windows.Forms.Panel()
        Me.pnlNoPresets = New System.Windows.Forms.Panel()
        Me.lblNoPresets = New System.Windows.Forms.Label()
        Me.pnlPreset.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.pnlTokens.SuspendLayout()
        Me.pnlFolderStructure.SuspendLayout()
        Me.pnlFileName.SuspendLayout()
        Me.pnlFolderAndFile.SuspendLayout()
        Me.pnlNoPresets.SuspendLayout()
        Me.SuspendLayout()
        '
        'PresetList
        '
        Me.PresetList.AllowEmptySelection = False
        Me.PresetList.AllowsMultipleSelection = False
        Me.PresetList.AlternateBackgroundColour = System.Drawing.Color.Empty
        Me.PresetList.AlternatingRowBackgrounds = False
        Me.PresetList.AutoHideScrollBars = True
        Me.PresetList.BackgroundColour = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.PresetList.CornerCell = Nothing
        Me.PresetList.DataSource = Nothing
        Me.PresetList.DefaultRowHeight = 18
        Me.PresetList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PresetList.DrawHorizontalGridLines = False
        Me.PresetList.DrawVerticalGridLines = False
        Me.PresetList.GridColour = System.Drawing.Color.LightGray
        Me.PresetList.HeaderHeight = 18
        Me.PresetList.HeaderSizingMode = KNControls.KNTableView.HeaderAutoSizing.None
        Me.PresetList.Location = New System.Drawing.Point(0, 0)
        Me.PresetList.Margin = New System.Windows.Forms.Padding(4)
        Me.PresetList.Name = "PresetList"
        Me.PresetList.SelectedRows = CType(resources.GetObject("PresetList.SelectedRows"), System.Collections.ArrayList)
        Me.PresetList.SelectionStyling = KNControls.KNTableView.SelectionStyle.Normal
        Me.PresetList.Size = New System.Drawing.Size(159, 371)
        Me.PresetList.TabIndex = 0
        Me.PresetList.TableDelegate = Nothing
        '
        'pnlPreset
        '
        Me.pnlPreset.Controls.Add(Me.PresetList)
        Me.pnlPreset.Controls.Add(Me.pnlButtons)
        Me.pnlPreset.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlPreset.Location = New System.Drawing.Point(0, 0)
        Me.pnlPreset.Name = "pnlPreset"
        Me.pnlPreset.Padding = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.pnlPreset.Size = New System.Drawing.Size(160, 391)
        Me.pnlPreset.TabIndex = 0
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.KnButtonDefault)
        Me.pnlButtons.Controls.Add(Me.KnButtonRemove)
        Me.pnlButtons.Controls.Add(Me.KnButtonAdd)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 371)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(159, 20)
        Me.pnlButtons.TabIndex = 2
        '
        'KnButtonDefault
        '
        Me.KnButtonDefault.Borders = CType(9, Byte)
        Me.KnButtonDefault.CustomEndColor = System.Drawing.Color.Empty
        Me.KnButtonDefault.CustomStartColor = System.Drawing.Color.Empty
        Me.KnButtonDefault.Enabled = False
        Me.KnButtonDefault.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KnButtonDefault.Image = Nothing
        Me.KnButtonDefault.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.KnButtonDefault.Location = New System.Drawing.Point(53, 0)
        Me.KnButtonDefault.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.KnButtonDefault.Name = "KnButtonDefault"
        Me.KnButtonDefault.Size = New System.Drawing.Size(107, 20)
        Me.KnButtonDefault.Style = KNControls.KNLeopardStyleHeaderButton.ButtonStyleEnum.Push
        Me.KnButtonDefault.TabIndex = 2
        Me.KnButtonDefault.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'KnButtonRemove
        '
        Me.KnButtonRemove.Borders = CType(15, Byte)
        Me.KnButtonRemove.CustomEndColor = System.Drawing.Color.Empty
        Me.KnButtonRemove.CustomStartColor = System.Drawing.Color.Empty
        Me.KnButtonRemove.Enabled = False
        Me.KnButtonRemove.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KnButtonRemove.Image = Global.MusicRescue.My.Resources.Resources.Remove
        Me.KnButtonRemove.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.KnButtonRemove.Location = New System.Drawing.Point(25, 0)
        Me.KnButtonRemove.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.KnButtonRemove.Name = "KnButtonRemove"
        Me.KnButtonRemove.Size = New System.Drawing.Size(28, 20)
        Me.KnButtonRemove.Style = KNControls.KNLeopardStyleHeaderButton.ButtonStyleEnum.Push
        Me.KnButtonRemove.TabIndex = 1
        Me.KnButtonRemove.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'KnButtonAdd
        '
        Me.KnButtonAdd.Borders = CType(11, Byte)
        Me.KnButtonAdd.CustomEndColor = System.Drawing.Color.Empty
        Me.KnButtonAdd.CustomStartColor = System.Drawing.Color.Empty
        Me.KnButtonAdd.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KnButtonAdd.Image = Global.MusicRescue.My.Resources.Resources.Add
        Me.KnButtonAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.KnButtonAdd.Location = New System.Drawing.Point(0, 0)
        Me.KnButtonAdd.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.KnButtonAdd.Name = "KnButtonAdd"
        Me.KnButtonAdd.Size = New System.Drawing.Size(25, 20)
        Me.KnButtonAdd.Style = KNControls.KNLeopardStyleHeaderButton.ButtonStyleEnum.Push
        Me.KnButtonAdd.TabIndex = 0
        Me.KnButtonAdd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlTokens
        '
        Me.pnlTokens.AllowDrop = True
        Me.pnlTokens.BackColor = System.Drawing.SystemColors.ControlLight
        Me.pnlTokens.Controls.Add(Me.LblFileInfo)
        Me.pnlTokens.Controls.Add(Me.lblTrackInfo)
        Me.pnlTokens.Controls.Add(Me.KnTableViewTokenPalette)
        Me.pnlTokens.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTokens.Location = New System.Drawing.Point(160, 181)
        Me.pnlTokens.Name = "pnlTokens"
        Me.pnlTokens.Size = New System.Drawing.Size(564, 210)
        Me.pnlTokens.TabIndex = 0
        Me.pnlTokens.TabStop = True
        '
        'LblFileInfo
        '
        Me.LblFileInfo.AutoSize = True
        Me.LblFileInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFileInfo.ForeColor = System.Drawing.Color.DimGray
        Me.LblFileInfo.Location = New System.Drawing.Point(372, 18)
        Me.LblFileInfo.Name = "LblFileInfo"
        Me.LblFileInfo.Size = New System.Drawing.Size(97, 13)
        Me.LblFileInfo.TabIndex = 7
        Me.LblFileInfo.Text = "File Information"
        '
        'lblTrackInfo
        '
        Me.lblTrackInfo.AutoSize = True
        Me.lblTrackInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTrackInfo.ForeColor = System.Drawing.Color.DimGray
        Me.lblTrackInfo.Location = New System.Drawing.Point(34, 18)
        Me.lblTrackInfo.Name = "lblTrackInfo"
        Me.lblTrackInfo.Size = New System.Drawing.Size(110, 13)
        Me.lblTrackInfo.TabIndex = 1
        Me.lblTrackInfo.Text = "Track Information"
        '
        'KnTableViewTokenPalette
        '
        Me.KnTableViewTokenPalette.AllowEmptySelection = True
        Me.KnTableViewTokenPalette.AllowsMultipleSelection = False
        Me.KnTableViewTokenPalette.AlternateBackgroundColour = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.KnTableViewTokenPalette.AlternatingRowBackgrounds = False
        Me.KnTableViewTokenPalette.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KnTableViewTokenPalette.AutoHideScrollBars = True
        Me.KnTableViewTokenPalette.BackgroundColour = System.Drawing.SystemColors.ControlLight
        Me.KnTableViewTokenPalette.CornerCell = Nothing
        Me.KnTableViewTokenPalette.DataSource = Nothing
        Me.KnTableViewTokenPalette.DefaultRowHeight = 20
        Me.KnTableViewTokenPalette.DrawHorizontalGridLines = False
        Me.KnTableViewTokenPalette.DrawVerticalGridLines = False
        Me.KnTableViewTokenPalette.GridColour = System.Drawing.Color.LightGray
        Me.KnTableViewTokenPalette.HeaderHeight = 0
        Me.KnTableViewTokenPalette.HeaderSizingMode = KNControls.KNTableView.HeaderAutoSizing.None
        Me.KnTableViewTokenPalette.Location = New System.Drawing.Point(37, 39)
        Me.KnTableViewTokenPalette.Margin = New System.Windows.Forms.Padding(4)
        Me.KnTableViewTokenPalette.Name = "KnTableViewTokenPalette"
        Me.KnTableViewTokenPalette.SelectedRows = CType(resources.GetObject("KnTableViewTokenPalette.SelectedRows"), System.Collections.ArrayList)
        Me.KnTableViewTokenPalette.SelectionStyling = KNControls.KNTableView.SelectionStyle.Normal
        Me.KnTableViewTokenPalette.Size = New System.Drawing.Size(490, 151)
        Me.KnTableViewTokenPalette.TabIndex = 0
        Me.KnTableViewTokenPalette.TableDelegate = Nothing
        '
        'pnlFolderStructure
        '
        Me.pnlFolderStructure.Controls.Add(Me.pnlFolderControls)
        Me.pnlFolderStructure.Controls.Add(Me.lblFolderStructure)
        Me.pnlFolderStructure.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFolderStructure.Location = New System.Drawing.Point(0, 0)
        Me.pnlFolderStructure.Name = "pnlFolderStructure"
        Me.pnlFolderStructure.Size = New System.Drawing.Size(564, 95)
        Me.pnlFolderStructure.TabIndex = 0
        '
        'pnlFolderControls
        '
        Me.pnlFolderControls.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlFolderControls.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.pnlFolderControls.Location = New System.Drawing.Point(21, 35)
        Me.pnlFolderControls.Name = "pnlFolderControls"
        Me.pnlFolderControls.Size = New System.Drawing.Size(536, 54)
        Me.pnlFolderControls.TabIndex = 0
        '
        'lblFolderStructure
        '
        Me.lblFolderStructure.AutoSize = True
        Me.lblFolderStructure.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFolderStructure.ForeColor = System.Drawing.Color.DimGray
        Me.lblFolderStructure.Location = New System.Drawing.Point(18, 12)
        Me.lblFolderStructure.Name = "lblFolderStructure"
        Me.lblFolderStructure.Size = New System.Drawing.Size(99, 13)
        Me.lblFolderStructure.TabIndex = 0
        Me.lblFolderStructure.Text = "Folder Structure"
        '
        'pnlFileName
        '
        Me.pnlFileName.Controls.Add(Me.pnlFilenameControl)
        Me.pnlFileName.Controls.Add(Me.lblFileName)
        Me.pnlFileName.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFileName.Location = New System.Drawing.Point(0, 95)
        Me.pnlFileName.Name = "pnlFileName"
        Me.pnlFileName.Size = New System.Drawing.Size(564, 86)
        Me.pnlFileName.TabIndex = 1
        '
        'pnlFilenameControl
        '
        Me.pnlFilenameControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlFilenameControl.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.pnlFilenameControl.Location = New System.Drawing.Point(21, 24)
        Me.pnlFilenameControl.Name = "pnlFilenameControl"
        Me.pnlFilenameControl.Size = New System.Drawing.Size(536, 56)
        Me.pnlFilenameControl.TabIndex = 0
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileName.ForeColor = System.Drawing.Color.DimGray
        Me.lblFileName.Location = New System.Drawing.Point(18, 5)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(61, 13)
        Me.lblFileName.TabIndex = 0
        Me.lblFileName.Text = "File Name"
        '
        'pnlFolderAndFile
        '
        Me.pnlFolderAndFile.Controls.Add(Me.pnlFolderStructure)
        Me.pnlFolderAndFile.Controls.Add(Me.pnlFileName)
        Me.pnlFolderAndFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFolderAndFile.Location = New System.Drawing.Point(160, 0)
        Me.pnlFolderAndFile.Name = "pnlFolderAndFile"
        Me.pnlFolderAndFile.Size = New System.Drawing.Size(564, 181)
        Me.pnlFolderAndFile.TabIndex = 5
        '
        'pnlNoPresets
        '
        Me.pnlNoPresets.BackColor = System.Drawing.SystemColors.Control
        Me.pnlNoPresets.Controls.Add(Me.lblNoPresets)
        Me.pnlNoPresets.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNoPresets.Location = New System.Drawing.Point(160, 0)
        Me.pnlNoPresets.Name = "pnlNoPresets"
        Me.pnlNoPresets.Padding = New System.Windows.Forms.Padding(75, 25, 75, 25)
        Me.pnlNoPresets.Size = New System.Drawing.Size(564, 181)
        Me.pnlNoPresets.TabIndex = 6
        '
        'lblNoPresets
        '
        Me.lblNoPresets.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNoPresets.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoPresets.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblNoPresets.Location = New System.Drawing.Point(75, 25)
        Me.lblNoPresets.Name = "lblNoPresets"
        Me.lblNoPresets.Size = New System.Drawing.Size(414, 131)
        Me.lblNoPresets.TabIndex = 0
        Me.lblNoPresets.Text = "There are no Sorting Presets defined. To ceate a Sorting Preset, click the '+' bu" & _
            "tton at the bottom left of this window."
        Me.lblNoPresets.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PresetEditorWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(724, 391)
        Me.Controls.Add(Me.pnlNoPresets)
        Me.Controls.Add(Me.pnlFolderAndFile)
        Me.Controls.Add(Me.pnlTokens)
        Me.Controls.Add(Me.pnlPreset)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PresetEditorWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Sorting Presets Editor"
        Me.pnlPreset.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlTokens.ResumeLayout(False)
        Me.pnlTokens.PerformLayout()
        Me.pnlFolderStructure.ResumeLayout(False)
        Me.pnlFolderStructure.PerformLayout()
        Me.pnlFileName.ResumeLayout(False)
        Me.pnlFileName.PerformLayout()
        Me.pnlFolderAndFile.ResumeLayout(False)
        Me.pnlNoPresets.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PresetList As KNControls.KNTableView
    Friend WithEvents pnlPreset As System.Windows.Forms.Panel
    Friend WithEvents pnlTokens As System.Windows.Forms.Panel
    Friend WithEvents pnlFolderStructure As System.Windows.Forms.Panel
    Friend WithEvents pnlFileName As System.Windows.Forms.Panel
    Friend WithEvents lblFolderStructure As System.Windows.Forms.Label
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents KnSortingPresetField3 As KNPresetDescriptorField
    Friend WithEvents pnlFolderAndFile As System.Windows.Forms.Panel
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents KnButtonDefault As KNControls.KNLeopardStyleHeaderButton
    Friend WithEvents KnButtonRemove As KNControls.KNLeopardStyleHeaderButton
    Friend WithEvents KnButtonAdd As KNControls.KNLeopardStyleHeaderButton
    Friend WithEvents pnlFolderControls As System.Windows.Forms.Panel
    Friend WithEvents pnlFilenameControl As System.Windows.Forms.Panel
    Friend WithEvents pnlNoPresets As System.Windows.Forms.Panel
    Friend WithEvents lblNoPresets As System.Windows.Forms.Label
    Friend WithEvents KnTableViewTokenPalette As KNControls.KNTableView
    Friend WithEvents LblFileInfo As System.Windows.Forms.Label
    Friend WithEvents lblTrackInfo As System.Windows.Forms.Label
End Class
