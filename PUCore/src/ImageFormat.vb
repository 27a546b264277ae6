''' <summary>
''' One thumbnail size the device keeps album art in. Correlation names the thumbnail file: 1016
''' gives F1016_1.ithmb. The iPod hands out one cached instance per format, so instances can key a
''' dictionary.
''' </summary>
Public Class ImageFormat
    Public ReadOnly Correlation As Integer
    Public ReadOnly Width As Integer
    Public ReadOnly Height As Integer

    Friend Sub New(ByVal correlation As Integer, ByVal width As Integer, ByVal height As Integer)
        Me.Correlation = correlation
        Me.Width = width
        Me.Height = height
    End Sub
End Class
