' A dialog that lets the user choose which copy tasks of a CopyProcessor to run and configure each
' one, using a five-column table for which the form is both data source and delegate.
' Show(processor) must be called before the table asks for rows, because every row lookup reads
' _CopyProcessor.CopyTasks. Ticking a checkbox updates that task's ShouldCopy and recomputes the
' Copy button. The config button loads the task's own view into an arrow panel and locks the table
' and buttons until Done is pressed. The processor's isReadyChanged event also sets the Copy
' button, so whichever path runs last decides its state.
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.ComponentModel
Imports KNFoundation
Imports KNFoundation.KNotifications
Imports KNFoundation.KNDateUtilities
Imports KNControls
Imports KNControls.CSSColours
Imports Microsoft.Win32

Partial Public Class CopyConfigWindow
    Implements KNTableViewDelegate
    Implements KNTableViewDataSource
    Implements KNTableColumnDelegate

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Setting the form as source and delegate makes the table call back into
        ' NumberOfItemsInTableView, ObjectForRow and ShouldSelectRow below.
        KnTableViewSource.DataSource = Me
        KnTableViewSource.TableDelegate = Me
        Dim tableColumn As KNTableColumn
        Dim dataCell As KNCell

        dataCell = New KNCheckBoxCell
        ' These column identifiers are the keys that ObjectForRow and CellPerformedAction switch
        ' on. A column whose identifier matches no case gets Nothing for every row.
        tableColumn = New KNTableColumn("shouldCopy", CType(dataCell, KNCell))
        tableColumn.Width = 32
        tableColumn.MinimumSize = tableColumn.Width
        tableColumn.MaximumSize = tableColumn.Width
        tableColumn.UserResizable = False
        KnTableViewSource.AddColumn(tableColumn)

        dataCell = New KNImageCell
        tableColumn = New KNTableColumn("pict", dataCell)
        tableColumn.Width = 40
        tableColumn.MinimumSize = tableColumn.Width
        tableColumn.MaximumSize = tableColumn.Width
        tableColumn.UserResizable = False
        KnTableViewSource.AddColumn(tableColumn)

        dataCell = New KNTextCell
        tableColumn = New KNTableColumn("title", dataCell)
        tableColumn.Width = 100
        tableColumn.MinimumSize = tableColumn.Width
        tableColumn.MaximumSize = tableColumn.Width
        tableColumn.UserResizable = False
        KnTableViewSource.AddColumn(tableColumn)

        dataCell = New KNTextCell
        Dim MediaColumn As New KNTableColumn("taskStatus", dataCell)
        MediaColumn.Width = 300
        MediaColumn.UserResizable = False
        KnTableViewSource.AddColumn(MediaColumn)

        dataCell = New KNButtonActionCell
        Dim tcConfig As New KNTableColumn("config", dataCell)
        tcConfig.Width = 100
        tcConfig.MaximumSize = tcConfig.Width
        tcConfig.MinimumSize = tcConfig.Width
        tcConfig.UserResizable = False


        ' Columns appear in the order they are added, so the config button column ends up
        ' rightmost.
        KnTableViewSource.AddColumn(tcConfig)
    End Sub

#Region "Form Members"
    ''' <summary>
    ''' WithEvents lets CopyProcessor_IsReadyChanged receive isReadyChanged. The field is assigned
    ''' only in Show.
    ''' </summary>
    Private WithEvents _CopyProcessor As CopyProcessor

    Private Sub btnCancel_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The form is hidden rather than closed, so the same instance can be reused by a later
        ' Show. The owner is re-enabled and raised here.
        If Me.Owner IsNot Nothing Then
            Me.Owner.Enabled = True
            Me.Owner.BringToFront()
        End If
        Me.Hide()
    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles btnCopy.Click
        ' The processor performs the copy, and the dialog only hides.
        _CopyProcessor.CopyClicked()
        Me.Hide()
    End Sub

    Private Sub btnDone_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles btnDone.Click

        ' Ends the configuration mode entered in CellPerformedAction by re-enabling the buttons
        ' and table and hiding the arrow panel.
        pnlButtons.Enabled = True
        Me.KnTableViewSource.Enabled = True
        KnArrowPanel1.Visible = False
    End Sub

    Private Sub CopyConfigWindow_Load(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) Handles Me.Load
        If Me.Owner IsNot Nothing Then
            ' Centres the form on its owner. For example, with owner Top 100, owner Height 600 and
            ' form Height 400, the result is 100 + 300 - 200 = 200.
            Me.Top = (Me.Owner.Top + CInt(Me.Owner.Height / 2)) - CInt(Me.Height / 2)
            Me.Left = (Me.Owner.Left + CInt(Me.Owner.Width / 2)) - CInt(Me.Width / 2)
        End If
    End Sub

    Private Sub CopyProcessor_IsReadyChanged(ByVal _isReady As Boolean) Handles _CopyProcessor.isReadyChanged
        ' Applies the processor's readiness directly. SetBeingCopyEnabledState can later overwrite
        ' this value.
        Me.btnCopy.Enabled = _isReady
    End Sub

    Private Sub SetBeingCopyEnabledState()

        ' Copy is enabled only if at least one task is ticked and every ticked task is ready. Task
        ' A ticked and ready plus task B unticked gives True And True, so it is enabled. With no
        ' ticked tasks, shouldEnable stays False and Copy is disabled.
        Dim finalState As Boolean = True
        Dim shouldEnable As Boolean = False

        For Each ct As CopyTask In _CopyProcessor.CopyTasks()
            If ct.ShouldCopy Then shouldEnable = True
            ' The loop stops at the first ticked task that is not ready, because finalState alone
            ' then forces Copy off.
            If ct.ShouldCopy And Not ct.isReadyToCopy() Then
                finalState = False
                Exit For
            End If
        Next

        Me.btnCopy.Enabled = finalState And shouldEnable

    End Sub
    Private Sub pnlButtons_Paint(ByVal sender As Object, _
                                 ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlButtons.Paint
        ' Redraws the one-pixel top border only when the repaint region touches row 0, and only
        ' across the clipped width.
        If e.ClipRectangle.IntersectsWith(New Rectangle(0, 0, pnlButtons.Width, 1)) Then
            e.Graphics.DrawLine(Pens.DarkGray, e.ClipRectangle.X, 0, e.ClipRectangle.X + e.ClipRectangle.Width, 0)
        End If

    End Sub
    Private Sub pnlDone_Paint(ByVal sender As Object, _
                              ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlDone.Paint
        ' The separator is inset 23 pixels on each side and is drawn on every paint, whatever the
        ' clip.
        e.Graphics.DrawLine(Pens.DarkGray, 23, 0, Me.pnlDone.Width - 23, 0)
    End Sub

    Private Sub pnlTop_Paint(ByVal sender As Object, _
                             ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlTop.Paint
        ' Same clip test as pnlButtons, applied to the panel's bottom pixel row at Height - 1.
        If e.ClipRectangle.IntersectsWith(New Rectangle(0, pnlTop.Height - 1, pnlTop.Width, 1)) Then
            e.Graphics.DrawLine(Pens.DarkGray, e.ClipRectangle.X, pnlTop.Height - 1, e.ClipRectangle.X + e.ClipRectangle.Width, pnlTop.Height - 1)
        End If

    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, _
                                               ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Escape cancels when Cancel is usable. While config mode has pnlButtons disabled, the
        ' child button reports itself disabled too, so Escape acts as Done instead. The key is
        ' still passed to the base class.
        If keyData = Keys.Escape Then
            If btnCancel.Enabled Then
                btnCancel_Click(Nothing, Nothing)
            Else
                btnDone_Click(Nothing, Nothing)
            End If
        End If

        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
#End Region

#Region "KNTableView Delegate & DataSource"

    Public Function ColumnHeaderClicked(ByRef tableView As KNControls.KNTableView, _
                                        ByRef column As KNControls.KNTableColumn, _
                                        ByVal suggestedNewSortOrder As System.Windows.Forms.SortOrder) As System.Windows.Forms.SortOrder Implements KNTableViewDelegate.ColumnHeaderClicked

        ' Returning None for every header keeps the table unsorted.
        Return Windows.Forms.SortOrder.None
    End Function

    Public Sub ActionCellPerformedAction(ByRef Cell As KNActionCell, ByRef Column As KNControls.KNTableColumn) Implements KNTableColumnDelegate.ActionCellPerformedAction

    End Sub

    Public Function NumberOfItemsInTableView(ByRef tableView As KNTableView) As Integer Implements KNTableViewDataSource.NumberOfItemsInTableView
        Return _CopyProcessor.CopyTasks.Length
    End Function

    Public Function ObjectForRow(ByRef tableView As KNTableView, ByRef tableColumn As KNTableColumn, ByVal rowIndex As Integer) As Object Implements KNTableViewDataSource.ObjectForRow
        ' Only KnTableViewSource is answered. Any other table, or an unknown column, gets Nothing.
        If Object.ReferenceEquals(tableView, KnTableViewSource) Then
            Select Case tableColumn.Identifier
                Case "shouldCopy"
                    Return _CopyProcessor.CopyTasks(rowIndex).ShouldCopy
                Case "pict"
                    Return _CopyProcessor.CopyTasks(rowIndex).Icon(Me.GetType())
                Case "title"
                    Return _CopyProcessor.CopyTasks(rowIndex).Name()
                Case "taskStatus"
                    Return _CopyProcessor.CopyTasks(rowIndex).Status()

                Case "config"

                    ' Side effect while supplying the label: a row's Configure button is enabled
                    ' only when that task is ticked.
                    tableColumn.CellForRow(rowIndex).Enabled = _CopyProcessor.CopyTasks(rowIndex).ShouldCopy

                    Return "Configure..."
            End Select
        End If


        Return Nothing
    End Function

    Public Sub CellPerformedAction(ByVal row As Integer, ByRef Column As KNTableColumn, ByVal cell As KNActionCell) _
                Handles KnTableViewSource.CellPerformedAction

        Select Case Column.Identifier
            Case "shouldCopy"
                Dim shouldCopy As Boolean
                If CType(cell, KNCell).State = KNCell.KNCellState.KNCellStateOn Then
                    shouldCopy = True
                Else
                    shouldCopy = False
                End If
                Dim task As CopyTask = _CopyProcessor.CopyTasks(row)
                If Not task Is Nothing Then
                    task.ShouldCopy = shouldCopy
                End If
                ' Reloading makes ObjectForRow run again, which refreshes each row's Configure
                ' button enabled state after the tick change.
                KnTableViewSource.ReloadData()
                Me.SetBeingCopyEnabledState()

            Case "config"
                Try
                    ' Clearing first ensures the panel holds only the selected task's view.
                    pnlConfig.Controls.Clear()

                    Dim viewToShow As Control = _CopyProcessor.CopyTasks(row).copyConfigurationView()
                    pnlConfig.Controls.Add(viewToShow)

                    viewToShow.Dock = DockStyle.Fill

                    ' Places the arrow at the clicked row's vertical centre. For example, with Top
                    ' 50, HeaderHeight 20, row 2, row height 24 and ArrowWidth 20, the result is
                    ' 50 + 20 + 48 + 12 - 10 - 18 = 102.
                    KnArrowPanel1.ArrowPosition = (Me.KnTableViewSource.Top + Me.KnTableViewSource.HeaderHeight + (row * Me.KnTableViewSource.DefaultRowHeight) + (KnTableViewSource.DefaultRowHeight / 2)) - (Me.KnArrowPanel1.ArrowWidth / 2) - 18

                    Me.KnArrowPanel1.Show()
                    Me.KnTableViewSource.Enabled = False
                    Me.pnlButtons.Enabled = False
                    ' If building or adding the view throws, these steps are skipped. The table
                    ' and buttons stay enabled and the error message is shown instead.
                    Exit Select
                Catch ex As Exception
                    MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
        End Select

    End Sub

    Public Function ShouldSelectRow(ByRef tableView As KNTableView, ByVal rowIndex As Integer) As Boolean Implements KNTableViewDelegate.ShouldSelectRow
        ' Rows are never selectable, so users interact only through the checkbox and button cells.
        Return False
    End Function

    Public Sub Show(ByRef _CopyProcessor As CopyProcessor)
        ' The parameter shares the field's name, so Me. is needed to store it. The Copy state is
        ' then computed before the form appears.
        Me._CopyProcessor = _CopyProcessor
        Me.SetBeingCopyEnabledState()
        MyBase.Show()
    End Sub

#End Region


End Class
