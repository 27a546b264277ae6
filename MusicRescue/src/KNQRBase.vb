''' <summary>
''' The Quick Recover page host: a header with the shown page's title and picture, the page, and
''' the Back and Next buttons, whose clicks go to QuickRecoverController.
''' </summary>
Public Class KNQRBase

    ''' <summary>
    ''' The host only raises these events; whoever handles them decides which page comes next.
    ''' </summary>
    Public Event BackClicked()
    Public Event NextClicked()

    Private _displayedView As Control

    Public Property DisplayedView() As Control
        Get
            Return _displayedView
        End Get
        Set(ByVal value As Control)
            _displayedView = value
            ' Controls.Clear detaches the previous page without disposing it, so its owner stays
            ' responsible for it.
            pnlContent.Controls.Clear()
            ' Passing Nothing leaves an empty panel, with the previous title and picture still in
            ' the header.
            If value Is Nothing Then Exit Property
            value.Dock = DockStyle.Fill
            pnlContent.Controls.Add(value)
            ' A control that is not a QuickRecoverView is shown, but the header keeps the last
            ' page's title and picture.
            If TypeOf value Is QuickRecoverView Then
                lblTitle.Text = CType(value, QuickRecoverView).Title
                pbIcon.Image = CType(value, QuickRecoverView).Pict
            End If
        End Set
    End Property

    Public Property NextButtonText() As String
        Get
            Return btnNext.Text
        End Get
        Set(ByVal value As String)
            btnNext.Text = value
        End Set
    End Property

    Public Property BackButtonText() As String
        Get
            Return btnBack.Text
        End Get
        Set(ByVal value As String)
            btnBack.Text = value
        End Set
    End Property

    Public Property NextButtonEnabled() As Boolean
        Get
            Return btnNext.Enabled
        End Get
        Set(ByVal value As Boolean)
            btnNext.Enabled = value
        End Set
    End Property

    Public Property BackButtonEnabled() As Boolean
        Get
            Return btnBack.Enabled
        End Get
        Set(ByVal value As Boolean)
            btnBack.Enabled = value
        End Set
    End Property

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        RaiseEvent BackClicked()
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        RaiseEvent NextClicked()
    End Sub

    Private Sub pnlTop_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlTop.Paint
        ' The separator runs 20 px in from each side along the panel's bottom pixel row (Height -
        ' 1).
        e.Graphics.DrawLine(Pens.DarkGray, 20, pnlTop.Height - 1, pnlTop.Width - 20, pnlTop.Height - 1)
    End Sub

End Class
