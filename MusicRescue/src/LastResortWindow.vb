Imports System.IO

''' <summary>
''' Copies a device's media files as they are, flat into one folder, when its library cannot be
''' read. The chosen LastResortCopySource scans and copies on its own threads and reports back
''' through InterfaceUpdate, ShouldCancel and TaskDialogResult.
''' </summary>
Public Class LastResortWindow

    ''' <summary>
    ''' Signatures matching InterfaceUpdate and TaskDialogResult, so that a call arriving on a
    ''' worker thread can be sent again to the window's thread through Invoke.
    ''' </summary>
    Private Delegate Sub InterfaceUpdateDelegate(ByVal status As String, ByVal busy As Boolean)
    Private Delegate Function TaskDialogResultDelegate(ByVal td As TaskDialog) As TaskDialog.CustomDialogResult

    ''' <summary>
    ''' Parallel to cmbSource's items, which hold the display names.
    ''' </summary>
    Private _sources As New List(Of LastResortCopySource)
    ''' <summary>
    ''' Set by Stop and by closing the window, and read by the source through ShouldCancel. It is
    ''' cleared only when a new scan or copy starts, so one Stop cannot leak into a later run.
    ''' </summary>
    Private _shouldCancel As Boolean = False
    ''' <summary>
    ''' True from the click that starts a scan or copy until the source reports busy False through
    ''' InterfaceUpdate. UpdateControls enables the buttons from it.
    ''' </summary>
    Private _busy As Boolean = False

    Private Sub LastResortWindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' AFC references go to the source as they are. Any other reference is treated as a
            ' mounted drive, and its location is used as a folder path.
            For Each _ref As PUCore.iPodReference In PUCore.PUCore.Core().connectediPods()
                If TypeOf _ref Is PUCore.AFCiPodReference Then
                    AddSource(New LastResortCopySource(DirectCast(_ref, PUCore.AFCiPodReference), Me), _ref.Name)
                Else
                    AddSource(New LastResortCopySource(RootPath(_ref.Location), Me), _ref.Name)
                End If
            Next
        Catch ex As Exception
            ' Without device detection the user can still choose the iPod's folder.
        End Try
        ' Selecting index 0 raises SelectedIndexChanged, which fills the controls and the file
        ' list before the status line is set.
        If _sources.Count > 0 Then
            cmbSource.SelectedIndex = 0
            InterfaceUpdate("Choose the iPod and click Scan.", False)
        Else
            InterfaceUpdate("No iPod was found. Click Folder... to choose the iPod's drive or folder.", False)
        End If
    End Sub

    ''' <summary>
    ''' LastResortCopySource joins "iPod_Control\Music\" straight onto a path, so the root must
    ''' end in a separator: "E:\", or "/" under Mono.
    ''' </summary>
    Private Shared Function RootPath(ByVal _location As String) As String
        ' A trailing backslash is accepted even where the separator is "/", so a path that already
        ' ends in either form gets no second separator. For example, "E:" becomes "E:\" on
        ' Windows.
        If _location.EndsWith("\") OrElse _location.EndsWith(Path.DirectorySeparatorChar) Then Return _location
        Return _location & Path.DirectorySeparatorChar
    End Function

    Private Sub AddSource(ByVal _source As LastResortCopySource, ByVal _name As String)
        _sources.Add(_source)
        ' Folders chosen with Folder... arrive with Nothing, so they are listed under the source's
        ' own text. Detected devices get "Name - " in front.
        If _name Is Nothing OrElse _name = "" Then
            cmbSource.Items.Add(_source.ToString())
        Else
            cmbSource.Items.Add(_name & " - " & _source.ToString())
        End If
    End Sub

    ''' <summary>
    ''' Maps the combo box selection onto _sources by index. This holds because AddSource always
    ''' adds to both lists together, and this class never removes from either.
    ''' </summary>
    Private ReadOnly Property SelectedSource As LastResortCopySource
        Get
            If cmbSource.SelectedIndex < 0 Then Return Nothing
            Return _sources(cmbSource.SelectedIndex)
        End Get
    End Property

#Region "LastResortCopySource callbacks"
    ''' <summary>
    ''' Called from the scan and copy threads; busy False means the operation has ended.
    ''' </summary>
    Public Sub InterfaceUpdate(ByVal status As String, ByVal busy As Boolean)
        ' Once the window is gone there is nothing left to update.
        If Me.IsDisposed Then Return
        If Me.InvokeRequired Then
            Try
                ' Invoke runs this same method again on the window's thread and waits for it; that
                ' second pass takes the lower branch.
                Me.Invoke(New InterfaceUpdateDelegate(AddressOf InterfaceUpdate), New Object() {status, busy})
            Catch ex As Exception
                ' The window closed while a scan or copy was still reporting.
            End Try
            Return
        End If
        _busy = busy
        lblStatus.Text = status
        UpdateControls()
        ' The list is rebuilt once per finished scan or copy, not on every progress message.
        If Not busy Then ListScannedFiles()
    End Sub

    Public ReadOnly Property ShouldCancel As Boolean
        Get
            Return _shouldCancel
        End Get
    End Property

    ''' <summary>
    ''' Shows the dialog over this window on its thread and returns the button chosen (None once
    ''' the window has closed).
    ''' </summary>
    Public Function TaskDialogResult(ByVal td As TaskDialog) As TaskDialog.CustomDialogResult
        If Me.IsDisposed Then Return TaskDialog.CustomDialogResult.None
        ' Like InterfaceUpdate, this moves the call to the window's thread, and the worker thread
        ' blocks until the user picks a button.
        If Me.InvokeRequired Then
            Try
                Return CType(Me.Invoke(New TaskDialogResultDelegate(AddressOf TaskDialogResult), New Object() {td}), TaskDialog.CustomDialogResult)
            Catch ex As Exception
                Return TaskDialog.CustomDialogResult.None
            End Try
        End If
        ' Disposing the dialog before returning means only the chosen button reaches the caller.
        td.Owner = Me
        Dim _result As TaskDialog.CustomDialogResult = td.ShowDialog()
        td.Dispose()
        Return _result
    End Function
#End Region

    Private Sub UpdateControls()
        Dim _source As LastResortCopySource = SelectedSource
        cmbSource.Enabled = Not _busy
        btnChooseSource.Enabled = Not _busy
        btnBrowse.Enabled = Not _busy
        btnScan.Enabled = Not _busy AndAlso _source IsNot Nothing
        ' Copy needs a source, a scan that found at least one file, and a destination. This check
        ' runs again whenever the selection, the destination or the busy state changes.
        btnCopy.Enabled = Not _busy AndAlso _source IsNot Nothing AndAlso _source.ScannedFiles.Length > 0 AndAlso txtDestination.Text <> ""
        ' While busy, Stop is the only enabled button and the progress bar is shown.
        btnStop.Enabled = _busy
        pbBusy.Visible = _busy
    End Sub

    Private Sub ListScannedFiles()
        ' Items are built first and added in one AddRange between BeginUpdate and EndUpdate, so
        ' the list redraws once. With no selection the list is just cleared.
        Dim _items As New List(Of ListViewItem)
        If SelectedSource IsNot Nothing Then
            For Each _file As LastResortCopyFile In SelectedSource.ScannedFiles
                _items.Add(New ListViewItem(New String() {_file.Filename, iPodUtils.StorageString(_file.FileSize), StatusText(_file.CopyStatus)}))
            Next
        End If
        lvFiles.BeginUpdate()
        lvFiles.Items.Clear()
        lvFiles.Items.AddRange(_items.ToArray())
        lvFiles.EndUpdate()
    End Sub

    Private Shared Function StatusText(ByVal _status As LastResortCopyFile.LastResortCopyStatus) As String
        Select Case _status
            Case LastResortCopyFile.LastResortCopyStatus.kFileCopying
                Return "Copying"
            Case LastResortCopyFile.LastResortCopyStatus.kFileSuccessful
                Return "Copied"
            Case LastResortCopyFile.LastResortCopyStatus.kFileFailed
                Return "Failed"
            Case Else
                ' Any status not named above shows an empty cell.
                Return ""
        End Select
    End Function

    Private Sub cmbSource_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSource.SelectedIndexChanged
        ' Each source keeps its own scan result, so switching source shows that source's files.
        UpdateControls()
        ListScannedFiles()
    End Sub

    Private Sub btnChooseSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChooseSource.Click
        ' One FolderBrowserDialog serves both buttons, so its description and new-folder button
        ' are set before each use.
        FolderBrowserDialog1.Description = "Choose the iPod's drive or folder (the one holding iPod_Control)."
        FolderBrowserDialog1.ShowNewFolderButton = False
        If FolderBrowserDialog1.ShowDialog(Me) = DialogResult.OK Then
            ' Each choice adds a new source, even for a folder already listed. Selecting it raises
            ' SelectedIndexChanged, which refreshes the controls and the list.
            AddSource(New LastResortCopySource(RootPath(FolderBrowserDialog1.SelectedPath), Me), Nothing)
            cmbSource.SelectedIndex = _sources.Count - 1
        End If
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        FolderBrowserDialog1.Description = "Choose the folder to copy the files into."
        FolderBrowserDialog1.ShowNewFolderButton = True
        If FolderBrowserDialog1.ShowDialog(Me) = DialogResult.OK Then
            txtDestination.Text = FolderBrowserDialog1.SelectedPath
            UpdateControls()
        End If
    End Sub

    Private Sub btnScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScan.Click
        If SelectedSource Is Nothing Then Return
        ' Cancel is cleared and busy is set before Scan is called, so the source never sees a Stop
        ' left over from an earlier run.
        _shouldCancel = False
        _busy = True
        UpdateControls()
        SelectedSource.Scan()
    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        If SelectedSource Is Nothing OrElse txtDestination.Text = "" Then Return
        _shouldCancel = False
        _busy = True
        UpdateControls()
        SelectedSource.Copy(txtDestination.Text)
    End Sub

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        ' This only asks the source to stop. The controls return to idle when the source reports
        ' busy False; Stop is disabled now so it is not pressed twice.
        _shouldCancel = True
        btnStop.Enabled = False
        lblStatus.Text = "Stopping..."
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Close raises FormClosing, which also sets the cancel flag.
        Me.Close()
    End Sub

    Private Sub LastResortWindow_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' A scan or copy still running stops at its next check.
        _shouldCancel = True
    End Sub

End Class
