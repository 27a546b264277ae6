''' <summary>
''' Provides a window for editing the rulesets held by RulesetsController.SharedInstance. The form
''' feeds the one-column RulesetList itself: it reports the ruleset count, returns names as editable
''' text, and writes renamed cells back to the ruleset. Selecting a row makes that ruleset
''' _selectedRuleSet, and drawRuleControls then lays out one KNRuleField per rule in pnlRules and
''' resizes the form to fit. Each field calls back through KNRuleDelegate; before rulesets are
''' switched or rules are added or removed, the fields' rules are copied back into the ruleset. The
''' combo boxes and check boxes write straight into the selected ruleset, and closing the form
''' persists the whole controller.
''' </summary>
Public Class RulesetWindow
    Implements KNRuleDelegate
    Implements KNControls.KNTableViewDelegate
    Implements KNControls.KNTableViewDataSource
    
    ''' <summary>
    ''' Starts as an empty array. Element i shows rule i of the selected ruleset, and the delegate
    ''' callbacks rely on that by using Array.IndexOf to find a field's rule index.
    ''' </summary>
    Private _ruleFields(-1) As KNRuleField
    Private _selectedRuleSet As RuleSet
    Private _iPod As PUCore.iPod = Nothing
    ''' <summary>
    ''' The 96 is a fallback; the constructor replaces it with the measured vertical DPI, which sets
    ''' the base form height in drawRuleControls.
    ''' </summary>
    Private _dpi As Single = 96 '24 Jan 2013
    
    Public Sub New()
        Me.InitializeComponent()
        
        RulesetList.DataSource = Me
        RulesetList.TableDelegate = Me
        
        RulesetList.CornerCell = New KNControls.KNLeopardCornerCell(False)
        
        Dim headerCell As New KNControls.KNLeopardStyleHeaderCell("Rulesets", False, False, StringAlignment.Near)
        headerCell.TextFont = Main._tableViewHeaderFont
        Dim column As New KNControls.KNTableColumn("title", New KNControls.KNTextCell, DirectCast(headerCell, KNControls.KNHeaderCell), Nothing)
        column.UserResizable = False
        column.Width = RulesetList.Width
        
        RulesetList.AddColumn(column)
        
        ' Removal is only possible when at least one ruleset exists.
        KnButtonRemove.Enabled = RulesetsController.SharedInstance.Rulesets.Length > 0
        
        'use this to get currently set dpi so that everything scales ok (24 Jan 2013)
        Dim g As Graphics
        ' The DPI is read once from a temporary Graphics, which is disposed immediately after.
        g = Me.CreateGraphics
        _dpi = g.DpiY
        g.Dispose()
        
    End Sub
    
    ''' <summary>
    ''' Callers pass the iPod here so drawRuleControls can give it to every rule field.
    ''' </summary>
    Public Overloads Sub Show(ByVal _iPod As PUCore.iPod)
        
        Me._iPod = _iPod
        
        ' Each combo falls back to its first entry if nothing is selected yet.
        If cmbAction.SelectedIndex = -1 Then cmbAction.SelectedIndex = 0
        If cmbBoolLink.SelectedIndex = -1 Then cmbBoolLink.SelectedIndex = 0
        
        RulesetList.ReloadData()
        RulesetList.SetSelectedRow(0)
        
        ' If no ruleset has been selected yet, drawRuleControls returns without doing anything.
        Me.drawRuleControls
        
        MyBase.Show()
        
    End Sub
    
    ''' <summary>
    ''' Every close saves the rulesets. When the form has an owner, it also re-enables the owner and
    ''' disposes itself.
    ''' </summary>
    Private Sub RulesetWindow_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        RulesetsController.SharedInstance.Write()
        
        If Me.Owner IsNot Nothing Then
            Me.Owner.Enabled = True
            Me.Dispose()
        End If
    End Sub
    
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub
    
    Public Sub drawRuleControls
        
        Const HEIGHT_RULE As Integer = 30 '24 Jan 2013
        Const PADDING_LEFT As Integer = 10
        Const PADDING_TOP As Integer = 10
        
        ' Nothing is laid out until a ruleset is selected.
        If _selectedRuleSet Is Nothing Then Exit Sub
        
        Me.SuspendLayout()
        
        ' If the rule count is higher than that of the fields controls, remove the extra field controls
        Dim ruleCount As Integer = _selectedRuleSet.Rules.Length
        If _ruleFields.Length > ruleCount Then
            Dim fieldsToRemove As New ArrayList()
            ' Index 0 can only be reached when the ruleset has no rules. That first field is kept
            ' as a placeholder with its subtract button off, and every later field is queued for
            ' removal.
            For c As Integer = ruleCount To _ruleFields.Length - 1
                If c = 0 Then
                    'Don't remove the first rule
                    _ruleFields(c).SubtractEnabled = False
                Else
                    fieldsToRemove.Add(_ruleFields(c))
                End If
            Next
            
            ' Remove from array - vital
            If ruleCount > 0 Then
                ' The array must shrink to match, because the layout loop below walks every
                ' element. When there are no rules it keeps exactly one element, the placeholder.
                ReDim Preserve _ruleFields(ruleCount - 1)
            Else
                ReDim Preserve _ruleFields(0)
            End If
            
            For Each field As KNRuleField In fieldsToRemove
                pnlRules.Controls.Remove(field)
            Next
            
            fieldsToRemove.Clear()
            
        ElseIf _ruleFields.Length < ruleCount Then
            ' Each pass grows the array by one and wires a new field to this form as its delegate.
            ' For example, going from 1 rule to 3 adds two fields.
            Do While (_ruleFields.Length < ruleCount)
                ReDim Preserve _ruleFields(UBound(_ruleFields) + 1)
                Dim ruleField As New KNRuleField
                ruleField.iPod = _iPod
                _ruleFields(UBound(_ruleFields)) = ruleField
                ruleField.RuleDelegate = Me
                ruleField.ShowButtons = True
            Loop
        End If
        
        ' Reset the top spacing (Y postion)
        Dim controlsSpacing As Integer = PADDING_TOP
        
        ' 24 Jan 2013
        For i As Integer = 0 To UBound(_ruleFields)
            
            ' Rules can be added while there are fewer than 10 and removed while there is more
            ' than 1.
            _ruleFields(i).AddEnabled = (_selectedRuleSet.Rules.Length < 10)
            _ruleFields(i).SubtractEnabled = (_selectedRuleSet.Rules.Length > 1)
            
            ' Fields stack down from the top padding in 30-pixel steps, at 10, 40, 70 and so on.
            _ruleFields(i).Top = controlsSpacing + 0
            _ruleFields(i).Left = PADDING_LEFT
            _ruleFields(i).Width = pnlRules.Width - (PADDING_LEFT * 2)
            _ruleFields(i).iPod = _iPod
            
            If (_selectedRuleSet.Rules.Length > 0) Then
                ' A rule is only assigned when the field holds a different object, so a field
                ' already showing this rule is not handed it again.
                If Not _ruleFields(i).Rule Is _selectedRuleSet.Rules(i) Then
                    _ruleFields(i).Rule = _selectedRuleSet.Rules(i)
                End If
            Else
                ' With no rules, the placeholder field gets a fresh Rule that belongs to no
                ' ruleset.
                _ruleFields(i).Rule = New Rule
            End If
            
            If Not pnlRules.Controls.Contains(_ruleFields(i)) Then
                pnlRules.Controls.Add(_ruleFields(i))
            End If
            
            controlsSpacing += HEIGHT_RULE '30
            
        Next

        ' The base height scales with DPI, and each control after the first adds 30 pixels. At 96
        ' DPI, 1.73 × 96 = 166.08, which rounds up to 167; with 3 controls the height is 167 + 60
        ' = 227.
        Me.Height = CInt(Math.Ceiling((1.73 * _dpi))) + (HEIGHT_RULE * (pnlRules.Controls.Count - 1))
        ' The panel is 41 pixels tall for one control plus 30 per extra control, so 3 controls
        ' give 101.
        pnlRules.Height = 41 + (HEIGHT_RULE * (pnlRules.Controls.Count - 1))
        pnlRules.Invalidate()
        
        If Not pnlRuleType.Visible Then
            pnlRuleType.Visible = True
        End If
        
        ' Display or hide the <all|any> controls
        If _selectedRuleSet.Rules.Length > 1 Then
            cmbBoolLink.Visible = True
            lblTheseRules.Visible = True
            lblTracks.Text = "tracks that match"
        Else
            cmbBoolLink.Visible = False
            lblTheseRules.Visible = False
            lblTracks.Text = "tracks that match this rule:"
        End If
        
        ' Display the "apply on launch" checkbox on all rulesets
        If Not chkBoxApplyOnLaunch.Visible Then
            chkBoxApplyOnLaunch.Visible = True
        End If
        chkBoxApplyOnLaunch.Checked = _selectedRuleSet.ApplyOnLaunch
        
        If Not chkBoxCaseSensitive.Visible Then
            chkBoxCaseSensitive.Visible = True
        End If
        chkBoxCaseSensitive.Checked = _selectedRuleSet.CaseSensitiveStringMatching
        
        
        ' With no rulesets left, the form shrinks to its base height and the no-rules panel
        ' replaces the ruleset controls.
        If (RulesetsController.SharedInstance.Rulesets.Length = 0) Then
            Me.Height = CInt(Math.Ceiling((1.73 * _dpi)))
            pnlNoRules.Visible = True
            pnRulesetCtrls.Visible = False
        Else
            pnRulesetCtrls.Visible = True
            pnlNoRules.Visible = False
        End If
            
        Me.ResumeLayout
        
    End Sub
    
    ''' <summary>
    ''' Suppose 3 rulesets exist and "New Ruleset 4" is already taken: the loop tries 5 next, and
    ''' keeps going until it finds a free name.
    ''' </summary>
    Private Sub KnButtonAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles KnButtonAdd.click
        
        ' Numbered from the current count, moving past any number already in use.
        Dim newNumber As Integer = RulesetsController.SharedInstance.Rulesets.Length + 1
        Dim newRuleSet As String = "New Ruleset " & newNumber
        Do While RulesetNameExists(newRuleSet)
            newNumber += 1
            newRuleSet = "New Ruleset " & newNumber
        Loop
        RulesetsController.SharedInstance.AddRuleset(New RuleSet(newRuleSet))
        
        RulesetList.ReloadData()
        ' The new ruleset is looked up by its unique name to find its row, which is then selected
        ' and scrolled into view.
        RulesetList.SetSelectedRow(Array.IndexOf(RulesetsController.SharedInstance.Rulesets, RulesetsController.SharedInstance.GetRuleset(newRuleSet)))
        RulesetList.ScrollToRow(Array.IndexOf(RulesetsController.SharedInstance.Rulesets, RulesetsController.SharedInstance.GetRuleset(newRuleSet)))
        
        KnButtonRemove.Enabled = True
        
    End Sub
    
    Private Function RulesetNameExists(ByVal name As String) As Boolean
        For Each rs As RuleSet In RulesetsController.SharedInstance.Rulesets
            If rs.Name = name Then Return True
        Next
        Return False
    End Function
    
    Private Sub KnButtonRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles KnButtonRemove.click
        If (RulesetList.SelectedRows.Count = 1) Then
            ' The selected row number is used directly as an index into the Rulesets array.
            RulesetsController.SharedInstance.RemoveRuleset(RulesetsController.SharedInstance.Rulesets(CInt(RulesetList.SelectedRows.Item(0))))
            RulesetList.ReloadData()
            RulesetList.ResetSelection()
            
            RulesetList.SetSelectedRow(0)
            RulesetList.ScrollToRow(0)
            
            ' Clearing _selectedRuleSet makes the drawRuleControls call below return early.
            If (RulesetsController.SharedInstance.Rulesets.Length = 0) Then
                _selectedRuleSet = Nothing
                KnButtonRemove.Enabled = False
            End If
            
            drawRuleControls()
        End If
    End Sub
    
    Private Sub cmbAction_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbAction.SelectedIndexChanged
          If _selectedRuleSet IsNot Nothing Then
              ' The combo's item order is assumed to match the RulesetAction values, since the
              ' index is cast straight to the enum.
              _selectedRuleSet.Action = CType(cmbAction.SelectedIndex, RuleSet.RulesetAction)
          End If
    End Sub
    
    Private Sub cmbBoolLink_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbBoolLink.SelectedIndexChanged
         If _selectedRuleSet IsNot Nothing Then
             ' Likewise, the index is cast directly to RulesetBooleanLink.
             _selectedRuleSet.BooleanLink = CType(cmbBoolLink.SelectedIndex, RuleSet.RulesetBooleanLink)
         End If
    End Sub
    
    Private Sub chkBoxCaseSensitive_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkBoxCaseSensitive.CheckedChanged
        _selectedRuleSet.CaseSensitiveStringMatching = chkBoxCaseSensitive.Checked
    End Sub
    
    Private Sub chkBoxApplyOnLaunch_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkBoxApplyOnLaunch.CheckedChanged
        _selectedRuleSet.ApplyOnLaunch = chkBoxApplyOnLaunch.Checked
    End Sub
    
    Private Function KNTableViewDelegateColumnHeaderClicked(ByRef tableView As KNControls.KNTableView, ByRef column As KNControls.KNTableColumn, ByVal suggestedNewSortOrder As System.Windows.Forms.SortOrder) As System.Windows.Forms.SortOrder Implements KNControls.KNTableViewDelegate.ColumnHeaderClicked
        ' Nothing converts to SortOrder.None, the enum's zero value, so clicking the header never
        ' sorts the list.
        Return Nothing
    End Function
    
    Private Function KNTableViewDataSourceNumberOfItemsInTableView(ByRef tableView As KNControls.KNTableView) As Integer Implements KNControls.KNTableViewDataSource.NumberOfItemsInTableView
        Return RulesetsController.SharedInstance.Rulesets.Length
    End Function
    
    Private Function KNTableViewDataSourceObjectForRow(ByRef tableView As KNControls.KNTableView, ByRef tableColumn As KNControls.KNTableColumn, ByVal rowIndex As Integer) As Object Implements KNControls.KNTableViewDataSource.ObjectForRow
        ' The text cell is marked editable so ruleset names can be renamed in place. Finished
        ' edits arrive in CellPerformedAction.
        If (tableView Is RulesetList) Then
            Select Case tableColumn.Identifier
                Case "title"
                    Dim cell As KNControls.KNTextCell = CType(tableColumn.CellForRow(rowIndex), KNControls.KNTextCell)
                    cell.IsEditable = True
                    Return RulesetsController.SharedInstance.Rulesets(rowIndex).Name
            End Select
        Else
            Return Nothing
        End If
        Return Nothing
    End Function
    
    Private Sub RulesetList_SelectionChanged(ByVal rows As System.Collections.ArrayList) Handles RulesetList.SelectionChanged
        If Not _selectedRuleSet Is Nothing Then
            ' Before switching, the outgoing ruleset takes back its rules from the fields. The
            ' Math.Min bound keeps both arrays in range: for example, with 2 fields and 3 rules
            ' only indices 0 and 1 are copied.
            For i As Integer = 0 To Math.Min(UBound(_ruleFields), _selectedRuleSet.Rules.Length - 1)
                _selectedRuleSet.Rules(i) = _ruleFields(i).Rule
            Next
        End If
        If rows.Count > 0 And RulesetsController.SharedInstance.Rulesets.Length > 0 Then
            _selectedRuleSet = RulesetsController.SharedInstance.Rulesets(CInt(rows(0)))
            ' The stored enum values become combo indices again, mirroring the casts in the
            ' SelectedIndexChanged handlers.
            cmbAction.SelectedIndex = _selectedRuleSet.Action
            cmbBoolLink.SelectedIndex = _selectedRuleSet.BooleanLink
        End If
        ' This runs even when no row is selected; drawRuleControls then relies on the
        ' _selectedRuleSet check.
        Me.drawRuleControls()
    End Sub
    
    Public Function ShouldSelectRow(ByRef tableView As KNControls.KNTableView, ByVal rowIndex As Integer) As Boolean Implements KNControls.KNTableViewDelegate.ShouldSelectRow
        Return True
    End Function
    
    Private Sub CellPerformedAction(ByVal row As Integer, ByRef column As KNControls.KNTableColumn, ByVal cell As KNControls.KNActionCell) Handles RulesetList.CellPerformedAction
        Select Case column.Identifier
            Case "title"
                ' The edited cell's value becomes the ruleset's new name at the same row index.
                RulesetsController.SharedInstance.Rulesets(row).Name = CType(cell, KNControls.KNTextCell).ObjectValue.ToString()
        End Select
    End Sub
    
    Public Sub DescriptorChanged(ByVal RuleField As KNRuleField, ByVal _Rule As Rule) Implements KNRuleDelegate.DescriptorChanged
        Dim index As Integer = Array.IndexOf(_ruleFields, RuleField)
        ' The guard skips the placeholder field shown for an empty ruleset, whose index 0 has no
        ' matching rule.
        If index < _selectedRuleSet.Rules.Length Then _selectedRuleSet.Rules(index) = _Rule
    End Sub
    
    Public Sub AddClicked(ByVal RuleField As KNRuleField) Implements KNRuleDelegate.AddClicked
        ' Field edits are synced into the ruleset first, so the rule is inserted into up-to-date
        ' data after the clicked field's position.
        For i As Integer = 0 To Math.Min(UBound(_ruleFields), _selectedRuleSet.Rules.Length - 1)
            _selectedRuleSet.Rules(i) = _ruleFields(i).Rule
        Next
        _selectedRuleSet.AddRuleAfterLevel(Array.IndexOf(_ruleFields, RuleField))
        drawRuleControls()
    End Sub
    
    Public Sub RemoveClicked(ByVal RuleField As KNRuleField) Implements KNRuleDelegate.RemoveClicked
        For i As Integer = 0 To UBound(_ruleFields)
            _selectedRuleSet.Rules(i) = _ruleFields(i).Rule
        Next
        ' The clicked field's array position is used as the rule level to remove. drawRuleControls
        ' then drops the extra field.
        _selectedRuleSet.RemoveRuleAtLevel(Array.IndexOf(_ruleFields, RuleField))
        drawRuleControls()
    End Sub
    
    Private Sub KnPanel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles KnPanel1.Paint
        Dim r As Rectangle = e.ClipRectangle
        ' This is a one-pixel strip along the panel's right edge. The divider line is drawn only
        ' where the repaint area covers it, running from the top of the clip to its bottom.
        Dim rright As New Rectangle(KnPanel1.Width - 1, 0, 1, KnPanel1.Height)
        If r.IntersectsWith(rright) Then
            e.Graphics.DrawLine(Pens.DarkGray, KnPanel1.Width - 1, e.ClipRectangle.Y, KnPanel1.Width - 1, e.ClipRectangle.Y + e.ClipRectangle.Height)
        End If
    End Sub
    
    Private Sub pnlRules_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlRules.Paint
        ' Width and height are reduced by one because DrawRectangle draws one pixel beyond them.
        ' This keeps the right and bottom edges of the border inside the panel.
        e.Graphics.DrawRectangle(Pens.DarkGray, pnlRules.ClientRectangle.Left, pnlRules.ClientRectangle.Top, pnlRules.ClientRectangle.Width - 1, pnlRules.ClientRectangle.Height - 1)
    End Sub
    
    
    
    ''' <summary>
    ''' The handler draws nothing, so the panel shows only its default painting and its child
    ''' controls.
    ''' </summary>
    Private Sub pnlNoRules_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlNoRules.Paint
        
    End Sub
    
End Class
