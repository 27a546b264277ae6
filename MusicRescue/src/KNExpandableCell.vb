''' <summary>
''' The source list's first column: a disclosure triangle on group headings. The object value is
''' True (open, pointing down), False (closed, pointing right) or Nothing (no triangle).
''' </summary>
Public Class KNExpandableCell
    Inherits KNControls.KNCell

    Public Overrides Function NewInstance() As KNControls.KNCell
        Return New KNExpandableCell()
    End Function

    Public Overrides Sub DrawInFrame(ByRef g As System.Drawing.Graphics, ByRef frame As System.Drawing.Rectangle)
        MyBase.DrawInFrame(g, frame)
        If Not TypeOf ObjectValue Is Boolean Then Exit Sub

        ' A 7 px triangle centred in the frame.
        Dim cx As Integer = frame.Left + frame.Width \ 2
        Dim cy As Integer = frame.Top + frame.Height \ 2
        Dim _points As Point()
        If CBool(ObjectValue) Then
            _points = New Point() {New Point(cx - 4, cy - 2), New Point(cx + 4, cy - 2), New Point(cx, cy + 3)}
        Else
            _points = New Point() {New Point(cx - 2, cy - 4), New Point(cx + 3, cy), New Point(cx - 2, cy + 4)}
        End If
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Using _brush As New SolidBrush(CType(IIf(Highlighted, Color.White, Color.FromArgb(112, 126, 140)), Color))
            g.FillPolygon(_brush, _points)
        End Using
    End Sub

End Class
