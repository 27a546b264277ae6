' Groups Rules into a named, saveable set that marks tracks by setting each track's "shouldCopy"
' flag. ApplyRulesetToTracks runs every rule over the tracks, either narrowing the candidates rule
' by rule or collecting the union of matches, then sets or clears the flag according to Action.
' Rules live in a plain array that the add and remove methods resize by hand, and
' AddRuleAfterLevel refuses to grow it past ten. ToDictionary and the dictionary constructor share
' the same keys, which lets a ruleset be written to preferences and read back.
Imports KNControls
Public Class RuleSet
    Enum RulesetAction
        kAddToQueue 'Default
        kRemoveFromQueue
        kSetQueueTo
    End Enum
    Enum RulesetBooleanLink
        kAll
        kAny
    End Enum
    Public Sub New(ByVal RulesetName As String)
        Me._name = RulesetName
        ' A new ruleset starts with a single default Rule, an album "contains" test with no value.
        ReDim Preserve Me._rules(0)
        Me._rules(0) = New Rule
    End Sub
    Public Sub New(ByVal _rulesetDict As Dictionary(Of String, Object))
        With _rulesetDict
            If .ContainsKey("name") Then Me._name = .Item("name").ToString
            If .ContainsKey("rules") Then
                ' Rules are replaced only when the dictionary has a "rules" entry; otherwise the
                ' ruleset keeps the empty array it starts with.
                ReDim Me._rules(-1)
                Dim _rulesList As ArrayList = .Item("rules")
                For Each _ruleDict As Dictionary(Of String, Object) In _rulesList
                    If TypeOf _ruleDict Is Dictionary(Of String, Object) Then
                        ' The array grows by one element per rule, so its order matches the order
                        ' of the saved list.
                        ReDim Preserve Me._rules(UBound(Me._rules) + 1)
                        Me._rules(UBound(Me._rules)) = New Rule(_ruleDict)
                    End If
                Next
            End If
            If .ContainsKey("action") Then Me._action = .Item("action")
            If .ContainsKey("booleanLink") Then Me._booleanLink = .Item("booleanLink")
            If .ContainsKey("caseSensitiveStringMatching") Then Me._caseSensitiveStringMatching = .Item("caseSensitiveStringMatching")
            If .ContainsKey("applyOnLaunch") Then Me._applyOnLaunch = .Item("applyOnLaunch")
        End With
    End Sub
    Shadows Function ToString() As String
        Return Me.Name
    End Function
    ''' <summary>
    ''' Adds a Rule to the Ruleset after the specified Rule.  This function will not add a Rule if the Ruleset already has ten Rules
    ''' </summary>
    ''' <param name="level">The level of the Rule that you wish to add a Rule after.  Zero-Indexed</param>
    Sub AddRuleAfterLevel(ByVal level As Integer)
        ' A UBound of 9 means ten rules already exist, which is the limit.
        If UBound(Me._rules) >= 9 Then Exit Sub
        ReDim Preserve Me._rules(UBound(Me._rules) + 1)
        ' The loop shifts from the end downward so nothing is overwritten before it moves: with A,
        ' B, C and level 0 the array holds A, A, B, C after the loop and A, new, B, C after the
        ' next line.
        For i As Integer = UBound(Me._rules) To level + 1 Step -1
            Me._rules(i) = Me._rules(i - 1)
        Next
        Me._rules(level + 1) = New Rule
    End Sub
    Sub RemoveRuleAtLevel(ByVal level As Integer)
        ' Removing the last rule only needs the array trimmed.
        If level = UBound(Me._rules) Then
            ReDim Preserve Me._rules(level - 1)
        ElseIf UBound(Me._rules) > level Then
            ' A middle rule is removed by moving each later rule down one place and then trimming
            ' the duplicated last slot, so removing level 1 from A, B, C gives A, C.
            For i As Integer = level To UBound(Me._rules) - 1
                Me._rules(i) = Me._rules(i + 1)
            Next
            ReDim Preserve Me._rules(UBound(Me._rules) - 1)
        Else
            ReDim Me._rules(-1)
        End If
    End Sub
    ''' <summary>
    ''' The rules contained in this Ruleset object.
    ''' </summary>
    Private _rules(-1) As Rule
    Property Rules() As Rule()
        Get
            Return Me._rules
        End Get
        Set(ByVal value As Rule())
            Me._rules = value
        End Set
    End Property

    ''' <summary>
    ''' Whether this Ruleset should perform case sensitive string matching
    ''' </summary>
    Private _caseSensitiveStringMatching As Boolean = False
    Property CaseSensitiveStringMatching() As Boolean
        Get
            Return Me._caseSensitiveStringMatching
        End Get
        Set(ByVal value As Boolean)
            Me._caseSensitiveStringMatching = value
        End Set
    End Property
    ''' <summary>
    ''' Defines whether or not Music Rescue should perform an action using this Ruleset in it's inital state
    ''' </summary>
    Private _applyOnLaunch As Boolean = False
    Property ApplyOnLaunch() As Boolean
        Get
            Return Me._applyOnLaunch
        End Get
        Set(ByVal value As Boolean)
            Me._applyOnLaunch = value
        End Set
    End Property

    ''' <summary>
    ''' Defines the name of this Ruleset object.
    ''' </summary>
    Private _name As String
    Property Name() As String
        Get
            Return Me._name
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._name, value) Then
                Me._name = value
                ' The notification is posted only when the name actually changes and carries this
                ' ruleset as its object; it uses the same name RulesetsController posts when the
                ' list changes.
                KNNotificationCentre.DefaultNotificationCentre.PostNotificationWithName("RuleSetController_RuleSetsDidChange", Me)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Defines what Music Rescue will do with the tracks specified by this ruleset
    ''' </summary>
    Private _action As RulesetAction = RulesetAction.kAddToQueue
    Property Action() As RulesetAction
        Get
            Return Me._action
        End Get
        Set(ByVal value As RulesetAction)
            Me._action = value
        End Set
    End Property
    Private _booleanLink As RulesetBooleanLink = RulesetBooleanLink.kAll
    Property BooleanLink() As RulesetBooleanLink
        Get
            Return Me._booleanLink
        End Get
        Set(ByVal val As RulesetBooleanLink)
            Me._booleanLink = val
        End Set
    End Property
    Sub ApplyRulesetToTracks(ByVal _tracks() As PUCore.Track)
        ' Setting the queue starts by clearing every track, so only the tracks matched below end
        ' up with the flag set.
        If Me._action = RulesetAction.kSetQueueTo Then
            For Each _track As PUCore.Track In _tracks
                _track("shouldCopy") = False
            Next
        End If

        ' The candidate list starts as every track and, under kAll, is replaced after each rule by
        ' the tracks that rule matched.
        Dim _tracksList As New ArrayList(_tracks)
        Dim tracksMatchingRuleset As New ArrayList
        For Each _rule As Rule In Me._rules
            For Each _track As PUCore.Track In _tracksList
                If _rule.TrackConformsToRule(_track, Me._caseSensitiveStringMatching) Then
                    ' The Contains check stops a track from being listed twice when several rules
                    ' match it under kAny.
                    If Not tracksMatchingRuleset.Contains(_track) Then tracksMatchingRuleset.Add(_track)
                End If
            Next
            ' Under kAll each rule sees only the survivors of the previous one, leaving the tracks
            ' that match every rule: with tracks t1, t2 and t3, a first rule matching t1 and t2
            ' and a second matching t2 and t3, only t2 remains.
            If Me._booleanLink = RulesetBooleanLink.kAll Then 'Each rule is dependant on the previous
                _tracksList = tracksMatchingRuleset
                tracksMatchingRuleset = New ArrayList
            End If
        Next
        ' Under kAny the list built across all rules is the union, so in the same example t1, t2
        ' and t3 all match. With no rules at all, kAll leaves every track selected while kAny
        ' selects none.
        If Me._booleanLink = RulesetBooleanLink.kAny Then
            _tracksList = tracksMatchingRuleset
        End If
        ' Only matched tracks are touched here; unmatched tracks keep whatever flag they had,
        ' apart from the reset done for kSetQueueTo.
        For Each t As PUCore.Track In _tracksList
            If Me._action = RulesetAction.kRemoveFromQueue Then
                t("shouldCopy") = False
            Else
                t("shouldCopy") = True
            End If
        Next
    End Sub

    Function ToDictionary() As Dictionary(Of String, Object)
        Dim _dict As New Dictionary(Of String, Object)
        With _dict
            .Add("name", Me._name)
            Dim _rulesList As New ArrayList
            For Each _rule As Rule In Me._rules
                _rulesList.Add(_rule.ToDictionary)
            Next
            .Add("rules", _rulesList)
            ' Enums are stored as integers, which the dictionary constructor assigns back to the
            ' enum fields.
            .Add("action", CInt(Me._action))
            .Add("booleanLink", CInt(Me._booleanLink))
            .Add("caseSensitiveStringMatching", Me._caseSensitiveStringMatching)
            .Add("applyOnLaunch", Me._applyOnLaunch)
        End With
        Return _dict
    End Function

End Class
