''' <summary>
''' A settings panel for copying options that mirrors stored preferences: the constructor reads each
''' value from Preferences.SharedInstance into eight checkboxes and three drop-downs, and each
''' control's change handler writes its new value back under the same key. The _isBeingSet flag is
''' raised for the whole constructor, so change events fired while controls are being populated do
''' not write values back. The drop-downs save their selected index, so the order in which items are
''' added decides what each stored number means.
''' </summary>
Public Class KNPrefCopying

  ''' <summary>
  ''' Set to True only while the constructor fills the controls; every change handler checks it and
  ''' skips saving while it is set.
  ''' </summary>
  Private _isBeingSet As Boolean = False

  Public Sub New()

    ' This call is required by the designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    _isBeingSet = True

    ' Assigning Checked raises CheckedChanged when the value differs, so these lines depend on the
    ' flag set just above to avoid saving the value they just read.
    ckbAudiobooks.Checked = Preferences.SharedInstance.GetBool("CopyingDefaultAudiobooks")
    ckbMusic.Checked = Preferences.SharedInstance.GetBool("CopyingDefaultMusic")
    ckbNotes.Checked = Preferences.SharedInstance.GetBool("CopyingDefaultNotes")
    ckbPodcasts.Checked = Preferences.SharedInstance.GetBool("CopyingDefaultPodcasts")
    ckbRecordings.Checked = Preferences.SharedInstance.GetBool("CopyingDefaultRecordings")
    ckbVideo.Checked = Preferences.SharedInstance.GetBool("CopyingDefaultVideo")
    ckbShowCopyStatus.Checked = Preferences.SharedInstance.GetBool("CopyingCopyStatusInWindowTitle")
    ckbPLDEF.Checked = Preferences.SharedInstance.GetBool("CopyingCreatePlDefFile")

    ' Clearing first means the list holds exactly the entries added below, so a stored index maps
    ' onto this list and nothing else.
    cmbCopyFailAction.Items.Clear()
    cmbCopyFailAction.Items.Add("Halt Copy and Warn")
    cmbCopyFailAction.Items.Add("Skip File and Continue")
    ' The stored integer is used directly as an index: 0 selects "Halt Copy and Warn" and 1
    ' selects "Skip File and Continue"; -1 leaves nothing selected, and a value outside -1 to 1
    ' makes this assignment throw.
    cmbCopyFailAction.SelectedIndex = Preferences.SharedInstance.GetInt("CopyingOnFailAction")

    cmbTrackCopyOrder.Items.Clear()
    cmbTrackCopyOrder.Items.Add("Alphabetically (A-Z) by Artist")
    cmbTrackCopyOrder.Items.Add("Alphabetically (A-Z) by Album")
    cmbTrackCopyOrder.Items.Add("Alphabetically (A-Z) by Title")

    ' For example, a stored value of 2 selects "Alphabetically (A-Z) by Title".
    cmbTrackCopyOrder.SelectedIndex = Preferences.SharedInstance.GetInt("CopyingTrackOrder")

    cmbPlaylistExists.Items.Clear()
    cmbPlaylistExists.Items.Add("Create New")
    cmbPlaylistExists.Items.Add("Merge")
    cmbPlaylistExists.Items.Add("Replace")
    cmbPlaylistExists.Items.Add("Rename Existing")
    cmbPlaylistExists.Items.Add("Rename Incoming")

    ' Valid stored values run from 0 ("Create New") to 4 ("Rename Incoming"), so reordering these
    ' items would change the meaning of values already saved.
    cmbPlaylistExists.SelectedIndex = Preferences.SharedInstance.GetInt("CopyingPlaylistExistsAction")

    ' From here on, every change the user makes is saved at once by the handlers below.
    _isBeingSet = False
  End Sub

  ''' <summary>
  ''' Saves as soon as the box is toggled, with no separate apply step.
  ''' </summary>
  Private Sub ckbShowCopyStatus_CheckedChanged(sender As Object, e As EventArgs) Handles ckbShowCopyStatus.CheckedChanged
    If Not _isBeingSet Then
      Preferences.SharedInstance.SetValue("CopyingCopyStatusInWindowTitle", ckbShowCopyStatus.Checked)
    End If
  End Sub

  Private Sub ckbPLDEF_CheckedChanged(sender As Object, e As EventArgs) Handles ckbPLDEF.CheckedChanged
    If Not _isBeingSet Then
      Preferences.SharedInstance.SetValue("CopyingCreatePlDefFile", ckbPLDEF.Checked)
    End If
  End Sub

  Private Sub cmbCopyFailAction_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbCopyFailAction.SelectedIndexChanged
    If Not _isBeingSet Then
      ' Saves the index, not the text, matching how the constructor reads it back with GetInt.
      Preferences.SharedInstance.SetValue("CopyingOnFailAction", cmbCopyFailAction.SelectedIndex)
    End If
  End Sub

  Private Sub cmbPlaylistExists_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbPlaylistExists.SelectedIndexChanged
    If Not _isBeingSet Then
      Preferences.SharedInstance.SetValue("CopyingPlaylistExistsAction", cmbPlaylistExists.SelectedIndex)
    End If
  End Sub

  Private Sub cmbTrackCopyOrder_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTrackCopyOrder.SelectedIndexChanged
    If Not _isBeingSet Then
      Preferences.SharedInstance.SetValue("CopyingTrackOrder", cmbTrackCopyOrder.SelectedIndex)
    End If
  End Sub

  Private Sub ckbMusic_CheckedChanged(sender As Object, e As EventArgs) Handles ckbMusic.CheckedChanged
    If Not _isBeingSet Then
      Preferences.SharedInstance.SetValue("CopyingDefaultMusic", ckbMusic.Checked)
    End If
  End Sub

  Private Sub ckbVideo_CheckedChanged(sender As Object, e As EventArgs) Handles ckbVideo.CheckedChanged
    If Not _isBeingSet Then
      Preferences.SharedInstance.SetValue("CopyingDefaultVideo", ckbVideo.Checked)
    End If
  End Sub
  
  Private Sub ckbPodcasts_CheckedChanged(sender As Object, e As EventArgs) Handles ckbPodcasts.CheckedChanged
    If Not _isBeingSet Then
      Preferences.SharedInstance.SetValue("CopyingDefaultPodcasts", ckbPodcasts.Checked)
    End If
  End Sub
  
  Private Sub ckbAudiobooks_CheckedChanged(sender As Object, e As EventArgs) Handles ckbAudiobooks.CheckedChanged
    If Not _isBeingSet Then
      Preferences.SharedInstance.SetValue("CopyingDefaultAudiobooks", ckbAudiobooks.Checked)
    End If
  End Sub

  Private Sub ckbRecordings_CheckedChanged(sender As Object, e As EventArgs) Handles ckbRecordings.CheckedChanged
    If Not _isBeingSet Then
      Preferences.SharedInstance.SetValue("CopyingDefaultRecordings", ckbRecordings.Checked)
    End If
  End Sub

  Private Sub ckbNotes_CheckedChanged(sender As Object, e As EventArgs) Handles ckbNotes.CheckedChanged
    If Not _isBeingSet Then
      Preferences.SharedInstance.SetValue("CopyingDefaultNotes", ckbNotes.Checked)
    End If
  End Sub

  ''' <summary>
  ''' The controls are filled in the constructor, so this handler has nothing to do.
  ''' </summary>
  Private Sub KNPrefCopying_Load(sender As Object, e As EventArgs) Handles MyBase.Load

  End Sub
End Class
