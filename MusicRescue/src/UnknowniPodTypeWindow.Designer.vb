<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UnknowniPodTypeWindow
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UnknowniPodTypeWindow))
        Me.pbiPod = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblInstructions = New System.Windows.Forms.Label()
        Me.chBoxSubmit = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.KnProgressWheel1 = New KNControls.KNProgressWheel()
        Me.lblSending = New System.Windows.Forms.Label()
        Me.KnChoseiPod1 = New MusicRescue.KNChoseiPod()
        Me.lnklblIdentifyiPod = New System.Windows.Forms.LinkLabel()
        CType(Me.pbiPod, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbiPod
        '
        Me.pbiPod.Location = New System.Drawing.Point(12, 12)
        Me.pbiPod.Name = "pbiPod"
        Me.pbiPod.Size = New System.Drawing.Size(80, 80)
        Me.pbiPod.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbiPod.TabIndex = 0
        Me.pbiPod.TabStop = False
        '
        'lblTitle
        '
        Me.lblTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(98, 12)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(407, 49)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "Music Rescue could not determine the type of the iPod"
        '
        'lblInstructions
        '
        Me.lblInstructions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInstructions.Location = New System.Drawing.Point(98, 61)
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.Size = New System.Drawing.Size(407, 128)
        Me.lblInstructions.TabIndex = 2
        Me.lblInstructions.Text = resources.GetString("lblInstructions.Text")
        '
        'chBoxSubmit
        '
        Me.chBoxSubmit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chBoxSubmit.AutoSize = True
        Me.chBoxSubmit.Location = New System.Drawing.Point(101, 286)
        Me.chBoxSubmit.Name = "chBoxSubmit"
        Me.chBoxSubmit.Size = New System.Drawing.Size(294, 17)
        Me.chBoxSubmit.TabIndex = 4
        Me.chBoxSubmit.Text = "Anonymously submit details to ObsaVex Software Ltd"
        Me.chBoxSubmit.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(431, 321)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(90, 23)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'KnProgressWheel1
        '
        Me.KnProgressWheel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.KnProgressWheel1.Location = New System.Drawing.Point(101, 319)
        Me.KnProgressWheel1.Margin = New System.Windows.Forms.Padding(4)
        Me.KnProgressWheel1.Name = "KnProgressWheel1"
        Me.KnProgressWheel1.Size = New System.Drawing.Size(20, 20)
        Me.KnProgressWheel1.TabIndex = 7
        Me.KnProgressWheel1.Visible = False
        '
        'lblSending
        '
        Me.lblSending.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSending.AutoSize = True
        Me.lblSending.Location = New System.Drawing.Point(127, 324)
        Me.lblSending.Name = "lblSending"
        Me.lblSending.Size = New System.Drawing.Size(57, 13)
        Me.lblSending.TabIndex = 8
        Me.lblSending.Text = "Sending..."
        Me.lblSending.Visible = False
        '
        'KnChoseiPod1
        '
        Me.KnChoseiPod1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KnChoseiPod1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KnChoseiPod1.Location = New System.Drawing.Point(170, 192)
        Me.KnChoseiPod1.Name = "KnChoseiPod1"
        Me.KnChoseiPod1.SelectediPod = CType(1, PUCore.PUCoreConstants.iPodType)
        Me.KnChoseiPod1.Size = New System.Drawing.Size(263, 60)
        Me.KnChoseiPod1.TabIndex = 6
        '
        'lnklblIdentifyiPod
        '
        Me.lnklblIdentifyiPod.AutoSize = True
        Me.lnklblIdentifyiPod.Location = New System.Drawing.Point(248, 257)
        Me.lnklblIdentifyiPod.Name = "lnklblIdentifyiPod"
        Me.lnklblIdentifyiPod.Size = New System.Drawing.Size(107, 13)
        Me.lnklblIdentifyiPod.TabIndex = 9
        Me.lnklblIdentifyiPod.TabStop = True
        Me.lnklblIdentifyiPod.Text = "Identifying Your iPod"
        '
        'UnknowniPodTypeWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(533, 354)
        Me.ControlBox = False
        Me.Controls.Add(Me.lnklblIdentifyiPod)
        Me.Controls.Add(Me.lblSending)
        Me.Controls.Add(Me.KnProgressWheel1)
        Me.Controls.Add(Me.KnChoseiPod1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.chBoxSubmit)
        Me.Controls.Add(Me.lblInstructions)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.pbiPod)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UnknowniPodTypeWindow"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Unknown iPod Type"
        CType(Me.pbiPod, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbiPod As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblInstructions As System.Windows.Forms.Label
    Friend WithEvents chBoxSubmit As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents KnChoseiPod1 As MusicRescue.KNChoseiPod
    Friend WithEvents KnProgressWheel1 As KNControls.KNProgressWheel
    Friend WithEvents lblSending As System.Windows.Forms.Label
    Friend WithEvents lnklblIdentifyiPod As System.Windows.Forms.LinkLabel
End Class
