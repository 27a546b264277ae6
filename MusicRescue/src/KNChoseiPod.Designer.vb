<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNChoseiPod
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
        Me.cmbColour = New System.Windows.Forms.ComboBox()
        Me.cmbType = New System.Windows.Forms.ComboBox()
        Me.lblColour = New System.Windows.Forms.Label()
        Me.lbliPodType = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmbColour
        '
        Me.cmbColour.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbColour.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbColour.Enabled = False
        Me.cmbColour.FormattingEnabled = True
        Me.cmbColour.Location = New System.Drawing.Point(81, 30)
        Me.cmbColour.Name = "cmbColour"
        Me.cmbColour.Size = New System.Drawing.Size(178, 25)
        Me.cmbColour.TabIndex = 10
        '
        'cmbType
        '
        Me.cmbType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbType.FormattingEnabled = True
        Me.cmbType.Location = New System.Drawing.Point(81, 3)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(178, 25)
        Me.cmbType.TabIndex = 11
        '
        'lblColour
        '
        Me.lblColour.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblColour.AutoSize = True
        Me.lblColour.Location = New System.Drawing.Point(22, 33)
        Me.lblColour.Name = "lblColour"
        Me.lblColour.Size = New System.Drawing.Size(53, 17)
        Me.lblColour.TabIndex = 8
        Me.lblColour.Text = "Colour:"
        '
        'lbliPodType
        '
        Me.lbliPodType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbliPodType.AutoSize = True
        Me.lbliPodType.Location = New System.Drawing.Point(1, 6)
        Me.lbliPodType.Name = "lbliPodType"
        Me.lbliPodType.Size = New System.Drawing.Size(74, 17)
        Me.lbliPodType.TabIndex = 9
        Me.lbliPodType.Text = "iPod Type:"
        '
        'KNChoseiPod
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cmbColour)
        Me.Controls.Add(Me.cmbType)
        Me.Controls.Add(Me.lblColour)
        Me.Controls.Add(Me.lbliPodType)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "KNChoseiPod"
        Me.Size = New System.Drawing.Size(260, 58)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbColour As System.Windows.Forms.ComboBox
    Friend WithEvents cmbType As System.Windows.Forms.ComboBox
    Friend WithEvents lblColour As System.Windows.Forms.Label
    Friend WithEvents lbliPodType As System.Windows.Forms.Label

End Class
