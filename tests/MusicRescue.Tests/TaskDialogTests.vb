Imports System.Linq
Imports System.Windows.Forms
Imports MusicRescue

Public Class TaskDialogTests

	' The notes copy task asks what to do with a note that already exists where it is copied to:
	' ticking "Remember choice" and clicking "Skip File" skips it and keeps the choice for the copier.
	<Fact>
	Public Sub ExistingNoteIsSkippedAndTheChoiceKeptWhenSkipFileIsClicked()
		Dim _note As New Note("Notes\Shopping.txt")
		Dim _task As New NotesCopyTask(New CopyableFile() {_note})
		Dim _question As String = Nothing
		Dim _timer As New Timer With {.Interval = 200}
		AddHandler _timer.Tick, Sub(sender As Object, e As EventArgs)
									Dim _dialog As TaskDialog = Application.OpenForms.OfType(Of TaskDialog)().FirstOrDefault()
									If _dialog Is Nothing OrElse Not _dialog.Visible Then Return
									_timer.Stop()
									_question = _dialog.Controls.Find("lblMainInstruction", True)(0).Text
									DirectCast(_dialog.Controls.Find("chkRemember", True)(0), CheckBox).Checked = True
									DirectCast(_dialog.Controls.Find("btnButton2", True)(0), Button).PerformClick()
								End Sub
		_timer.Start()

		Assert.Equal(FileCopier.OnFileExistsAction.kSkipFile, _task.OnFileExistsAction(_note, "Copies\Shopping.txt"))
		Assert.True(_task.RemeberOnFileExistsAction())
		Assert.Contains("The note Shopping.txt", _question)
		_timer.Dispose()
	End Sub

End Class
