''' <summary>
''' The Quick Recover page that chooses which copy tasks run. It is ready when at least one task
''' is ticked and every ticked task is ready to copy, as CopyConfigWindow judges. Choose... sets one
''' folder as every task's destination; each task's own page can still change it.
''' </summary>
Public Class KNQRRecoverySetup
    Implements QuickRecoverView

    Public Event ReadyChanged(ByVal _state As Boolean)

    Private _copyTasks As CopyTask()

    Public Sub New(ByVal _copyTasks As CopyTask())
        InitializeComponent()
        Me._copyTasks = _copyTasks
        For Each _task As CopyTask In _copyTasks
            clbTasks.Items.Add(_task.Name() & " - " & _task.Status(), _task.ShouldCopy())
        Next
    End Sub

    Private Sub btnChoose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChoose.Click
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then CopyEverythingTo(FolderBrowserDialog1.SelectedPath)
    End Sub

    Public Sub CopyEverythingTo(ByVal _path As String)
        Dim _destination As New CopyDestination(New IO.DirectoryInfo(_path).Name, _path, True, True, True)
        For _i As Integer = 0 To _copyTasks.Length - 1
            Dim _shouldCopy As Boolean = _copyTasks(_i).ShouldCopy()
            _copyTasks(_i).SelectedCopyDestination = _destination
            ' Replacing an item clears its tick, so the task's choice is put back.
            clbTasks.Items(_i) = _copyTasks(_i).Name() & " - " & _copyTasks(_i).Status()
            clbTasks.SetItemChecked(_i, _shouldCopy)
        Next
        lblDestination.Text = "Copy everything to: " & _path
        RaiseEvent ReadyChanged(IsReady())
    End Sub

    Public Function IsReady() As Boolean
        Dim _anyTicked As Boolean = False
        For Each _task As CopyTask In _copyTasks
            If _task.ShouldCopy() Then
                If Not _task.isReadyToCopy() Then Return False
                _anyTicked = True
            End If
        Next
        Return _anyTicked
    End Function

    Private Sub clbTasks_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs) Handles clbTasks.ItemCheck
        _copyTasks(e.Index).ShouldCopy = (e.NewValue = CheckState.Checked)
        RaiseEvent ReadyChanged(IsReady())
    End Sub

    ReadOnly Property Title() As String Implements QuickRecoverView.Title
        Get
            Return "Choose Media"
        End Get
    End Property

    ReadOnly Property Pict() As System.Drawing.Image Implements QuickRecoverView.Pict
        Get
            Return My.Resources.Music_Rescue_64
        End Get
    End Property

End Class
