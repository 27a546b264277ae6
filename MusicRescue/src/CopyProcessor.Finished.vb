Partial Public Class CopyProcessor

    ''' <summary>
    ''' The end of a copy, on the progress window's thread: the copy log, preferences and profiles
    ''' are written, the progress window closes, the main window comes back and iTunes is rescanned.
    ''' </summary>
    Private Sub HandleAllTasksFinished()
        If _CopyLog IsNot Nothing Then
            _CopyLog.SetDateTimeCompleted(Now)
            CopyLogController.SharedInstance().Write()
        End If
        Preferences.SharedInstance().Write()
        ProfilesController.SharedInstance().Write()

        If _CopyProgressWindow IsNot Nothing AndAlso Not _CopyProgressWindow.IsDisposed Then _CopyProgressWindow.Hide()
        If _myStatusDelegate IsNot Nothing Then _myStatusDelegate.SetStatusText(Nothing)
        EnableMainWindow()
        If TypeOf _OwnerForm Is MainWindow AndAlso CType(_OwnerForm, MainWindow).SelectedProviderView IsNot Nothing Then
            CType(CType(_OwnerForm, MainWindow).SelectedProviderView, DataProvider).UpdateInterface()
        End If

        iTunesController.SharedInstance().scanLibraryIfPreferencesAllow(True)
    End Sub

End Class
