''' <summary>
''' The Quick Recover page that chooses which copy tasks run. It is ready when at least one task
''' is ticked and every ticked task is ready to copy, as CopyConfigWindow judges.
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
