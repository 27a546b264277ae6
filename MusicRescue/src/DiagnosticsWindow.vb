' Shows a dialog that lists connected devices and offers troubleshooting actions on the selected
' one: deleting the roaming profile or SysInfoExtended file on the device, clearing locally stored
' profiles and preferences, and copying database files off the device. Each device reference is
' handled in one of two ways. AFC references go through their AFCProvider with forward-slash paths
' under iTunes_Control, and all others use ordinary file IO with backslash paths appended to the
' reference's Location. The constructor starts the core's device polling and fills the combo box,
' and the iPodsChanged event refills it. Every selection change and every delete action
' re-evaluates which buttons are enabled by checking which files exist.
Imports PUCore
Imports KNFoundation

Public Class DiagnosticsWindow
    ''' <summary>
    ''' Set from the combo box index on each selection change; Nothing when no devices are listed,
    ''' which disables every device-specific button.
    ''' </summary>
    Private _selectediPodReference As iPodReference
    ''' <summary>
    ''' Declared WithEvents so iPods_Changed can handle the core's iPodsChanged event; the instance
    ''' comes from the shared Core() accessor.
    ''' </summary>
    Private WithEvents _PUCore As PUCore.PUCore = PUCore.PUCore.Core()
    ''' <summary>
    ''' Parallel to the combo box items: element i is the device shown at combo index i. Starts as
    ''' an empty array so the length checks work before the first populate.
    ''' </summary>
    Private _DiagnosticiPods As iPodReference() = New iPodReference() {}
    ''' <summary>
    ''' Makes sure the scan error dialog in SafeGetConnectediPods appears at most once while this
    ''' window is open.
    ''' </summary>
    Private _ConnectediPodsWarned As Boolean = False

    'AFC Paths
    Private Const _iPodControl As String = "iPod_Control\"
    ''' <summary>
    ''' AFC paths are relative to the device's AFC root and use forward slashes, for example
    ''' _AFCiTunesDBLocation becomes "iTunes_Control/iTunes/iTunesDB".
    ''' </summary>
    Private Const _AFCiTunesControl As String = "iTunes_Control/"

    'Relative locations
    Private Const _RoamingProfileLocation As String = _iPodControl & "MusicRescue4_Profile.plist"
    Private Const _AFCRoamingProfileLocation As String = _AFCiTunesControl & "MusicRescue4_Profile.plist"
    ''' <summary>
    ''' File IO paths are appended directly to the reference's Location, so Location must end with a
    ''' separator. A Location of "E:\" gives "E:\iPod_Control\device\SysInfoExtended".
    ''' </summary>
    Private Const _SysInfoExtendedLocation As String = _iPodControl & "device\SysInfoExtended"
    Private Const _AFCSysInfoExtendedLocation As String = _AFCiTunesControl & "device/SysInfoExtended"
    Private Const _iTunesDBLocation As String = _iPodControl & "iTunes\iTunesDB"
    Private Const _AFCiTunesDBLocation As String = _AFCiTunesControl & "iTunes/iTunesDB"
    ''' <summary>
    ''' These four library databases exist only in AFC form, so the file IO branch of the iTunes
    ''' extraction copies iTunesDB alone.
    ''' </summary>
    Private Const AFCLibraryDBLocation As String = _AFCiTunesControl & "iTunes/iTunes Library.itlp/Library.itdb"
    Private Const AFCExtrasDBLocation As String = _AFCiTunesControl & "iTunes/iTunes Library.itlp/Extras.itdb"
    Private Const AFCLocationsDBLocation As String = _AFCiTunesControl & "iTunes/iTunes Library.itlp/Locations.itdb"
    Private Const AFCDynamicsDBLocation As String = _AFCiTunesControl & "iTunes/iTunes Library.itlp/Dynamic.itdb"
    Private Const _ArtworkDBLocation As String = _iPodControl & "Artwork\ArtworkDB"
    Private Const _AFCArtworkDBLocation As String = _AFCiTunesControl & "Artwork/ArtworkDB"

    Public Sub New()
        InitializeComponent()

        ' Polling starts before the first populate, and iPodsChanged may then arrive from another
        ' thread, which is why PopulateiPodList marshals itself onto the UI thread.
        _PUCore.BeginCheckingForNewiPods()
        PopulateiPodList()
    End Sub

    Private Sub lnklblKnowledgebase_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnklblKnowledgebase.LinkClicked
        Try
            ' Any failure to launch the browser is swallowed silently.
            System.Diagnostics.Process.Start("http://support.example/")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Polling is stopped first so that no further iPodsChanged events reach a closing form.
    ''' Setting DialogResult closes the modal dialog and reports OK to the caller.
    ''' </summary>
    Private Sub btnContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinue.Click
        'Stop checking for new iPods
        _PUCore.EndCheckingForNewiPods()

        'Return that we want to continue
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmbiPods_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbiPods.SelectedIndexChanged
        'Get correct iPod reference
        If Not _DiagnosticiPods Is Nothing AndAlso _DiagnosticiPods.Length > 0 Then
            ' The combo index lines up with _DiagnosticiPods. When the array is empty, the combo
            ' holds only the placeholder item, so no reference is chosen.
            _selectediPodReference = _DiagnosticiPods(cmbiPods.SelectedIndex)
        Else
            _selectediPodReference = Nothing
        End If

        enableDiagnosticWindowButtons()
    End Sub

    ''' <summary>
    ''' Enables each device-file button only if its file currently exists on the selected device,
    ''' checking through AFC or file IO to match the reference type. SysInfoExtended controls both
    ''' its delete and extract buttons. The two local-data buttons are enabled in every case because
    ''' they do not depend on a device.
    ''' </summary>
    Private Sub enableDiagnosticWindowButtons()
        'Modify boundaries
        If Not _selectediPodReference Is Nothing Then
            If TypeOf _selectediPodReference Is AFCiPodReference Then
                Dim _AFCRef As AFCiPodReference = CType(_selectediPodReference, AFCiPodReference)

                'Use AFCAccess
                btnDelRoamProf.Enabled = _AFCRef.AFCProvider.Exists(_AFCRoamingProfileLocation)
                btnDelSysInfoExt.Enabled = _AFCRef.AFCProvider.Exists(_AFCSysInfoExtendedLocation)
                btnExtractiTunes.Enabled = _AFCRef.AFCProvider.Exists(_AFCiTunesDBLocation)
                btnExtractArtwork.Enabled = _AFCRef.AFCProvider.Exists(_AFCArtworkDBLocation)
                btnExtractSys.Enabled = _AFCRef.AFCProvider.Exists(_AFCSysInfoExtendedLocation)
            Else
                'Use File IO
                btnDelRoamProf.Enabled = System.IO.File.Exists(_selectediPodReference.Location & _RoamingProfileLocation)
                btnDelSysInfoExt.Enabled = System.IO.File.Exists(_selectediPodReference.Location & _SysInfoExtendedLocation)
                btnExtractiTunes.Enabled = System.IO.File.Exists(_selectediPodReference.Location & _iTunesDBLocation)
                btnExtractArtwork.Enabled = System.IO.File.Exists(_selectediPodReference.Location & _ArtworkDBLocation)
                btnExtractSys.Enabled = System.IO.File.Exists(_selectediPodReference.Location & _SysInfoExtendedLocation)
            End If
        Else
            ' With no device selected, all five device-specific buttons are turned off.
            btnDelRoamProf.Enabled = False
            btnDelSysInfoExt.Enabled = False
            btnExtractiTunes.Enabled = False
            btnExtractArtwork.Enabled = False
            btnExtractSys.Enabled = False
        End If

        btnDeliPodProfiles.Enabled = True
        btnDelPrefFile.Enabled = True
    End Sub

    ''' <summary>
    ''' Deletes the roaming profile through the matching access method. Any exception is reported
    ''' with a message box, and the Finally block refreshes the buttons so the delete button turns
    ''' off once the file is gone.
    ''' </summary>
    Private Sub btnDelRoamProf_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelRoamProf.Click
        Try
            If TypeOf _selectediPodReference Is AFCiPodReference Then
                'Use AFC Access
                Dim _AFCRef As AFCiPodReference = CType(_selectediPodReference, AFCiPodReference)
                _AFCRef.AFCProvider.DeleteFile(_AFCRoamingProfileLocation)
            Else
                'Use File IO
                System.IO.File.Delete(_selectediPodReference.Location & _RoamingProfileLocation)
            End If
        Catch ex As Exception
            MsgBox("Could not delete Roaming Profile.", MsgBoxStyle.Information)
        Finally
            enableDiagnosticWindowButtons()
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the roaming profile delete, applied to SysInfoExtended.
    ''' </summary>
    Private Sub btnDelSysInfoExt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelSysInfoExt.Click
        Try
            If TypeOf _selectediPodReference Is AFCiPodReference Then
                'Use AFC Access
                Dim _AFCRef As AFCiPodReference = CType(_selectediPodReference, AFCiPodReference)
                _AFCRef.AFCProvider.DeleteFile(_AFCSysInfoExtendedLocation)
            Else
                'Use File IO
                System.IO.File.Delete(_selectediPodReference.Location & _SysInfoExtendedLocation)
            End If
        Catch ex As Exception
            MsgBox("Could not delete SysInfoExtended.", MsgBoxStyle.Information)
        Finally
            enableDiagnosticWindowButtons()
        End Try
    End Sub

    ''' <summary>
    ''' Clears the locally stored profiles domain in the user defaults; nothing on the device is
    ''' touched.
    ''' </summary>
    Private Sub btnDeliPodProfiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeliPodProfiles.Click
        Try
            'iPodProfiles are stored in plist
            KNUserDefaults.UserDefaultsForDomain("com.obsavex.MusicRescue4.Profiles").Clear()
        Catch ex As Exception
            MsgBox("Could not delete local iPod profiles", MsgBoxStyle.Information)
        Finally
            enableDiagnosticWindowButtons()
        End Try
    End Sub

    Private Sub btnDelPrefFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelPrefFile.Click
        Try
            ' Clears the standard user defaults, which holds the application's whole preference
            ' store.
            KNUserDefaults.StandardUserDefaults().Clear()
        Catch ex As Exception
            MsgBox("Could not delete Music Rescue 4 preferences file.", MsgBoxStyle.Information)
        End Try

        enableDiagnosticWindowButtons()
    End Sub

    Private Sub btnRuntime_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRuntime.Click
        ' Shows the My.Forms default instance modelessly, so this dialog stays usable.
        My.Forms.RuntimeInformationWindow.Show()
    End Sub

    ''' <summary>
    ''' Copies device databases into a folder whose path is taken from the save dialog's file name;
    ''' the "Folder|" filter only lets the dialog accept a plain name. For a device named "Main",
    ''' the default name is "iTunes Database from Main". AFC devices supply iTunesDB plus four .itdb
    ''' files, and each is copied only if it exists.
    ''' </summary>
    Private Sub btnExtractiTunes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExtractiTunes.Click
        If _selectediPodReference Is Nothing Then Exit Sub

        Dim _iTunesFolderBrowse As New SaveFileDialog()
        _iTunesFolderBrowse.Filter = "Folder|"
        _iTunesFolderBrowse.Title = "Save iTunes Database As..."
        _iTunesFolderBrowse.FileName = "iTunes Database from " & _selectediPodReference.Name
        If _iTunesFolderBrowse.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Try
                ' CreateDirectory also succeeds for a folder that already exists, so an existing
                ' folder can be reused. Files already in it are overwritten because WriteFile
                ' opens with FileMode.Create.
                If System.IO.Directory.CreateDirectory(_iTunesFolderBrowse.FileName).Exists Then
                    Dim DestinationFolder As String = _iTunesFolderBrowse.FileName

                    If TypeOf _selectediPodReference Is AFCiPodReference Then
                        Dim AFCProvider As AFCDevice = CType(_selectediPodReference, AFCiPodReference).AFCProvider

                        'Use AFC access
                        'iTunesDB
                        If AFCProvider.Exists(_AFCiTunesDBLocation) Then _
                            WriteFile(DestinationFolder & "\iTunesDB", iPhoneFile.OpenRead(AFCProvider, _AFCiTunesDBLocation))

                        'DBs
                        If AFCProvider.Exists(AFCLibraryDBLocation) Then _
                            WriteFile(DestinationFolder & "\Library.itdb", iPhoneFile.OpenRead(AFCProvider, AFCLibraryDBLocation))
                        If AFCProvider.Exists(AFCExtrasDBLocation) Then _
                            WriteFile(DestinationFolder & "\Extras.itdb", iPhoneFile.OpenRead(AFCProvider, AFCExtrasDBLocation))
                        If AFCProvider.Exists(AFCLocationsDBLocation) Then _
                            WriteFile(DestinationFolder & "\Locations.itdb", iPhoneFile.OpenRead(AFCProvider, AFCLocationsDBLocation))
                        If AFCProvider.Exists(AFCDynamicsDBLocation) Then _
                            WriteFile(DestinationFolder & "\Dynamic.itdb", iPhoneFile.OpenRead(AFCProvider, AFCDynamicsDBLocation))
                    Else
                        'Use file IO
                        If System.IO.File.Exists(_selectediPodReference.Location & _iTunesDBLocation) Then _
                            WriteFile(DestinationFolder & "\iTunesDB", New System.IO.FileStream(_selectediPodReference.Location & _iTunesDBLocation, System.IO.FileMode.Open, System.IO.FileAccess.Read))
                    End If
                End If
            Catch ex As Exception
                'something went wrong
                Dim CrashDialog As TaskDialog = New TaskDialog()
                ' Reports failures from creating the folder or opening a source stream. Failures
                ' while copying are reported separately inside WriteFile.
                CrashDialog.ShowDialog("Error Extracting Databases", ex.Message, TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Exclamation, False, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
            End Try
        End If

        _iTunesFolderBrowse.Dispose()
    End Sub

    ''' <summary>
    ''' Saves ArtworkDB as a single file. The save dialog is shown only if the source exists, and
    ''' with no device selected nothing happens apart from disposing the dialog.
    ''' </summary>
    Private Sub btnExtractArtwork_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExtractArtwork.Click
        Dim ArtworkDBSaveDialog As New SaveFileDialog()
        ArtworkDBSaveDialog.Filter = "No Extension|"
        ArtworkDBSaveDialog.Title = "Save ArtwrokDB As..."
        ArtworkDBSaveDialog.FileName = "ArtworkDB"

        If Not _selectediPodReference Is Nothing AndAlso TypeOf _selectediPodReference Is AFCiPodReference Then
            Dim AFCProvider As AFCDevice = CType(_selectediPodReference, AFCiPodReference).AFCProvider

            'Use AFC access
            If AFCProvider.Exists(_AFCArtworkDBLocation) Then
                If ArtworkDBSaveDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then _
                    WriteFile(ArtworkDBSaveDialog.FileName, iPhoneFile.OpenRead(AFCProvider, _AFCArtworkDBLocation))
            End If
        ElseIf Not _selectediPodReference Is Nothing Then
            'Use file IO
            If System.IO.File.Exists(_selectediPodReference.Location & _ArtworkDBLocation) AndAlso _
                ArtworkDBSaveDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then _
                    WriteFile(ArtworkDBSaveDialog.FileName, New System.IO.FileStream(_selectediPodReference.Location & _ArtworkDBLocation, System.IO.FileMode.Open, System.IO.FileAccess.Read))
        End If

        ArtworkDBSaveDialog.Dispose()
    End Sub

    ''' <summary>
    ''' Same flow as the artwork extraction, applied to SysInfoExtended.
    ''' </summary>
    Private Sub btnExtractSys_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExtractSys.Click
        Dim SysExtendedSaveDialog As New SaveFileDialog()
        SysExtendedSaveDialog.Filter = "No Extension|"
        SysExtendedSaveDialog.Title = "Save SysInfoExtended As..."
        SysExtendedSaveDialog.FileName = "SysInfoExtended"

        If Not _selectediPodReference Is Nothing AndAlso TypeOf _selectediPodReference Is AFCiPodReference Then
            Dim AFCProvider As AFCDevice = CType(_selectediPodReference, AFCiPodReference).AFCProvider

            If AFCProvider.Exists(_AFCSysInfoExtendedLocation) Then
                If SysExtendedSaveDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then _
                    WriteFile(SysExtendedSaveDialog.FileName, iPhoneFile.OpenRead(AFCProvider, _AFCSysInfoExtendedLocation))
            End If
        ElseIf Not _selectediPodReference Is Nothing Then
            If System.IO.File.Exists(_selectediPodReference.Location & _SysInfoExtendedLocation) Then
                If SysExtendedSaveDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    WriteFile(SysExtendedSaveDialog.FileName, New System.IO.FileStream(_selectediPodReference.Location & _SysInfoExtendedLocation, System.IO.FileMode.Open, System.IO.FileAccess.Read))
                End If
            End If
        End If

        SysExtendedSaveDialog.Dispose()
    End Sub

#Region "iPod Detection"
    'Update the combo box
    Private Sub iPods_Changed() Handles _PUCore.iPodsChanged
        ' The test compares array instances, not contents, so the list is rebuilt whenever a
        ' different array object comes back.
        If SafeGetConnectediPods() IsNot _DiagnosticiPods Then
            'Something changed
            PopulateiPodList()
        End If
    End Sub

    Private Sub PopulateiPodList()
        'Make sure we access the combo box on its thread
        If Me.InvokeRequired Then
            ' Invoke runs this method synchronously on the UI thread. The Exit Sub stops the
            ' background-thread call from running the body a second time.
            Me.Invoke(New MethodInvoker(AddressOf PopulateiPodList))
            Exit Sub
        End If

        'Reinitialize list
        _DiagnosticiPods = New iPodReference() {}

        ' SafeGetConnectediPods never returns Nothing; on error it returns an empty array.
        _DiagnosticiPods = SafeGetConnectediPods()

        If Not _DiagnosticiPods Is Nothing AndAlso _DiagnosticiPods.Length > 0 Then
            cmbiPods.Items.Clear()

            For Each iPodRef As iPodReference In _DiagnosticiPods
                cmbiPods.Items.Add(iPodRef.Name)
            Next

            cmbiPods.Enabled = True
        Else
            cmbiPods.Items.Clear()
            cmbiPods.Enabled = False

            ' The placeholder keeps index 0 valid for the selection below, while the disabled
            ' combo stops the user from picking it.
            cmbiPods.Items.Add("No iPods Connected")
        End If

        ' Items.Clear leaves the index at -1, so setting it to 0 raises SelectedIndexChanged. That
        ' handler updates the selected reference and the button states.
        cmbiPods.SelectedIndex = 0
    End Sub

    'Does the actuall writing
    Private Sub WriteFile(ByVal _destPath As String, ByVal _inFile As System.IO.Stream)
        Dim _offset As Integer
        Dim _outFs As System.IO.FileStream = Nothing
        Dim _outFsWriter As System.IO.BinaryWriter

        Dim _readBytes As Integer

        Try
            ' The 262144-byte buffer is filled repeatedly until Read returns 0. A 600000-byte
            ' source is copied as 262144, 262144 and 75712 bytes.
            Dim buffer(262143) As Byte

            'Set up streams
            _outFs = New System.IO.FileStream(_destPath, System.IO.FileMode.Create)
            _outFsWriter = New System.IO.BinaryWriter(_outFs)
            _readBytes = _inFile.Read(buffer, _offset, 262144)

            While _readBytes > 0
                _outFs.Write(buffer, 0, _readBytes)

                _readBytes = _inFile.Read(buffer, _offset, 262144)
            End While
        Catch ex As Exception
            'something went wrong
            Dim CrashDialog As TaskDialog = New TaskDialog()
            ' After reporting the error, the partly written output is closed and deleted so no
            ' truncated copy is left. Errors during this cleanup are ignored.
            CrashDialog.ShowDialog("Error Writing File", "Could not write " & _destPath & "." & vbCrLf & vbCrLf & "More Information: " & vbCrLf & ex.Message, TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Exclamation, False, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")

            'Unclean cleanup
            Try
                If Not _outFs Is Nothing Then _outFs.Close()
                If System.IO.File.Exists(_destPath) Then System.IO.File.Delete(_destPath)
            Catch _ex As Exception

            End Try
        Finally
            'Close off stream
            Try
                ' The input stream is closed on every path, so callers hand ownership of the
                ' stream they open to WriteFile.
                _inFile.Close()
                _inFile.Dispose()

                'Flush
                If Not _outFs Is Nothing Then
                    _outFs.Close()
                    _outFs.Dispose()
                End If
            Catch ex As Exception

            End Try
        End Try
    End Sub

    'Used to get connected iPods, returns a blank array upon error
    Private Function SafeGetConnectediPods() As iPodReference()
        Try
            ' Returns the core's array when it is not Nothing, and falls through to an empty array
            ' otherwise or when the core throws.
            Dim _tmpConnected As iPodReference() = _PUCore.connectediPods()

            If Not _tmpConnected Is Nothing Then Return _tmpConnected
        Catch ex As Exception
            ' Only the first failure while this window is open shows a dialog; later failures just
            ' return the empty array.
            If Not _ConnectediPodsWarned Then
                _ConnectediPodsWarned = True
                Dim CrashDialog As TaskDialog = New TaskDialog()
                CrashDialog.ShowDialog("Error scanning for iPod devices", "An occurred while scanning for iPod devices.  Some devices may not appear." & vbCrLf & vbCrLf & ex.Message, TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Exclamation, True, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
            End If
        End Try

        'otherwise default to empty
        Return New iPodReference() {}
    End Function

#End Region

    Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuit.Click
        ' Abort lets the caller tell a quit apart from Continue's OK. Unlike Continue, this
        ' handler does not stop polling.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub
End Class
