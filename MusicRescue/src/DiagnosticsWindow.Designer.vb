<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DiagnosticsWindow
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DiagnosticsWindow))
        Me.btnContinue = New System.Windows.Forms.Button()
        Me.btnQuit = New System.Windows.Forms.Button()
        Me.btnDelSysInfoExt = New System.Windows.Forms.Button()
        Me.btnDelRoamProf = New System.Windows.Forms.Button()
        Me.cmbiPods = New System.Windows.Forms.ComboBox()
        Me.btnDelPrefFile = New System.Windows.Forms.Button()
        Me.btnDeliPodProfiles = New System.Windows.Forms.Button()
        Me.pbMRLogo64 = New System.Windows.Forms.PictureBox()
        Me.lblMRDiagnostics = New System.Windows.Forms.Label()
        Me.lblForMoreInfo = New System.Windows.Forms.Label()
        Me.lnklblKnowledgebase = New System.Windows.Forms.LinkLabel()
        Me.lblLocal = New System.Windows.Forms.Label()
        Me.lbliPod = New System.Windows.Forms.Label()
        Me.lblToOpenPrefs = New System.Windows.Forms.Label()
        Me.btnRuntime = New System.Windows.Forms.Button()
        Me.btnExtractiTunes = New System.Windows.Forms.Button()
        Me.btnExtractArtwork = New System.Windows.Forms.Button()
        Me.btnExtractSys = New System.Windows.Forms.Button()
        CType(Me.pbMRLogo64, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnContinue
        '
        Me.btnContinue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnContinue.Location = New System.Drawing.Point(404, 299)
        Me.btnContinue.Name = "btnContinue"
        Me.btnContinue.Size = New System.Drawing.Size(94, 23)
        Me.btnContinue.TabIndex = 0
        Me.btnContinue.Text = "&Continue"
        Me.btnContinue.UseVisualStyleBackColor = True
        '
        'btnQuit
        '
        Me.btnQuit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnQuit.Location = New System.Drawing.Point(308, 299)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(94, 23)
        Me.btnQuit.TabIndex = 9
        Me.btnQuit.Text = "&Quit"
        Me.btnQuit.UseVisualStyleBackColor = True
        '
        'btnDelSysInfoExt
        '
        Me.btnDelSysInfoExt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelSysInfoExt.Enabled = False
        Me.btnDelSysInfoExt.Location = New System.Drawing.Point(308, 157)
        Me.btnDelSysInfoExt.Name = "btnDelSysInfoExt"
        Me.btnDelSysInfoExt.Size = New System.Drawing.Size(190, 23)
        Me.btnDelSysInfoExt.TabIndex = 6
        Me.btnDelSysInfoExt.Text = "Delete &SysInfoExtended"
        Me.btnDelSysInfoExt.UseVisualStyleBackColor = True
        '
        'btnDelRoamProf
        '
        Me.btnDelRoamProf.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelRoamProf.Enabled = False
        Me.btnDelRoamProf.Location = New System.Drawing.Point(308, 128)
        Me.btnDelRoamProf.Name = "btnDelRoamProf"
        Me.btnDelRoamProf.Size = New System.Drawing.Size(190, 23)
        Me.btnDelRoamProf.TabIndex = 4
        Me.btnDelRoamProf.Text = "Delete R&oaming Profile"
        Me.btnDelRoamProf.UseVisualStyleBackColor = True
        '
        'cmbiPods
        '
        Me.cmbiPods.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbiPods.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbiPods.Enabled = False
        Me.cmbiPods.FormattingEnabled = True
        Me.cmbiPods.Items.AddRange(New Object() {"No iPod Connected"})
        Me.cmbiPods.Location = New System.Drawing.Point(308, 101)
        Me.cmbiPods.Name = "cmbiPods"
        Me.cmbiPods.Size = New System.Drawing.Size(190, 21)
        Me.cmbiPods.TabIndex = 2
        '
        'btnDelPrefFile
        '
        Me.btnDelPrefFile.Enabled = False
        Me.btnDelPrefFile.Location = New System.Drawing.Point(41, 128)
        Me.btnDelPrefFile.Name = "btnDelPrefFile"
        Me.btnDelPrefFile.Size = New System.Drawing.Size(190, 23)
        Me.btnDelPrefFile.TabIndex = 3
        Me.btnDelPrefFile.Text = "Reset &Preferences"
        Me.btnDelPrefFile.UseVisualStyleBackColor = True
        '
        'btnDeliPodProfiles
        '
        Me.btnDeliPodProfiles.Enabled = False
        Me.btnDeliPodProfiles.Location = New System.Drawing.Point(41, 157)
        Me.btnDeliPodProfiles.Name = "btnDeliPodProfiles"
        Me.btnDeliPodProfiles.Size = New System.Drawing.Size(190, 23)
        Me.btnDeliPodProfiles.TabIndex = 5
        Me.btnDeliPodProfiles.Text = "Delete &iPod Profiles"
        Me.btnDeliPodProfiles.UseVisualStyleBackColor = True
        '
        'pbMRLogo64
        '
        Me.pbMRLogo64.Image = CType(resources.GetObject("pbMRLogo64.Image"), System.Drawing.Image)
        Me.pbMRLogo64.Location = New System.Drawing.Point(12, 13)
        Me.pbMRLogo64.Name = "pbMRLogo64"
        Me.pbMRLogo64.Size = New System.Drawing.Size(64, 64)
        Me.pbMRLogo64.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbMRLogo64.TabIndex = 5
        Me.pbMRLogo64.TabStop = False
        '
        'lblMRDiagnostics
        '
        Me.lblMRDiagnostics.AutoSize = True
        Me.lblMRDiagnostics.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMRDiagnostics.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblMRDiagnostics.Location = New System.Drawing.Point(82, 18)
        Me.lblMRDiagnostics.Name = "lblMRDiagnostics"
        Me.lblMRDiagnostics.Size = New System.Drawing.Size(173, 16)
        Me.lblMRDiagnostics.TabIndex = 6
        Me.lblMRDiagnostics.Text = "Music Rescue Diagnostics"
        '
        'lblForMoreInfo
        '
        Me.lblForMoreInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblForMoreInfo.Location = New System.Drawing.Point(82, 40)
        Me.lblForMoreInfo.Name = "lblForMoreInfo"
        Me.lblForMoreInfo.Size = New System.Drawing.Size(416, 16)
        Me.lblForMoreInfo.TabIndex = 7
        Me.lblForMoreInfo.Text = "For more information on this window please consult the knowledgebase at"
        '
        'lnklblKnowledgebase
        '
        Me.lnklblKnowledgebase.Location = New System.Drawing.Point(82, 59)
        Me.lnklblKnowledgebase.Name = "lnklblKnowledgebase"
        Me.lnklblKnowledgebase.Size = New System.Drawing.Size(416, 16)
        Me.lnklblKnowledgebase.TabIndex = 1
        Me.lnklblKnowledgebase.TabStop = True
        Me.lnklblKnowledgebase.Text = "http://support.example/"
        '
        'lblLocal
        '
        Me.lblLocal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLocal.AutoSize = True
        Me.lblLocal.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocal.Location = New System.Drawing.Point(10, 103)
        Me.lblLocal.Name = "lblLocal"
        Me.lblLocal.Size = New System.Drawing.Size(38, 14)
        Me.lblLocal.TabIndex = 9
        Me.lblLocal.Text = "Local"
        '
        'lbliPod
        '
        Me.lbliPod.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbliPod.AutoSize = True
        Me.lbliPod.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbliPod.Location = New System.Drawing.Point(262, 103)
        Me.lbliPod.Name = "lbliPod"
        Me.lbliPod.Size = New System.Drawing.Size(38, 14)
        Me.lbliPod.TabIndex = 9
        Me.lbliPod.Text = "iPod:"
        '
        'lblToOpenPrefs
        '
        Me.lblToOpenPrefs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblToOpenPrefs.Location = New System.Drawing.Point(15, 294)
        Me.lblToOpenPrefs.Name = "lblToOpenPrefs"
        Me.lblToOpenPrefs.Size = New System.Drawing.Size(287, 33)
        Me.lblToOpenPrefs.TabIndex = 10
        Me.lblToOpenPrefs.Text = "To immediately open the Preferences window, hold down 'Shift' and click Continue."
        '
        'btnRuntime
        '
        Me.btnRuntime.Location = New System.Drawing.Point(41, 186)
        Me.btnRuntime.Name = "btnRuntime"
        Me.btnRuntime.Size = New System.Drawing.Size(190, 23)
        Me.btnRuntime.TabIndex = 7
        Me.btnRuntime.Text = "Show &Runtime Information"
        Me.btnRuntime.UseVisualStyleBackColor = True
        '
        'btnExtractiTunes
        '
        Me.btnExtractiTunes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExtractiTunes.Enabled = False
        Me.btnExtractiTunes.Location = New System.Drawing.Point(308, 186)
        Me.btnExtractiTunes.Name = "btnExtractiTunes"
        Me.btnExtractiTunes.Size = New System.Drawing.Size(190, 23)
        Me.btnExtractiTunes.TabIndex = 8
        Me.btnExtractiTunes.Text = "Extract &iTunes Databases..."
        Me.btnExtractiTunes.UseVisualStyleBackColor = True
        '
        'btnExtractArtwork
        '
        Me.btnExtractArtwork.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExtractArtwork.Enabled = False
        Me.btnExtractArtwork.Location = New System.Drawing.Point(308, 215)
        Me.btnExtractArtwork.Name = "btnExtractArtwork"
        Me.btnExtractArtwork.Size = New System.Drawing.Size(190, 23)
        Me.btnExtractArtwork.TabIndex = 11
        Me.btnExtractArtwork.Text = "Extract &ArtworkDB..."
        Me.btnExtractArtwork.UseVisualStyleBackColor = True
        '
        'btnExtractSys
        '
        Me.btnExtractSys.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExtractSys.Enabled = False
        Me.btnExtractSys.Location = New System.Drawing.Point(308, 244)
        Me.btnExtractSys.Name = "btnExtractSys"
        Me.btnExtractSys.Size = New System.Drawing.Size(190, 23)
        Me.btnExtractSys.TabIndex = 12
        Me.btnExtractSys.Text = "Extract &SysInfoExtended..."
        Me.btnExtractSys.UseVisualStyleBackColor = True
        '
        'DiagnosticsWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(537, 334)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmbiPods)
        Me.Controls.Add(Me.btnExtractSys)
        Me.Controls.Add(Me.btnExtractArtwork)
        Me.Controls.Add(Me.btnExtractiTunes)
        Me.Controls.Add(Me.btnRuntime)
        Me.Controls.Add(Me.lblToOpenPrefs)
        Me.Controls.Add(Me.lbliPod)
        Me.Controls.Add(Me.lblLocal)
        Me.Controls.Add(Me.lnklblKnowledgebase)
        Me.Controls.Add(Me.lblForMoreInfo)
        Me.Controls.Add(Me.lblMRDiagnostics)
        Me.Controls.Add(Me.pbMRLogo64)
        Me.Controls.Add(Me.btnDeliPodProfiles)
        Me.Controls.Add(Me.btnDelPrefFile)
        Me.Controls.Add(Me.btnDelRoamProf)
        Me.Controls.Add(Me.btnDelSysInfoExt)
        Me.Controls.Add(Me.btnQuit)
        Me.Controls.Add(Me.btnContinue)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DiagnosticsWindow"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Music Rescue Diagnostics"
        CType(Me.pbMRLogo64, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnContinue As System.Windows.Forms.Button
    Friend WithEvents btnQuit As System.Windows.Forms.Button
    Friend WithEvents btnDelSysInfoExt As System.Windows.Forms.Button
    Friend WithEvents btnDelRoamProf As System.Windows.Forms.Button
    Friend WithEvents cmbiPods As System.Windows.Forms.ComboBox
    Friend WithEvents btnDelPrefFile As System.Windows.Forms.Button
    Friend WithEvents btnDeliPodProfiles As System.Windows.Forms.Button
    Friend WithEvents pbMRLogo64 As System.Windows.Forms.PictureBox
    Friend WithEvents lblMRDiagnostics As System.Windows.Forms.Label
    Friend WithEvents lblForMoreInfo As System.Windows.Forms.Label
    Friend WithEvents lnklblKnowledgebase As System.Windows.Forms.LinkLabel
    Friend WithEvents lblLocal As System.Windows.Forms.Label
    Friend WithEvents lbliPod As System.Windows.Forms.Label
    Friend WithEvents lblToOpenPrefs As System.Windows.Forms.Label
    Friend WithEvents btnRuntime As System.Windows.Forms.Button
    Friend WithEvents btnExtractiTunes As System.Windows.Forms.Button
    Friend WithEvents btnExtractArtwork As System.Windows.Forms.Button
    Friend WithEvents btnExtractSys As System.Windows.Forms.Button
End Class
