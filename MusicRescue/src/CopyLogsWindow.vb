Imports KNControls

''' <summary>
''' The copy logs CopyLogController keeps: one node per iPod, its logs newest first beneath it, and
''' the selected log's groups and items on the right, coloured by status. Reloads whenever a copy
''' opens a new log ("CopyLogs_NewLog").
''' </summary>
Public Class CopyLogsWindow

    Private Delegate Sub ReloadLogsDelegate()

    Public Sub New()
        InitializeComponent()
        KNNotificationCentre.DefaultNotificationCentre().AddObserverForNotificationName(AddressOf NewLogListener, "CopyLogs_NewLog")
        ReloadLogs()
    End Sub

    Private Sub NewLogListener(ByRef _notification As KNNotification)
        ' Copies open their logs on their own threads.
        If Me.InvokeRequired Then
            Me.BeginInvoke(New ReloadLogsDelegate(AddressOf ReloadLogs))
        Else
            ReloadLogs()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the list of logs, keeping the selected log selected when it still exists.
    ''' </summary>
    Private Sub ReloadLogs()
        Dim _selected As Object = Nothing
        If tvLogs.SelectedNode IsNot Nothing Then _selected = tvLogs.SelectedNode.Tag
        tvLogs.BeginUpdate()
        tvLogs.Nodes.Clear()
        For Each _serial As String In CopyLogController.SharedInstance().iPodSerialNumbers()
            Dim _iPodNode As TreeNode = tvLogs.Nodes.Add(iPodName(_serial))
            _iPodNode.Tag = _serial
            If _serial.Equals(_selected) Then tvLogs.SelectedNode = _iPodNode
            Dim _logs As CopyLog() = CopyLogController.SharedInstance().LogsForSerialNumber(_serial)
            ' The controller keeps them oldest first.
            For i As Integer = UBound(_logs) To 0 Step -1
                Dim _logNode As TreeNode = _iPodNode.Nodes.Add(_logs(i).CopyTitle & " - " & _logs(i).DateTimeStarted().ToString("g"))
                _logNode.Tag = _logs(i)
                _logNode.ForeColor = StatusColour(LogStatus(_logs(i)))
                If _logs(i) Is _selected Then tvLogs.SelectedNode = _logNode
            Next
            _iPodNode.Expand()
        Next
        tvLogs.EndUpdate()
        ShowSelectedLog()
    End Sub

    Private Function iPodName(ByVal _serial As String) As String
        If _serial = "" Then Return "iPod without a serial number"
        If ProfilesController.SharedInstance().ProfileExistsForSerialNumber(_serial) Then
            Dim _name As String = ProfilesController.SharedInstance().ProfileForSerialNumber(_serial).LastKnownName
            If _name <> "" Then Return _name & " (" & _serial & ")"
        End If
        Return _serial
    End Function

    ''' <summary>
    ''' The worst status of the log's groups (failed over warning over successful).
    ''' </summary>
    Private Function LogStatus(ByVal _log As CopyLog) As CopyLogItem.ItemStatus
        Dim _status As CopyLogItem.ItemStatus = CopyLogItem.ItemStatus.kItemSuccessful
        For Each _group As CopyLogGroup In _log.Groups.ToArray()
            _status = CType(Math.Max(CInt(_status), CInt(_group.CalculatedStatus())), CopyLogItem.ItemStatus)
        Next
        Return _status
    End Function

    Private Function StatusColour(ByVal _status As CopyLogItem.ItemStatus) As Color
        Select Case _status
            Case CopyLogItem.ItemStatus.kItemFailed
                Return Color.Red
            Case CopyLogItem.ItemStatus.kItemWarning
                Return Color.DarkOrange
            Case Else
                Return SystemColors.WindowText
        End Select
    End Function

    ''' <summary>
    ''' Shows the lines of the log selected on the left; an iPod node shows nothing.
    ''' </summary>
    Private Sub ShowSelectedLog()
        Dim _log As CopyLog = Nothing
        If tvLogs.SelectedNode IsNot Nothing Then _log = TryCast(tvLogs.SelectedNode.Tag, CopyLog)
        tvLines.BeginUpdate()
        tvLines.Nodes.Clear()
        If _log Is Nothing Then
            lblLogDetails.Text = "Select a copy log to see what was copied."
        Else
            lblLogDetails.Text = _log.CopyTitle & vbCrLf & "Started " & _log.DateTimeStarted().ToString()
            If _log.DateTimeCompleted() = DateTime.MinValue Then
                lblLogDetails.Text &= ", not completed"
            Else
                lblLogDetails.Text &= ", completed " & _log.DateTimeCompleted().ToString()
            End If
            ' Snapshots, as a running copy may still be adding to its log.
            For Each _group As CopyLogGroup In _log.Groups.ToArray()
                AddGroupNode(tvLines.Nodes, _group)
            Next
            tvLines.ExpandAll()
        End If
        tvLines.EndUpdate()
        btnDeleteLog.Enabled = _log IsNot Nothing
        btnDeleteAll.Enabled = tvLogs.SelectedNode IsNot Nothing
    End Sub

    Private Sub AddGroupNode(ByVal _nodes As TreeNodeCollection, ByVal _group As CopyLogGroup)
        Dim _groupNode As TreeNode = _nodes.Add(_group.Title)
        _groupNode.ForeColor = StatusColour(_group.CalculatedStatus())
        For Each _item As Object In _group.Items.ToArray()
            If TypeOf _item Is CopyLogGroup Then
                AddGroupNode(_groupNode.Nodes, DirectCast(_item, CopyLogGroup))
            ElseIf TypeOf _item Is CopyLogItem Then
                _groupNode.Nodes.Add(DirectCast(_item, CopyLogItem).Title).ForeColor = StatusColour(DirectCast(_item, CopyLogItem).Status)
            End If
        Next
    End Sub

    Private Sub tvLogs_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tvLogs.AfterSelect
        ShowSelectedLog()
    End Sub

    Private Sub CopyLogsWindow_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        ' A copy that was running when the log was selected may have added lines since.
        ShowSelectedLog()
    End Sub

    Private Sub btnDeleteLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteLog.Click
        If tvLogs.SelectedNode Is Nothing OrElse TypeOf tvLogs.SelectedNode.Tag IsNot CopyLog Then Return
        Dim _log As CopyLog = DirectCast(tvLogs.SelectedNode.Tag, CopyLog)
        CopyLogController.SharedInstance().DeleteCopyLog(CStr(tvLogs.SelectedNode.Parent.Tag), _log)
        CopyLogController.SharedInstance().Write()
        ReloadLogs()
    End Sub

    Private Sub btnDeleteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteAll.Click
        Dim _iPodNode As TreeNode = tvLogs.SelectedNode
        If _iPodNode Is Nothing Then Return
        If _iPodNode.Parent IsNot Nothing Then _iPodNode = _iPodNode.Parent
        Dim _td As New TaskDialog
        _td.Owner = Me
        If _td.ShowDialog("Delete all copy logs of " & _iPodNode.Text & "?", "The logs cannot be restored once deleted.", TaskDialog.Buttons.TwoButtons, TaskDialog.MessageType.Question, False, "&Delete", "&Cancel") = TaskDialog.CustomDialogResult.DialogButton1 Then
            CopyLogController.SharedInstance().DeleteAllLogsForiPodSerialNumber(CStr(_iPodNode.Tag))
            CopyLogController.SharedInstance().Write()
            ReloadLogs()
        End If
        _td.Dispose()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Stops the notification centre calling a closed window; My.Forms makes a new one next time.
    ''' </summary>
    Private Sub CopyLogsWindow_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        KNNotificationCentre.DefaultNotificationCentre().RemoveObserver(Me)
    End Sub

End Class
