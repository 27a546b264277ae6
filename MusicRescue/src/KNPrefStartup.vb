''' <summary>
''' Loads the startup preferences into the combo boxes, check boxes and text box, then saves each
''' later change straight to Preferences as it happens, so the page has no separate save step. The
''' _isBeingSet flag is what separates the two: it is raised for the whole constructor and lowered
''' only after every control holds its stored value. Each combo's selected index is itself the
''' stored value, and the manual iTunes location controls are enabled only while the location type
''' combo selects the manual entry. Browse writes the chosen file into the text box, and TextChanged
''' then does the saving.
''' </summary>
Public Class KNPrefStartup

    ''' <summary>
    ''' While True, the change handlers skip saving, so loading stored values into the controls
    ''' does not write them straight back to the preferences.
    ''' </summary>
    Private _isBeingSet As Boolean = False

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Setting SelectedIndex, Checked and Text below raises the change handlers synchronously,
        ' so the flag must be up before the first of them.
        _isBeingSet = True

        ' The item order is the stored value: PreferenceKeys.OneiPodActionEnum and
        ' PreferenceKeys.iTunesLocationType.
        cmbOneiPodAction.Items.Clear()
        cmbOneiPodAction.Items.Add("Ask what to do")
        cmbOneiPodAction.Items.Add("Open it")
        cmbOneiPodAction.Items.Add("Start Quick Recover")
        ' Assigning a SelectedIndex beyond the items would throw, so a stale or corrupt stored
        ' value is clamped first.
        cmbOneiPodAction.SelectedIndex = ValidIndex(Preferences.SharedInstance().GetInt(PreferenceKeys.StartupOneiPodAction), cmbOneiPodAction)

        cmbiTunesLocationType.Items.Clear()
        cmbiTunesLocationType.Items.Add("Find automatically")
        cmbiTunesLocationType.Items.Add("Use this file:")
        cmbiTunesLocationType.SelectedIndex = ValidIndex(Preferences.SharedInstance().GetInt(PreferenceKeys.StartupiTunesLocationType), cmbiTunesLocationType)
        txtiTunesManualLocation.Text = Preferences.SharedInstance().GetString(PreferenceKeys.StartupiTunesManualLocation)

        ckbQueueTracks.Checked = Preferences.SharedInstance().GetBool(PreferenceKeys.StartupQueueTracks)
        ckbWarnUnknownType.Checked = Preferences.SharedInstance().GetBool(PreferenceKeys.StartupWarnIfiPodTypeUnknown)
        ckbScaniTunes.Checked = Preferences.SharedInstance().GetBool(PreferenceKeys.StartupScaniTunes)
        UpdateManualLocationState()

        ' From here on, every user change to a control is written to Preferences at once.
        _isBeingSet = False

    End Sub

    ''' <summary>
    ''' A stored value outside the list falls back to the first item.
    ''' </summary>
    Private Shared Function ValidIndex(ByVal _value As Integer, ByVal _combo As ComboBox) As Integer
        ' With three items, a stored 3 or -1 both give 0; a stored 2 is kept.
        If _value < 0 OrElse _value >= _combo.Items.Count Then Return 0
        Return _value
    End Function

    Private Sub UpdateManualLocationState()
        ' This works only while the combo's item order matches PreferenceKeys.iTunesLocationType;
        ' an index of -1 (nothing selected) counts as not manual.
        Dim _manual As Boolean = cmbiTunesLocationType.SelectedIndex = PreferenceKeys.iTunesLocationType.Manual
        txtiTunesManualLocation.Enabled = _manual
        btnBrowse.Enabled = _manual
    End Sub

    Private Sub cmbOneiPodAction_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOneiPodAction.SelectedIndexChanged
        If Not _isBeingSet Then
            Preferences.SharedInstance().SetValue(PreferenceKeys.StartupOneiPodAction, cmbOneiPodAction.SelectedIndex)
        End If
    End Sub

    Private Sub ckbQueueTracks_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckbQueueTracks.CheckedChanged
        If Not _isBeingSet Then
            Preferences.SharedInstance().SetValue(PreferenceKeys.StartupQueueTracks, ckbQueueTracks.Checked)
        End If
    End Sub

    Private Sub ckbWarnUnknownType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckbWarnUnknownType.CheckedChanged
        If Not _isBeingSet Then
            Preferences.SharedInstance().SetValue(PreferenceKeys.StartupWarnIfiPodTypeUnknown, ckbWarnUnknownType.Checked)
        End If
    End Sub

    Private Sub ckbScaniTunes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckbScaniTunes.CheckedChanged
        If Not _isBeingSet Then
            Preferences.SharedInstance().SetValue(PreferenceKeys.StartupScaniTunes, ckbScaniTunes.Checked)
        End If
    End Sub

    Private Sub cmbiTunesLocationType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbiTunesLocationType.SelectedIndexChanged
        ' This runs outside the guard, so the enabled state follows the combo during loading as
        ' well.
        UpdateManualLocationState()
        If Not _isBeingSet Then
            Preferences.SharedInstance().SetValue(PreferenceKeys.StartupiTunesLocationType, cmbiTunesLocationType.SelectedIndex)
        End If
    End Sub

    Private Sub txtiTunesManualLocation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtiTunesManualLocation.TextChanged
        If Not _isBeingSet Then
            ' Every keystroke writes the current text, including partial paths.
            Preferences.SharedInstance().SetValue(PreferenceKeys.StartupiTunesManualLocation, txtiTunesManualLocation.Text)
        End If
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' Pre-filling opens the dialog on the current file; an empty text keeps the dialog's own
        ' default.
        If txtiTunesManualLocation.Text <> "" Then OpenFileDialog1.FileName = txtiTunesManualLocation.Text
        ' On Cancel the text and the stored location stay as they were.
        If OpenFileDialog1.ShowDialog(Me) = DialogResult.OK Then
            ' TextChanged saves the new location.
            txtiTunesManualLocation.Text = OpenFileDialog1.FileName
        End If
    End Sub

End Class
