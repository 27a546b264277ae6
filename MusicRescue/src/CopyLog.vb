' Records what happened during copy runs and keeps those records per device serial number across
' sessions. A CopyLog holds a title, start and end times, and a list of CopyLogGroup objects; each
' group holds CopyLogItem entries (a title plus success, warning or failure) and nested groups.
' Every class converts to and from string-keyed dictionaries. CopyLogController writes these under
' the "CopyLogs" preference and reads them back once, when its shared instance is first created.
' Logs live only in memory until Write is called, and once six are stored for a serial a new log
' replaces the oldest.
Imports KNControls

Public Class CopyLog
    Private _copyLogOpenedTimestamp As DateTime
    Private _copyLogCompletedTimestamp As DateTime
    Private _copyTitle As String
    Private _groups As ArrayList = New ArrayList()

    ''' <summary>
    ''' The start time is taken at construction. The completion time stays at the DateTime default
    ''' until SetDateTimeCompleted is called.
    ''' </summary>
    Public Sub New(ByVal _copyTitle As String)
        Me._copyLogOpenedTimestamp = Date.Now()
        Me._copyTitle = _copyTitle
    End Sub

    ''' <summary>
    ''' Rebuilds a log from a dictionary made by toDictionary; a missing key leaves the matching
    ''' field at its default. When there is no "title" key, an older "copyType" number names the
    ''' log: 1 gives "Quick Recover", and any other value, including one that fails to parse, gives
    ''' "Standard Copy".
    ''' </summary>
    Public Sub New(ByVal _copyLogDict As Dictionary(Of String, Object))
        If _copyLogDict.ContainsKey("dateStarted") Then
            Me._copyLogOpenedTimestamp = CDate(_copyLogDict("dateStarted"))
        End If
        If _copyLogDict.ContainsKey("dateCompleted") Then
            Me._copyLogCompletedTimestamp = CDate(_copyLogDict("dateCompleted"))
        End If
        If _copyLogDict.ContainsKey("title") Then
            Me._copyTitle = _copyLogDict("title").ToString()
        ElseIf _copyLogDict.ContainsKey("copyType") Then
            Dim copyType As Integer = 0
            Try
                copyType = Integer.Parse(_copyLogDict("copyType").ToString())
            Catch ex As Exception
            End Try
            Select Case copyType
                Case 1
                    ' 1 used to be kCopyQuickRecover 
                    Me._copyTitle = "Quick Recover"
                Case Else
                    Me._copyTitle = "Standard Copy"
            End Select
        End If

        ' Each stored group dictionary becomes a CopyLogGroup, which rebuilds its own nested
        ' entries.
        If _copyLogDict.ContainsKey("groups") Then
            Dim groupDicts() As Object = New Object() {}
            groupDicts = _copyLogDict("groups").ToArray()
            Dim currGroupDict As Dictionary(Of String, Object)
            For Each currGroupDict In groupDicts
                Me._groups.Add(New CopyLogGroup(currGroupDict))
            Next
        End If
    End Sub

    Public Sub AddGroup(ByVal _group As CopyLogGroup)
        Me._groups.Add(_group)
    End Sub

    ''' <summary>
    ''' Creates a group with the given name and appends it after any existing groups. It is returned
    ''' so the caller can add items to it.
    ''' </summary>
    Public Function AddGroup(ByVal _groupName As String) As CopyLogGroup
        Dim newGroup As New CopyLogGroup(_groupName)
        Me.AddGroup(newGroup)
        Return newGroup
    End Function

    Public Property Groups As ArrayList
        Get
            Return Me._groups
        End Get
        Set(value As ArrayList)
            Me._groups = value
        End Set
    End Property

    Public Property CopyTitle As String
        Get
            Return Me._copyTitle
        End Get
        Set(value As String)
            Me._copyTitle = value
        End Set
    End Property

    Public Sub SetDateTimeCompleted(_dateTime As DateTime)
        Me._copyLogCompletedTimestamp = _dateTime
    End Sub

    Public Function DateTimeStarted() As DateTime
        Return Me._copyLogOpenedTimestamp
    End Function
    Public Function DateTimeCompleted() As DateTime
        Return Me._copyLogCompletedTimestamp
    End Function

    ''' <summary>
    ''' Both timestamps are always written, even a completion time that was never set. In Visual
    ''' Basic a string compared with Nothing also matches an empty string, so an empty or missing
    ''' title is left out. Groups are written only when there is at least one, as an array grown one
    ''' slot per group in list order.
    ''' </summary>
    Public Function toDictionary() As Dictionary(Of String, Object)
        Dim dict As New Dictionary(Of String, Object)

        With dict
            .Add("dateStarted", Me._copyLogOpenedTimestamp)
            .Add("dateCompleted", Me._copyLogCompletedTimestamp)
            If Me._copyTitle <> Nothing Then .Add("title", Me._copyTitle)

            If Me._groups.Count > 0 Then
                Dim logGroupDicts(-1) As Dictionary(Of String, Object)
                Dim currGroup As CopyLogGroup
                For Each currGroup In Me._groups
                    ReDim Preserve logGroupDicts(UBound(logGroupDicts) + 1)
                    logGroupDicts(UBound(logGroupDicts)) = currGroup.ToDictionary()
                Next
                .Add("groups", logGroupDicts)
            End If
        End With
        Return dict
    End Function

End Class

''' <summary>
''' Holds the logs for every device serial in one shared instance. Each serial's array runs from
''' oldest to newest.
''' </summary>
Public Class CopyLogController
    Private Shared _copyLogController As CopyLogController
    Private _logsForiPod As Dictionary(Of String, CopyLog()) = New Dictionary(Of String, CopyLog())

    ''' <summary>
    ''' Loads the saved logs from preferences. If reading fails, a critical dialog is shown, and the
    ''' serials loaded before the failure stay in memory, so a later Write saves only those.
    ''' </summary>
    Public Sub New()
        Try
            Dim _copyLogs As Dictionary(Of String, Object) = Preferences.SharedInstance().GetDictionary("CopyLogs")
            If _copyLogs IsNot Nothing Then
                Dim serial As String
                For Each serial In _copyLogs.Keys
                    Dim logs(-1) As CopyLog
                    Dim logDicts() As Object = _copyLogs(serial).ToArray()
                    Dim currLogDictObj As Object
                    For Each currLogDictObj In logDicts
                        Dim currLogDict As Dictionary(Of String, Object) = currLogDictObj
                        ReDim Preserve logs(UBound(logs) + 1)
                        logs(UBound(logs)) = New CopyLog(currLogDict)
                    Next
                    Me._logsForiPod.Add(serial, logs)
                Next
            End If

        Catch e As Exception
            Dim dlog As New TaskDialog()
            dlog.ShowDialog("Failed to Read Copy Logs file", "An error error occured reading the Copy Logs file, and some data may have been lost.", TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Critical, True, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
            dlog.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Created on first use, which is also when the saved logs are read.
    ''' </summary>
    Public Shared Function SharedInstance() As CopyLogController
        If _copyLogController Is Nothing Then
            _copyLogController = New CopyLogController()
        End If
        Return _copyLogController
    End Function

    ''' <summary>
    ''' A Nothing serial is stored under the empty string. When exactly six logs are stored, the
    ''' array is shifted left in place and the new log overwrites the last slot; for example
    ''' [A,B,C,D,E,F] becomes [B,C,D,E,F,G]. Otherwise the array grows by one slot.
    ''' </summary>
    Public Function CreateCopyLogForiPodSerialNumber(ByVal _serialNumber As String, ByVal _copyTitle As String) As CopyLog
        Dim _log As New CopyLog(_copyTitle)
        Dim logs(-1) As CopyLog
        If _serialNumber = Nothing Then _serialNumber = ""
        If Me._logsForiPod.ContainsKey(_serialNumber) Then
            logs = Me._logsForiPod(_serialNumber)
        End If

        If logs.Length = 6 Then
            ' remove the first Item of the array
            Dim i As Integer
            For i = 0 To UBound(logs) - 1
                logs(i) = logs(i + 1)
            Next
        Else
            ReDim Preserve logs(UBound(logs) + 1)
        End If
        logs(UBound(logs)) = _log

        If Me._logsForiPod.ContainsKey(_serialNumber) Then
            Me._logsForiPod(_serialNumber) = logs
        Else
            Me._logsForiPod.Add(_serialNumber, logs)
        End If

        ' Listeners learn of the new log through this notification, with the controller as sender.
        KNNotificationCentre.DefaultNotificationCentre().PostNotificationWithName("CopyLogs_NewLog", Me)
        Return _log
    End Function

    ''' <summary>
    ''' Returns the stored array itself, or Nothing when the serial has no logs. A Nothing serial is
    ''' looked up as the empty string.
    ''' </summary>
    Public Function LogsForSerialNumber(ByVal _serialNumber As String) As CopyLog()
        If _serialNumber Is Nothing Then _serialNumber = ""
        If Me._logsForiPod.ContainsKey(_serialNumber) Then
            Return Me._logsForiPod(_serialNumber)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Serials are collected in the dictionary's enumeration order. An empty array is returned when
    ''' none are stored.
    ''' </summary>
    Public Function iPodSerialNumbers() As String()
        Dim serials(-1) As String
        Dim serial As String
        For Each serial In Me._logsForiPod.Keys
            ReDim Preserve serials(UBound(serials) + 1)
            serials(UBound(serials)) = serial
        Next
        Return serials
    End Function

    ''' <summary>
    ''' With two or more logs, the entries after the given log shift down one place and the array
    ''' shrinks by one; for [A,B,C], deleting B gives [A,C]. With a single stored log, the serial's
    ''' whole entry is removed. A log that is not found in a longer array leaves everything
    ''' unchanged.
    ''' </summary>
    Public Sub DeleteCopyLog(ByVal _serialNumber As String, ByVal _copyLog As CopyLog)
        If _serialNumber Is Nothing Then _serialNumber = ""
        If Me._logsForiPod.ContainsKey(_serialNumber) Then
            Dim logs(-1) As CopyLog
            logs = Me._logsForiPod(_serialNumber)
            If logs.Length > 1 And Array.IndexOf(logs, _copyLog) <> -1 Then
                Dim i As Integer
                For i = Array.IndexOf(logs, _copyLog) To UBound(logs) - 1
                    logs(i) = logs(i + 1)
                Next
                ReDim Preserve logs(UBound(logs) - 1)
                Me._logsForiPod(_serialNumber) = logs
            ElseIf logs.Length = 1 Then
                Me._logsForiPod.Remove(_serialNumber)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removing an unknown serial does nothing.
    ''' </summary>
    Public Sub DeleteAllLogsForiPodSerialNumber(ByVal _serialNumber As String)
        If _serialNumber Is Nothing Then _serialNumber = ""
        If Me._logsForiPod.ContainsKey(_serialNumber) Then
            Me._logsForiPod.Remove(_serialNumber)
        End If
    End Sub

    ''' <summary>
    ''' Serials whose arrays are empty are skipped. The result replaces the whole "CopyLogs"
    ''' preference, so anything removed in memory is also gone from storage after this call.
    ''' </summary>
    Public Sub Write()
        Dim _copyLogs As New Dictionary(Of String, Object)

        With _copyLogs
            For Each _serial As String In Me._logsForiPod.Keys
                If Me._logsForiPod(_serial).Length > 0 Then
                    Dim logDicts(-1) As Dictionary(Of String, Object)
                    For Each currLog In Me._logsForiPod(_serial)
                        ReDim Preserve logDicts(UBound(logDicts) + 1)
                        logDicts(UBound(logDicts)) = currLog.toDictionary()
                    Next
                    .Add(_serial, logDicts)
                End If
            Next
        End With

        Preferences.SharedInstance().SetValue("CopyLogs", _copyLogs)
    End Sub
End Class

''' <summary>
''' A named node of the log tree. Its Items list mixes CopyLogItem and CopyLogGroup entries in the
''' order they were added.
''' </summary>
Public Class CopyLogGroup
    Private _title As String
    Private _items As New ArrayList()

    Public Sub New(ByVal _title As String)
        Me._title = _title
    End Sub

    ''' <summary>
    ''' Each entry's "kind" chooses its type: "item" builds a CopyLogItem and "group" recurses into
    ''' another CopyLogGroup. Entries without a known kind are skipped.
    ''' </summary>
    Public Sub New(ByVal _dictCopyLogGroup As Dictionary(Of String, Object))
        If _dictCopyLogGroup.ContainsKey("title") Then
            Me._title = CStr(_dictCopyLogGroup("title"))
        End If

        If _dictCopyLogGroup.ContainsKey("items") Then
            Dim _items As Object() = _dictCopyLogGroup("items").ToArray()
            Dim item As Dictionary(Of String, Object)
            For Each item In _items
                If item.ContainsKey("kind") Then
                    Dim _kind As String = CStr(item("kind"))
                    If _kind = "item" Then
                        Me._items.Add(New CopyLogItem(item))
                    ElseIf _kind = "group" Then
                        Me._items.Add(New CopyLogGroup(item))
                    End If
                End If
            Next
        End If
    End Sub

    Public Sub addItem(ByVal _copyLogItem As CopyLogItem)
        Me._items.Add(_copyLogItem)
    End Sub

    Public Sub addGroup(ByVal _copyLogGroup As CopyLogGroup)
        Me._items.Add(_copyLogGroup)
    End Sub

    Public Function addGroup(ByVal _GroupName As String) As CopyLogGroup
        Dim group As New CopyLogGroup(_GroupName)
        Me.addGroup(group)
        Return group
    End Function

    Public Property Items As ArrayList
        Get
            Return Me._items
        End Get
        Set(value As ArrayList)
            Me._items = value
        End Set
    End Property

    Public Property Title As String
        Get
            Return Me._title
        End Get
        Set(_title As String)
            Me._title = _title
        End Set
    End Property

    ''' <summary>
    ''' Combines the statuses of all entries, recursing into subgroups. Any non-successful status
    ''' replaces the result until a failure is seen, after which the result stays Failed. For
    ''' entries Warning, Successful, Failed, Warning, the result goes Warning, Warning, Failed,
    ''' Failed. An empty group counts as successful.
    ''' </summary>
    Public Function CalculatedStatus() As CopyLogItem.ItemStatus
        Dim returnStatus As CopyLogItem.ItemStatus = CopyLogItem.ItemStatus.kItemSuccessful
        For Each item In Me._items
            Dim itemStatus As CopyLogItem.ItemStatus
            If TypeOf item Is CopyLogGroup Then
                itemStatus = DirectCast(item, CopyLogGroup).CalculatedStatus()
            ElseIf TypeOf item Is CopyLogItem Then
                itemStatus = DirectCast(item, CopyLogItem).Status
            End If
            If itemStatus <> CopyLogItem.ItemStatus.kItemSuccessful And returnStatus <> CopyLogItem.ItemStatus.kItemFailed Then
                returnStatus = itemStatus
            End If
        Next

        Return returnStatus
    End Function

    ''' <summary>
    ''' Writes "kind" as "group" so the dictionary constructor can tell groups from items. The title
    ''' is always written, and nested entries are converted recursively.
    ''' </summary>
    Public Function ToDictionary() As Dictionary(Of String, Object)
        Dim dict As New Dictionary(Of String, Object)
        With dict
            .Add("kind", "group")
            .Add("title", Me._title)
            If Me._items.Count > 0 Then
                Dim copyLogDictOrGroupArray(-1) As Dictionary(Of String, Object)
                ' The list is locked while it is walked, so other code that locks the same list
                ' cannot change it during conversion.
                SyncLock Me._items
                    For Each currItem In Me._items
                        ReDim Preserve copyLogDictOrGroupArray(UBound(copyLogDictOrGroupArray) + 1)
                        If TypeOf (currItem) Is CopyLogGroup Then
                            copyLogDictOrGroupArray(UBound(copyLogDictOrGroupArray)) = DirectCast(currItem, CopyLogGroup).ToDictionary()
                        ElseIf TypeOf (currItem) Is CopyLogItem Then
                            copyLogDictOrGroupArray(UBound(copyLogDictOrGroupArray)) = DirectCast(currItem, CopyLogItem).ToDictionary()
                        End If
                    Next
                End SyncLock
                .Add("items", copyLogDictOrGroupArray)
            End If
        End With
        Return dict
    End Function


End Class

''' <summary>
''' A single line of a copy log, made of a title and a status.
''' </summary>
Public Class CopyLogItem
    Public Enum ItemStatus
        kItemSuccessful = 0
        kItemWarning = 1
        kItemFailed = 2
    End Enum
    Private _title As String
    Private _itemStatus As ItemStatus

    ''' <summary>
    ''' The status starts at kItemSuccessful, the enum's zero value.
    ''' </summary>
    Public Sub New(ByVal _title As String)
        Me._title = _title
    End Sub
    Public Sub New(ByVal _title As String, ByVal _status As ItemStatus)
        Me.New(_title)
        _itemStatus = _status
    End Sub
    ''' <summary>
    ''' The stored status is the integer written by ToDictionary and is converted back to the enum
    ''' on assignment. Missing keys leave the defaults.
    ''' </summary>
    Public Sub New(ByVal _dictCopyLogItem As Dictionary(Of String, Object))
        If _dictCopyLogItem.ContainsKey("status") Then
            Me._itemStatus = _dictCopyLogItem("status")
        End If
        If _dictCopyLogItem.ContainsKey("title") Then
            Me._title = _dictCopyLogItem("title")
        End If
    End Sub

    Public Property Title As String
        Get
            Return Me._title
        End Get
        Set(_title As String)
            Me._title = _title
        End Set
    End Property

    Public Property Status As ItemStatus
        Get
            Return Me._itemStatus
        End Get
        Set(_itemStatus As ItemStatus)
            Me._itemStatus = _itemStatus
        End Set
    End Property

    ''' <summary>
    ''' The status is stored as its integer value: 0 successful, 1 warning, 2 failed.
    ''' </summary>
    Public Function ToDictionary() As Dictionary(Of String, Object)
        Dim dict As New Dictionary(Of String, Object)
        With dict
            .Add("kind", "item")
            .Add("status", CInt(Me._itemStatus))
            .Add("title", Me._title)
        End With
        Return dict
    End Function
End Class
