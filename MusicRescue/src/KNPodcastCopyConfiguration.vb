''' <summary>
''' Settings view for a podcast copy task: the video settings view with the podcast wording.
''' </summary>
Public Class KNPodcastCopyConfiguration
    Inherits KNMovieCopyConfiguration

    Public Sub New(ByVal _copyTask As PodcastsCopyTask)
        MyBase.New(_copyTask)
        ' The longer label keeps its right edge beside the list.
        Dim _right As Integer = lblCopyTo.Right
        lblCopyTo.Text = "Copy Podcasts to:"
        lblCopyTo.Left = _right - lblCopyTo.Width
        ckboxRecopyTracks.Text = "Copy previously copied episodes"
        ckboxAddToiTunes.Text = "Add episodes to iTunes"
    End Sub

End Class
