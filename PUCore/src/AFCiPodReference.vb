'''<summary>An AFCiPodReference is a reference to an AFCiPod or iPhone that is
'''  physically connected and exposes AFC via the iPodService or another
'''  AFC interface.</summary>
Public Class AFCiPodReference
    Inherits iPodReference

    Private provider As AFCDevice
    Private _serialNumber As String

    ''' <summary>
    ''' The type starts as touch here. AFCiPod later refines it from the device model.
    ''' </summary>
    Sub New(ByRef provider As AFCDevice)
        MyBase.New
        MyBase.AutodetectedType = PUCoreConstants.iPodType.kiPodTypeTouch
        Me.provider = provider
        ' The serial number and device name are queried once, when the reference is built, and
        ' trimmed of surrounding whitespace.
        _serialNumber = MobileDevice.AMDeviceCopyValue(provider.Device, 0, "SerialNumber").Trim()
        Me.iPodName = MobileDevice.AMDeviceCopyValue(provider.Device, 0, "DeviceName").Trim()
    End Sub

    Public Overrides ReadOnly Property Location() As String
        Get
            'locations do not have any meaning to the iPod touch, since AFC
            'does not expose the volume or bus to those in userland
            'they are also fairly fragile on other devices
            Return ""
        End Get
    End Property

    Public ReadOnly Property AFCProvider() As AFCDevice
        Get
            Return Me.provider
        End Get
    End Property

    Public Overrides ReadOnly Property SerialNumber() As String
        Get
            Return _serialNumber
        End Get
    End Property

    ''' <summary>
    ''' AFC paths always use forward slashes.
    ''' </summary>
    Public Overrides ReadOnly Property DirectorySeparator() As String
        Get
            Return "/"
        End Get
    End Property

End Class
