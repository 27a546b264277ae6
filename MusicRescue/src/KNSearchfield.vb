''' <summary>
''' A pill-shaped search box control that wraps the txtSearch text box with a magnifying-glass
''' picture box and a clear picture box. Clicking the control or the magnifier moves focus into the
''' text box. Text reads and writes the inner box, and its changes are re-raised as TextChanged and
''' decide whether the clear button shows. Paint clips the control to its rounded outline and draws
''' the border.
''' </summary>
Public Class KNSearchfield

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()


        ' ImageListIcons indexes: 0 is the magnifier, 1 the clear icon at rest, 2 the clear icon
        ' while pressed.
        pbMagnifyingGlass.Image = ImageListIcons.Images.Item(0)
        pbClear.Image = ImageListIcons.Images.Item(1)


    End Sub

    Private Sub KNSearchfield_Click(sender As Object, e As System.EventArgs) Handles MyBase.Click
        txtSearch.Focus()
    End Sub



    Private Sub pbClear_Click(sender As System.Object, e As System.EventArgs) Handles pbClear.Click
        ' Emptying the text fires txtSearch_TextChanged, which hides the clear button.
        txtSearch.Text = ""
        txtSearch.Focus()
    End Sub

    Private Sub pbMagnifyingGlass_Click(sender As System.Object, e As System.EventArgs) Handles pbMagnifyingGlass.Click
        txtSearch.Focus()
    End Sub

    Private Sub KNSearchfield_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Dim path As New Drawing2D.GraphicsPath
        path.StartFigure()
        ' Two half-circle arcs joined by top and bottom lines; with Height 20 and Width 200, the
        ' right arc sits at x 180. Assigning Region makes everything outside this outline
        ' unpainted and unclickable.
        path.AddArc(0, 0, Me.Height - 1, Me.Height, 90, 180)
        path.AddLine(Me.Height, 0, Me.Width - Me.Height, 0)
        path.AddArc(Me.Width - Me.Height, 0, Me.Height, Me.Height, 270, 180)
        path.AddLine(Me.Width - Me.Height, Me.Height, Me.Height, Me.Height)
        path.CloseFigure()
        Me.Region = New Region(path)


        Dim path2 As New Drawing2D.GraphicsPath

        path2.StartFigure()
        ' path2 stays open: the upper-left quarter arc, the top edge and the upper-right quarter
        ' arc, so only the top rim gets the darker shading.
        path2.AddArc(1, 1, Me.Height - 1, CInt(Me.Height / 2), 180, 90)
        path2.AddLine(Me.Height + 1, 1, Me.Width - Me.Height, 1)
        path2.AddArc(Me.Width - Me.Height, 1, Me.Height, Me.Height, 270, 90)

        Using lightPen As New Pen(Color.LightGray, 2), darkPen As New Pen(Color.DarkGray, 2), grayPen As New Pen(Color.Gray, 1)
            e.Graphics.DrawPath(lightPen, path)
            e.Graphics.DrawPath(darkPen, path2)
            ' Drawn after the 2px dark pen, so the thin gray line lies on top of it.
            e.Graphics.DrawPath(grayPen, path2)
        End Using
        path.Dispose()
        path2.Dispose()

    End Sub

    Private _displayFocusGlow As Boolean = True
    Public Property DisplayFocusGlow() As Boolean
        Get
            Return _displayFocusGlow
        End Get
        Set(value As Boolean)
            _displayFocusGlow = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this changes txtSearch, so TextChanged is raised as for typing.
    ''' </summary>
    Public Overrides Property Text As String
        Get
            Return txtSearch.Text
        End Get
        Set(value As String)
            txtSearch.Text = value
        End Set
    End Property


    Event TextChanged(sender As Object, e As EventArgs)


    Private Sub txtSearch_TextChanged(sender As Object, e As System.EventArgs) Handles txtSearch.TextChanged
        ' The sender passed on is txtSearch, not this control.
        RaiseEvent TextChanged(sender, e)
        If pbClear.Visible <> (txtSearch.Text.Length > 0) Then
            pbClear.Visible = (txtSearch.Text.Length > 0)
        End If
    End Sub

    Private Sub pbClear_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pbClear.MouseDown
        ' MouseUp puts image 1 back.
        pbClear.Image = ImageListIcons.Images.Item(2)
    End Sub

    Private Sub pbClear_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pbClear.MouseUp
        pbClear.Image = ImageListIcons.Images.Item(1)
    End Sub

    Private Sub KNSearchfield_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load

    End Sub
End Class
