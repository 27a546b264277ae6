<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNPrefStartup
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
        Me.lblOneiPodAction = New System.Windows.Forms.Label()
        Me.cmbOneiPodAction = New System.Windows.Forms.ComboBox()
        Me.ckbQueueTracks = New System.Windows.Forms.CheckBox()
        Me.ckbWarnUnknownType = New System.Windows.Forms.CheckBox()
        Me.ckbScaniTunes = New System.Windows.Forms.CheckBox()
        Me.lbliTunesLocation = New System.Windows.Forms.Label()
        Me.cmbiTunesLocationType = New System.Windows.Forms.ComboBox()
        Me.txtiTunesManualLocation = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SuspendLayout()
        '
        'lblOneiPodAction
        '
        Me.lblOneiPodAction.AutoSize = True
        Me.lblOneiPodAction.Location = New System.Drawing.Point(65, 27)
        Me.lblOneiPodAction.Name = "lblOneiPodAction"
        Me.lblOneiPodAction.Size = New System.Drawing.Size(160, 13)
        Me.lblOneiPodAction.TabIndex = 0
        Me.lblOneiPodAction.Text = "When one iPod is connected:"
        '
        'cmbOneiPodAction
        '
        Me.cmbOneiPodAction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOneiPodAction.Location = New System.Drawing.Point(240, 24)
        Me.cmbOneiPodAction.Name = "cmbOneiPodAction"
        Me.cmbOneiPodAction.Size = New System.Drawing.Size(180, 21)
        Me.cmbOneiPodAction.TabIndex = 1
        '
        'ckbQueueTracks
        '
        Me.ckbQueueTracks.AutoSize = True
        Me.ckbQueueTracks.Location = New System.Drawing.Point(68, 59)
        Me.ckbQueueTracks.Name = "ckbQueueTracks"
        Me.ckbQueueTracks.Size = New System.Drawing.Size(230, 17)
        Me.ckbQueueTracks.TabIndex = 2
        Me.ckbQueueTracks.Text = "Queue all items when an iPod is opened"
        Me.ckbQueueTracks.UseVisualStyleBackColor = True
        '
        'ckbWarnUnknownType
        '
        Me.ckbWarnUnknownType.AutoSize = True
        Me.ckbWarnUnknownType.Location = New System.Drawing.Point(68, 84)
        Me.ckbWarnUnknownType.Name = "ckbWarnUnknownType"
        Me.ckbWarnUnknownType.Size = New System.Drawing.Size(260, 17)
        Me.ckbWarnUnknownType.TabIndex = 3
        Me.ckbWarnUnknownType.Text = "Ask for the iPod's model when it is not recognised"
        Me.ckbWarnUnknownType.UseVisualStyleBackColor = True
        '
        'ckbScaniTunes
        '
        Me.ckbScaniTunes.AutoSize = True
        Me.ckbScaniTunes.Location = New System.Drawing.Point(68, 109)
        Me.ckbScaniTunes.Name = "ckbScaniTunes"
        Me.ckbScaniTunes.Size = New System.Drawing.Size(330, 17)
        Me.ckbScaniTunes.TabIndex = 4
        Me.ckbScaniTunes.Text = "Read the iTunes library to show which items are already in it"
        Me.ckbScaniTunes.UseVisualStyleBackColor = True
        '
        'lbliTunesLocation
        '
        Me.lbliTunesLocation.AutoSize = True
        Me.lbliTunesLocation.Location = New System.Drawing.Point(65, 143)
        Me.lbliTunesLocation.Name = "lbliTunesLocation"
        Me.lbliTunesLocation.Size = New System.Drawing.Size(140, 13)
        Me.lbliTunesLocation.TabIndex = 5
        Me.lbliTunesLocation.Text = "iTunes Library XML file:"
        '
        'cmbiTunesLocationType
        '
        Me.cmbiTunesLocationType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbiTunesLocationType.Location = New System.Drawing.Point(240, 140)
        Me.cmbiTunesLocationType.Name = "cmbiTunesLocationType"
        Me.cmbiTunesLocationType.Size = New System.Drawing.Size(180, 21)
        Me.cmbiTunesLocationType.TabIndex = 6
        '
        'txtiTunesManualLocation
        '
        Me.txtiTunesManualLocation.Location = New System.Drawing.Point(68, 170)
        Me.txtiTunesManualLocation.Name = "txtiTunesManualLocation"
        Me.txtiTunesManualLocation.Size = New System.Drawing.Size(271, 21)
        Me.txtiTunesManualLocation.TabIndex = 7
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(345, 169)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowse.TabIndex = 8
        Me.btnBrowse.Text = "&Browse..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "iTunes Library XML (*.xml)|*.xml|All files (*.*)|*.*"
        Me.OpenFileDialog1.Title = "Choose the iTunes Library XML file"
        '
        'KNPrefStartup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblOneiPodAction)
        Me.Controls.Add(Me.cmbOneiPodAction)
        Me.Controls.Add(Me.ckbQueueTracks)
        Me.Controls.Add(Me.ckbWarnUnknownType)
        Me.Controls.Add(Me.ckbScaniTunes)
        Me.Controls.Add(Me.lbliTunesLocation)
        Me.Controls.Add(Me.cmbiTunesLocationType)
        Me.Controls.Add(Me.txtiTunesManualLocation)
        Me.Controls.Add(Me.btnBrowse)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "KNPrefStartup"
        Me.Size = New System.Drawing.Size(495, 275)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblOneiPodAction As System.Windows.Forms.Label
    Friend WithEvents cmbOneiPodAction As System.Windows.Forms.ComboBox
    Friend WithEvents ckbQueueTracks As System.Windows.Forms.CheckBox
    Friend WithEvents ckbWarnUnknownType As System.Windows.Forms.CheckBox
    Friend WithEvents ckbScaniTunes As System.Windows.Forms.CheckBox
    Friend WithEvents lbliTunesLocation As System.Windows.Forms.Label
    Friend WithEvents cmbiTunesLocationType As System.Windows.Forms.ComboBox
    Friend WithEvents txtiTunesManualLocation As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog

End Class
