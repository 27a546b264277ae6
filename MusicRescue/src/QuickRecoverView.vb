''' <summary>
''' A page of the Quick Recover wizard: KNQRBase shows its title and picture above it.
''' </summary>
Public Interface QuickRecoverView
    ReadOnly Property Title() As String
    ReadOnly Property Pict() As System.Drawing.Image
End Interface
