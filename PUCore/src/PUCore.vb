' PUCore keeps one shared list of connected iPod references and builds iPod objects from them on
' request. Drive-based devices are found by looking for an iPod_Control folder at each drive root.
' AFC devices arrive through the AFCFactory DeviceConnected event. UpdateDeviceList rebuilds the
' list at construction, on device-change messages to a hidden native window, and on a five-second
' timer when notification registration fails or a caller starts polling. Changes are reported
' through iPodsChanged, newiPodDetected and key-value notifications for "connectediPods", and
' callers reach the single instance through Core().
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Timers

Public Class PUCore
    Inherits NativeWindow

#Region "SHGUI: Definitions"
    Private Const mhsdTypeTrackList As Integer = 1
    Private Const mhsdTypePlaylist As Integer = 2
    Private Const mhsdTypePodcastList As Integer = 3

    ''' <summary>
    ''' The explicit Size makes the marshalled structure at least 41 bytes, larger than its fields
    ''' alone (three Integers, 16 GUID bytes and one Char), and Marshal.SizeOf of it becomes
    ''' dbcc_size.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Size:=41)> _
    Private Class DEV_BROADCAST_DEVICEINTERFACE
        Public dbcc_size As Integer
        Public dbcc_devicetype As Integer
        Public dbcc_reserved As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=16)> Public dbcc_classguid() As Byte
        Public dbcc_name As Char
        Public Sub New()
            ' Sixteen elements, matching SizeConst, so the array marshals at the declared length
            ' until the constructor replaces it with the GUID's bytes.
            ReDim dbcc_classguid(15)
        End Sub
    End Class
    Private Enum DeviceEvent As Integer
        Arrival = &H8000
        QueryRemove = &H8001
        QueryRemoveFailed = &H8002
        RemovePending = &H8003
        RemoveComplete = &H8004
        Specific = &H8005
        Custom = &H8006
    End Enum
    Private Const WM_DEVICECHANGE As Integer = &H219
    Private Const DEVICE_NOTIFY_WINDOW_HANDLE As Integer = &H0
    Private Const DEVICE_NOTIFY_ALL_INTERFACE_CLASSES As Integer = 4
    Private Const DBT_DEVTYP_DEVICEINTERFACE As Integer = 5
    Private Declare Function RegisterDeviceNotificationW Lib "user32.dll" (ByVal hRecipient As System.IntPtr, ByVal NotificationFilter As System.IntPtr, ByVal Flags As Integer) As IntPtr
    Private Const USBClassID As String = "c671678c-82c1-43f3-d700-0049433e9a4b"

#End Region
    ''' <summary>
    ''' Starts empty and receives "mp3" in the constructor; the same array is passed to every iPod
    ''' and AFCiPod built here.
    ''' </summary>
    Private ID3FileTypes() As String = {}
    Private WithEvents iPodChecker As System.Timers.Timer
    ''' <summary>
    ''' Read and written from the window message handler, the timer's Elapsed handler and the AFC
    ''' connect event; UpdateDeviceList and AFCDeviceConnected lock on it.
    ''' </summary>
    Private iPodRefs As New ArrayList
    Private WithEvents iPhoneProvider As AFCFactory
    Private _supportsAFCDevices As Boolean
    Private Shared _core As PUCore

#Region "SHGUI: Events into delegates"
    Public Event newiPodDetected(ByRef iPodRef As iPodReference)
    Public Event iPodsChanged()
    Public Event NonFatalExceptionRaised(ByRef e As System.Exception)
#End Region

#Region "SHGUI: Adding and removing iPod types to or from ID3 Scanning List"
    Public Sub AddTypeToID3ScanList(ByVal [extension] As String)
        If [extension] Is Nothing OrElse [extension] = "" Then
            'Do nothing!
        Else
            ' On the empty array UBound is -1, so the first extension lands at index 0.
            ReDim Preserve ID3FileTypes(0 To UBound(ID3FileTypes) + 1)
            ID3FileTypes(UBound(ID3FileTypes)) = [extension]
        End If
    End Sub
    Public Sub RemoveTypeFromID3ScanList(ByVal [extension] As String)
        ' "mp3" can never be removed from the list.
        If [extension] Is Nothing Or [extension] = "mp3" Then
            'Do nothing!
        Else
            Dim match As Boolean
            ' Once a match is found, each later entry moves down one place; for
            ' {"mp3","m4a","aac"} removing "m4a", index 1 becomes "aac", and the shrink below
            ' leaves {"mp3","aac"}.
            For count = 0 To UBound(ID3FileTypes)
                If ID3FileTypes(count) = [extension] Then
                    ID3FileTypes(count) = Nothing
                    match = True
                End If
                If match And count < UBound(ID3FileTypes) Then
                    ID3FileTypes(count) = ID3FileTypes(count + 1)
                End If
            Next
            If match Then
                'We now have a Nothing entry either in the middle or at the end of the array  (END IS NOT GARANTEED)
                ReDim Preserve ID3FileTypes(0 To UBound(ID3FileTypes) - 1)
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Returns drive roots as GetLogicalDrives gives them, such as "E:\", or an empty array when
    ''' none hold iPod_Control.
    ''' </summary>
    Public Function getValidiPodDrives() As String()
        Dim drivesArray() As String
        Dim validDrives(-1) As String
        drivesArray = System.IO.Directory.GetLogicalDrives()

        If drivesArray IsNot Nothing Then
            Dim iMax As Integer
            iMax = UBound(drivesArray)
            For iCount As Integer = 0 To iMax
                ' A and B drives are skipped without probing them.
                If drivesArray(iCount).StartsWith("A", StringComparison.OrdinalIgnoreCase) = False AndAlso drivesArray(iCount).StartsWith("B", StringComparison.OrdinalIgnoreCase) = False Then
                    Dim iDirect As String = drivesArray(iCount) & "iPod_Control"
                    If System.IO.Directory.Exists(iDirect) = True Then
                        ReDim Preserve validDrives(0 To UBound(validDrives) + 1)
                        validDrives(UBound(validDrives)) = drivesArray(iCount)
                    End If
                End If
            Next
        Else
            Return Nothing
        End If
        Return validDrives
    End Function

    Public Function connectediPods() As iPodReference()
        ' Returns a snapshot array, so later changes to the list do not affect it.
        Return Me.iPodRefs.ToArray(GetType(iPodReference))
    End Function

    Public Function getFirstiPod() As iPod
        If Me.iPodRefs.Count > 0 Then
            ' A new iPod object is built on every call; nothing is cached.
            Return Me.getiPodFromReference(Me.iPodRefs(0))
        End If
        Return Nothing
    End Function

    Public Function getiPodFromDrive(ByVal theDrive As String) As iPod
        Dim theLocation As String = theDrive
        ' Normalises "E:" and "E:\" to the same "E:\" before probing.
        If Right(theLocation, 1) <> "\" Then
            theLocation = theLocation & "\"
        End If
        Dim iPodDirectory As String = theLocation & "iPod_Control"
        If System.IO.Directory.Exists(iPodDirectory) Then
            Dim myRef As iPodReference = New iPodReference(theLocation)
            Return New iPod(myRef, ID3FileTypes)
        End If
        Return Nothing
    End Function

    Public Function getiPodFromReference(ByVal ref As iPodReference) As iPod
        If ref Is Nothing Then
            Return Nothing
        Else
            ' AFC references need the AFCiPod type; every other reference becomes a plain
            ' drive-based iPod.
            If TypeOf (ref) Is AFCiPodReference Then
                Dim itemp As AFCiPodReference = ref
                Dim tmpAFCRef As AFCiPod = New AFCiPod(itemp, Me.ID3FileTypes)
                ref = itemp
                Return tmpAFCRef
            Else
                Return New iPod(ref, Me.ID3FileTypes)
            End If
        End If
    End Function

    ''' <summary>
    ''' No separator is added, so theDrive must already end in a backslash, as the Locations made
    ''' from getValidiPodDrives do.
    ''' </summary>
    Public Function iPodExistsAtDrive(ByVal theDrive As String) As Boolean
        Dim iDirect As String = theDrive & "iPod_Control"
        Return System.IO.Directory.Exists(iDirect)
    End Function

    Private Sub New()
        MyBase.New()
        Me.AddTypeToID3ScanList("mp3")
        ' If MobileDevice setup or the factory throws, AFC support is turned off and only drive
        ' detection runs.
        Try
            MobileDevice.Initialise()
            Me.iPhoneProvider = AFCFactory.Factory
            Me._supportsAFCDevices = True
        Catch ex As System.Exception
            Me._supportsAFCDevices = False
        End Try
        ' The first scan runs before notification registration, so drives already attached are
        ' listed immediately.
        Me.UpdateDeviceList()

        Dim DBI As DEV_BROADCAST_DEVICEINTERFACE = New DEV_BROADCAST_DEVICEINTERFACE
        DBI.dbcc_size = System.Runtime.InteropServices.Marshal.SizeOf(DBI)
        DBI.dbcc_devicetype = DBT_DEVTYP_DEVICEINTERFACE
        DBI.dbcc_classguid = New Guid(USBClassID).ToByteArray()
        DBI.dbcc_name = Chr(0)
        Dim buffer As IntPtr = Marshal.AllocHGlobal(DBI.dbcc_size)
        System.Runtime.InteropServices.Marshal.StructureToPtr(DBI, buffer, True)
        ' A window handle is needed to receive WM_DEVICECHANGE in WndProc.
        Me.CreateHandle(New CreateParams With {.Caption = ""})
        Dim iHandle As IntPtr
        iHandle = RegisterDeviceNotificationW(Me.Handle, buffer, DEVICE_NOTIFY_WINDOW_HANDLE)
        Marshal.FreeHGlobal(buffer)
        ' When registration fails, an exception event is raised and five-second polling takes
        ' over.
        If iHandle = IntPtr.Zero Then
            Me.RaiseNonFatalExeptionWithException(New System.Exception("RegisterDeviceNotificationW() failed"))
            Me.BeginCheckingForNewiPods()
        End If


    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        If m.Msg = WM_DEVICECHANGE Then
            Dim intparam As Integer = m.WParam.ToInt32
            ' Only arrival (&H8000) and remove-complete (&H8004) trigger a rescan; other device
            ' events are ignored.
            If intparam = DeviceEvent.Arrival Or intparam = DeviceEvent.RemoveComplete Then
                Me.UpdateDeviceList()
            End If
        End If
    End Sub

    Public Shared Function Core() As PUCore
        If PUCore._core Is Nothing Then
            ' Created lazily on first call, with no locking around creation.
            PUCore._core = New PUCore
        End If
        Return PUCore._core
    End Function

    Friend Sub RaiseNonFatalExeptionWithException(ByRef ex As System.Exception)
        RaiseEvent NonFatalExceptionRaised(ex)
    End Sub

    Private Sub UpdateDeviceList()
        Dim validDrives() As String = Me.getValidiPodDrives
        Dim DevicesDidChange As Boolean = False
        SyncLock Me.iPodRefs
        Dim tmpRefs As ArrayList = New ArrayList(iPodRefs)
        For Each ref As iPodReference In Me.iPodRefs
            If TypeOf ref Is AFCiPodReference Then
                'Don't remove it, it's a physically attached device.(I hope)
                tmpRefs.Remove(ref)
            End If
        Next
        ' Each valid drive is matched against existing references by exact Location string; an
        ' unmatched drive gets a new reference and raises newiPodDetected while the lock is held.
        For Each driveLetter As String In validDrives
            Dim match As Boolean = False
            For Each ref As iPodReference In iPodRefs
                If ref.Location.Equals(driveLetter) Then
                    match = True
                End If
                If tmpRefs.Contains(ref) Then
                    tmpRefs.Remove(ref)
                End If
            Next
            If match = False Then
                'Add a new iPodReference for the detected device
                DevicesDidChange = True
                Dim newRef As iPodReference = New iPodReference(driveLetter)
                iPodRefs.Add(newRef)
                RaiseEvent newiPodDetected(newRef)
            End If
        Next
        Dim removals As ArrayList = New ArrayList
        ' A second pass drops drive references whose iPod_Control folder no longer exists; AFC
        ' references are never removed here.
        For Each ref As iPodReference In Me.iPodRefs
            If TypeOf ref Is AFCiPodReference OrElse iPodExistsAtDrive(ref.Location) Then
                'Do nothing
            Else
                removals.Add(ref)
            End If
        Next
        If removals.Count > 0 Then
            DevicesDidChange = True
            For Each ref As iPodReference In removals
                Me.iPodRefs.Remove(ref)
            Next
        End If
        End SyncLock
        ' Notifications fire after the lock is released and only once per update, however many
        ' devices were added or removed.
        If DevicesDidChange Then
            'Raise events
            KNFoundation.KNKVC.KNKVOObservable.WillChangeValueForKey(Me, "connectediPods")
            KNFoundation.KNKVC.KNKVOObservable.DidChangeValueForKey(Me, "connectediPods")
            RaiseEvent iPodsChanged()
        End If
    End Sub


    ''' <summary>
    ''' System.Timers raises Elapsed on a pool thread, which is why UpdateDeviceList locks the list.
    ''' </summary>
    Private Sub TimerFired(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles iPodChecker.Elapsed
        Me.UpdateDeviceList()
    End Sub

    Public Sub BeginCheckingForNewiPods()
        ' A second call while the timer runs does nothing.
        If Me.iPodChecker Is Nothing Then
            Me.iPodChecker = New System.Timers.Timer
            ' 5000 ms with AutoReset, so the scan repeats until EndCheckingForNewiPods.
            Me.iPodChecker.Interval = 5000
            Me.iPodChecker.AutoReset = True
            Me.iPodChecker.Start()
        End If
    End Sub

    Public Sub EndCheckingForNewiPods()
        ' Stopping and disposing clears the field, so BeginCheckingForNewiPods can start a fresh
        ' timer later.
        If Me.iPodChecker IsNot Nothing Then
            Me.iPodChecker.Stop()
            Me.iPodChecker.Dispose()
            Me.iPodChecker = Nothing
        End If
    End Sub

    Public Function SupportsAFCDevices() As Boolean
        Return Me._supportsAFCDevices
    End Function

    ''' <summary>
    ''' The Will/Did key-value calls bracket the whole addition so observers see the list change
    ''' once, and newiPodDetected and iPodsChanged fire after the lock is released.
    ''' </summary>
    Private Sub AFCDeviceConnected(ByRef sender As Object, ByVal args As ConnectEventArgs) Handles iPhoneProvider.DeviceConnected
        KNFoundation.KNKVC.KNKVOObservable.WillChangeValueForKey(Me, "connectediPods")
        Dim tmpDevice As New AFCDevice(args.Device())
        Dim tmpRef As iPodReference = New AFCiPodReference(tmpDevice)
        SyncLock Me.iPodRefs
            Me.iPodRefs.Add(tmpRef)
        End SyncLock
        RaiseEvent newiPodDetected(tmpRef)
        RaiseEvent iPodsChanged()
        KNFoundation.KNKVC.KNKVOObservable.DidChangeValueForKey(Me, "connectediPods")
    End Sub

End Class
