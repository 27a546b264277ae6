''' <summary>
''' Event data holding the AMRecoveryDevice passed at construction, exposed read-only through
''' Device.
''' </summary>
Public Class DeviceNotificationEventArgs
    Inherits EventArgs

    Private _device As AMRecoveryDevice

    Friend Sub New(ByRef device As AMRecoveryDevice)
        Me._device = device
    End Sub

    Public ReadOnly Property Device() As AMRecoveryDevice
        Get
            Return Me._device
        End Get
    End Property
End Class
