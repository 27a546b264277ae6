''' <summary>
''' Settings view for a music copy task: the video settings view with the music wording.
''' </summary>
Public Class KNMusicCopyConfiguration
    Inherits KNMovieCopyConfiguration

    Public Sub New(ByVal _copyTask As MusicCopyTask)
        MyBase.New(_copyTask)
        lblCopyTo.Text = "Copy Music to:"
        ckboxRecopyTracks.Text = "Copy previously copied tracks"
        ckboxAddToiTunes.Text = "Add tracks to iTunes"
    End Sub

End Class
