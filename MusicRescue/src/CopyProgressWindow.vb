''' <summary>
''' A progress window that places itself at the centre of its owner when it loads, shows an image
''' and a title set by the caller, and reports a cancel request through the CancelClicked event. A
''' click on Cancel disables the button and changes its caption before the event is raised. Each
''' show or hide then resets the button, so the same window can be used again.
''' </summary>
Public Class CopyProgressWindow

    Public Event CancelClicked()

    Private Sub CopyProgressWindow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Owner must be set before the form loads, or Me.Owner is Nothing here. For example, an
        ' owner with Top 100 and Height 600 and a window of Height 200 give 100 + (300 - 100) =
        ' 300.
        Me.Top = Me.Owner.Top + (((Me.Owner.Height / 2) - (Me.Height / 2)))
        Me.Left = Me.Owner.Left + (((Me.Owner.Width / 2) - (Me.Width / 2)))
    End Sub

    Public Property Pict() As System.Drawing.Image
        Get
            Return Me.pbIcon.Image
        End Get
        Set(ByVal value As System.Drawing.Image)
            Me.pbIcon.Image = value
        End Set
    End Property

    Public WriteOnly Property Title() As String
        Set(ByVal value As String)
            Me.lblTitle.Text = value
        End Set
    End Property

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Disabling the button means only one CancelClicked is raised until the window's
        ' visibility changes.
        Me.btnCancel.Text = "Cancelling..."
        Me.btnCancel.Enabled = False
        RaiseEvent CancelClicked()
    End Sub

    Private Sub pnlTop_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlTop.Paint
        'draw the divider line
        If e.ClipRectangle.IntersectsWith(New Rectangle(20, Me.pnlTop.Height - 1, Me.pnlTop.Width - 40, 1)) Then
            ' Both end points are clamped to the clip rectangle and to a span inset 20 pixels on
            ' each side, so only the repainted part of the line is drawn. For example, with a
            ' panel width of 400 and a clip with X 0 and Width 100, the line runs from 20 to 100.
            e.Graphics.DrawLine(Pens.DarkGray, IIf(e.ClipRectangle.X < 20, 20, e.ClipRectangle.X), Me.pnlTop.Height - 1, _
                                IIf(e.ClipRectangle.X + e.ClipRectangle.Width > Me.pnlTop.Width - 20, Me.pnlTop.Width - 20, e.ClipRectangle.X + e.ClipRectangle.Width), Me.pnlTop.Height - 1)
        End If
    End Sub

    Private Sub CopyProgressWindow_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        ' This restores the text and state a click changed, and runs on both show and hide.
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.Enabled = True
    End Sub

End Class
