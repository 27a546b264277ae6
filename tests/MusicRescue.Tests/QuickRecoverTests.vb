Imports System.Linq
Imports System.Windows.Forms
Imports MusicRescue

Public Class QuickRecoverTests

	' From the start window's Quick Recover button the wizard walks the welcome page, the media
	' choice (Next held back while nothing is ticked), the music page and back, the summary, copies
	' every queued track into the chosen folder and shows the result.
	<Fact>
	Public Sub QuickRecoverCopiesEverythingQueuedIntoTheChosenFolder()
		Dim _root As String = WindowsTests.LayOutiPod("xA446", "8K7000QRTEST", "One", "Two")
		Dim _destination As String = Directory.CreateDirectory(_root & "Copies").FullName

		Dim _window As New StartupQuickRecoverWindow
		_window.Show()
		WindowsTests.ChooseiPod(_window, _root, "btnQuickRecover")
		WindowsTests.WaitFor(Function() _window.Controls.OfType(Of KNQRBase)().Any())
		Dim _base As KNQRBase = _window.Controls.OfType(Of KNQRBase)().Single()
		Dim _next As Button = CType(_base.Controls.Find("btnNext", True)(0), Button)
		Dim _back As Button = CType(_base.Controls.Find("btnBack", True)(0), Button)
		Assert.IsType(Of KNQRWelcome)(_base.DisplayedView)
		' The controller leaves only the left strip beside the wizard.
		Assert.Equal({"pnlLeft", "KNQRBase"}, _window.Controls.Cast(Of Control)().Select(Function(c) c.Name).OrderByDescending(Function(n) n))

		_next.PerformClick()
		Dim _setup As KNQRRecoverySetup = CType(_base.DisplayedView, KNQRRecoverySetup)
		Dim _tasks As CheckedListBox = CType(_setup.Controls.Find("clbTasks", True)(0), CheckedListBox)
		_tasks.SetItemChecked(0, False)
		Assert.False(_next.Enabled)
		_tasks.SetItemChecked(0, True)
		_setup.CopyEverythingTo(_destination)
		Assert.True(_next.Enabled)

		_next.PerformClick()
		Assert.IsType(Of KNMusicCopyConfiguration)(_base.DisplayedView)
		_back.PerformClick()
		Assert.Same(_setup, _base.DisplayedView)
		_next.PerformClick()
		_next.PerformClick()
		Assert.IsType(Of KNQRSummary)(_base.DisplayedView)
		_next.PerformClick()
		WindowsTests.WaitFor(Function() TypeOf _base.DisplayedView Is KNQRCopyComplete)
		Assert.Equal("Recovery Complete", CType(_base.DisplayedView, QuickRecoverView).Title)
		_window.Close()
		' Closed before Done, so the profile is still marked connected to a device about to go.
		ProfilesController.SharedInstance().ProfileForSerialNumber("8K7000QRTEST").iPodIsConnected = False

		Assert.Equal(2, Directory.GetFiles(_destination, "*.mp3", SearchOption.AllDirectories).Length)
		Directory.Delete(_root, True)
	End Sub

	' An audiobook on the iPod is offered on the media page and gets its own settings page, and the
	' wizard copies its file.
	<Fact>
	Public Sub QuickRecoverOffersAudiobooksAndCopiesTheBook()
		Dim _root As String = Path.Combine(Path.GetTempPath(), "mr-ipod-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
		KNFoundation.KNUserDefaults.DefaultsFolder = _root & "Defaults"
		Directory.CreateDirectory(_root)
		Dim _book As Byte() = {1, 2, 3, 4, 5}
		File.WriteAllBytes(_root & "book.mp3", _book)
		iPodMaker.Make(_root, {New iPodMaker.Item With {.File = _root & "book.mp3", .Title = "Long Tale", .Artist = "Reader", .Album = "Long Tale", .Genre = "Audiobook", .MediaType = 8}},
			"Test iPod", "xA446", "8K7000QRBOOK")
		Dim _destination As String = Directory.CreateDirectory(_root & "Copies").FullName

		Dim _window As New StartupQuickRecoverWindow
		_window.Show()
		WindowsTests.ChooseiPod(_window, _root, "btnQuickRecover")
		WindowsTests.WaitFor(Function() _window.Controls.OfType(Of KNQRBase)().Any())
		Dim _base As KNQRBase = _window.Controls.OfType(Of KNQRBase)().Single()
		Dim _next As Button = CType(_base.Controls.Find("btnNext", True)(0), Button)
		_next.PerformClick()
		Dim _setup As KNQRRecoverySetup = CType(_base.DisplayedView, KNQRRecoverySetup)
		_setup.CopyEverythingTo(_destination)
		Assert.Contains(CType(_setup.Controls.Find("clbTasks", True)(0), CheckedListBox).CheckedItems.Cast(Of String)(), Function(t) t.StartsWith("Audiobooks - 1 audiobook"))
		_next.PerformClick()
		Assert.IsType(Of KNAudiobookCopyConfiguration)(_base.DisplayedView)
		_next.PerformClick()
		_next.PerformClick()
		WindowsTests.WaitFor(Function() TypeOf _base.DisplayedView Is KNQRCopyComplete)
		_window.Close()
		ProfilesController.SharedInstance().ProfileForSerialNumber("8K7000QRBOOK").iPodIsConnected = False

		Assert.Equal(_book, File.ReadAllBytes(Directory.GetFiles(_destination, "*.mp3", SearchOption.AllDirectories).Single()))
		Directory.Delete(_root, True)
	End Sub

End Class
