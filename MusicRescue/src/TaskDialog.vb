''' <summary>
''' The program's message and choice box: an icon for the message type, a bold main instruction,
''' the content, one to three buttons and, when asked, a "remember my choice" check box.
''' Button 1 returns DialogButton1 (= DialogResult.OK), button 2 DialogButton2 (= DialogResult.Cancel),
''' button 3 DialogButton3; closing the window without a button returns None.
''' </summary>
Public Class TaskDialog

    Public Enum Buttons
        OneButton = 1
        TwoButtons = 2
        ThreeButtons = 3
    End Enum

    Public Enum MessageType
        Critical
        Exclamation
        Question
        Information
    End Enum

    Public Enum CustomDialogResult
        None = DialogResult.None
        DialogButton1 = DialogResult.OK
        DialogButton2 = DialogResult.Cancel
        DialogButton3 = DialogResult.Abort
    End Enum

    Private _result As CustomDialogResult = CustomDialogResult.None
    Private _buttonCount As Integer = 1
    Private _showCheckbox As Boolean = False

    ''' <summary>
    ''' Whether the check box was ticked; read after the dialog closes, before Dispose.
    ''' </summary>
    Public ReadOnly Property CheckboxState As Boolean
        Get
            Return chkRemember.Checked
        End Get
    End Property

    ''' <summary>
    ''' Fills the dialog without showing it (it may be shown later, on another thread, with ShowDialog()).
    ''' appModal: the dialog belongs to no window (shown centred on the screen, on top, in the taskbar).
    ''' button4 is accepted for the callers' argument list; at most three buttons are shown.
    ''' </summary>
    Public Sub Prepare(ByVal mainInstruction As String, ByVal content As String, ByVal dialogButtons As Buttons, ByVal dialogType As MessageType, _
                       Optional ByVal appModal As Boolean = False, Optional ByVal button1 As String = "&OK", Optional ByVal button2 As String = "&Cancel", _
                       Optional ByVal button3 As String = "&Ignore", Optional ByVal button4 As String = "&OK", Optional ByVal showCheckbox As Boolean = False, _
                       Optional ByVal checkboxText As String = "&Remember choice", Optional ByVal checkboxInitialState As Boolean = False, _
                       Optional ByVal windowTitle As String = "Music Rescue")
        lblMainInstruction.Text = mainInstruction
        lblContent.Text = content
        Me.Text = windowTitle

        Select Case dialogType
            Case MessageType.Critical
                pbIcon.Image = SystemIcons.Error.ToBitmap()
            Case MessageType.Exclamation
                pbIcon.Image = SystemIcons.Warning.ToBitmap()
            Case MessageType.Question
                pbIcon.Image = SystemIcons.Question.ToBitmap()
            Case Else
                pbIcon.Image = SystemIcons.Information.ToBitmap()
        End Select

        _buttonCount = Math.Max(1, Math.Min(3, CInt(dialogButtons)))
        btnButton1.Text = button1
        btnButton2.Text = button2
        btnButton3.Text = button3
        btnButton2.Visible = _buttonCount >= 2
        btnButton3.Visible = _buttonCount >= 3

        _showCheckbox = showCheckbox
        chkRemember.Visible = showCheckbox
        chkRemember.Text = checkboxText
        chkRemember.Checked = checkboxInitialState

        ' TopMost is only ever switched on here, so a caller's own TopMost = True is kept.
        If appModal Then
            Me.TopMost = True
            Me.ShowInTaskbar = True
            Me.StartPosition = FormStartPosition.CenterScreen
        End If
    End Sub

    Public Shadows Function ShowDialog(ByVal mainInstruction As String, ByVal content As String, ByVal dialogButtons As Buttons, ByVal dialogType As MessageType, _
                       Optional ByVal appModal As Boolean = False, Optional ByVal button1 As String = "&OK", Optional ByVal button2 As String = "&Cancel", _
                       Optional ByVal button3 As String = "&Ignore", Optional ByVal button4 As String = "&OK", Optional ByVal showCheckbox As Boolean = False, _
                       Optional ByVal checkboxText As String = "&Remember choice", Optional ByVal checkboxInitialState As Boolean = False, _
                       Optional ByVal windowTitle As String = "Music Rescue") As CustomDialogResult
        Prepare(mainInstruction, content, dialogButtons, dialogType, appModal, button1, button2, button3, button4, showCheckbox, checkboxText, checkboxInitialState, windowTitle)
        Return ShowDialog()
    End Function

    ''' <summary>
    ''' Shows the prepared dialog modally and returns the button clicked (None if the window was closed).
    ''' </summary>
    Public Shadows Function ShowDialog() As CustomDialogResult
        _result = CustomDialogResult.None
        MyBase.ShowDialog()
        Return _result
    End Function

    Private Sub DialogButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnButton1.Click, btnButton2.Click, btnButton3.Click
        If sender Is btnButton1 Then
            _result = CustomDialogResult.DialogButton1
        ElseIf sender Is btnButton2 Then
            _result = CustomDialogResult.DialogButton2
        Else
            _result = CustomDialogResult.DialogButton3
        End If
        Me.DialogResult = CType(_result, DialogResult)
    End Sub

    ''' <summary>
    ''' Sizes the texts to their wrapped height and lines the buttons up on the right in caption order.
    ''' </summary>
    Private Sub TaskDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim _buttons As Button() = New Button() {btnButton1, btnButton2, btnButton3}
        Dim _buttonWidths(_buttonCount - 1) As Integer
        Dim _needed As Integer = 12 + 8 * (_buttonCount - 1)
        For i As Integer = 0 To _buttonCount - 1
            _buttonWidths(i) = Math.Max(88, TextRenderer.MeasureText(_buttons(i).Text, _buttons(i).Font).Width + 24)
            _needed += _buttonWidths(i)
        Next
        If _showCheckbox Then _needed += chkRemember.Left + chkRemember.PreferredSize.Width + 16
        Dim _width As Integer = Math.Max(480, _needed)

        Dim _right As Integer = _width - 12
        For i As Integer = _buttonCount - 1 To 0 Step -1
            _buttons(i).SetBounds(_right - _buttonWidths(i), 10, _buttonWidths(i), 24)
            _right -= _buttonWidths(i) + 8
        Next

        Dim _textWidth As Integer = _width - lblMainInstruction.Left - 16
        lblMainInstruction.Size = New Size(_textWidth, TextHeight(lblMainInstruction, _textWidth))
        lblContent.Top = lblMainInstruction.Bottom + 10
        lblContent.Size = New Size(_textWidth, TextHeight(lblContent, _textWidth))

        Me.ClientSize = New Size(_width, Math.Max(pbIcon.Bottom, lblContent.Bottom) + 16 + PanelButtons.Height)
        Me.ActiveControl = btnButton1
    End Sub

    Private Shared Function TextHeight(ByVal _label As Label, ByVal _textWidth As Integer) As Integer
        If String.IsNullOrEmpty(_label.Text) Then Return 0
        Return TextRenderer.MeasureText(_label.Text, _label.Font, New Size(_textWidth, Integer.MaxValue), TextFormatFlags.WordBreak).Height + 2
    End Function
End Class
