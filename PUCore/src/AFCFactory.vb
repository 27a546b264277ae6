' Turns native mobile-device notifications into .NET events and notification-centre posts through
' one shared factory. The first call to Factory builds the instance. Its constructor subscribes to
' device arrivals, then to recovery and DFU notifications, and throws if either native call
' returns a nonzero status. Native code then calls the private handlers, which raise the matching
' event. General connects and disconnects are also posted by name with an empty property
' dictionary.
Imports System
Imports Microsoft.Win32
Public Class AFCFactory

#Region "Singleton Class Management"
    'Factory initialisation
    Private Shared _factory As AFCFactory
    ''' <summary>
    ''' Creates the instance on first use and returns the same one afterwards. If the constructor
    ''' throws, _factory stays Nothing and the next call tries again.
    ''' </summary>
    Public Shared Function Factory() As AFCFactory
        If (_factory Is Nothing) Then _factory = New AFCFactory()
        Return _factory
    End Function

    'Objects and initialisation
    Dim dnc As DeviceNotificationCallback
    Dim drn1, drn2, drn3, drn4 As DeviceRestoreNotificationCallback
    Public Event DeviceConnected(ByRef sender As Object, ByVal args As ConnectEventArgs)
    Public Event DfuConnect(ByRef sender As Object, ByVal args As DeviceNotificationEventArgs)
    Public Event DfuDisconnect(ByRef sender As Object, ByVal args As DeviceNotificationEventArgs)
    Public Event RecoveryModeEnter(ByRef sender As Object, ByVal args As DeviceNotificationEventArgs)
    Public Event RecoveryModeLeave(ByRef sender As Object, ByVal args As DeviceNotificationEventArgs)
    Protected Sub New()

        Dim status As Integer = 0
        dnc = AddressOf NotifyCallback
        ' Each delegate's position in the register call below decides its event: the first two
        ' handle DFU and recovery arrivals, the last two their departures.
        drn1 = AddressOf DfuConnectCallback
        drn2 = AddressOf RecoveryConnectCallback
        drn3 = AddressOf DfuDisconnectCallback
        drn4 = AddressOf RecoveryDisconnectCallback
        ' Starts as zero; whatever it holds after subscribing is what unsubscribe receives if the
        ' second registration fails.
        Dim notificationPointer As IntPtr = New IntPtr

        status = MobileDevice.AMDeviceNotificationSubscribe(dnc, 0, 0, 0, notificationPointer)
        If (status <> 0) Then
            Throw New Exception("AMDeviceNotificationSubscribe failed with error " & status)
        End If

        'Notifications for recovery mode
        status = MobileDevice.AMRestoreRegisterForDeviceNotifications(drn1, drn2, drn3, drn4, 0, IntPtr.Zero)
        If (status <> 0) Then
            ' This instance is dropped, so the device subscription made above is ended first: it
            ' would keep calling dnc after the delegate is collected, and a retry subscribes again.
            MobileDevice.AMDeviceNotificationUnsubscribe(notificationPointer)
            Throw New Exception("AMRestoreRegisterForDeviceNotifications failed with error " & status)
        End If

    End Sub


    Private Sub NotifyCallback(ByRef callback As AMDeviceNotificationCallbackInfo)
        ' Any message other than connect or disconnect is ignored. Only a connect raises
        ' DeviceConnected, and it does so before the post.
        If callback.msg = NotificationMessage.Connected Then
            RaiseEvent DeviceConnected(Me, New ConnectEventArgs(callback))
            Dim userInfo As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
            KNFoundation.KNNotificationCentre.SharedCentre().PostNotificationWithNameAndProperties("AFCFactory_AFCDeviceWasConnected", Me, userInfo)
        ElseIf callback.msg = NotificationMessage.Disconnected Then
            Dim userInfo As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
            KNFoundation.KNNotificationCentre.SharedCentre().PostNotificationWithNameAndProperties("AFCFactory_AFCDeviceWasDisconnected", Me, userInfo)
        End If
    End Sub

    Private Sub DfuConnectCallback(ByRef callback As AMRecoveryDevice)
        RaiseEvent DfuConnect(Me, New DeviceNotificationEventArgs(callback))
    End Sub

    Private Sub DfuDisconnectCallback(ByRef callback As AMRecoveryDevice)
        RaiseEvent DfuDisconnect(Me, New DeviceNotificationEventArgs(callback))
    End Sub

    Private Sub RecoveryConnectCallback(ByRef callback As AMRecoveryDevice)
        RaiseEvent RecoveryModeEnter(Me, New DeviceNotificationEventArgs(callback))
    End Sub

    Private Sub RecoveryDisconnectCallback(ByRef callback As AMRecoveryDevice)
        RaiseEvent RecoveryModeLeave(Me, New DeviceNotificationEventArgs(callback))
    End Sub

#End Region

End Class
