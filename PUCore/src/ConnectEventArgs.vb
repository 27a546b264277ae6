''' <summary>
''' Event data that copies the message and device handle out of an AMDeviceNotificationCallbackInfo
''' when constructed and exposes them read-only, keeping the handle as a raw IntPtr.
''' </summary>
Public Class ConnectEventArgs
    Inherits EventArgs

    Private _message As NotificationMessage
    Private _device As IntPtr

    Friend Sub New(ByVal cbi As AMDeviceNotificationCallbackInfo)
        Me._message = cbi.msg
        Me._device = cbi.dev
    End Sub

    Public ReadOnly Property Device() As IntPtr
        Get
            Return Me._device
        End Get
    End Property
    Public ReadOnly Property Message() As NotificationMessage
        Get
            Return Me._message
        End Get
    End Property
End Class
