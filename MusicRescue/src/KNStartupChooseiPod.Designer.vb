<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNStartupChooseiPod
    Inherits System.Windows.Forms.UserControl

    'UserControl1 overrides dispose to clean up the component list.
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
        Me.iPodListView = New System.Windows.Forms.ListView()
        Me.LargeiPodImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.pnliPodTitle = New System.Windows.Forms.Panel()
        Me.lblSelectiPod = New System.Windows.Forms.Label()
        Me.pnlCentre = New System.Windows.Forms.Panel()
        Me.pnlControls = New System.Windows.Forms.Panel()
        Me.pnlNoiPods = New System.Windows.Forms.Panel()
        Me.btnLastResort = New System.Windows.Forms.Button()
        Me.lblStandardiPod = New System.Windows.Forms.Label()
        Me.lbliPhone = New System.Windows.Forms.Label()
        Me.lblNoiPods = New System.Windows.Forms.Label()
        Me.pnlTitle = New System.Windows.Forms.Panel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.btnOpen = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnQuickRecover = New System.Windows.Forms.Button()
        Me.pnliPodTitle.SuspendLayout()
        Me.pnlCentre.SuspendLayout()
        Me.pnlControls.SuspendLayout()
        Me.pnlNoiPods.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'iPodListView
        '
        Me.iPodListView.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.iPodListView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.iPodListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.iPodListView.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.iPodListView.HideSelection = False
        Me.iPodListView.LargeImageList = Me.LargeiPodImageList
        Me.iPodListView.Location = New System.Drawing.Point(1, 51)
        Me.iPodListView.MultiSelect = False
        Me.iPodListView.Name = "iPodListView"
        Me.iPodListView.OwnerDraw = True
        Me.iPodListView.ShowItemToolTips = True
        Me.iPodListView.Size = New System.Drawing.Size(368, 134)
        Me.iPodListView.TabIndex = 0
        Me.iPodListView.TileSize = New System.Drawing.Size(96, 96)
        Me.iPodListView.UseCompatibleStateImageBehavior = False
        '
        'LargeiPodImageList
        '
        Me.LargeiPodImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.LargeiPodImageList.ImageSize = New System.Drawing.Size(80, 80)
        Me.LargeiPodImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'pnliPodTitle
        '
        Me.pnliPodTitle.Controls.Add(Me.lblSelectiPod)
        Me.pnliPodTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnliPodTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnliPodTitle.Location = New System.Drawing.Point(1, 1)
        Me.pnliPodTitle.Name = "pnliPodTitle"
        Me.pnliPodTitle.Padding = New System.Windows.Forms.Padding(7, 0, 0, 0)
        Me.pnliPodTitle.Size = New System.Drawing.Size(368, 50)
        Me.pnliPodTitle.TabIndex = 1
        '
        'lblSelectiPod
        '
        Me.lblSelectiPod.AutoEllipsis = True
        Me.lblSelectiPod.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSelectiPod.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectiPod.Location = New System.Drawing.Point(7, 0)
        Me.lblSelectiPod.Name = "lblSelectiPod"
        Me.lblSelectiPod.Size = New System.Drawing.Size(361, 50)
        Me.lblSelectiPod.TabIndex = 0
        Me.lblSelectiPod.Text = "Please select your iPod from the list below."
        Me.lblSelectiPod.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlCentre
        '
        Me.pnlCentre.Controls.Add(Me.pnlControls)
        Me.pnlCentre.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCentre.Location = New System.Drawing.Point(0, 47)
        Me.pnlCentre.Name = "pnlCentre"
        Me.pnlCentre.Padding = New System.Windows.Forms.Padding(0, 0, 20, 0)
        Me.pnlCentre.Size = New System.Drawing.Size(390, 186)
        Me.pnlCentre.TabIndex = 9
        '
        'pnlControls
        '
        Me.pnlControls.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.pnlControls.Controls.Add(Me.pnlNoiPods)
        Me.pnlControls.Controls.Add(Me.iPodListView)
        Me.pnlControls.Controls.Add(Me.pnliPodTitle)
        Me.pnlControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlControls.Location = New System.Drawing.Point(0, 0)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlControls.Size = New System.Drawing.Size(370, 186)
        Me.pnlControls.TabIndex = 0
        '
        'pnlNoiPods
        '
        Me.pnlNoiPods.Controls.Add(Me.btnLastResort)
        Me.pnlNoiPods.Controls.Add(Me.lblStandardiPod)
        Me.pnlNoiPods.Controls.Add(Me.lbliPhone)
        Me.pnlNoiPods.Controls.Add(Me.lblNoiPods)
        Me.pnlNoiPods.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNoiPods.Location = New System.Drawing.Point(1, 51)
        Me.pnlNoiPods.Name = "pnlNoiPods"
        Me.pnlNoiPods.Size = New System.Drawing.Size(368, 134)
        Me.pnlNoiPods.TabIndex = 2
        '
        'btnLastResort
        '
        Me.btnLastResort.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLastResort.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnLastResort.Location = New System.Drawing.Point(119, 101)
        Me.btnLastResort.Name = "btnLastResort"
        Me.btnLastResort.Size = New System.Drawing.Size(132, 23)
        Me.btnLastResort.TabIndex = 7
        Me.btnLastResort.Text = "&Last Resort Copy"
        Me.btnLastResort.UseVisualStyleBackColor = True
        '
        'lblStandardiPod
        '
        Me.lblStandardiPod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStandardiPod.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStandardiPod.Location = New System.Drawing.Point(33, 55)
        Me.lblStandardiPod.Name = "lblStandardiPod"
        Me.lblStandardiPod.Size = New System.Drawing.Size(304, 43)
        Me.lblStandardiPod.TabIndex = 5
        Me.lblStandardiPod.Text = "If you are using a standard iPod, make sure disc use is enabled in iTunes."
        Me.lblStandardiPod.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbliPhone
        '
        Me.lbliPhone.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbliPhone.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbliPhone.Location = New System.Drawing.Point(35, 19)
        Me.lbliPhone.Name = "lbliPhone"
        Me.lbliPhone.Size = New System.Drawing.Size(301, 36)
        Me.lbliPhone.TabIndex = 6
        Me.lbliPhone.Text = "If you are using an iPhone or iPod touch, try disconnecting and reconnecting the " & _
    "device."
        Me.lbliPhone.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNoiPods
        '
        Me.lblNoiPods.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNoiPods.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoiPods.Location = New System.Drawing.Point(1, -2)
        Me.lblNoiPods.Name = "lblNoiPods"
        Me.lblNoiPods.Size = New System.Drawing.Size(368, 18)
        Me.lblNoiPods.TabIndex = 4
        Me.lblNoiPods.Text = "No iPods Found"
        Me.lblNoiPods.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.lblTitle)
        Me.pnlTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitle.Location = New System.Drawing.Point(0, 0)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Size = New System.Drawing.Size(390, 47)
        Me.pnlTitle.TabIndex = 8
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(3, 12)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(121, 18)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Choose an iPod"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnOpen)
        Me.pnlButtons.Controls.Add(Me.btnCancel)
        Me.pnlButtons.Controls.Add(Me.btnQuickRecover)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 233)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Padding = New System.Windows.Forms.Padding(0, 0, 20, 0)
        Me.pnlButtons.Size = New System.Drawing.Size(390, 47)
        Me.pnlButtons.TabIndex = 7
        '
        'btnOpen
        '
        Me.btnOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOpen.Enabled = False
        Me.btnOpen.Location = New System.Drawing.Point(296, 8)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(75, 23)
        Me.btnOpen.TabIndex = 0
        Me.btnOpen.Text = "&Open"
        Me.btnOpen.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(0, 8)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnQuickRecover
        '
        Me.btnQuickRecover.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnQuickRecover.Enabled = False
        Me.btnQuickRecover.Location = New System.Drawing.Point(182, 8)
        Me.btnQuickRecover.Name = "btnQuickRecover"
        Me.btnQuickRecover.Size = New System.Drawing.Size(108, 23)
        Me.btnQuickRecover.TabIndex = 1
        Me.btnQuickRecover.Text = "&QuickRecover"
        Me.btnQuickRecover.UseVisualStyleBackColor = True
        '
        'KNStartupChooseiPod
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.pnlCentre)
        Me.Controls.Add(Me.pnlTitle)
        Me.Controls.Add(Me.pnlButtons)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "KNStartupChooseiPod"
        Me.Size = New System.Drawing.Size(390, 280)
        Me.pnliPodTitle.ResumeLayout(False)
        Me.pnlCentre.ResumeLayout(False)
        Me.pnlControls.ResumeLayout(False)
        Me.pnlNoiPods.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents iPodListView As System.Windows.Forms.ListView
    Friend WithEvents pnliPodTitle As System.Windows.Forms.Panel
    Friend WithEvents lblSelectiPod As System.Windows.Forms.Label
    Friend WithEvents LargeiPodImageList As System.Windows.Forms.ImageList
    Friend WithEvents pnlCentre As System.Windows.Forms.Panel
    Friend WithEvents pnlControls As System.Windows.Forms.Panel
    Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnQuickRecover As System.Windows.Forms.Button
    Friend WithEvents pnlNoiPods As System.Windows.Forms.Panel
    Friend WithEvents lblStandardiPod As System.Windows.Forms.Label
    Friend WithEvents lbliPhone As System.Windows.Forms.Label
    Friend WithEvents lblNoiPods As System.Windows.Forms.Label
    Friend WithEvents btnLastResort As System.Windows.Forms.Button

End Class
