<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RuntimeInformationWindow
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RuntimeInformationWindow))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.KnTableViewRuntime = New KNControls.KNTableView()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(19, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(141, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Runtime Information"
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRefresh.Location = New System.Drawing.Point(517, 246)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(90, 23)
        Me.btnRefresh.TabIndex = 3
        Me.btnRefresh.Text = "&Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'KnTableViewRuntime
        '
        Me.KnTableViewRuntime.AllowEmptySelection = True
        Me.KnTableViewRuntime.AllowsMultipleSelection = False
        Me.KnTableViewRuntime.AlternateBackgroundColour = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.KnTableViewRuntime.AlternatingRowBackgrounds = True
        Me.KnTableViewRuntime.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KnTableViewRuntime.AutoHideScrollBars = True
        Me.KnTableViewRuntime.BackgroundColour = System.Drawing.Color.White
        Me.KnTableViewRuntime.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.KnTableViewRuntime.CornerCell = Nothing
        Me.KnTableViewRuntime.DataSource = Nothing
        Me.KnTableViewRuntime.DefaultRowHeight = 18
        Me.KnTableViewRuntime.DrawHorizontalGridLines = False
        Me.KnTableViewRuntime.DrawVerticalGridLines = False
        Me.KnTableViewRuntime.GridColour = System.Drawing.Color.LightGray
        Me.KnTableViewRuntime.HeaderHeight = 18
        Me.KnTableViewRuntime.HeaderSizingMode = KNControls.KNTableView.HeaderAutoSizing.None
        Me.KnTableViewRuntime.Location = New System.Drawing.Point(22, 48)
        Me.KnTableViewRuntime.Margin = New System.Windows.Forms.Padding(4)
        Me.KnTableViewRuntime.Name = "KnTableViewRuntime"
        Me.KnTableViewRuntime.SelectedRows = CType(resources.GetObject("KnTableViewRuntime.SelectedRows"), System.Collections.ArrayList)
        Me.KnTableViewRuntime.SelectionStyling = KNControls.KNTableView.SelectionStyle.Normal
        Me.KnTableViewRuntime.Size = New System.Drawing.Size(585, 184)
        Me.KnTableViewRuntime.TabIndex = 1
        Me.KnTableViewRuntime.TableDelegate = Nothing
        '
        'btnCopy
        '
        Me.btnCopy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCopy.Location = New System.Drawing.Point(361, 246)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(150, 23)
        Me.btnCopy.TabIndex = 2
        Me.btnCopy.Text = "&Copy To Clipboard"
        Me.btnCopy.UseVisualStyleBackColor = True
        '
        'RuntimeInformationWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(629, 281)
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.KnTableViewRuntime)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.Label1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 317)
        Me.Name = "RuntimeInformationWindow"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "Runtime Information"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents KnTableViewRuntime As KNControls.KNTableView
    Friend WithEvents btnCopy As System.Windows.Forms.Button
End Class
