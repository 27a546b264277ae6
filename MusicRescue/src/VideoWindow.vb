' Hosts a video surface whose native window handle is supplied through QTHwd, and floats an owned
' VideoOverlayWindow near its bottom edge. An application-wide message filter shows the overlay on
' mouse moves over that handle or the overlay. A mouse leave on the handle starts a 500 ms timer
' that hides the overlay unless the pointer is inside it. WndProc holds the aspect ratio while the
' user resizes. Close requests are vetoed and reported through WillClose until ForceClose is
' called.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Drawing

Public Class VideoWindow
    Implements IMessageFilter

    <StructLayout(LayoutKind.Sequential)> _
    Public Structure Rect
        Public left As Integer
        Public top As Integer
        Public right As Integer
        Public bottom As Integer
    End Structure

    Private _qtHwnd As IntPtr

    Public Delegate Sub WillCloseEventHandler()
    Private _forceClose As Boolean = False
    Private _overlayWindow As New VideoOverlayWindow()

    ' Determine whether the overlay should be shown
    Const WM_MOUSEMOVE As Long = &H200
    Const WM_MOUSEHOVER As Long = &H2A1
    Const WM_MOUSELEAVE As Long = &H2A3


    Private WithEvents _timeoutTimer As New Timer
    Public Event WillClose As WillCloseEventHandler

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _overlayWindow.Owner = Me

        ' Sees every message in the application's loop, not just this form's, so moves over the
        ' native video window are caught; the filter is removed only on a forced close.
        Application.AddMessageFilter(Me)
        _timeoutTimer.Interval = 500
        _timeoutTimer.Enabled = False
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            Case WM_MOUSEMOVE
            Case WM_MOUSEHOVER
            Case WM_MOUSELEAVE
        End Select

        ' Static, so the ratio from the first sizing message is kept across calls and becomes the
        ' target for every later resize of this window.
        Static originalAspect As Double = 0.0

        Dim WM_SIZING As Int64 = &H214
        If m.Msg = WM_SIZING And m.HWnd.Equals(Me.Handle) Then
            ' WM_SIZING's LParam points to the proposed drag rectangle in screen coordinates;
            ' editing it and writing it back changes the size Windows applies.
            Dim rc As Rect = Marshal.PtrToStructure(m.LParam, GetType(Rect))

            Dim Width As Double = rc.right - rc.left
            Dim Height As Double = rc.bottom - rc.top

            Dim aspect As Double = Height / Width

            If originalAspect = 0.0 Then originalAspect = aspect

            ' WParam names the dragged edge: 1 left, 2 right, 3 top, 4 top-left, 5 top-right, 6
            ' bottom, 7 bottom-left, 8 bottom-right. Side edges derive height from width, top and
            ' bottom derive width from height, and corners adjust whichever dimension fell behind.
            ' Example: ratio 0.5 with the right edge dragged to 1000 by 400 gives height 500.
            If Not originalAspect = aspect Then
                '* Calculated height and width are based on the origianlAspect ratio. Once you begin resizing you might want to force fix the aspect ratio...


                If m.WParam.ToInt32 = 4 Or m.WParam.ToInt32 = 5 Or m.WParam.ToInt32 = 7 Or m.WParam.ToInt32 = 8 Then

                    '... did they drag one of the vertical sizingsides, in that case the height changed, then fix width
                    If aspect > originalAspect Then
                        Width = Height / originalAspect
                    Else : Height = Width * originalAspect
                    End If

                ElseIf m.WParam.ToInt32 = 1 Or m.WParam.ToInt32 = 2 Then

                    '... did they drag one of the horizontal sizing sides, in that case the recalculate width
                    Height = Width * originalAspect
                ElseIf m.WParam.ToInt32 = 3 Or m.WParam.ToInt32 = 6 Then

                    '... rezise from top corners, fix with thus
                    Width = Height / originalAspect
                End If

                ' Codes 3, 4 and 5 drag the top, so the bottom stays put and the top moves; for
                ' all other codes the top is kept.
                If m.WParam.ToInt32 = 3 Or m.WParam.ToInt32 = 4 Or m.WParam.ToInt32 = 5 Then
                    '... from bottom fix top
                    rc.top = rc.bottom - Math.Round(Height)
                Else
                    '... from top fix bottom
                    rc.bottom = rc.top + Math.Round(Height)
                End If

                ' Codes 1, 4 and 7 drag the left side, so the right edge is anchored; otherwise
                ' the left edge is.
                If m.WParam.ToInt32 = 1 Or m.WParam.ToInt32 = 4 Or m.WParam.ToInt32 = 7 Then
                    'Fix the Left
                    rc.left = rc.right - Math.Round(Width)
                Else
                    'Else fix the righ
                    rc.right = rc.left + Math.Round(Width)
                End If

                Marshal.StructureToPtr(rc, m.LParam, True)
            End If
        End If

        MyBase.WndProc(m)
    End Sub

    Private Sub VideoWindow_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A plain close request is cancelled and turned into WillClose so the listener decides;
        ' only after ForceClose does the form really close and drop its message filter.
        If _forceClose = False Then
            e.Cancel = True
            RaiseEvent WillClose()
        Else
            Application.RemoveMessageFilter(Me)
        End If
    End Sub

    Public Sub ForceClose()
        _forceClose = True
        ' Posted: under Mono the tool window's own close button still uses the window after Close returns.
        Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
    End Sub

#Region "Display and hide the overlay window"
    Private Sub SetOverlayPosition()
        With _overlayWindow
            ' Centres the overlay horizontally with its top one and a half overlay heights above
            ' this form's bottom; e.g. Top 100, Height 600 and an overlay 80 high give 580.
            .Top = Me.Top + Me.Height - (_overlayWindow.Height * 1.5)
            .Left = ((Me.Left + Me.Width / 2) - (_overlayWindow.Width / 2))
        End With
    End Sub

    Private Sub VideoWindow_Load(sender As Object, e As EventArgs) Handles Me.Load
        SetOverlayPosition()
    End Sub

    Private Sub ShouldDisplayVideoWindow()
        ' Stopping the timer cancels any pending hide; focus goes back to this form once the
        ' overlay is shown.
        _timeoutTimer.Enabled = False
        If _overlayWindow.Visible = False Then
            _overlayWindow.Visible = True
            SetOverlayPosition()
            Me.Focus()
        End If
    End Sub

    Private Sub ShouldHideVideoWindowAfterDelay()
        ' Its tick does not stop the timer, so it keeps checking every 500 ms until the next
        ' qualifying mouse move disables it.
        _timeoutTimer.Enabled = True
    End Sub

    Private Sub VideoWindow_Move(sender As Object, e As EventArgs) Handles Me.Move
        SetOverlayPosition()
    End Sub

    Private Sub VideoWindow_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        SetOverlayPosition()
    End Sub
#End Region

#Region "Communication with overlay"
    Public WriteOnly Property OverlayProgress As Double
        Set(value As Double)
            _overlayWindow.OverlayProgress = value
        End Set
    End Property

    Public WriteOnly Property OverlayDuration As String
        Set(value As String)
            _overlayWindow.OverlayDuration = value
        End Set
    End Property

    Public WriteOnly Property OverlayRemaining As String
        Set(value As String)
            _overlayWindow.OverlayRemaining = value
        End Set
    End Property

    Public WriteOnly Property NotificationCentre As KNControls.KNNotificationCentre
        Set(value As KNControls.KNNotificationCentre)
            _overlayWindow.NotificationCentre = value
        End Set
    End Property

#End Region

    Public Function PreFilterMessage(ByRef m As System.Windows.Forms.Message) As Boolean Implements System.Windows.Forms.IMessageFilter.PreFilterMessage

        If m.Msg = WM_MOUSEMOVE Then
            ' Moves over the video window and over the overlay both count, so passing from one
            ' onto the other keeps the overlay up.
            If (m.HWnd = _qtHwnd) Or (m.HWnd = _overlayWindow.Handle) Then
                ShouldDisplayVideoWindow()
            End If
        ElseIf (m.Msg = WM_MOUSELEAVE) And (m.HWnd = _qtHwnd) Then
            ShouldHideVideoWindowAfterDelay()
        End If

        ' Return false so the message is passed on (we don't intercept it!)
        Return False
    End Function

    Public Property QTHwd As IntPtr
        Set(value As IntPtr)
            _qtHwnd = value
        End Set
        Get
            Return _qtHwnd
        End Get
    End Property

    Private Sub Timeout_Tick(sender As Object, e As EventArgs) Handles _timeoutTimer.Tick
        ' The overlay stays while the pointer is over it, even after the video window reported a
        ' mouse leave.
        If _overlayWindow.MouseInWindowBounds = False Then
            Me._overlayWindow.Visible = False
        End If
    End Sub
End Class
