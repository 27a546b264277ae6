Imports System.IO

''' <summary>
''' Registers Music Rescue from an "mrreg" sentence, the argument the program is started with when a
''' registration link is opened. Format (URL-style, already unescaped by Main):
'''     mrreg://&lt;registration name&gt;/&lt;license key&gt;     e.g. mrreg://Jane Doe/1A2B-3C4D-5E6F-7A8B
''' The key is the text after the last "/", the name everything between "mrreg://" and it. The key is
''' checked only through RegistrationController.AttemptRegistration.
''' </summary>
Public Class mrregController
    Private Shared _sharedInstance As mrregController

    ''' <summary>
    ''' Details from a sentence that arrived while another instance was running, kept beside the
    ''' preferences; the next start checks them.
    ''' </summary>
    Private ReadOnly Property SavedDetailsPath As String
        Get
            Return Path.Combine(KNFoundation.KNUserDefaults.DefaultsFolder, "SavedRegistration.txt")
        End Get
    End Property

    Public Shared Function SharedInstance() As mrregController
        If _sharedInstance Is Nothing Then
            _sharedInstance = New mrregController
        End If

        Return _sharedInstance
    End Function

    ''' <summary>
    ''' Registers saved details (name on the first line, key on the second) and forgets them,
    ''' telling the user whether they were accepted.
    ''' </summary>
    Public Sub CheckForSavedRegistrationDetails()
        If Not File.Exists(SavedDetailsPath) Then Return

        Dim _lines As String()
        Try
            _lines = File.ReadAllLines(SavedDetailsPath)
            File.Delete(SavedDetailsPath)
        Catch ex As IOException
            ' Left for the next start.
            Return
        End Try
        If _lines.Length >= 2 Then Register(_lines(0), _lines(1))
    End Sub

    ''' <summary>
    ''' The running instance would overwrite this start's preferences when it writes its own, so with
    ''' another instance running the details are saved for the next start. Otherwise they are registered
    ''' now, and Main then runs the startup window it has opened.
    ''' </summary>
    Public Sub ProcessMrregSentence(ByVal _sentence As String, ByVal _previousInstanceExists As Boolean)
        Dim _name As String = Nothing
        Dim _key As String = Nothing

        If Not ParseSentence(_sentence, _name, _key) Then
            ShowMessage("The registration details could not be read.", "The registration link is incomplete. Enter your name and license key exactly as received in your order confirmation using the registration window instead.", TaskDialog.MessageType.Exclamation)
        ElseIf _previousInstanceExists Then
            Directory.CreateDirectory(Path.GetDirectoryName(SavedDetailsPath))
            File.WriteAllLines(SavedDetailsPath, New String() {_name, _key})
            ShowMessage("Music Rescue is already running.", "The registration details for " & _name & " have been saved. Quit Music Rescue and start it again to complete the registration.", TaskDialog.MessageType.Information)
        Else
            Register(_name, _key)
        End If
    End Sub

    Private Function ParseSentence(ByVal _sentence As String, ByRef _name As String, ByRef _key As String) As Boolean
        If _sentence Is Nothing OrElse Not _sentence.Trim().StartsWith("mrreg:", StringComparison.OrdinalIgnoreCase) Then Return False

        Dim _body As String = _sentence.Trim().Substring(6).Trim("/"c)
        Dim _split As Integer = _body.LastIndexOf("/"c)
        If _split < 0 Then Return False

        _name = _body.Substring(0, _split).Trim()
        _key = _body.Substring(_split + 1).Trim()
        Return _name.Length > 0 AndAlso _key.Length > 0
    End Function

    Private Sub Register(ByVal _name As String, ByVal _key As String)
        If RegistrationController.SharedInstance().AttemptRegistration(_key, _name) Then
            ShowMessage("Thank you for registering Music Rescue.", "Music Rescue is now registered to " & _name & ".", TaskDialog.MessageType.Information)
        Else
            ShowMessage("The registration failed.", "The license key for " & _name & " is not valid. Check that you're using your details exactly as received in your order confirmation. Please visit our support site at http://support.vendor.example/ for assistance.", TaskDialog.MessageType.Exclamation)
        End If
    End Sub

    Private Sub ShowMessage(ByVal _instruction As String, ByVal _content As String, ByVal _type As TaskDialog.MessageType)
        Dim _td As New TaskDialog
        _td.ShowDialog(_instruction, _content, TaskDialog.Buttons.OneButton, _type, True, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
        _td.Dispose()
    End Sub
End Class
