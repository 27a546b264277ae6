<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QuickRuleWindow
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(QuickRuleWindow))
        Dim Rule1 As MusicRescue.Rule = New MusicRescue.Rule()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbAction = New System.Windows.Forms.ComboBox()
        Me.pnlRules = New System.Windows.Forms.Panel()
        Me.KnRuleField1 = New KNRuleField()
        Me.chkboxCaseSensitive = New System.Windows.Forms.CheckBox()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.pnlRules.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.Location = New System.Drawing.Point(367, 8)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(90, 23)
        Me.btnApply.TabIndex = 3
        Me.btnApply.Text = "&Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(271, 8)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(90, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(158, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "all tracks where:"
        '
        'cmbAction
        '
        Me.cmbAction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAction.FormattingEnabled = True
        Me.cmbAction.Items.AddRange(New Object() {"Add to Queue", "Remove from Queue", "Set Queue to"})
        Me.cmbAction.Location = New System.Drawing.Point(12, 16)
        Me.cmbAction.Name = "cmbAction"
        Me.cmbAction.Size = New System.Drawing.Size(140, 21)
        Me.cmbAction.TabIndex = 0
        '
        'pnlRules
        '
        Me.pnlRules.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlRules.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.pnlRules.Controls.Add(Me.KnRuleField1)
        Me.pnlRules.Location = New System.Drawing.Point(12, 53)
        Me.pnlRules.Name = "pnlRules"
        Me.pnlRules.Size = New System.Drawing.Size(445, 41)
        Me.pnlRules.TabIndex = 1
        '
        'KnRuleField1
        '
        Me.KnRuleField1.AddEnabled = True
        Me.KnRuleField1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KnRuleField1.iPod = Nothing
        Me.KnRuleField1.Location = New System.Drawing.Point(4, 6)
        Me.KnRuleField1.Margin = New System.Windows.Forms.Padding(2)
        Me.KnRuleField1.Name = "KnRuleField1"
        Rule1.Key = MusicRescue.Rule.RuleKey.kAlbum
        Rule1.Modifier = MusicRescue.Rule.RuleStringModifier.kIs
        Rule1.Value = New Object() {"", Nothing}
        Me.KnRuleField1.Rule = Rule1
        Me.KnRuleField1.RuleDelegate = Nothing
        Me.KnRuleField1.ShowButtons = False
        Me.KnRuleField1.Size = New System.Drawing.Size(438, 28)
        Me.KnRuleField1.SubtractEnabled = True
        Me.KnRuleField1.TabIndex = 0
        '
        'chkboxCaseSensitive
        '
        Me.chkboxCaseSensitive.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkboxCaseSensitive.AutoSize = True
        Me.chkboxCaseSensitive.Location = New System.Drawing.Point(12, 12)
        Me.chkboxCaseSensitive.Name = "chkboxCaseSensitive"
        Me.chkboxCaseSensitive.Size = New System.Drawing.Size(172, 17)
        Me.chkboxCaseSensitive.TabIndex = 6
        Me.chkboxCaseSensitive.Text = "Case-sensitive string matching"
        Me.chkboxCaseSensitive.UseVisualStyleBackColor = True
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.chkboxCaseSensitive)
        Me.pnlButtons.Controls.Add(Me.btnApply)
        Me.pnlButtons.Controls.Add(Me.btnCancel)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 134)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(469, 40)
        Me.pnlButtons.TabIndex = 7
        '
        'QuickRuleWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(469, 174)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.pnlRules)
        Me.Controls.Add(Me.cmbAction)
        Me.Controls.Add(Me.Label1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "QuickRuleWindow"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Quick Rule"
        Me.pnlRules.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlButtons.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents KnRulesetField1 As KNRuleField
    Friend WithEvents cmbAction As System.Windows.Forms.ComboBox
    Friend WithEvents pnlRules As System.Windows.Forms.Panel
    Friend WithEvents chkboxCaseSensitive As System.Windows.Forms.CheckBox
    Friend WithEvents KnRuleField1 As KNRuleField
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
End Class
