Imports System.Linq
Imports System.Windows.Forms
Imports MusicRescue

' Runs alone, so that no other test's window or message is taken for one of these.
<CollectionDefinition("Registration", DisableParallelization:=True)>
Public Class RegistrationCollection
End Class

' Every key here is one that does not fit its name: each way in must refuse it, say so and leave the
' program unregistered.
<Collection("Registration")>
Public Class RegistrationTests

	Private Const kWrongKey As String = "1A2B-3C4D-5E6F-7A8B"

	''' <summary>
	''' Each test passes or types this key with the name "Jane Doe", and each test expects it to be
	''' refused.
	''' </summary>
	Public Sub New()
		' xUnit builds a new instance for every test, so each test gets its own empty defaults
		' folder, and a key or saved mrreg details from one test cannot reach another.
		KNFoundation.KNUserDefaults.DefaultsFolder = Path.Combine(Path.GetTempPath(), "mr-registration-" & Guid.NewGuid().ToString("N"))
	End Sub

	<Fact>
	Public Sub StartWithAnMrregArgumentThatDoesNotFitSaysTheRegistrationFailed()
		' Unescaping turns %20 into a space, so the sentence has the same form as the one in the
		' next test. Passing False, where the next test passes True, has the details checked at
		' once instead of being saved.
		Dim _said As List(Of String) = Answered(Sub() mrregController.SharedInstance().ProcessMrregSentence(Uri.UnescapeDataString("mrreg://Jane%20Doe/" & kWrongKey), False))
		Assert.Equal({"The registration failed."}, _said)
		Assert.False(RegistrationController.SharedInstance().IsLocallyRegistered())
		' An empty stored key confirms that the refusal wrote nothing.
		Assert.Equal("", Preferences.SharedInstance().GetString("ComputerRegistrationKey"))
	End Sub

	' With another instance running the details wait for the next start, which then checks them once.
	<Fact>
	Public Sub MrregDetailsSavedWhileAnotherInstanceRunsAreCheckedAtTheNextStart()
		Assert.Equal({"Music Rescue is already running."}, Answered(Sub() mrregController.SharedInstance().ProcessMrregSentence("mrreg://Jane Doe/" & kWrongKey, True)))
		' The saved details are checked and refused here. The third call shows no message, so this
		' first check uses the details up.
		Assert.Equal({"The registration failed."}, Answered(Sub() mrregController.SharedInstance().CheckForSavedRegistrationDetails()))
		Assert.Empty(Answered(Sub() mrregController.SharedInstance().CheckForSavedRegistrationDetails()))
		Assert.False(RegistrationController.SharedInstance().IsLocallyRegistered())
	End Sub

	<Fact>
	Public Sub WrongKeyTypedInTheRegistrationWindowIsRefused()
		Using _window As New CopyingRegisterWindow
			_window.Show()
			_window.Controls.Find("txtName", True)(0).Text = "Jane Doe"
			_window.Controls.Find("txtKey", True)(0).Text = kWrongKey
			Assert.Equal({"The license key entered is not valid."}, Answered(Sub() DirectCast(_window.Controls.Find("btnOK", True)(0), Button).PerformClick()))
			' The window stays open after the refusal, so the name and key can be corrected.
			Assert.True(_window.Visible)
		End Using
		Assert.False(RegistrationController.SharedInstance().IsLocallyRegistered())
	End Sub

	<Fact>
	Public Sub RegistrationReminderOpensWithADeviceWindow()
		Dim _root As String = Path.Combine(Path.GetTempPath(), "mr-ipod-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
		iPodMaker.Make(_root, New iPodMaker.Item() {}, "Jane's iPod", serial:="8K7000REMIND")
		Dim _controller As New MainWindowController(New PUCore.iPod(New PUCore.iPodReference(_root), Nothing), New DataProvider() {})
		Dim _reminder As String = Nothing
		' The timer ticks only while a message loop runs, and the only one here is inside the
		' MainWindow constructor. So _reminder is set only if the reminder is shown during
		' construction, and clicking Button1 lets the constructor return.
		Dim _timer As New Timer With {.Interval = 200}
		AddHandler _timer.Tick, Sub()
									' Not InvokeRequired keeps only windows owned by this thread.
									Dim _window As Form = Application.OpenForms.OfType(Of CopyingRegisterWindow)().FirstOrDefault(Function(f) f.Visible AndAlso Not f.InvokeRequired)
									If _window Is Nothing Then Return
									_reminder = _window.Controls.Find("lblTitle", True)(0).Text
									DirectCast(_window.Controls.Find("Button1", True)(0), Button).PerformClick()
								End Sub
		_timer.Start()
		Dim _main As New MainWindow(_controller, New KNControls.KNNotificationCentre)
		_main.Dispose()
		_timer.Dispose()
		Assert.Equal("Music Rescue isn't free!", _reminder)
		Directory.Delete(_root, True)
	End Sub

	' Runs the action while a timer reads and answers each message this thread shows.
	Private Shared Function Answered(ByVal action As Action) As List(Of String)
		Dim _said As New List(Of String)
		' Ticks happen only while the action pumps messages, for example under a modal dialog.
		' Each tick records and answers at most one dialog with its first button, so the list
		' keeps the order of the messages. An action that shows nothing returns an empty list.
		Dim _timer As New Timer With {.Interval = 200}
		AddHandler _timer.Tick, Sub()
									Dim _dialog As Form = Application.OpenForms.OfType(Of TaskDialog)().FirstOrDefault(Function(f) f.Visible AndAlso Not f.InvokeRequired)
									If _dialog Is Nothing Then Return
									_said.Add(_dialog.Controls.Find("lblMainInstruction", True)(0).Text)
									DirectCast(_dialog.Controls.Find("btnButton1", True)(0), Button).PerformClick()
								End Sub
		_timer.Start()
		action()
		' Disposing the timer right after the action stops it from answering dialogs in later
		' steps.
		_timer.Dispose()
		Return _said
	End Function

End Class
