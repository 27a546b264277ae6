''' <summary>
''' The error form appears upon a fatal application error occurs.
''' </summary>
Public Class ErrorForm

    ''' <summary>
    ''' Holds the text shown in the bug report; set through StackTrace, which must happen before
    ''' Button1 is clicked, because the handler reads its Length.
    ''' </summary>
    Private _stackTrace As String

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'Draw icon
        pbIcon.Image = SystemIcons.Error.ToBitmap()
    End Sub

    Public Property StackTrace As String
        Get
            Return _stackTrace
        End Get
        Set(value As String)
            _stackTrace = value
        End Set
    End Property

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim version As String = My.Application.Info.Version.ToString + " (Win)"

        Dim subject As String = "Music Rescue " + version + ": Bug Report"
        ' Keeps only the first 975 characters of the trace and adds "..." when it was longer, so a
        ' 1200-character trace becomes 975 characters plus "...".
        Dim bodyStackTrace As String = "User Description" & vbNewLine & "[Tell us what you were doing when Music Rescue stopped working.  Please be as detailed as possible]" & vbNewLine & vbNewLine & "Stack Trace" & vbNewLine & Strings.Left(_stackTrace, 975) & IIf(_stackTrace.Length > 975, "...", "").ToString & vbNewLine & vbNewLine & Environment.OSVersion.VersionString + vbNewLine + ".NET Version " & RuntimeInformationWindow.DotNetVersion()

        'Encode the stackTrace accordingly
        bodyStackTrace = Uri.EscapeDataString(bodyStackTrace)

        ' If no mail handler launches, the error is ignored and the application still exits.
        Try
            Process.Start("mailto://bugreports@vendor.example?subject=" & subject & "&body=" & StripAddSigns(bodyStackTrace))
        Catch ex As Exception

        End Try

        Application.Exit()
        Me.Close()
    End Sub

    Private Function StripAddSigns(ByVal theString As String) As String
        ' Any plus sign left in the escaped body becomes %20, so it reads as a space.
        Return theString.Replace("+", "%20")
    End Function

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Application.Exit()
        Me.Close()
    End Sub

    Private Sub PanelButtons_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles PanelButtons.Paint
        ' Draws a separator line along the panel's top edge (y = 0) across the repainted region's
        ' width.
        e.Graphics.DrawLine(Pens.Gainsboro, e.ClipRectangle.X, 0, e.ClipRectangle.X + e.ClipRectangle.Width, 0)
    End Sub
End Class
