' Keeps the application's single list of rulesets, loading it from the "Rulesets" preference when
' the shared instance is first requested and saving it back only when Write is called. Adding or
' removing a ruleset re-sorts the list by name and posts the same change notification a ruleset
' posts when renamed, so listeners can refresh in either case.
Imports KNControls
Public Class RulesetsController
    ''' <summary>
    ''' Shared Instance of the Ruleset Controller
    ''' </summary>
    Private Shared _sharedController As RulesetsController
    Public Shared Function SharedInstance() As RulesetsController
        ' The controller is created on first request, and every later call returns that same
        ' controller.
        If _sharedController Is Nothing Then _sharedController = New RulesetsController
        Return _sharedController
    End Function
    ''' <summary>
    ''' An array of Ruleset objects
    ''' </summary>
    Private _rulesets(-1) As RuleSet
    ''' <summary>
    ''' Defines the comparer used to sort the rulesets
    ''' </summary>
    Private _rulesetComparer As New RulesetComparer
    Public Sub New()
        Try
            ReDim Me._rulesets(-1)

            Dim _rulesetsList As ArrayList = Preferences.SharedInstance.GetValue("Rulesets")

            If Not (_rulesetsList Is Nothing) Then
                ' Entries that are not dictionaries are skipped instead of stopping the load.
                For Each _rulesetDict As Object In _rulesetsList
                    If TypeOf _rulesetDict Is Dictionary(Of String, Object) Then
                        ReDim Preserve Me._rulesets(UBound(Me._rulesets) + 1)
                        ' Loaded rulesets keep their saved order; sorting by name happens only
                        ' when one is added or removed.
                        Me._rulesets(UBound(Me._rulesets)) = New RuleSet(CType(_rulesetDict, Dictionary(Of String, Object)))
                    End If
                Next
            End If
        Catch ex As Exception
            ' On an error during loading, the user is alerted and the controller keeps whatever
            ' rulesets were read before the failure.
            Dim _alert As New TaskDialog()
            _alert.ShowDialog("Failed to Read Rulesets from Preferences", "An error error occured reading the Rulesets, and some data may have been lost.", TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Critical, True, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
            _alert.Dispose()
        End Try
    End Sub
    Sub AddRuleset(ByVal _ruleset As RuleSet)
        ReDim Preserve Me._rulesets(UBound(Me._rulesets) + 1)
        Me._rulesets(UBound(Me._rulesets)) = _ruleset
        Array.Sort(Me._rulesets, Me._rulesetComparer)
        KNNotificationCentre.DefaultNotificationCentre.PostNotificationWithName("RuleSetController_RuleSetsDidChange", Me)
    End Sub
    Sub RemoveRuleset(ByVal _ruleset As RuleSet)
        ' The ruleset is found by reference, not by name.
        Dim index As Integer = Array.IndexOf(Me._rulesets, _ruleset)
        ' Later entries shift down one place and the duplicated last slot is trimmed; removing the
        ' last entry needs only the trim.
        If Not index = UBound(Me._rulesets) Then
            For i As Integer = index To UBound(Me._rulesets) - 1
                Me._rulesets(i) = Me._rulesets(i + 1)
            Next
        End If
        ReDim Preserve Me._rulesets(UBound(Me._rulesets) - 1)
        Array.Sort(Me._rulesets, Me._rulesetComparer)
        KNNotificationCentre.DefaultNotificationCentre.PostNotificationWithName("RuleSetController_RuleSetsDidChange", Me)
    End Sub
    Function GetRuleset(ByVal _name As String) As RuleSet
        For i As Integer = 0 To Me._rulesets.Length - 1
            ' Names match regardless of case and the first match wins; Nothing is returned when no
            ' ruleset has that name.
            If UCase(Me._rulesets(i).Name) = UCase(_name) Then Return Me._rulesets(i)
        Next
        Return Nothing
    End Function

    ReadOnly Property Rulesets() As RuleSet()
        Get
            Return Me._rulesets
        End Get
    End Property
    ''' <summary>
    ''' Replaces the saved preference with the current list; changes made since loading are not
    ''' stored until this runs.
    ''' </summary>
    Sub Write()
        Dim _rulesetsList As New ArrayList
        For Each _ruleset As RuleSet In Me._rulesets
            _rulesetsList.Add(_ruleset.ToDictionary)
        Next
        Preferences.SharedInstance.SetValue("Rulesets", _rulesetsList)
    End Sub
End Class
