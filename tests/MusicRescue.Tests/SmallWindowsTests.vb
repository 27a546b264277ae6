Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports MusicRescue

<Collection("Preferences")>
Public Class SmallWindowsTests

	' Diagnostics' Extract iTunes Databases, with the device picked in its list and the folder
	' named in the save dialog, copies the device's iTunesDB unchanged.
	<Fact>
	Public Sub ExtractediTunesDBIsTheDevicesByteForByte()
		Dim _root As String = Path.Combine(Path.GetTempPath(), "mr-diag-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
		iPodMaker.Make(_root, New iPodMaker.Item() {}, "Diagnosed iPod")
		Dim _folder As String = Environment.CurrentDirectory
		Environment.CurrentDirectory = _root
		Using _window As New DiagnosticsWindow, _timer As New Timer With {.Interval = 100}
			_window.Show()
			GetType(DiagnosticsWindow).GetField("_DiagnosticiPods", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(_window, {New PUCore.iPodReference(_root)})
			Dim _list As ComboBox = DirectCast(_window.Controls.Find("cmbiPods", True)(0), ComboBox)
			_list.Items.Clear()
			_list.Items.Add("Diagnosed iPod")
			_list.SelectedIndex = 0
			AddHandler _timer.Tick, Sub()
										For Each _dialog As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Text = "Save iTunes Database As...").ToList()
											AllButtons(_dialog).First(Function(b) b.Text = "Save").PerformClick()
										Next
									End Sub
			_timer.Start()
			DirectCast(_window.Controls.Find("btnExtractiTunes", True)(0), Button).PerformClick()
			DirectCast(_window.Controls.Find("btnContinue", True)(0), Button).PerformClick()
			StopListening(_window)
		End Using
		Environment.CurrentDirectory = _folder

		Assert.Equal(File.ReadAllBytes(_root & "iPod_Control/iTunes/iTunesDB"), File.ReadAllBytes(_root & "iTunes Database from Diagnosed iPod/iTunesDB"))
		Directory.Delete(_root, True)
	End Sub

	Private Shared Function AllButtons(ByVal parent As Control) As IEnumerable(Of Button)
		Return parent.Controls.Cast(Of Control).SelectMany(Function(c) If(TypeOf c Is Button, {DirectCast(c, Button)}, AllButtons(c)))
	End Function

	''' <summary>
	''' A closed window stays subscribed to the shared PUCore's events through its WithEvents field;
	''' clearing the field lets later device events pass it by.
	''' </summary>
	Friend Shared Sub StopListening(ByVal _window As DiagnosticsWindow)
		GetType(DiagnosticsWindow).GetProperty("_PUCore", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(_window, Nothing)
	End Sub

End Class
