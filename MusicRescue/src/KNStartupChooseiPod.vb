' Shows the device references it is given as owner-drawn tiles in a list view and lets the user
' pick one to open or quick-recover, or cancel. Setting iPodReferences runs LoadiPods, which
' rebuilds the items, stores each reference in its item's Tag, selects the first item, and raises
' RequiresResize with the number of three-tile rows. SelectedIndexChanged copies the selected Tag
' into _selectediPodReference and enables the buttons, and the button handlers raise their events
' with that reference. LoadiPods and the selection handler use Invoke to move themselves onto the
' list view's thread, so the property can be set from any thread.
Partial Public Class KNStartupChooseiPod
    Private _selectediPodReference As PUCore.iPodReference
    ''' <summary>
    ''' Starts as an empty array rather than Nothing, but the setter can still store Nothing, which
    ''' LoadiPods skips over.
    ''' </summary>
    Private _iPodReferences As PUCore.iPodReference() = New PUCore.iPodReference() {}

    Public Event CancelClicked()
    ''' <summary>
    ''' rows is the item count divided by three and rounded up, and it is zero when there are no
    ''' devices.
    ''' </summary>
    Public Event RequiresResize(ByVal rows As Integer)
    Public Event OpenClicked(ByVal _iPodReference As PUCore.iPodReference)
    Public Event QuickRecoverClicked(ByVal _iPodReference As PUCore.iPodReference)

    ''' <summary>
    ''' Lets the selection handler call itself again through Invoke with its original sender and
    ''' arguments.
    ''' </summary>
    Private Delegate Sub iPodListViewSelectedIndexChangedDelegate(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Matches Control.Focus, which returns Boolean, so Focus can be passed to Invoke.
    ''' </summary>
    Private Delegate Function FocusDelegate() As Boolean

    Public Sub New()
        InitializeComponent()
        ' Wired up by hand rather than with Handles, and LoadiPods also calls this handler
        ' directly.
        AddHandler iPodListView.SelectedIndexChanged, AddressOf iPodListView_SelectedIndexChanged
    End Sub

    Private Sub Loaded() Handles Me.Load
        Me.DoubleBuffered = True
    End Sub


    Public ReadOnly Property SelectediPodReference() As PUCore.iPodReference
        Get
            Return _selectediPodReference
        End Get
    End Property


    Public Property iPodReferences() As PUCore.iPodReference()
        Get
            Return _iPodReferences
        End Get
        Set(ByVal value As PUCore.iPodReference())
            _iPodReferences = value
            ' Every assignment rebuilds the list immediately, even if the same array is assigned
            ' again.
            Call LoadiPods()
        End Set
    End Property

    Private Sub LoadiPods()
        If Me.iPodListView.InvokeRequired Then
            ' Runs this method again on the list view's thread, and the Else branch does the work
            ' there.
            Me.iPodListView.Invoke(New MethodInvoker(AddressOf LoadiPods))
        Else
            Me.iPodListView.Items.Clear()

            If _iPodReferences IsNot Nothing Then
                For Each pod As PUCore.iPodReference In _iPodReferences
                    If pod IsNot Nothing Then
                        Dim newItem As New ListViewItem()
                        With newItem
                            Dim view As PUCore.PUCoreConstants.iPodType = pod.Type
                            ' Caches one image per device type, keyed by the type's string form,
                            ' so each type's image is loaded only once. Keys are never removed.
                            If Not LargeiPodImageList.Images.ContainsKey(pod.Type.ToString) Then
                                LargeiPodImageList.Images.Add(pod.Type.ToString, iPodUtils.ImageForiPod(Me.GetType, view, iPodUtils.ImageSize.Large128px))
                            End If
                            .ImageIndex = LargeiPodImageList.Images.IndexOfKey(pod.Type.ToString)
                            ' The item's Tag carries the reference, which the selection handler
                            ' reads back.
                            .Tag = pod
                            .Text = pod.Name
                            .ToolTipText = "Name: " & pod.Name & vbCrLf & "Type: " & iPodUtils.FriendlyNameForiPod(view) & vbCrLf & "Serial: "
                            If TypeOf pod Is PUCore.AFCiPodReference Then
                                ' Reads SerialNumber through the AFCiPodReference type, so the
                                ' member as declared on that type is the one used.
                                .ToolTipText &= DirectCast(pod, PUCore.AFCiPodReference).SerialNumber
                            Else
                                .ToolTipText &= pod.SerialNumber
                            End If
                        End With
                        Me.iPodListView.Items.Add(newItem)
                    End If
                Next
            End If


            ' Clear empties the selection, so the first device is selected whenever any exist.
            ' That selection raises SelectedIndexChanged, which enables the buttons.
            If Me.iPodListView.Items.Count > 0 And Me.iPodListView.SelectedIndices.Count = 0 Then
                Me.iPodListView.SelectedIndices.Add(0)
            End If
            ' Mono raises no SelectedIndexChanged when Clear drops the selected device.
            If Me.iPodListView.Items.Count = 0 Then iPodListView_SelectedIndexChanged(Me.iPodListView, EventArgs.Empty)

            ' The division is floating point before rounding up: 4 items give Ceiling(1.33) = 2
            ' rows, 3 give 1, and 0 give 0.
            Dim rows As Integer = CInt(Math.Ceiling(Me.iPodListView.Items.Count / 3))

            ' The "no iPods" panel is shown exactly when the list is empty.
            Me.pnlNoiPods.Visible = (rows = 0)

            RaiseEvent RequiresResize(rows)
        End If
    End Sub

    Private Sub pnlControls_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlControls.Paint
        e.Graphics.DrawRectangle(Pens.DarkGray, pnlControls.ClientRectangle.Left, pnlControls.ClientRectangle.Top, pnlControls.ClientRectangle.Width - 1, pnlControls.ClientRectangle.Height - 1)
    End Sub

    Private Sub btnQuitCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        RaiseEvent CancelClicked()
    End Sub

    ''' <summary>
    ''' Draws each tile by hand: a rounded highlight when the item is selected, then an 80px image,
    ''' then the name centred below it.
    ''' </summary>
    Private Sub iPodListView_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewItemEventArgs) Handles iPodListView.DrawItem
        Me.SuspendLayout()
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        e.DrawBackground()

        Dim s2 As String
        ' Names longer than 10 characters keep their first 8 and gain "...". For example,
        ' "MyLongiPodName" becomes "MyLongiP...".
        If e.Item.Text.Length > 10 Then
            s2 = Microsoft.VisualBasic.Left(e.Item.Text, 8) & "..."
        Else
            s2 = e.Item.Text
        End If


        ' Centres the 80×80 image horizontally, 4px below the top. With a 120px-wide tile its left
        ' edge is Left + 20.
        Dim imageRect As New Rectangle(e.Bounds.Left + ((e.Bounds.Width / 2) - 40), e.Bounds.Top + 4, 80, 80)


        Dim labelWidth As Integer = CInt(e.Graphics.MeasureString(s2, Me.iPodListView.Font).Width)
        Dim labelHeight As Integer = CInt(e.Graphics.MeasureString(s2, Me.iPodListView.Font).Height)


        ' Centres the label by its measured width and places it at Top + 84, directly under the
        ' image (4 + 80).
        Dim stringRect As New Rectangle(e.Bounds.Left + ((e.Bounds.Width / 2) - (CInt(labelWidth) / 2)), e.Bounds.Top + 84, e.Bounds.Width, 20)

        If e.Item.Selected Then
            Dim gp As New Drawing2D.GraphicsPath()

            ' The highlight is inset 10px from the sides and 2px from the top and bottom. Its
            ' corners are 20px circles, so their radius is 10.
            Dim side As Integer = 10
            Dim vertical As Integer = 2
            Dim d As Integer = 20


            Dim c1 As New Rectangle(e.Bounds.Left + side, e.Bounds.Top + vertical, d, d)
            Dim c2 As New Rectangle(e.Bounds.Left + e.Bounds.Width - d - side, e.Bounds.Top + vertical, d, d)
            Dim c3 As New Rectangle(e.Bounds.Left + side, e.Bounds.Top + e.Bounds.Height - d - vertical, d, d)
            Dim c4 As New Rectangle(e.Bounds.Left + e.Bounds.Width - d - side, e.Bounds.Top + e.Bounds.Height - vertical - d, d, d)

            gp.StartFigure()

            ' The path is traced clockwise: the top-left arc, the top edge, the top-right arc, the
            ' right edge, the bottom-right arc, the bottom edge, the bottom-left arc, and the left
            ' edge.
            gp.AddArc(c1, 180, 90)
            gp.AddLine(c1.Left + c1.Width, c1.Top, c2.Left, c1.Top)
            gp.AddArc(c2, 270, 90)
            gp.AddLine(c2.Left + c2.Width, c2.Top + c2.Height, c4.Left + c4.Width, c4.Top)
            gp.AddArc(c4, 0, 90)
            gp.AddLine(c4.Left, c4.Top + c4.Height, c3.Left + c3.Width, c3.Top + c3.Height)
            gp.AddArc(c3, 90, 90)
            gp.AddLine(c3.Left, c3.Top, c1.Left, c1.Top + c1.Height)

            gp.CloseFigure()

            ' The light grey fill is drawn first so that the 2px outline lies on top of it.
            Using fillBrush As New SolidBrush(Color.FromArgb(230, 230, 230)), outlinePen As New Pen(Color.FromArgb(167, 167, 167), 2)
                e.Graphics.FillPath(fillBrush, gp)
                e.Graphics.DrawPath(outlinePen, gp)
            End Using
            gp.Dispose()
        End If

        e.Graphics.DrawImage(Me.LargeiPodImageList.Images(e.Item.ImageIndex), imageRect)
        Using textBrush As New SolidBrush(Me.iPodListView.ForeColor)
            e.Graphics.DrawString(s2, Me.iPodListView.Font, textBrush, stringRect)
        End Using
        Me.ResumeLayout()
    End Sub

    Private Sub iPodListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Me.iPodListView.InvokeRequired Then
            Me.iPodListView.Invoke(New iPodListViewSelectedIndexChangedDelegate(AddressOf iPodListView_SelectedIndexChanged), sender, e)
        Else
            If Me.iPodListView.SelectedItems.Count > 0 Then
                ' The selected item's Tag holds the reference that LoadiPods stored there.
                _selectediPodReference = CType(Me.iPodListView.SelectedItems(0).Tag, PUCore.iPodReference)
            Else
                _selectediPodReference = Nothing
            End If
            ' Both buttons are enabled only while a device is selected.
            btnOpen.Enabled = _selectediPodReference IsNot Nothing
            btnQuickRecover.Enabled = btnOpen.Enabled
            ' Invoke needs a window handle, so focusing is skipped until the handle exists.
            If Me.iPodListView.IsHandleCreated Then Me.iPodListView.Invoke(New FocusDelegate(AddressOf Me.iPodListView.Focus))
            ' Forces a repaint so the selection highlight follows the new selection.
            Me.iPodListView.Invalidate()
        End If
    End Sub

    Private Sub iPodListView_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles iPodListView.LostFocus
        ' Repaints the whole control when the list loses focus.
        Me.Invalidate()
    End Sub

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        ' This guard means OpenClicked is never raised with Nothing, and the quick-recover handler
        ' below does the same.
        If _selectediPodReference IsNot Nothing Then
            RaiseEvent OpenClicked(_selectediPodReference)
        End If
    End Sub
    Private Sub btnQuickRecover_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuickRecover.Click
        If _selectediPodReference IsNot Nothing Then
            RaiseEvent QuickRecoverClicked(_selectediPodReference)
        End If
    End Sub

#Region "No iPods Found"
    Private Sub btnLastResort_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles _
                                    btnLastResort.Click
        Dim LastResort As New LastResortWindow
        ' Opened modally, so this handler does not return until the window is closed.
        LastResort.ShowDialog()
    End Sub
#End Region

End Class
