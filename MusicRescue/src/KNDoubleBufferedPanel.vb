Public Class KNDoubleBufferedPanel
    Inherits UserControl

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetStyle(ControlStyles.UserPaint Or _
        ControlStyles.AllPaintingInWmPaint Or _
        ControlStyles.DoubleBuffer, True)
        ' Applies the styles to the existing window, giving off-screen painting without background
        ' erase.
        UpdateStyles()
    End Sub

End Class
