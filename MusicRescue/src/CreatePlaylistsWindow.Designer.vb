<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CreatePlaylistsWindow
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CreatePlaylistsWindow))
        Me.KnTableViewPlaylists = New KNControls.KNTableView()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnDontRebuild = New System.Windows.Forms.Button()
        Me.lblInstructions = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'KnTableViewPlaylists
        '
        Me.KnTableViewPlaylists.AllowEmptySelection = True
        Me.KnTableViewPlaylists.AllowsMultipleSelection = False
        Me.KnTableViewPlaylists.AlternateBackgroundColour = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.KnTableViewPlaylists.AlternatingRowBackgrounds = False
        Me.KnTableViewPlaylists.AutoHideScrollBars = False
        Me.KnTableViewPlaylists.BackgroundColour = System.Drawing.Color.White
        Me.KnTableViewPlaylists.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.KnTableViewPlaylists.CornerCell = Nothing
        Me.KnTableViewPlaylists.DataSource = Nothing
        Me.KnTableViewPlaylists.DefaultRowHeight = 18
        Me.KnTableViewPlaylists.DrawHorizontalGridLines = False
        Me.KnTableViewPlaylists.DrawVerticalGridLines = False
        Me.KnTableViewPlaylists.GridColour = System.Drawing.Color.LightGray
        Me.KnTableViewPlaylists.HeaderHeight = 18
        Me.KnTableViewPlaylists.HeaderSizingMode = KNControls.KNTableView.HeaderAutoSizing.LastColumnAutoSize
        Me.KnTableViewPlaylists.Location = New System.Drawing.Point(12, 70)
        Me.KnTableViewPlaylists.Name = "KnTableViewPlaylists"
        Me.KnTableViewPlaylists.SelectedRows = CType(resources.GetObject("KnTableViewPlaylists.SelectedRows"), System.Collections.ArrayList)
        Me.KnTableViewPlaylists.SelectionStyling = KNControls.KNTableView.SelectionStyle.LeopardStyle
        Me.KnTableViewPlaylists.Size = New System.Drawing.Size(310, 167)
        Me.KnTableViewPlaylists.TabIndex = 0
        Me.KnTableViewPlaylists.TableDelegate = Nothing
        Me.KnTableViewPlaylists.TabStop = False
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(246, 249)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnDontRebuild
        '
        Me.btnDontRebuild.Location = New System.Drawing.Point(90, 249)
        Me.btnDontRebuild.Name = "btnDontRebuild"
        Me.btnDontRebuild.Size = New System.Drawing.Size(150, 23)
        Me.btnDontRebuild.TabIndex = 1
        Me.btnDontRebuild.Text = "&Don't Rebuild Playlists"
        Me.btnDontRebuild.UseVisualStyleBackColor = True
        '
        'lblInstructions
        '
        Me.lblInstructions.Location = New System.Drawing.Point(9, 20)
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.Size = New System.Drawing.Size(308, 47)
        Me.lblInstructions.TabIndex = 3
        Me.lblInstructions.Text = "The following playlists will be added to iTunes.  If you do not want any of the p" & _
            "laylists to be created, uncheck them in the list below."
        '
        'CreatePlaylistsWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(334, 284)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblInstructions)
        Me.Controls.Add(Me.btnDontRebuild)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.KnTableViewPlaylists)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CreatePlaylistsWindow"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Music Rescue"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents KnTableViewPlaylists As KNControls.KNTableView
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnDontRebuild As System.Windows.Forms.Button
    Friend WithEvents lblInstructions As System.Windows.Forms.Label
End Class
