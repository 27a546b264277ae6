<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNRuleField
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
        Me.cmbKey = New System.Windows.Forms.ComboBox
        Me.cmbModifier = New System.Windows.Forms.ComboBox
        Me.txt1 = New System.Windows.Forms.TextBox
        Me.txt2 = New System.Windows.Forms.TextBox
        Me.lblAnd = New System.Windows.Forms.Label
        Me.cmbiTunes = New System.Windows.Forms.ComboBox
        Me.lblUnits = New System.Windows.Forms.Label
        Me.KnButtonSubtract = New KNControls.KNLeopardStyleHeaderButton
        Me.KNButtonAdd = New KNControls.KNLeopardStyleHeaderButton
        Me.KnRatingField1 = New KNControls.KNRatingField
        Me.KnRatingField2 = New KNControls.KNRatingField
        Me.SuspendLayout()
        '
        'cmbKey
        '
        Me.cmbKey.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cmbKey.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKey.FormattingEnabled = True
        Me.cmbKey.Location = New System.Drawing.Point(0, 2)
        Me.cmbKey.Margin = New System.Windows.Forms.Padding(2)
        Me.cmbKey.Name = "cmbKey"
        Me.cmbKey.Size = New System.Drawing.Size(106, 21)
        Me.cmbKey.TabIndex = 0
        '
        'cmbModifier
        '
        Me.cmbModifier.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cmbModifier.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbModifier.FormattingEnabled = True
        Me.cmbModifier.Location = New System.Drawing.Point(109, 2)
        Me.cmbModifier.Margin = New System.Windows.Forms.Padding(2)
        Me.cmbModifier.Name = "cmbModifier"
        Me.cmbModifier.Size = New System.Drawing.Size(81, 21)
        Me.cmbModifier.TabIndex = 1
        '
        'txt1
        '
        Me.txt1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txt1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txt1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txt1.Location = New System.Drawing.Point(194, 2)
        Me.txt1.Margin = New System.Windows.Forms.Padding(2)
        Me.txt1.Name = "txt1"
        Me.txt1.Size = New System.Drawing.Size(176, 21)
        Me.txt1.TabIndex = 2
        '
        'txt2
        '
        Me.txt2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txt2.Location = New System.Drawing.Point(282, -69)
        Me.txt2.Margin = New System.Windows.Forms.Padding(2)
        Me.txt2.Name = "txt2"
        Me.txt2.Size = New System.Drawing.Size(59, 21)
        Me.txt2.TabIndex = 3
        Me.txt2.Visible = False
        '
        'lblAnd
        '
        Me.lblAnd.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblAnd.Location = New System.Drawing.Point(250, -70)
        Me.lblAnd.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblAnd.Name = "lblAnd"
        Me.lblAnd.Size = New System.Drawing.Size(31, 19)
        Me.lblAnd.TabIndex = 9
        Me.lblAnd.Text = "and"
        Me.lblAnd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblAnd.Visible = False
        '
        'cmbiTunes
        '
        Me.cmbiTunes.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbiTunes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbiTunes.FormattingEnabled = True
        Me.cmbiTunes.Location = New System.Drawing.Point(194, -46)
        Me.cmbiTunes.Margin = New System.Windows.Forms.Padding(2)
        Me.cmbiTunes.Name = "cmbiTunes"
        Me.cmbiTunes.Size = New System.Drawing.Size(175, 21)
        Me.cmbiTunes.TabIndex = 2
        Me.cmbiTunes.Visible = False
        '
        'lblUnits
        '
        Me.lblUnits.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblUnits.Location = New System.Drawing.Point(344, -66)
        Me.lblUnits.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblUnits.Name = "lblUnits"
        Me.lblUnits.Size = New System.Drawing.Size(50, 19)
        Me.lblUnits.TabIndex = 11
        Me.lblUnits.Text = "Kps/Mb"
        Me.lblUnits.Visible = False
        '
        'KnButtonSubtract
        '
        Me.KnButtonSubtract.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.KnButtonSubtract.Borders = CType(15, Byte)
        Me.KnButtonSubtract.CustomEndColor = System.Drawing.Color.Empty
        Me.KnButtonSubtract.CustomStartColor = System.Drawing.Color.Empty
        Me.KnButtonSubtract.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KnButtonSubtract.Image = My.Resources.Resources.Remove
        Me.KnButtonSubtract.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.KnButtonSubtract.Location = New System.Drawing.Point(373, 3)
        Me.KnButtonSubtract.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.KnButtonSubtract.Name = "KnButtonSubtract"
        Me.KnButtonSubtract.Size = New System.Drawing.Size(21, 19)
        Me.KnButtonSubtract.Style = KNControls.KNLeopardStyleHeaderButton.ButtonStyleEnum.Push
        Me.KnButtonSubtract.TabIndex = 4
        Me.KnButtonSubtract.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'KNButtonAdd
        '
        Me.KNButtonAdd.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.KNButtonAdd.Borders = CType(15, Byte)
        Me.KNButtonAdd.CustomEndColor = System.Drawing.Color.Empty
        Me.KNButtonAdd.CustomStartColor = System.Drawing.Color.Empty
        Me.KNButtonAdd.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KNButtonAdd.Image = My.Resources.Resources.Add
        Me.KNButtonAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.KNButtonAdd.Location = New System.Drawing.Point(393, 3)
        Me.KNButtonAdd.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.KNButtonAdd.Name = "KNButtonAdd"
        Me.KNButtonAdd.Size = New System.Drawing.Size(21, 19)
        Me.KNButtonAdd.Style = KNControls.KNLeopardStyleHeaderButton.ButtonStyleEnum.Push
        Me.KNButtonAdd.TabIndex = 5
        Me.KNButtonAdd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'KnRatingField1
        '
        Me.KnRatingField1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.KnRatingField1.BackgroundColor = System.Drawing.Color.White
        Me.KnRatingField1.BorderColor = System.Drawing.Color.LightGray
        Me.KnRatingField1.DrawBorder = True
        Me.KnRatingField1.Editable = True
        Me.KnRatingField1.FillBackground = True
        Me.KnRatingField1.Location = New System.Drawing.Point(194, -28)
        Me.KnRatingField1.Name = "KnRatingField1"
        Me.KnRatingField1.Rating = 0
        Me.KnRatingField1.Size = New System.Drawing.Size(58, 21)
        Me.KnRatingField1.TabIndex = 2
        '
        'KnRatingField2
        '
        Me.KnRatingField2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.KnRatingField2.BackgroundColor = System.Drawing.Color.White
        Me.KnRatingField2.BorderColor = System.Drawing.Color.LightGray
        Me.KnRatingField2.DrawBorder = True
        Me.KnRatingField2.Editable = True
        Me.KnRatingField2.FillBackground = True
        Me.KnRatingField2.Location = New System.Drawing.Point(282, -28)
        Me.KnRatingField2.Name = "KnRatingField2"
        Me.KnRatingField2.Rating = 100
        Me.KnRatingField2.Size = New System.Drawing.Size(58, 21)
        Me.KnRatingField2.TabIndex = 3
        '
        'KNRuleField
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.KNButtonAdd)
        Me.Controls.Add(Me.KnButtonSubtract)
        Me.Controls.Add(Me.txt2)
        Me.Controls.Add(Me.KnRatingField2)
        Me.Controls.Add(Me.KnRatingField1)
        Me.Controls.Add(Me.lblUnits)
        Me.Controls.Add(Me.cmbiTunes)
        Me.Controls.Add(Me.lblAnd)
        Me.Controls.Add(Me.txt1)
        Me.Controls.Add(Me.cmbModifier)
        Me.Controls.Add(Me.cmbKey)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "KNRuleField"
        Me.Size = New System.Drawing.Size(414, 24)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbKey As System.Windows.Forms.ComboBox
    Friend WithEvents cmbModifier As System.Windows.Forms.ComboBox
    Friend WithEvents txt1 As System.Windows.Forms.TextBox
    Friend WithEvents txt2 As System.Windows.Forms.TextBox
    Friend WithEvents lblAnd As System.Windows.Forms.Label
    Friend WithEvents cmbiTunes As System.Windows.Forms.ComboBox
    Friend WithEvents lblUnits As System.Windows.Forms.Label
    Friend WithEvents KnButtonSubtract As KNControls.KNLeopardStyleHeaderButton
    Friend WithEvents KNButtonAdd As KNControls.KNLeopardStyleHeaderButton
    Friend WithEvents KnRatingField1 As KNControls.KNRatingField
    Friend WithEvents KnRatingField2 As KNControls.KNRatingField

End Class
