' Adapts a library Track to CopyableFile and sorts any CopyableFile objects with a non-generic
' comparer. CopyableTrack holds no state of its own: it passes every member to the wrapped Track
' and stores the copy flags in the track's custom properties. Because of that, every CopyableTrack
' wrapping the same Track object sees the same flags. CopyableFileComparer reads a last-modified
' date, name or size from both items and orders them in the direction given to its constructor.
Imports PUCore
Imports System.IO

Public Class CopyableTrack
    Implements CopyableFile

    Private _track As Track

    Sub New(ByVal _track As Track)
        Me._track = _track
    End Sub

    Public Property HasCopied() As Boolean Implements CopyableFile.HasCopied
        Get
            ' The flag is stored under the key "hasCopied" on the track, and CBool turns the
            ' stored value back into a Boolean.
            Return CBool(_track.CustomProperty("hasCopied"))
        End Get
        Set(ByVal value As Boolean)
            _track.CustomProperty("hasCopied") = value
        End Set
    End Property

    Public Function LastModified() As Date Implements CopyableFile.LastModified
        Return _track.LastModified
    End Function

    Public Function Name() As String Implements CopyableFile.Name
        Return _track.Title
    End Function

    Public Function Path() As String Implements CopyableFile.Path
        Return _track.Path
    End Function

    Public Function ReadStreamToFile() As Stream Implements CopyableFile.ReadStreamToFile
        Return _track.ReadStreamToFile()
    End Function

    Public Property ShouldCopy() As Boolean Implements CopyableFile.ShouldCopy
        Get
            Return CBool(_track.CustomProperty("shouldCopy"))
        End Get
        Set(ByVal value As Boolean)
            _track.CustomProperty("shouldCopy") = value
        End Set
    End Property

    Public Function Size() As Long Implements CopyableFile.Size
        Return _track.Size
    End Function

    ''' <summary>
    ''' Gives callers the wrapped Track when they need members that CopyableFile does not expose.
    ''' </summary>
    Public ReadOnly Property Track() As Track
        Get
            Return _track
        End Get
    End Property
End Class

Public Class CopyableFileComparer
    Implements IComparer

    ''' <summary>
    ''' These defaults are always replaced, because the only constructor sets both fields.
    ''' </summary>
    Private _key As SortKey = SortKey.Name
    Private _sortOrder As SortOrder = SortOrder.Ascending

    Public Enum SortKey
        LastModified = 0
        Name = 1
        Size = 2
    End Enum

    Public Sub New(ByVal key As SortKey, ByVal order As SortOrder)
        Me._key = key
        Me._sortOrder = order
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim result As Integer

        ' If either argument is not a CopyableFile, result keeps its default of 0, so such items
        ' compare as equal.
        If TypeOf x Is CopyableFile And TypeOf y Is CopyableFile Then
            Dim fileX As CopyableFile = DirectCast(x, CopyableFile)
            Dim fileY As CopyableFile = DirectCast(y, CopyableFile)

            Dim valueX As IComparable = Nothing
            Dim valueY As IComparable = Nothing
            Select Case _key
                Case SortKey.LastModified
                    ' Dates and sizes are value types, so once boxed they are never Nothing; only
                    ' a Name can be Nothing.
                    valueX = fileX.LastModified
                    valueY = fileY.LastModified

                Case SortKey.Name
                    valueX = fileX.Name
                    valueY = fileY.Name

                Case SortKey.Size
                    valueX = fileX.Size
                    valueY = fileY.Size

            End Select

            If valueX Is Nothing AndAlso valueY Is Nothing Then
                result = 0
            ElseIf valueX Is Nothing Then
                ' A missing value sorts last in ascending order and first otherwise.
                If _sortOrder = SortOrder.Ascending Then
                    result = 1
                Else
                    result = -1
                End If
            ElseIf valueY Is Nothing Then
                If _sortOrder = SortOrder.Ascending Then
                    result = -1
                Else
                    result = 1
                End If
            Else
                If _sortOrder = SortOrder.Descending Then
                    ' Negating the comparison reverses the order: sizes 100 and 200 give a
                    ' negative CompareTo, which becomes positive, so the 200-byte file comes
                    ' first.
                    result = -valueX.CompareTo(valueY)
                Else
                    result = valueX.CompareTo(valueY)
                End If
            End If
        End If

        Return result
    End Function
End Class
