''' <summary>
''' Shown in the start window while a device is parsed and its providers are built.
''' </summary>
Public Class KNCreatingiPod

    Public Sub New(ByVal _name As String, ByVal _type As PUCore.PUCoreConstants.iPodType)
        InitializeComponent()
        pbiPod.Image = iPodUtils.ImageForiPod(Me.GetType, _type, iPodUtils.ImageSize.Large128px)
        lblOpening.Text = "Opening """ & _name & """..."
        KnProgressWheel1.Visible = True
    End Sub

End Class
