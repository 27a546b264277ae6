''' <summary>
''' Handles the window's Load event with an empty handler, adding no setup at load.
''' </summary>
Public Class ExportTrackListWindow

    Private Sub ExportTrackListWindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
