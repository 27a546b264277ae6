' Draws a drop-down-list combo box by hand, treating each item as a CopyDestination. Each row
' shows the item's icon if it has one, then its text, and optionally a light divider line
' underneath. The constructor turns on owner drawing, and the DrawItem handler does all painting
' based on the item's state flags.
Option Strict On
Option Explicit On

Public Class KNCopyToCombo

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
        Me.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList
        Me.ItemHeight = 18
    End Sub

    Private Sub KNCopyToCombo_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles Me.DrawItem
        ' A negative index means there is no item to paint, so only the background and focus cue
        ' are drawn.
        If e.Index < 0 Then
            e.DrawBackground()
            e.DrawFocusRectangle()
            Return
        End If

        ' Centres a 16-pixel icon vertically and indents it by the same margin; an 18-pixel row
        ' gives (18-16)/2 = 1 pixel.
        Dim ImageRect As New Rectangle(CInt(e.Bounds.Left + ((e.Bounds.Height - 16) / 2)), CInt(e.Bounds.Top + ((e.Bounds.Height - 16) / 2)), 16, 16)

        e.DrawBackground()
        e.DrawFocusRectangle()

        Dim Brush As SolidBrush

        ' Selected takes priority over Disabled when both flags are set.
        If (CInt(e.State) And CInt(DrawItemState.Selected)) > 0 Then
            Brush = New SolidBrush(Color.FromKnownColor(KnownColor.HighlightText))
        ElseIf (CInt(e.State) And CInt(DrawItemState.Disabled)) > 0 Then
            Brush = New SolidBrush(Color.FromKnownColor(KnownColor.InactiveCaptionText))
        Else
            Brush = New SolidBrush(Color.FromKnownColor(KnownColor.ControlText))
        End If

        If Not (CType(Me.Items(e.Index), CopyDestination).Icon Is Nothing) Then
            e.Graphics.DrawIcon(CType(Me.Items(e.Index), CopyDestination).Icon, ImageRect)
        End If

        e.Graphics.DrawString(Me.Items(e.Index).ToString(), Me.Font, Brush, 20, ((e.Bounds.Height - Me.Font.Height) \ 2) + e.Bounds.Top)
        Brush.Dispose()

        ' The divider is left out for the focused row and for the states that paint the closed
        ' edit area, so it only separates rows in the open list.
        If CType(Me.Items(e.Index), CopyDestination).ShouldDrawDivider And Not ((e.State And DrawItemState.Focus) <> 0 Or e.State = (DrawItemState.ComboBoxEdit)) And Not (e.State = (DrawItemState.ComboBoxEdit Or DrawItemState.NoAccelerator Or DrawItemState.NoFocusRect) Or e.State = (DrawItemState.ComboBoxEdit Or DrawItemState.NoAccelerator) Or e.State = (DrawItemState.ComboBoxEdit Or DrawItemState.Focus Or DrawItemState.NoAccelerator Or DrawItemState.NoFocusRect Or DrawItemState.Selected)) Then
            e.Graphics.DrawLine(Pens.Gainsboro, e.Bounds.Left, e.Bounds.Top + e.Bounds.Height - 1, e.Bounds.Width, e.Bounds.Top + e.Bounds.Height - 1)
        End If
    End Sub

    Private Sub KNCopyToCombo_MeasureItem(ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles Me.MeasureItem
        e.ItemHeight = 20
    End Sub

End Class
