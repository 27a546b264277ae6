<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RulesetWindow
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RulesetWindow))
        Me.cmbAction = New System.Windows.Forms.ComboBox()
        Me.lblTracks = New System.Windows.Forms.Label()
        Me.cmbBoolLink = New System.Windows.Forms.ComboBox()
        Me.lblTheseRules = New System.Windows.Forms.Label()
        Me.pnlRules = New System.Windows.Forms.Panel()
        Me.pnlRuleType = New System.Windows.Forms.Panel()
        Me.chkBoxCaseSensitive = New System.Windows.Forms.CheckBox()
        Me.chkBoxApplyOnLaunch = New System.Windows.Forms.CheckBox()
        Me.pnlNoRules = New System.Windows.Forms.Panel()
        Me.lblNoRulesets = New System.Windows.Forms.Label()
        Me.pnRulesetCtrls = New System.Windows.Forms.Panel()
        Me.KnPanel1 = New MusicRescue.KNPanel()
        Me.RulesetList = New KNControls.KNTableView()
        Me.KnPanel2 = New MusicRescue.KNPanel()
        Me.KnButtonDefault = New KNControls.KNLeopardStyleHeaderButton()
        Me.KnButtonRemove = New KNControls.KNLeopardStyleHeaderButton()
        Me.KnButtonAdd = New KNControls.KNLeopardStyleHeaderButton()
        Me.pnlRuleType.SuspendLayout()
        Me.pnlNoRules.SuspendLayout()
        Me.pnRulesetCtrls.SuspendLayout()
        Me.KnPanel1.SuspendLayout()
        Me.KnPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmbAction
        '
        Me.cmbAction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAction.FormattingEnabled = True
        Me.cmbAction.Items.AddRange(New Object() {"Add to Queue", "Remove from Queue", "Set Queue to"})
        Me.cmbAction.Location = New System.Drawing.Point(3, 9)
        Me.cmbAction.Name = "cmbAction"
        Me.cmbAction.Size = New System.Drawing.Size(148, 21)
        Me.cmbAction.TabIndex = 0
        '
        'lblTracks
        '
        Me.lblTracks.AutoSize = True
        Me.lblTracks.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTracks.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblTracks.Location = New System.Drawing.Point(153, 13)
        Me.lblTracks.Name = "lblTracks"
        Me.lblTracks.Size = New System.Drawing.Size(158, 13)
        Me.lblTracks.TabIndex = 3
        Me.lblTracks.Text = "tracks that match this rule"
        '
        'cmbBoolLink
        '
        Me.cmbBoolLink.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBoolLink.FormattingEnabled = True
        Me.cmbBoolLink.Items.AddRange(New Object() {"all", "any"})
        Me.cmbBoolLink.Location = New System.Drawing.Point(281, 9)
        Me.cmbBoolLink.Name = "cmbBoolLink"
        Me.cmbBoolLink.Size = New System.Drawing.Size(63, 21)
        Me.cmbBoolLink.TabIndex = 1
        Me.cmbBoolLink.Visible = False
        '
        'lblTheseRules
        '
        Me.lblTheseRules.AutoSize = True
        Me.lblTheseRules.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTheseRules.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblTheseRules.Location = New System.Drawing.Point(346, 13)
        Me.lblTheseRules.Name = "lblTheseRules"
        Me.lblTheseRules.Size = New System.Drawing.Size(87, 13)
        Me.lblTheseRules.TabIndex = 5
        Me.lblTheseRules.Text = "of these rules:"
        Me.lblTheseRules.Visible = False
        '
        'pnlRules
        '
        Me.pnlRules.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlRules.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.pnlRules.Location = New System.Drawing.Point(0, 48)
        Me.pnlRules.Name = "pnlRules"
        Me.pnlRules.Size = New System.Drawing.Size(538, 35)
        Me.pnlRules.TabIndex = 2
        '
        'pnlRuleType
        '
        Me.pnlRuleType.Controls.Add(Me.cmbAction)
        Me.pnlRuleType.Controls.Add(Me.cmbBoolLink)
        Me.pnlRuleType.Controls.Add(Me.lblTracks)
        Me.pnlRuleType.Controls.Add(Me.lblTheseRules)
        Me.pnlRuleType.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRuleType.Location = New System.Drawing.Point(0, 0)
        Me.pnlRuleType.Name = "pnlRuleType"
        Me.pnlRuleType.Padding = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.pnlRuleType.Size = New System.Drawing.Size(538, 42)
        Me.pnlRuleType.TabIndex = 1
        Me.pnlRuleType.Visible = False
        '
        'chkBoxCaseSensitive
        '
        Me.chkBoxCaseSensitive.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkBoxCaseSensitive.AutoSize = True
        Me.chkBoxCaseSensitive.Location = New System.Drawing.Point(3, 135)
        Me.chkBoxCaseSensitive.Name = "chkBoxCaseSensitive"
        Me.chkBoxCaseSensitive.Size = New System.Drawing.Size(173, 17)
        Me.chkBoxCaseSensitive.TabIndex = 3
        Me.chkBoxCaseSensitive.Text = "Case-Sensitive string matching"
        Me.chkBoxCaseSensitive.UseVisualStyleBackColor = True
        Me.chkBoxCaseSensitive.Visible = False
        '
        'chkBoxApplyOnLaunch
        '
        Me.chkBoxApplyOnLaunch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkBoxApplyOnLaunch.AutoSize = True
        Me.chkBoxApplyOnLaunch.Location = New System.Drawing.Point(183, 135)
        Me.chkBoxApplyOnLaunch.Name = "chkBoxApplyOnLaunch"
        Me.chkBoxApplyOnLaunch.Size = New System.Drawing.Size(159, 17)
        Me.chkBoxApplyOnLaunch.TabIndex = 4
        Me.chkBoxApplyOnLaunch.Text = "Apply on launch to all media"
        Me.chkBoxApplyOnLaunch.UseVisualStyleBackColor = True
        Me.chkBoxApplyOnLaunch.Visible = False
        '
        'pnlNoRules
        '
        Me.pnlNoRules.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlNoRules.Controls.Add(Me.lblNoRulesets)
        Me.pnlNoRules.Location = New System.Drawing.Point(183, 14)
        Me.pnlNoRules.Name = "pnlNoRules"
        Me.pnlNoRules.Padding = New System.Windows.Forms.Padding(75, 10, 75, 10)
        Me.pnlNoRules.Size = New System.Drawing.Size(531, 135)
        Me.pnlNoRules.TabIndex = 5
        '
        'lblNoRulesets
        '
        Me.lblNoRulesets.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNoRulesets.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoRulesets.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblNoRulesets.Location = New System.Drawing.Point(75, 10)
        Me.lblNoRulesets.Name = "lblNoRulesets"
        Me.lblNoRulesets.Size = New System.Drawing.Size(381, 115)
        Me.lblNoRulesets.TabIndex = 0
        Me.lblNoRulesets.Text = "There are currently no Rulesets defined.  To create a Ruleset, click the '+'" & _
            " button at the bottom left of this window."
        Me.lblNoRulesets.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnRulesetCtrls
        '
        Me.pnRulesetCtrls.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnRulesetCtrls.Controls.Add(Me.pnlRuleType)
        Me.pnRulesetCtrls.Controls.Add(Me.pnlRules)
        Me.pnRulesetCtrls.Controls.Add(Me.chkBoxApplyOnLaunch)
        Me.pnRulesetCtrls.Controls.Add(Me.chkBoxCaseSensitive)
        Me.pnRulesetCtrls.Location = New System.Drawing.Point(179, 2)
        Me.pnRulesetCtrls.Name = "pnRulesetCtrls"
        Me.pnRulesetCtrls.Size = New System.Drawing.Size(538, 159)
        Me.pnRulesetCtrls.TabIndex = 6
        Me.pnRulesetCtrls.Visible = False
        '
        'KnPanel1
        '
        Me.KnPanel1.Controls.Add(Me.RulesetList)
        Me.KnPanel1.Controls.Add(Me.KnPanel2)
        Me.KnPanel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.KnPanel1.DrawGradient = True
        Me.KnPanel1.Location = New System.Drawing.Point(0, 0)
        Me.KnPanel1.Name = "KnPanel1"
        Me.KnPanel1.Padding = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.KnPanel1.Size = New System.Drawing.Size(170, 163)
        Me.KnPanel1.TabIndex = 0
        '
        'RulesetList
        '
        Me.RulesetList.AllowEmptySelection = False
        Me.RulesetList.AllowsMultipleSelection = False
        Me.RulesetList.AlternateBackgroundColour = System.Drawing.Color.Empty
        Me.RulesetList.AlternatingRowBackgrounds = False
        Me.RulesetList.AutoHideScrollBars = True
        Me.RulesetList.BackgroundColour = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.RulesetList.CornerCell = Nothing
        Me.RulesetList.DataSource = Nothing
        Me.RulesetList.DefaultRowHeight = 18
        Me.RulesetList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RulesetList.DrawHorizontalGridLines = False
        Me.RulesetList.DrawVerticalGridLines = False
        Me.RulesetList.GridColour = System.Drawing.Color.LightGray
        Me.RulesetList.HeaderHeight = 18
        Me.RulesetList.HeaderSizingMode = KNControls.KNTableView.HeaderAutoSizing.None
        Me.RulesetList.Location = New System.Drawing.Point(0, 0)
        Me.RulesetList.Margin = New System.Windows.Forms.Padding(4)
        Me.RulesetList.Name = "RulesetList"
        Me.RulesetList.SelectedRows = CType(resources.GetObject("RulesetList.SelectedRows"), System.Collections.ArrayList)
        Me.RulesetList.SelectionStyling = KNControls.KNTableView.SelectionStyle.LeopardStyle
        Me.RulesetList.Size = New System.Drawing.Size(169, 143)
        Me.RulesetList.TabIndex = 0
        Me.RulesetList.TableDelegate = Nothing
        '
        'KnPanel2
        '
        Me.KnPanel2.Controls.Add(Me.KnButtonDefault)
        Me.KnPanel2.Controls.Add(Me.KnButtonRemove)
        Me.KnPanel2.Controls.Add(Me.KnButtonAdd)
        Me.KnPanel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.KnPanel2.DrawGradient = True
        Me.KnPanel2.Location = New System.Drawing.Point(0, 143)
        Me.KnPanel2.Name = "KnPanel2"
        Me.KnPanel2.Size = New System.Drawing.Size(169, 20)
        Me.KnPanel2.TabIndex = 0
        '
        'KnButtonDefault
        '
        Me.KnButtonDefault.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KnButtonDefault.Borders = 9
        Me.KnButtonDefault.CustomEndColor = System.Drawing.Color.Empty
        Me.KnButtonDefault.CustomStartColor = System.Drawing.Color.Empty
        Me.KnButtonDefault.Enabled = False
        Me.KnButtonDefault.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KnButtonDefault.Image = Nothing
        Me.KnButtonDefault.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.KnButtonDefault.Location = New System.Drawing.Point(53, 0)
        Me.KnButtonDefault.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.KnButtonDefault.Name = "KnButtonDefault"
        Me.KnButtonDefault.Size = New System.Drawing.Size(117, 20)
        Me.KnButtonDefault.Style = KNControls.KNLeopardStyleHeaderButton.ButtonStyleEnum.Header
        Me.KnButtonDefault.TabIndex = 0
        Me.KnButtonDefault.Text = " "
        Me.KnButtonDefault.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'KnButtonRemove
        '
        Me.KnButtonRemove.Borders = 15
        Me.KnButtonRemove.CustomEndColor = System.Drawing.Color.Empty
        Me.KnButtonRemove.CustomStartColor = System.Drawing.Color.Empty
        Me.KnButtonRemove.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KnButtonRemove.Image = My.Resources.Resources.Remove
        Me.KnButtonRemove.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.KnButtonRemove.Location = New System.Drawing.Point(25, 0)
        Me.KnButtonRemove.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.KnButtonRemove.Name = "KnButtonRemove"
        Me.KnButtonRemove.Size = New System.Drawing.Size(28, 20)
        Me.KnButtonRemove.Style = KNControls.KNLeopardStyleHeaderButton.ButtonStyleEnum.Header
        Me.KnButtonRemove.TabIndex = 2
        Me.KnButtonRemove.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'KnButtonAdd
        '
        Me.KnButtonAdd.Borders = 11
        Me.KnButtonAdd.CustomEndColor = System.Drawing.Color.Empty
        Me.KnButtonAdd.CustomStartColor = System.Drawing.Color.Empty
        Me.KnButtonAdd.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KnButtonAdd.Image = My.Resources.Resources.Add
        Me.KnButtonAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.KnButtonAdd.Location = New System.Drawing.Point(0, 0)
        Me.KnButtonAdd.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.KnButtonAdd.Name = "KnButtonAdd"
        Me.KnButtonAdd.Size = New System.Drawing.Size(25, 20)
        Me.KnButtonAdd.Style = KNControls.KNLeopardStyleHeaderButton.ButtonStyleEnum.Header
        Me.KnButtonAdd.TabIndex = 1
        Me.KnButtonAdd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RulesetWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(725, 163)
        Me.Controls.Add(Me.KnPanel1)
        Me.Controls.Add(Me.pnlNoRules)
        Me.Controls.Add(Me.pnRulesetCtrls)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RulesetWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Ruleset Editor"
        Me.pnlRuleType.ResumeLayout(False)
        Me.pnlRuleType.PerformLayout()
        Me.pnlNoRules.ResumeLayout(False)
        Me.pnRulesetCtrls.ResumeLayout(False)
        Me.pnRulesetCtrls.PerformLayout()
        Me.KnPanel1.ResumeLayout(False)
        Me.KnPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmbAction As System.Windows.Forms.ComboBox
    Friend WithEvents lblTracks As System.Windows.Forms.Label
    Friend WithEvents cmbBoolLink As System.Windows.Forms.ComboBox
    Friend WithEvents lblTheseRules As System.Windows.Forms.Label
    Friend WithEvents pnlRules As System.Windows.Forms.Panel
    Friend WithEvents KnPanel1 As MusicRescue.KNPanel
    Friend WithEvents RulesetList As KNControls.KNTableView
    Friend WithEvents KnPanel2 As MusicRescue.KNPanel
    Friend WithEvents KnButtonDefault As KNControls.KNLeopardStyleHeaderButton
    Friend WithEvents KnButtonRemove As KNControls.KNLeopardStyleHeaderButton
    Friend WithEvents KnButtonAdd As KNControls.KNLeopardStyleHeaderButton
    Friend WithEvents pnlRuleType As System.Windows.Forms.Panel
    Friend WithEvents chkBoxCaseSensitive As System.Windows.Forms.CheckBox
    Friend WithEvents chkBoxApplyOnLaunch As System.Windows.Forms.CheckBox
    Friend WithEvents pnlNoRules As System.Windows.Forms.Panel
    Friend WithEvents lblNoRulesets As System.Windows.Forms.Label
    Friend WithEvents pnRulesetCtrls As System.Windows.Forms.Panel
End Class
