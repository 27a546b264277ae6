Imports System.Linq
Imports System.Windows.Forms
Imports MusicRescue

Public Class WindowsTests

	Public Sub New()
		KNFoundation.KNUserDefaults.DefaultsFolder = Path.Combine(Path.GetTempPath(), "mr-windows-defaults")
	End Sub

	' The Startup pane saves each choice at once, and the iTunes controller then reads the library
	' file chosen by hand.
	<Fact>
	Public Sub StartupPaneChoicesAreSavedAndUsed()
		Dim _pane As New KNPrefStartup
		DirectCast(_pane.Controls.Find("cmbOneiPodAction", True)(0), ComboBox).SelectedIndex = PreferenceKeys.OneiPodActionEnum.kQuickRecover
		DirectCast(_pane.Controls.Find("cmbiTunesLocationType", True)(0), ComboBox).SelectedIndex = PreferenceKeys.iTunesLocationType.Manual
		_pane.Controls.Find("txtiTunesManualLocation", True)(0).Text = "/music/iTunes Library.xml"

		Assert.Equal(CInt(PreferenceKeys.OneiPodActionEnum.kQuickRecover), Preferences.SharedInstance().GetInt(PreferenceKeys.StartupOneiPodAction))
		Assert.Equal("/music/iTunes Library.xml", iTunesController.SharedInstance().iTunesLibraryXMLLocation())

		Preferences.SharedInstance().SetValue(PreferenceKeys.StartupOneiPodAction, 0)
		Preferences.SharedInstance().SetValue(PreferenceKeys.StartupiTunesLocationType, 0)
		Preferences.SharedInstance().SetValue(PreferenceKeys.StartupiTunesManualLocation, "")
		_pane.Dispose()
	End Sub

	' Last Resort Copy puts every file of the music folder, from every subfolder, into one folder
	' under its own name, and leaves out dot files.
	<Fact>
	Public Sub LastResortCopyCopiesTheMusicFilesFlat()
		Dim _root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
		Dim _music As String = Path.Combine(_root, "iPod_Control", "Music")
		Directory.CreateDirectory(Path.Combine(_music, "F00"))
		Directory.CreateDirectory(Path.Combine(_music, "F01"))
		File.WriteAllText(Path.Combine(_music, "F00", "ABCD.mp3"), "one")
		File.WriteAllText(Path.Combine(_music, "F01", "EFGH.m4a"), "two")
		File.WriteAllText(Path.Combine(_music, "F01", "._EFGH.m4a"), "resource fork")
		Dim _destination As String = Directory.CreateDirectory(Path.Combine(_root, "Copies")).FullName

		Using _window As New LastResortWindow
			_window.Show()
			Dim _status As Control = _window.Controls.Find("lblStatus", True)(0)
			Dim _source As New LastResortCopySource(_root & Path.DirectorySeparatorChar, _window)
			_source.Scan()
			WaitFor(Function() _status.Text.StartsWith("Scan Complete"))
			_source.Copy(_destination)
			WaitFor(Function() _status.Text = "Copy Complete")
		End Using

		Assert.Equal({"ABCD.mp3", "EFGH.m4a"}, Directory.GetFiles(_destination).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray())
		Assert.Equal("two", File.ReadAllText(Path.Combine(_destination, "EFGH.m4a")))
		Directory.Delete(_root, True)
	End Sub

	' A model the library does not know, opened from the start window, opens the unknown-type window
	' over the new main window (the licence reminder before it is closed too).
	<Fact>
	Public Sub UnknownModelOpensTheUnknownTypeWindow()
		Dim _root As String = LayOutiPod("xZ999", "8K7000ODD", "One")
		Dim _shown As Boolean = False
		Dim _closer As New Timer With {.Interval = 50}
		AddHandler _closer.Tick, Sub()
									 For Each _form As Form In Application.OpenForms.OfType(Of Form)().ToArray()
										 If TypeOf _form Is UnknowniPodTypeWindow Then _shown = True
										 If TypeOf _form Is UnknowniPodTypeWindow OrElse TypeOf _form Is CopyingRegisterWindow Then _form.Close()
									 Next
								 End Sub
		_closer.Start()
		Dim _window As New StartupQuickRecoverWindow
		_window.Show()
		ChooseiPod(_window, _root, "btnOpen")
		WaitFor(Function() _shown)
		_closer.Dispose()

		Assert.True(_shown)
		' Left connected, the profile would be written back to the deleted folder by the next test.
		ProfilesController.SharedInstance().ProfileForSerialNumber("8K7000ODD").iPodIsConnected = False
		For Each _main As MainWindow In Application.OpenForms.OfType(Of MainWindow)().ToArray()
			_main.Dispose()
		Next
		Directory.Delete(_root, True)
	End Sub

	' The disconnected window closes by itself when PUCore's device scan finds the same iPod back at a
	' drive root. Under Mono the only drive is "/", so the iPod comes back as /iPod_Control (needs root).
	<Fact>
	Public Sub DisconnectedWindowClosesWhenTheSameiPodComesBack()
		Dim _root As String = LayOutiPod("xA446", "8K7000BACK", "One")
		Dim _core As PUCore.PUCore = PUCore.PUCore.Core()
		Dim _back As New Timer With {.Interval = 500}
		Dim _giveUp As New Timer With {.Interval = 15000}
		AddHandler _back.Tick, Sub()
								   _back.Stop()
								   symlink(_root & "iPod_Control", "/iPod_Control")
							   End Sub
		Try
			Using _window As New DisconnectedWindow
				AddHandler _giveUp.Tick, Sub() _window.Close()
				_back.Start()
				_giveUp.Start()
				Assert.Equal(DialogResult.OK, _window.ShowDialog(New PUCore.iPod(New PUCore.iPodReference(_root), Nothing), Nothing))
			End Using
		Finally
			_giveUp.Stop()
			File.Delete("/iPod_Control")
			' PUCore forgets the iPod at its next scan.
			Dim _gone As New Threading.ManualResetEvent(False)
			Dim _changed As PUCore.PUCore.iPodsChangedEventHandler = Sub() _gone.Set()
			AddHandler _core.iPodsChanged, _changed
			_core.BeginCheckingForNewiPods()
			_gone.WaitOne(10000)
			_core.EndCheckingForNewiPods()
			RemoveHandler _core.iPodsChanged, _changed
		End Try
		Directory.Delete(_root, True)
	End Sub

	<Runtime.InteropServices.DllImport("libc")>
	Private Shared Function symlink(ByVal target As String, ByVal linkPath As String) As Integer
	End Function

	''' <summary>
	''' Lays out a stand-in iPod with one track per title in a new temporary folder, whose Defaults
	''' subfolder then holds the preferences and profiles, and returns its root.
	''' </summary>
	Friend Shared Function LayOutiPod(ByVal model As String, ByVal serial As String, ByVal ParamArray titles() As String) As String
		Dim _root As String = Path.Combine(Path.GetTempPath(), "mr-ipod-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
		KNFoundation.KNUserDefaults.DefaultsFolder = _root & "Defaults"
		Directory.CreateDirectory(_root)
		File.WriteAllBytes(_root & "in.mp3", New Byte(999) {})
		iPodMaker.Make(_root, titles.Select(Function(t) New iPodMaker.Item With {.Title = t, .Artist = "Artist " & t, .Album = "Album", .Genre = "Rock", .File = _root & "in.mp3"}).ToList(), "Test iPod", model, serial)
		Return _root
	End Function

	''' <summary>
	''' Lists only the iPod at root in the start window's chooser and clicks the named button.
	''' </summary>
	Friend Shared Sub ChooseiPod(ByVal _window As StartupQuickRecoverWindow, ByVal root As String, ByVal button As String)
		Dim _chooser As KNStartupChooseiPod = CType(_window.Controls.Find("KnStartupChooseiPod1", True)(0), KNStartupChooseiPod)
		_chooser.iPodReferences = {New PUCore.iPodReference(root)}
		CType(_chooser.Controls.Find(button, True)(0), Button).PerformClick()
	End Sub

	Friend Shared Sub WaitFor(ByVal done As Func(Of Boolean))
		Dim _until As DateTime = DateTime.Now.AddSeconds(20)
		Do Until done() OrElse DateTime.Now > _until
			Application.DoEvents()
			Threading.Thread.Sleep(10)
		Loop
	End Sub

End Class
