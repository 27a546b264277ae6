' A user control that shows a file copy's progress by forwarding its properties to labels and a
' progress bar. ProgressValue and IndeterminateProgressBar share the bar's style as state: a zero
' value switches the bar to marquee, and a nonzero value switches it back to blocks before setting
' the value.
Imports KNControls

Public Class KNCopyableFileCopyProgress

    Delegate Function OnFileExistsActionDelegate(ByVal _filePath As String) As FileCopier.OnFileExistsAction

    Private _rememberExistsAction As Boolean = False

    ''' <summary>
    ''' Repaints the whole control after each resize so it is redrawn at its new size.
    ''' </summary>
    Private Sub MusicCopyProgress_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Invalidate()
    End Sub

    Public Property Numbers As String
        Get
            Return lblNumbers.Text
        End Get
        Set(ByVal value As String)
            lblNumbers.Text = value
        End Set
    End Property

    Public Property TimeRemaing() As String
        Get
            Return LblTimeLbl.Text
        End Get
        Set(ByVal value As String)
            ' The prefix is always added, so the getter returns the prefixed text rather than the
            ' value that was set.
            LblTimeLbl.Text = "Time Remaining: " & value
            ' Passing Nothing hides the label instead of showing an empty time.
            LblTimeLbl.Visible = value IsNot Nothing
        End Set
    End Property

    Public Property ProgressMaximum() As Integer
        Get
            Return ProgressBar1.Maximum
        End Get
        Set(ByVal value As Integer)
            ProgressBar1.Maximum = value
        End Set
    End Property

    Public Property ProgressValue() As Integer
        Get
            Return ProgressBar1.Value
        End Get
        Set(ByVal value As Integer)
            ' Zero is treated as unknown progress: the bar becomes a marquee and its Value is left
            ' unchanged.
            If value = 0 Then
                IndeterminateProgressBar = True
            Else
                If ProgressBar1.Style <> ProgressBarStyle.Blocks Then
                    IndeterminateProgressBar = False
                End If
                ' ProgressBar rejects a value outside Minimum..Maximum, so set ProgressMaximum
                ' first; for example, 150 with Maximum 100 throws.
                ProgressBar1.Value = value
            End If
        End Set
    End Property

    Public Property File() As String
        Get
            Return lblFilename.Text
        End Get
        Set(ByVal value As String)
            lblFilename.Text = value
        End Set
    End Property

    Public Property IndeterminateProgressBar() As Boolean
        Get
            Return ProgressBar1.Style = ProgressBarStyle.Marquee
        End Get
        Set(ByVal value As Boolean)
            If value Then
                ProgressBar1.Style = ProgressBarStyle.Marquee
                ProgressBar1.MarqueeAnimationSpeed = 25
            Else
                ProgressBar1.Style = ProgressBarStyle.Blocks
                ProgressBar1.MarqueeAnimationSpeed = 100
            End If
        End Set
    End Property

    Function OnFileExistsAction(ByVal _filePath As String) As FileCopier.OnFileExistsAction
    End Function

    Function RememberExistsAction() As Boolean
        Return _rememberExistsAction
    End Function

    Private Sub KNCopyableFileCopyProgress_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub
End Class
