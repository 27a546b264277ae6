''' <summary>
''' The iTunes status column's cell: draws its Bitmap object value centred in the frame, and a
''' click on it is the column's action (the views then open the track's info).
''' </summary>
Public Class KNImageActionCell
    Inherits KNControls.KNActionCell

    Public Overrides Function NewInstance() As KNControls.KNCell
        Return New KNImageActionCell()
    End Function

    Public Overrides Sub DrawInFrame(ByRef g As System.Drawing.Graphics, ByRef frame As System.Drawing.Rectangle)
        MyBase.DrawInFrame(g, frame)
        If TypeOf ObjectValue Is Image Then
            Dim _image As Image = CType(ObjectValue, Image)
            g.DrawImage(_image, frame.Left + (frame.Width - _image.Width) \ 2, frame.Top + (frame.Height - _image.Height) \ 2, _image.Width, _image.Height)
        End If
    End Sub

End Class
