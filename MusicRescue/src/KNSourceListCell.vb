''' <summary>
''' The source list's name column. A String object value is a heading, drawn in grey capitals; a
''' DataProvider is drawn as its 16 px icon and its name.
''' </summary>
Public Class KNSourceListCell
    Inherits KNControls.KNCell

    Private Shared _headingFont As New Font("Tahoma", 8, FontStyle.Bold)
    Private Shared _sourceFont As New Font("Tahoma", 8, FontStyle.Regular)

    Public Overrides Function NewInstance() As KNControls.KNCell
        Return New KNSourceListCell()
    End Function

    Public Overrides Sub DrawInFrame(ByRef g As System.Drawing.Graphics, ByRef frame As System.Drawing.Rectangle)
        MyBase.DrawInFrame(g, frame)
        Dim _format As New StringFormat
        _format.LineAlignment = StringAlignment.Center
        _format.Trimming = StringTrimming.EllipsisCharacter
        _format.FormatFlags = StringFormatFlags.NoWrap

        If TypeOf ObjectValue Is String Then
            Using _headingBrush As New SolidBrush(Color.FromArgb(112, 126, 140))
                g.DrawString(CStr(ObjectValue), _headingFont, _headingBrush, New RectangleF(frame.Left, frame.Top, frame.Width, frame.Height), _format)
            End Using
        ElseIf TypeOf ObjectValue Is DataProvider Then
            Dim _provider As DataProvider = CType(ObjectValue, DataProvider)
            Dim _icon As Image = _provider.Icon(GetType(KNSourceListCell))
            If _icon IsNot Nothing Then g.DrawImage(_icon, frame.Left, frame.Top + (frame.Height - 16) \ 2, 16, 16)
            Dim _textColor As Color = CType(IIf(Highlighted, Color.White, Color.Black), Color)
            Using _textBrush As New SolidBrush(_textColor)
                g.DrawString(_provider.ProviderName(), _sourceFont, _textBrush, New RectangleF(frame.Left + 20, frame.Top, frame.Width - 20, frame.Height), _format)
            End Using
        End If
    End Sub

End Class
