''' <summary>
''' Receives status text to show for the current operation.
''' </summary>
Public Interface StatusDelegate
    Sub SetStatusText(ByVal _statusText As String)
End Interface
