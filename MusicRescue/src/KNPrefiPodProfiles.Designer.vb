<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNPrefiPodProfiles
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KNPrefiPodProfiles))
        Me.pnlProfileList = New System.Windows.Forms.Panel()
        Me.KnTableViewiPodProfiles = New KNControls.KNTableView()
        Me.ContextMenuProfiles = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DeleteIPodProfileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlNoProfiles = New System.Windows.Forms.Panel()
        Me.lblNoProfiles = New System.Windows.Forms.Label()
        Me.pnlProfile = New System.Windows.Forms.Panel()
        Me.chkRememberTrackStatus = New System.Windows.Forms.CheckBox()
        Me.lblRemInfo = New System.Windows.Forms.Label()
        Me.lblRoamingInfo = New System.Windows.Forms.Label()
        Me.chkAllowRoaming = New System.Windows.Forms.CheckBox()
        Me.KnChoseiPod1 = New KNChoseiPod()
        Me.KnPanelButtons = New KNPanel()
        Me.KnButton1 = New KNControls.KNLeopardStyleHeaderButton()
        Me.KnButtonRemoveProfile = New KNControls.KNLeopardStyleHeaderButton()
        Me.pnlProfileList.SuspendLayout()
        Me.ContextMenuProfiles.SuspendLayout()
        Me.pnlNoProfiles.SuspendLayout()
        Me.pnlProfile.SuspendLayout()
        Me.KnPanelButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlProfileList
        '
        Me.pnlProfileList.Controls.Add(Me.KnTableViewiPodProfiles)
        Me.pnlProfileList.Controls.Add(Me.KnPanelButtons)
        Me.pnlProfileList.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlProfileList.Location = New System.Drawing.Point(0, 0)
        Me.pnlProfileList.Name = "pnlProfileList"
        Me.pnlProfileList.Padding = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.pnlProfileList.Size = New System.Drawing.Size(190, 275)
        Me.pnlProfileList.TabIndex = 0
        '
        'KnTableViewiPodProfiles
        '
        Me.KnTableViewiPodProfiles.AllowEmptySelection = True
        Me.KnTableViewiPodProfiles.AllowsMultipleSelection = False
        Me.KnTableViewiPodProfiles.AlternateBackgroundColour = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.KnTableViewiPodProfiles.AlternatingRowBackgrounds = False
        Me.KnTableViewiPodProfiles.AutoHideScrollBars = True
        Me.KnTableViewiPodProfiles.BackgroundColour = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.KnTableViewiPodProfiles.ContextMenuStrip = Me.ContextMenuProfiles
        Me.KnTableViewiPodProfiles.CornerCell = Nothing
        Me.KnTableViewiPodProfiles.DataSource = Nothing
        Me.KnTableViewiPodProfiles.DefaultRowHeight = 38
        Me.KnTableViewiPodProfiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KnTableViewiPodProfiles.DrawHorizontalGridLines = False
        Me.KnTableViewiPodProfiles.DrawVerticalGridLines = False
        Me.KnTableViewiPodProfiles.GridColour = System.Drawing.Color.LightGray
        Me.KnTableViewiPodProfiles.HeaderHeight = 0
        Me.KnTableViewiPodProfiles.HeaderSizingMode = KNControls.KNTableView.HeaderAutoSizing.None
        Me.KnTableViewiPodProfiles.Location = New System.Drawing.Point(0, 0)
        Me.KnTableViewiPodProfiles.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.KnTableViewiPodProfiles.Name = "KnTableViewiPodProfiles"
        Me.KnTableViewiPodProfiles.SelectedRows = CType(resources.GetObject("KnTableViewiPodProfiles.SelectedRows"), System.Collections.ArrayList)
        Me.KnTableViewiPodProfiles.SelectionStyling = KNControls.KNTableView.SelectionStyle.LeopardStyle
        Me.KnTableViewiPodProfiles.Size = New System.Drawing.Size(189, 255)
        Me.KnTableViewiPodProfiles.TabIndex = 1
        Me.KnTableViewiPodProfiles.TableDelegate = Nothing
        '
        'ContextMenuProfiles
        '
        Me.ContextMenuProfiles.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteIPodProfileToolStripMenuItem})
        Me.ContextMenuProfiles.Name = "ContextMenuProfiles"
        Me.ContextMenuProfiles.Size = New System.Drawing.Size(204, 28)
        '
        'DeleteIPodProfileToolStripMenuItem
        '
        Me.DeleteIPodProfileToolStripMenuItem.Name = "DeleteIPodProfileToolStripMenuItem"
        Me.DeleteIPodProfileToolStripMenuItem.Size = New System.Drawing.Size(203, 24)
        Me.DeleteIPodProfileToolStripMenuItem.Text = "&Delete iPod Profile"
        '
        'pnlNoProfiles
        '
        Me.pnlNoProfiles.Controls.Add(Me.lblNoProfiles)
        Me.pnlNoProfiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNoProfiles.Location = New System.Drawing.Point(0, 0)
        Me.pnlNoProfiles.Name = "pnlNoProfiles"
        Me.pnlNoProfiles.Size = New System.Drawing.Size(495, 275)
        Me.pnlNoProfiles.TabIndex = 8
        '
        'lblNoProfiles
        '
        Me.lblNoProfiles.AutoSize = True
        Me.lblNoProfiles.Enabled = False
        Me.lblNoProfiles.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoProfiles.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblNoProfiles.Location = New System.Drawing.Point(179, 131)
        Me.lblNoProfiles.Name = "lblNoProfiles"
        Me.lblNoProfiles.Size = New System.Drawing.Size(171, 17)
        Me.lblNoProfiles.TabIndex = 0
        Me.lblNoProfiles.Text = "No iPod Profiles Loaded"
        '
        'pnlProfile
        '
        Me.pnlProfile.Controls.Add(Me.chkRememberTrackStatus)
        Me.pnlProfile.Controls.Add(Me.lblRemInfo)
        Me.pnlProfile.Controls.Add(Me.lblRoamingInfo)
        Me.pnlProfile.Controls.Add(Me.KnChoseiPod1)
        Me.pnlProfile.Controls.Add(Me.chkAllowRoaming)
        Me.pnlProfile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlProfile.Location = New System.Drawing.Point(190, 0)
        Me.pnlProfile.Name = "pnlProfile"
        Me.pnlProfile.Size = New System.Drawing.Size(305, 275)
        Me.pnlProfile.TabIndex = 9
        '
        'chkRememberTrackStatus
        '
        Me.chkRememberTrackStatus.AutoSize = True
        Me.chkRememberTrackStatus.Location = New System.Drawing.Point(20, 100)
        Me.chkRememberTrackStatus.Name = "chkRememberTrackStatus"
        Me.chkRememberTrackStatus.Size = New System.Drawing.Size(178, 21)
        Me.chkRememberTrackStatus.TabIndex = 17
        Me.chkRememberTrackStatus.Text = "Remember Track Status"
        Me.chkRememberTrackStatus.UseVisualStyleBackColor = True
        '
        'lblRemInfo
        '
        Me.lblRemInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRemInfo.Location = New System.Drawing.Point(33, 123)
        Me.lblRemInfo.Name = "lblRemInfo"
        Me.lblRemInfo.Size = New System.Drawing.Size(253, 44)
        Me.lblRemInfo.TabIndex = 16
        Me.lblRemInfo.Text = "Saves track statuses (whether the track is queued, etc) to the profile."
        '
        'lblRoamingInfo
        '
        Me.lblRoamingInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRoamingInfo.Location = New System.Drawing.Point(30, 41)
        Me.lblRoamingInfo.Name = "lblRoamingInfo"
        Me.lblRoamingInfo.Size = New System.Drawing.Size(256, 53)
        Me.lblRoamingInfo.TabIndex = 15
        Me.lblRoamingInfo.Text = "Allows these settings to be saved to your iPod so other copies of Music Rescue ca" & _
            "n use them."
        '
        'chkAllowRoaming
        '
        Me.chkAllowRoaming.AutoSize = True
        Me.chkAllowRoaming.Location = New System.Drawing.Point(20, 19)
        Me.chkAllowRoaming.Name = "chkAllowRoaming"
        Me.chkAllowRoaming.Size = New System.Drawing.Size(158, 21)
        Me.chkAllowRoaming.TabIndex = 19
        Me.chkAllowRoaming.Text = "Allow Roaming Profile"
        Me.chkAllowRoaming.UseVisualStyleBackColor = True
        '
        'KnChoseiPod1
        '
        Me.KnChoseiPod1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KnChoseiPod1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KnChoseiPod1.Location = New System.Drawing.Point(18, 190)
        Me.KnChoseiPod1.Name = "KnChoseiPod1"
        Me.KnChoseiPod1.SelectediPod = PUCore.PUCoreConstants.iPodType.kiPodTypeUnknown
        Me.KnChoseiPod1.Size = New System.Drawing.Size(268, 60)
        Me.KnChoseiPod1.TabIndex = 18
        '
        'KnPanelButtons
        '
        Me.KnPanelButtons.Controls.Add(Me.KnButton1)
        Me.KnPanelButtons.Controls.Add(Me.KnButtonRemoveProfile)
        Me.KnPanelButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.KnPanelButtons.DrawGradient = True
        Me.KnPanelButtons.Location = New System.Drawing.Point(0, 255)
        Me.KnPanelButtons.Name = "KnPanelButtons"
        Me.KnPanelButtons.Size = New System.Drawing.Size(189, 20)
        Me.KnPanelButtons.TabIndex = 2
        '
        'KnButton1
        '
        Me.KnButton1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KnButton1.Borders = 9
        Me.KnButton1.CustomEndColor = System.Drawing.Color.Empty
        Me.KnButton1.CustomStartColor = System.Drawing.Color.Empty
        Me.KnButton1.Enabled = False
        Me.KnButton1.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KnButton1.Image = Nothing
        Me.KnButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.KnButton1.Location = New System.Drawing.Point(25, 0)
        Me.KnButton1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.KnButton1.Name = "KnButton1"
        Me.KnButton1.Size = New System.Drawing.Size(165, 20)
        Me.KnButton1.Style = KNControls.KNLeopardStyleHeaderButton.ButtonStyleEnum.Header
        Me.KnButton1.TabIndex = 3
        Me.KnButton1.Text = " "
        Me.KnButton1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'KnButtonRemoveProfile
        '
        Me.KnButtonRemoveProfile.Borders = 15
        Me.KnButtonRemoveProfile.CustomEndColor = System.Drawing.Color.Empty
        Me.KnButtonRemoveProfile.CustomStartColor = System.Drawing.Color.Empty
        Me.KnButtonRemoveProfile.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KnButtonRemoveProfile.Image = Global.MusicRescue.My.Resources.Resources.Remove
        Me.KnButtonRemoveProfile.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.KnButtonRemoveProfile.Location = New System.Drawing.Point(0, 0)
        Me.KnButtonRemoveProfile.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.KnButtonRemoveProfile.Name = "KnButtonRemoveProfile"
        Me.KnButtonRemoveProfile.Size = New System.Drawing.Size(25, 20)
        Me.KnButtonRemoveProfile.Style = KNControls.KNLeopardStyleHeaderButton.ButtonStyleEnum.Header
        Me.KnButtonRemoveProfile.TabIndex = 4
        Me.KnButtonRemoveProfile.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'KNPrefiPodProfiles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlProfile)
        Me.Controls.Add(Me.pnlProfileList)
        Me.Controls.Add(Me.pnlNoProfiles)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "KNPrefiPodProfiles"
        Me.Size = New System.Drawing.Size(495, 275)
        Me.pnlProfileList.ResumeLayout(False)
        Me.ContextMenuProfiles.ResumeLayout(False)
        Me.pnlNoProfiles.ResumeLayout(False)
        Me.pnlNoProfiles.PerformLayout()
        Me.pnlProfile.ResumeLayout(False)
        Me.pnlProfile.PerformLayout()
        Me.KnPanelButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

End Sub
    Friend WithEvents pnlProfileList As System.Windows.Forms.Panel
    Friend WithEvents KnTableViewiPodProfiles As KNControls.KNTableView
    Friend WithEvents pnlNoProfiles As System.Windows.Forms.Panel
    Friend WithEvents lblNoProfiles As System.Windows.Forms.Label
    Friend WithEvents KnPanelButtons As KNPanel
    Friend WithEvents KnButton1 As KNControls.KNLeopardStyleHeaderButton
    Friend WithEvents KnButtonRemoveProfile As KNControls.KNLeopardStyleHeaderButton
    Friend WithEvents ContextMenuProfiles As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DeleteIPodProfileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlProfile As System.Windows.Forms.Panel
    Friend WithEvents chkRememberTrackStatus As System.Windows.Forms.CheckBox
    Friend WithEvents lblRemInfo As System.Windows.Forms.Label
    Friend WithEvents lblRoamingInfo As System.Windows.Forms.Label
    Friend WithEvents KnChoseiPod1 As KNChoseiPod
    Friend WithEvents chkAllowRoaming As System.Windows.Forms.CheckBox

End Class
