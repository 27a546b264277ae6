<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNAudioRecordingProviderView
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KNAudioRecordingProviderView))
        Me.KnTableViewRecordings = New KNControls.KNTableView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeselectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InvertToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.QueueAllRecordingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UnqueueAllRecordingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportTrackListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'KnTableViewRecordings
        '
        Me.KnTableViewRecordings.AllowEmptySelection = True
        Me.KnTableViewRecordings.AllowsMultipleSelection = True
        Me.KnTableViewRecordings.AlternateBackgroundColour = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.KnTableViewRecordings.AlternatingRowBackgrounds = True
        Me.KnTableViewRecordings.AutoHideScrollBars = False
        Me.KnTableViewRecordings.BackgroundColour = System.Drawing.Color.White
        Me.KnTableViewRecordings.ContextMenuStrip = Me.ContextMenuStrip1
        Me.KnTableViewRecordings.CornerCell = Nothing
        Me.KnTableViewRecordings.DataSource = Nothing
        Me.KnTableViewRecordings.DefaultRowHeight = 18
        Me.KnTableViewRecordings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KnTableViewRecordings.DrawHorizontalGridLines = False
        Me.KnTableViewRecordings.DrawVerticalGridLines = False
        Me.KnTableViewRecordings.GridColour = System.Drawing.Color.LightGray
        Me.KnTableViewRecordings.HeaderHeight = 18
        Me.KnTableViewRecordings.HeaderSizingMode = KNControls.KNTableView.HeaderAutoSizing.None
        Me.KnTableViewRecordings.Location = New System.Drawing.Point(0, 0)
        Me.KnTableViewRecordings.Name = "KnTableViewRecordings"
        Me.KnTableViewRecordings.SelectedRows = CType(resources.GetObject("KnTableViewRecordings.SelectedRows"), System.Collections.ArrayList)
        Me.KnTableViewRecordings.SelectionStyling = KNControls.KNTableView.SelectionStyle.Normal
        Me.KnTableViewRecordings.Size = New System.Drawing.Size(730, 515)
        Me.KnTableViewRecordings.TabIndex = 0
        Me.KnTableViewRecordings.TableDelegate = Nothing
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectAllToolStripMenuItem, Me.DeselectAllToolStripMenuItem, Me.InvertToolStripMenuItem, Me.ToolStripMenuItem1, Me.QueueAllRecordingsToolStripMenuItem, Me.UnqueueAllRecordingsToolStripMenuItem, Me.ToolStripMenuItem2, Me.ExportTrackListToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(202, 148)
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        Me.SelectAllToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.SelectAllToolStripMenuItem.Text = "&Select All"
        '
        'DeselectAllToolStripMenuItem
        '
        Me.DeselectAllToolStripMenuItem.Name = "DeselectAllToolStripMenuItem"
        Me.DeselectAllToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.DeselectAllToolStripMenuItem.Text = "&Deselect All"
        '
        'InvertToolStripMenuItem
        '
        Me.InvertToolStripMenuItem.Name = "InvertToolStripMenuItem"
        Me.InvertToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.InvertToolStripMenuItem.Text = "In&vert"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(198, 6)
        '
        'QueueAllRecordingsToolStripMenuItem
        '
        Me.QueueAllRecordingsToolStripMenuItem.Name = "QueueAllRecordingsToolStripMenuItem"
        Me.QueueAllRecordingsToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.QueueAllRecordingsToolStripMenuItem.Text = "&Queue All Recordings"
        '
        'UnqueueAllRecordingsToolStripMenuItem
        '
        Me.UnqueueAllRecordingsToolStripMenuItem.Name = "UnqueueAllRecordingsToolStripMenuItem"
        Me.UnqueueAllRecordingsToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.UnqueueAllRecordingsToolStripMenuItem.Text = "&Unqueue All Recordings"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(198, 6)
        '
        'ExportTrackListToolStripMenuItem
        '
        Me.ExportTrackListToolStripMenuItem.Name = "ExportTrackListToolStripMenuItem"
        Me.ExportTrackListToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.ExportTrackListToolStripMenuItem.Text = "&Export Recordings List..."
        '
        'KNAudioRecordingProviderView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.KnTableViewRecordings)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "KNAudioRecordingProviderView"
        Me.Size = New System.Drawing.Size(730, 515)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents KnTableViewRecordings As KNControls.KNTableView
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SelectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeselectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InvertToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents QueueAllRecordingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnqueueAllRecordingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExportTrackListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
