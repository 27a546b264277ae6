' Builds a one-rule RuleSet from a KNRuleField, an action combo box and a case-sensitivity
' checkbox, shown as a modal dialog. ShowDialog gives the field the iPod and registers this window
' as its rule delegate, so rule edits write into slot 0 of the ruleset. Apply copies the field's
' current rule into slot 0 and closes. Cancel sets the ruleset to Nothing, so QuickRuleSet returns
' Nothing after a cancelled dialog. On closing, any owner form is re-enabled.
Imports KNFoundation.KNConstants
Imports PUCore
Public Class QuickRuleWindow
    Implements KNRuleDelegate
    Private _quickRuleset As New RuleSet("Quick Ruleset")

    Public Sub AddClicked(ByVal RuleField As KNRuleField) Implements KNRuleDelegate.AddClicked

    End Sub

    Public Sub DescriptorChanged(ByVal RuleField As KNRuleField, ByVal Rule As Rule) Implements KNRuleDelegate.DescriptorChanged
        ' Always overwrites index 0; the window keeps a single rule, not a growing list.
        Me._quickRuleset.Rules(0) = Rule
    End Sub

    Public Sub RemoveClicked(ByVal RuleField As KNRuleField) Implements KNRuleDelegate.RemoveClicked

    End Sub

    Public Overloads Sub ShowDialog(ByVal _iPod As PUCore.iPod)
        Me.KnRuleField1.iPod = _iPod
        ' Set before MyBase.ShowDialog so the field's callbacks reach DescriptorChanged while the
        ' dialog is open.
        Me.KnRuleField1.RuleDelegate = Me
        MyBase.ShowDialog()
    End Sub

    Private Sub QuickRuleSetWindow_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Me.Owner IsNot Nothing Then
            Dim parentWindow As Form = Me.Owner
            parentWindow.Enabled = True
        End If
    End Sub

    Private Sub QuickRuleSetWindow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.cmbAction.SelectedIndex = CInt(_quickRuleset.Action)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me._quickRuleset = Nothing
        Me.Close()
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Me._quickRuleset.Rules(0) = Me.KnRuleField1.Rule
        Me.Close()
    End Sub

    Private Sub cmbAction_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAction.SelectedIndexChanged
        Me._quickRuleset.Action = CType(Me.cmbAction.SelectedIndex, RuleSet.RulesetAction)
    End Sub

    Private Sub pnlRules_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlRules.Paint
        ' Width and Height minus 1 keep the right and bottom border lines inside the panel,
        ' because DrawRectangle draws one pixel past the given size.
        e.Graphics.DrawRectangle(Pens.DarkGray, _
                                 Me.pnlRules.ClientRectangle.Left, _
                                 Me.pnlRules.ClientRectangle.Top, _
                                 Me.pnlRules.ClientRectangle.Width - 1, _
                                 Me.pnlRules.ClientRectangle.Height - 1)
    End Sub

    Public ReadOnly Property QuickRuleSet As RuleSet
        Get
            Return Me._quickRuleset
        End Get
    End Property


    Private Sub chkboxCaseSensitive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkboxCaseSensitive.CheckedChanged
        Me._quickRuleset.CaseSensitiveStringMatching = chkboxCaseSensitive.Checked
    End Sub
End Class
