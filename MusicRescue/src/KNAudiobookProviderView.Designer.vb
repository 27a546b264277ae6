<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNAudiobookProviderView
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KNAudiobookProviderView))
        Me.KnTableViewAudiobooks = New KNControls.KNTableView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeselectStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InvertSelectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.QueueAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UnqueueAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.GetInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'KnTableViewAudiobooks
        '
        Me.KnTableViewAudiobooks.AllowEmptySelection = True
        Me.KnTableViewAudiobooks.AllowsMultipleSelection = True
        Me.KnTableViewAudiobooks.AlternateBackgroundColour = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.KnTableViewAudiobooks.AlternatingRowBackgrounds = True
        Me.KnTableViewAudiobooks.AutoHideScrollBars = False
        Me.KnTableViewAudiobooks.BackgroundColour = System.Drawing.Color.White
        Me.KnTableViewAudiobooks.ContextMenuStrip = Me.ContextMenuStrip1
        Me.KnTableViewAudiobooks.CornerCell = Nothing
        Me.KnTableViewAudiobooks.DataSource = Nothing
        Me.KnTableViewAudiobooks.DefaultRowHeight = 18
        Me.KnTableViewAudiobooks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KnTableViewAudiobooks.DrawHorizontalGridLines = False
        Me.KnTableViewAudiobooks.DrawVerticalGridLines = False
        Me.KnTableViewAudiobooks.GridColour = System.Drawing.Color.LightGray
        Me.KnTableViewAudiobooks.HeaderHeight = 18
        Me.KnTableViewAudiobooks.HeaderSizingMode = KNControls.KNTableView.HeaderAutoSizing.KNAutoSizeFill
        Me.KnTableViewAudiobooks.Location = New System.Drawing.Point(0, 0)
        Me.KnTableViewAudiobooks.Name = "KnTableViewAudiobooks"
        Me.KnTableViewAudiobooks.SelectedRows = CType(resources.GetObject("KnTableViewAudiobooks.SelectedRows"), System.Collections.ArrayList)
        Me.KnTableViewAudiobooks.SelectionStyling = KNControls.KNTableView.SelectionStyle.Normal
        Me.KnTableViewAudiobooks.Size = New System.Drawing.Size(730, 515)
        Me.KnTableViewAudiobooks.TabIndex = 0
        Me.KnTableViewAudiobooks.TableDelegate = Nothing
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectAllToolStripMenuItem, Me.DeselectStripMenuItem, Me.InvertSelectionToolStripMenuItem, Me.ToolStripMenuItem1, Me.QueueAllToolStripMenuItem, Me.UnqueueAllToolStripMenuItem, Me.ToolStripMenuItem2, Me.GetInfoToolStripMenuItem, Me.ToolStripMenuItem3, Me.ExportTToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(207, 176)
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        Me.SelectAllToolStripMenuItem.Size = New System.Drawing.Size(206, 22)
        Me.SelectAllToolStripMenuItem.Text = "&Select All"
        '
        'DeselectStripMenuItem
        '
        Me.DeselectStripMenuItem.Name = "DeselectStripMenuItem"
        Me.DeselectStripMenuItem.Size = New System.Drawing.Size(206, 22)
        Me.DeselectStripMenuItem.Text = "&Deselect All"
        '
        'InvertSelectionToolStripMenuItem
        '
        Me.InvertSelectionToolStripMenuItem.Name = "InvertSelectionToolStripMenuItem"
        Me.InvertSelectionToolStripMenuItem.Size = New System.Drawing.Size(206, 22)
        Me.InvertSelectionToolStripMenuItem.Text = "In&vert Selection"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(203, 6)
        '
        'QueueAllToolStripMenuItem
        '
        Me.QueueAllToolStripMenuItem.Name = "QueueAllToolStripMenuItem"
        Me.QueueAllToolStripMenuItem.Size = New System.Drawing.Size(206, 22)
        Me.QueueAllToolStripMenuItem.Text = "&Queue All Audiobooks"
        '
        'UnqueueAllToolStripMenuItem
        '
        Me.UnqueueAllToolStripMenuItem.Name = "UnqueueAllToolStripMenuItem"
        Me.UnqueueAllToolStripMenuItem.Size = New System.Drawing.Size(206, 22)
        Me.UnqueueAllToolStripMenuItem.Text = "&Unqueue All Audiobooks"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(203, 6)
        '
        'GetInfoToolStripMenuItem
        '
        Me.GetInfoToolStripMenuItem.Name = "GetInfoToolStripMenuItem"
        Me.GetInfoToolStripMenuItem.Size = New System.Drawing.Size(206, 22)
        Me.GetInfoToolStripMenuItem.Text = "Get &Info"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(203, 6)
        '
        'ExportTToolStripMenuItem
        '
        Me.ExportTToolStripMenuItem.Name = "ExportTToolStripMenuItem"
        Me.ExportTToolStripMenuItem.Size = New System.Drawing.Size(206, 22)
        Me.ExportTToolStripMenuItem.Text = "&Export Audiobook List..."
        '
        'KNAudiobookProviderView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.KnTableViewAudiobooks)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "KNAudiobookProviderView"
        Me.Size = New System.Drawing.Size(730, 515)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents KnTableViewAudiobooks As KNControls.KNTableView
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SelectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeselectStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InvertSelectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents QueueAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnqueueAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GetInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
End Class
