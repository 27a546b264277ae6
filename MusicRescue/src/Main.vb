Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.IO

''' <summary>
''' Holds the program entry point. Startup runs in a fixed order: error handlers, native lookup,
''' required-file check, single-instance check, optional diagnostics and preferences windows, then
''' registration handling and the message loop.
''' </summary>
Module Main
	
	Public Const kReleaseString As String = ""
	Public Const kUpdateXMLUrl As String = "http://updates.vendor.example/musicrescuewin.xml"
    Public Const kMusicRescueUrl As String = "http://www.vendor.example/products/musicrescue/"
	
	''' <summary>
	''' Resolved at runtime in Main. If that lookup fails it stays Nothing, and
	''' SwitchToPreviousInstance then cannot raise another instance.
	''' </summary>
	Private Delegate Function SetForegroundWindowFunction(hwnd As IntPtr) As Long
    Private SetForegroundWindow As SetForegroundWindowFunction = Nothing
	
	Private Declare Function LoadLibrary Lib "kernel32.dll" Alias "LoadLibraryA" (ByVal lpLibFileName As String) As IntPtr 
	Private Declare Function GetProcAddress Lib "kernel32.dll" (ByVal hModule As IntPtr, ByVal lpProcName As String) As IntPtr
	
	Public _tableViewHeaderFont As Font = New Font(New FontFamily("Tahoma"), 8.0F, FontStyle.Bold, GraphicsUnit.Point)
	
	''' <summary>
	''' Holds paths relative to the executable's folder. PopulateFileCheckCollection fills it before
	''' Main checks each path.
	''' </summary>
	Private _requiredFiles As ArrayList = New ArrayList()
	
	<STAThread()> _
	Public Sub Main()
		' Both handlers are attached before anything else, so failures in any later startup step
		' reach ErrorForm.
		AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf GLOBALERRORHANDLER
		' iff starting from VS, RaiseEvent controller.UnhandledException no work.  Have to resort to this:
        AddHandler Application.ThreadException, New System.Threading.ThreadExceptionEventHandler(AddressOf THREADERRORHANDLER)
		
		' Any failure here is swallowed, leaving SetForegroundWindow as Nothing rather than
		' stopping startup.
		Try
			Dim _lib As IntPtr = CType(LoadLibrary("user32.dll"), IntPtr)
			If _lib <> IntPtr.Zero Then
					SetForegroundWindow = CType(Marshal.GetDelegateForFunctionPointer( _
						CType(GetProcAddress(_lib, "SetForegroundWindow"), IntPtr), _
						GetType(SetForegroundWindowFunction)), SetForegroundWindowFunction)
			End If
		Catch _e As Exception
		End Try
		
		Application.EnableVisualStyles()
		
		' check if the app has started with a Music Rescue registration sentence (as a double click, point one)
		Dim _binaryPath As String = Left(Application.ExecutablePath, Application.ExecutablePath.LastIndexOf("\") + 1)
		Dim _isMRREGKeyLaunch As Boolean = False
		Dim _previousInstanceExists As Boolean = False
		
		PopulateFileCheckCollection
		
		' The first missing file shows a critical dialog and ends the process with exit code -1.
		' Backslashes are swapped for the platform separator, e.g.
		' "Resources\PropertyList-1.0.dtd".
		For Each _requiredFile As String In _requiredFiles
			If Not File.Exists(_binaryPath & _requiredFile.Replace("\"c, Path.DirectorySeparatorChar)) Then
				Dim _td As TaskDialog = New TaskDialog()
				_td.ShowDialog("Required Resource Files Missing", "Music Rescue cannot run without the required resource file " & _requiredFile & vbCrLf & vbCrLf & "Reinstall Music Rescue.", TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Critical, True, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
				Environment.Exit(-1)
			End If
		Next
		
		' we dont want to check for duplicates whilst processing a mrreg request
		_previousInstanceExists = PreviousInstanceExists()
		
		Dim _sentence As String = Nothing
		' The first argument whose first five characters equal "mrreg" in any case, such as
		' "MRREG:...", is taken as the registration sentence, and later arguments are ignored.
		For Each _arg As String In Environment.GetCommandLineArgs()
			If LCase(Left(_arg,5)).Equals("mrreg") Then
				_isMRREGKeyLaunch = True
				_sentence = _arg
				Exit For
			End If
		Next

		' if this is not a mrreg launch and another instance is running, bring that instance to the top and exit
		If Not _isMRREGKeyLaunch And _previousInstanceExists Then
			If SwitchToPreviousInstance() Then
				Environment.Exit(0)
			Else
				_previousInstanceExists = False
			End If
		End If
		
		AddHandler PUCore.PUCore.Core().NonFatalExceptionRaised, AddressOf PUCoreNonFatalExceptionRaised

		' Holding Shift at launch opens the diagnostics window, and Abort from it quits. Shift is
		' read again afterwards, so still holding it also opens the preferences window.
		If (My.Computer.Keyboard.ShiftKeyDown) = True Then
			Dim _diagnosticsWinReturn As DialogResult = DiagnosticsWindow.ShowDialog()
			If _diagnosticsWinReturn = DialogResult.Abort Then
				Environment.Exit(0)
			End If
		End If
		
		Preferences.SharedInstance().AutoWrite = True
		
		If (My.Computer.Keyboard.ShiftKeyDown) = True Then
			PreferencesWindow.ShowDialog()
		End If

		' A second process launched for a registration sentence skips this startup. It passes True
		' to ProcessMrregSentence and never enters Application.Run, so it ends once the sentence
		' is handled.
		If Not _previousInstanceExists Then
			mrregController.SharedInstance().CheckForSavedRegistrationDetails()
			
			StartupController.SharedInstance().Launch()
		End If
		
		If _isMRREGKeyLaunch Then
			' The sentence is URL-unescaped first, so "%20" in the argument becomes a space.
			mrregController.SharedInstance().ProcessMrregSentence(System.Uri.UnescapeDataString(_sentence), _previousInstanceExists)
		End If
		If Not _previousInstanceExists Then
			' Runs the message loop with no main form, so it keeps going until something else
			' calls Application.Exit or ExitThread.
			Application.Run()
		End If

	End Sub
	
	''' <summary>
	''' Looks for another process with this process's name that is responding. Hung copies are
	''' ignored, so a frozen instance does not block a new launch.
	''' </summary>
	Private Function PreviousInstanceExists() As Boolean
		Dim _procName As String = Process.GetCurrentProcess.ProcessName
		If Process.GetProcessesByName(_procName).Length > 1 Then
			For Each _proc As Process In Process.GetProcessesByName(_procName)
				If _proc.Id <> Process.GetCurrentProcess.Id And _proc.Responding Then
					Return True
				End If
			Next
		End If
		Return False
	End Function
	
	''' <summary>
	''' Returns True only when a responding other instance has a main window and SetForegroundWindow
	''' reports nonzero. The mask keeps the low 32 bits of the returned Long. Any exception gives
	''' False.
	''' </summary>
	Private Function SwitchToPreviousInstance() As Boolean
		Try
			Dim _procName As String = Process.GetCurrentProcess.ProcessName
			If Process.GetProcessesByName(_procName).Length > 1 Then
				For Each _proc As Process In Process.GetProcessesByName(_procName)
					If _proc.Id <> Process.GetCurrentProcess.Id And _proc.Responding And SetForegroundWindow IsNot Nothing Then
						If _proc.MainWindowHandle <> IntPtr.Zero AndAlso (SetForegroundWindow(_proc.MainWindowHandle) And &HFFFFFFFFL) <> 0 Then
							Return True
						End If
					End If
				Next
			End If
		Catch _e As Exception
		End Try
		Return False
	End Function
	
	Private Sub PopulateFileCheckCollection()
		With _requiredFiles
			' Cleared first so that calling this again does not list the same file twice.
			.Clear()
			' Include files here, with pathnames relative to this routine, eg "Foo.bmp", "bar\Foo.bmp".
			' The content will be checked at run time.
			.Add("PUCore.dll")
			.Add("KNControls.dll")
			.Add("AxInterop.QTOControlLib.dll")
			.Add("Interop.iTunesLib.dll")
			.Add("Interop.QTOControlLib.dll")
			.Add("Resources\PropertyList-1.0.dtd")
		End With
	End Sub
	
	''' <summary>
	''' If ErrorForm itself cannot be shown, the process exits with -1 rather than raising another
	''' unhandled error.
	''' </summary>
	Private Sub GLOBALERRORHANDLER(source As Object, args As System.UnhandledExceptionEventArgs)
		Dim _e As Exception = DirectCast(args.ExceptionObject, Exception)
		Dim _ErrorForm As ErrorForm = New ErrorForm
		With _ErrorForm
			.StackTrace = _e.Message & vbCr & vbLf & "**Global Error**" & vbCr & vbLf & _e.StackTrace
			Try
				.ShowDialog()
			Catch _f As Exception
                Environment.Exit(-1)
		    End Try
			
		End With
	End Sub
	
	''' <summary>
	''' Handles exceptions on the Windows Forms UI thread, which Application.ThreadException reports
	''' separately from the AppDomain handler.
	''' </summary>
	Private Sub THREADERRORHANDLER(source As Object, args As ThreadExceptionEventArgs)
		Dim _e As Exception = args.Exception
		Dim _ErrorForm As ErrorForm = New ErrorForm
		
		With _ErrorForm
			.StackTrace = _e.Message & vbCr & vbLf & "**Thread Error**" & vbCr & vbLf & _e.StackTrace
			Try
				.ShowDialog()
			Catch _f As Exception
                Environment.Exit(-1)
		    End Try
			
		End With
	End Sub
	
	''' <summary>
	''' Chooses a dialog from the exception's Source string. Any source not listed leaves _message
	''' as Nothing, so no dialog appears.
	''' </summary>
	Public Sub PUCoreNonFatalExceptionRaised (ByRef e As Exception)
		Dim _message As String = Nothing
		Dim _title As String = Nothing
		
		Select Case e.Source
			Case "com.obsavex.PUCore.ArtworkDBParseException"
				_title = "Album artwork could not be read"
				_message = "An error occurred reading the album art database on this iPod.  Album art will not be shown in Music Rescue, but will be copied as part of the recovery process."
			Case "com.obsavex.PUCore.AFCConnectionException"
				_title = "Could not communicate with device"
				_message = "Music Rescue could not communicate with iPod touch or iPhone that has just been connected.  Please follow these steps: " & vbcrlf & vbcrlf & "1) Ensure this device has been discovered by iTunes." & vbCrLf & "2) Quit and re-launch Music Rescue." & vbCrLf & "3) If the device still does not appear, with Music Rescue open, try disconnecting and reconnecting."
		End Select
		
		If _message IsNot Nothing Then
			Dim _td As New TaskDialog
			_td.ShowDialog(_title, _message, TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Exclamation, False, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
		End If
	End Sub
    
End Module
