''' <summary>
''' Orders RuleSet objects by name for Array.Sort, using the name string's own CompareTo and placing
''' a ruleset whose name is Nothing after named ones. An object compares equal to itself, and a pair
''' that is not two RuleSets falls through with the default result 0.
''' </summary>
Public Class RulesetComparer
    Implements System.Collections.IComparer

    ' Compares two Objects.
    Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        If ReferenceEquals(x, y) Then Return 0
        If TypeOf x Is RuleSet And TypeOf y Is RuleSet Then
            Dim xRuleset As RuleSet = x
            Dim yRuleset As RuleSet = y
            Dim xName As IComparable = xRuleset.Name
            Dim yName As IComparable = yRuleset.Name

            If xName Is Nothing AndAlso yName Is Nothing Then
                Return 0
            ElseIf yName Is Nothing Then
                Return -1
            ElseIf xName Is Nothing Then
                Return 1
            Else
                Return xName.CompareTo(yName)
            End If
        End If
    End Function
End Class
