<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNMovieProviderView
    Inherits System.Windows.Forms.UserControl

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KNMovieProviderView))
        Me.ContextMenuMovies = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeselectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InvertSelectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.QueueAllMoviesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UnqueueAllMoviesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.GetInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportMovieListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KnTableViewMovies = New KNControls.KNTableView()
        Me.ContextMenuMovies.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuMovies
        '
        Me.ContextMenuMovies.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectAllToolStripMenuItem, Me.DeselectToolStripMenuItem, Me.InvertSelectionToolStripMenuItem, Me.ToolStripMenuItem1, Me.QueueAllMoviesToolStripMenuItem, Me.UnqueueAllMoviesToolStripMenuItem, Me.ToolStripMenuItem3, Me.GetInfoToolStripMenuItem, Me.ToolStripMenuItem2, Me.ExportMovieListToolStripMenuItem})
        Me.ContextMenuMovies.Name = "ContextMenuMovies"
        Me.ContextMenuMovies.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ContextMenuMovies.Size = New System.Drawing.Size(178, 198)
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        Me.SelectAllToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.SelectAllToolStripMenuItem.Text = "Select &All"
        '
        'DeselectToolStripMenuItem
        '
        Me.DeselectToolStripMenuItem.Name = "DeselectToolStripMenuItem"
        Me.DeselectToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.DeselectToolStripMenuItem.Text = "&Deselect"
        '
        'InvertSelectionToolStripMenuItem
        '
        Me.InvertSelectionToolStripMenuItem.Name = "InvertSelectionToolStripMenuItem"
        Me.InvertSelectionToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.InvertSelectionToolStripMenuItem.Text = "&Invert Selection"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(174, 6)
        '
        'QueueAllMoviesToolStripMenuItem
        '
        Me.QueueAllMoviesToolStripMenuItem.Name = "QueueAllMoviesToolStripMenuItem"
        Me.QueueAllMoviesToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.QueueAllMoviesToolStripMenuItem.Text = "&Queue All Videos"
        '
        'UnqueueAllMoviesToolStripMenuItem
        '
        Me.UnqueueAllMoviesToolStripMenuItem.Name = "UnqueueAllMoviesToolStripMenuItem"
        Me.UnqueueAllMoviesToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.UnqueueAllMoviesToolStripMenuItem.Text = "&Unqueue All Videos"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(174, 6)
        '
        'GetInfoToolStripMenuItem
        '
        Me.GetInfoToolStripMenuItem.Name = "GetInfoToolStripMenuItem"
        Me.GetInfoToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.GetInfoToolStripMenuItem.Text = "Get &Info"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(174, 6)
        '
        'ExportMovieListToolStripMenuItem
        '
        Me.ExportMovieListToolStripMenuItem.Name = "ExportMovieListToolStripMenuItem"
        Me.ExportMovieListToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.ExportMovieListToolStripMenuItem.Text = "&Export Video List..."
        '
        'KnTableViewMovies
        '
        Me.KnTableViewMovies.AllowEmptySelection = True
        Me.KnTableViewMovies.AllowsMultipleSelection = True
        Me.KnTableViewMovies.AlternateBackgroundColour = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.KnTableViewMovies.AlternatingRowBackgrounds = True
        Me.KnTableViewMovies.AutoHideScrollBars = False
        Me.KnTableViewMovies.BackgroundColour = System.Drawing.Color.White
        Me.KnTableViewMovies.ContextMenuStrip = Me.ContextMenuMovies
        Me.KnTableViewMovies.CornerCell = Nothing
        Me.KnTableViewMovies.DataSource = Nothing
        Me.KnTableViewMovies.DefaultRowHeight = 96
        Me.KnTableViewMovies.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KnTableViewMovies.DrawHorizontalGridLines = False
        Me.KnTableViewMovies.DrawVerticalGridLines = False
        Me.KnTableViewMovies.GridColour = System.Drawing.Color.LightGray
        Me.KnTableViewMovies.HeaderHeight = 18
        Me.KnTableViewMovies.HeaderSizingMode = KNControls.KNTableView.HeaderAutoSizing.LastColumnAutoSize
        Me.KnTableViewMovies.Location = New System.Drawing.Point(0, 0)
        Me.KnTableViewMovies.Name = "KnTableViewMovies"
        Me.KnTableViewMovies.SelectedRows = CType(resources.GetObject("KnTableViewMovies.SelectedRows"), System.Collections.ArrayList)
        Me.KnTableViewMovies.SelectionStyling = KNControls.KNTableView.SelectionStyle.Normal
        Me.KnTableViewMovies.Size = New System.Drawing.Size(730, 515)
        Me.KnTableViewMovies.TabIndex = 1
        Me.KnTableViewMovies.TableDelegate = Nothing
        '
        'KNMovieProviderView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.KnTableViewMovies)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "KNMovieProviderView"
        Me.Size = New System.Drawing.Size(730, 515)
        Me.ContextMenuMovies.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ContextMenuMovies As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SelectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeselectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InvertSelectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents QueueAllMoviesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnqueueAllMoviesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GetInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExportMovieListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KnTableViewMovies As KNControls.KNTableView

End Class
