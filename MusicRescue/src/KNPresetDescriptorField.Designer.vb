<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNPresetDescriptorField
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KNPresetDescriptorField))
        Me.lblNoFolders = New System.Windows.Forms.Label()
        Me.KnTokenField1 = New KNControls.KNTokenField()
        Me.KnButtonAdd = New KNControls.KNLeopardStyleHeaderButton()
        Me.KnButtonSubtract = New KNControls.KNLeopardStyleHeaderButton()
        Me.pbIcon = New System.Windows.Forms.PictureBox()
        CType(Me.pbIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblNoFolders
        '
        Me.lblNoFolders.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblNoFolders.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoFolders.Location = New System.Drawing.Point(31, 8)
        Me.lblNoFolders.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblNoFolders.Name = "lblNoFolders"
        Me.lblNoFolders.Size = New System.Drawing.Size(215, 17)
        Me.lblNoFolders.TabIndex = 3
        Me.lblNoFolders.Text = "No Folders"
        Me.lblNoFolders.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblNoFolders.Visible = False
        '
        'KnTokenField1
        '
        Me.KnTokenField1.AllowDrop = True
        Me.KnTokenField1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KnTokenField1.Editable = True
        Me.KnTokenField1.Items = New Object(-1) {}
        Me.KnTokenField1.Location = New System.Drawing.Point(32, 6)
        Me.KnTokenField1.Name = "KnTokenField1"
        Me.KnTokenField1.Size = New System.Drawing.Size(216, 21)
        Me.KnTokenField1.TabIndex = 0
        '
        'KnButtonAdd
        '
        Me.KnButtonAdd.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.KnButtonAdd.Borders = 15
        Me.KnButtonAdd.CustomEndColor = System.Drawing.Color.Empty
        Me.KnButtonAdd.CustomStartColor = System.Drawing.Color.Empty
        Me.KnButtonAdd.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KnButtonAdd.Image = CType(resources.GetObject("KnButtonAdd.Image"), System.Drawing.Bitmap)
        Me.KnButtonAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.KnButtonAdd.Location = New System.Drawing.Point(273, 6)
        Me.KnButtonAdd.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.KnButtonAdd.Name = "KnButtonAdd"
        Me.KnButtonAdd.Size = New System.Drawing.Size(21, 21)
        Me.KnButtonAdd.Style = KNControls.KNLeopardStyleHeaderButton.ButtonStyleEnum.Graphite
        Me.KnButtonAdd.TabIndex = 2
        Me.KnButtonAdd.Text = "+"
        Me.KnButtonAdd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'KnButtonSubtract
        '
        Me.KnButtonSubtract.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.KnButtonSubtract.Borders = 15
        Me.KnButtonSubtract.CustomEndColor = System.Drawing.Color.Empty
        Me.KnButtonSubtract.CustomStartColor = System.Drawing.Color.Empty
        Me.KnButtonSubtract.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KnButtonSubtract.Image = My.Resources.Resources.Remove
        Me.KnButtonSubtract.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.KnButtonSubtract.Location = New System.Drawing.Point(253, 6)
        Me.KnButtonSubtract.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.KnButtonSubtract.Name = "KnButtonSubtract"
        Me.KnButtonSubtract.Size = New System.Drawing.Size(21, 21)
        Me.KnButtonSubtract.Style = KNControls.KNLeopardStyleHeaderButton.ButtonStyleEnum.Graphite
        Me.KnButtonSubtract.TabIndex = 1
        Me.KnButtonSubtract.Text = "-"
        Me.KnButtonSubtract.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbIcon
        '
        Me.pbIcon.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.pbIcon.Location = New System.Drawing.Point(0, 0)
        Me.pbIcon.Margin = New System.Windows.Forms.Padding(2)
        Me.pbIcon.Name = "pbIcon"
        Me.pbIcon.Size = New System.Drawing.Size(32, 32)
        Me.pbIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbIcon.TabIndex = 0
        Me.pbIcon.TabStop = False
        '
        'KNPresetDescriptorField
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.KnButtonAdd)
        Me.Controls.Add(Me.KnButtonSubtract)
        Me.Controls.Add(Me.pbIcon)
        Me.Controls.Add(Me.KnTokenField1)
        Me.Controls.Add(Me.lblNoFolders)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "KNPresetDescriptorField"
        Me.Size = New System.Drawing.Size(294, 33)
        CType(Me.pbIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pbIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lblNoFolders As System.Windows.Forms.Label
    Friend WithEvents KnButtonSubtract As KNControls.KNLeopardStyleHeaderButton
    Friend WithEvents KnButtonAdd As KNControls.KNLeopardStyleHeaderButton
    Friend WithEvents KnTokenField1 As KNControls.KNTokenField

End Class
