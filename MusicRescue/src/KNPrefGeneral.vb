''' <summary>
''' Preference page whose three checkboxes mirror boolean settings in the shared Preferences store:
''' the constructor loads each stored value into its box, and each CheckedChanged handler writes the
''' box's new state back under the same key.
''' </summary>
Public Class KNPrefGeneral

    ''' <summary>
    ''' True only while the constructor fills the boxes, so the handlers don't write the just-loaded
    ''' values back to the store.
    ''' </summary>
    Private _isBeingSet As Boolean = False

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _isBeingSet = True
        ckbSwitchToMediaPlayer.Checked = Preferences.SharedInstance().GetBool("GeneralSwitchToMediaPlayer")
        ckbVideoSeperateWindow.Checked = Preferences.SharedInstance().GetBool("GeneralSeperateVideoWindow")
        ckbIgnoreThe.Checked = Preferences.SharedInstance().GetBool("GeneralIgnoreThe")
        ' Cleared after loading so later user clicks are saved.
        _isBeingSet = False

    End Sub

    Private Sub ckbSwitchToMediaPlayer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckbSwitchToMediaPlayer.CheckedChanged
        If Not _isBeingSet Then
            ' Each toggle writes immediately; this key must match the one read in the constructor.
            Preferences.SharedInstance().SetValue("GeneralSwitchToMediaPlayer", (ckbSwitchToMediaPlayer.Checked))
        End If
    End Sub

    Private Sub ckbVideoSeperateWindow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckbVideoSeperateWindow.CheckedChanged
        If Not _isBeingSet Then
            Preferences.SharedInstance().SetValue("GeneralSeperateVideoWindow", (ckbVideoSeperateWindow.Checked))
        End If
    End Sub

    Private Sub ckbIgnoreThe_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckbIgnoreThe.CheckedChanged
        If Not _isBeingSet Then
            Preferences.SharedInstance().SetValue("GeneralIgnoreThe", (ckbIgnoreThe.Checked))
        End If
    End Sub

End Class
