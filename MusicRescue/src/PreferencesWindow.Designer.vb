<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PreferencesWindow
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PreferencesWindow))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonGeneral = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonStartup = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonCopying = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonProfiles = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AllowItemReorder = True
        Me.ToolStrip1.CanOverflow = False
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonGeneral, Me.ToolStripButtonStartup, Me.ToolStripButtonCopying, Me.ToolStripButtonProfiles})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(618, 54)
        Me.ToolStrip1.TabIndex = 8
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButtonGeneral
        '
        Me.ToolStripButtonGeneral.AutoSize = False
        Me.ToolStripButtonGeneral.Image = CType(resources.GetObject("ToolStripButtonGeneral.Image"), System.Drawing.Image)
        Me.ToolStripButtonGeneral.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonGeneral.Name = "ToolStripButtonGeneral"
        Me.ToolStripButtonGeneral.Size = New System.Drawing.Size(77, 51)
        Me.ToolStripButtonGeneral.Text = "General"
        Me.ToolStripButtonGeneral.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripButtonStartup
        '
        Me.ToolStripButtonStartup.AutoSize = False
        Me.ToolStripButtonStartup.Image = CType(resources.GetObject("ToolStripButtonStartup.Image"), System.Drawing.Image)
        Me.ToolStripButtonStartup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonStartup.Name = "ToolStripButtonStartup"
        Me.ToolStripButtonStartup.Size = New System.Drawing.Size(77, 51)
        Me.ToolStripButtonStartup.Text = "Startup"
        Me.ToolStripButtonStartup.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripButtonCopying
        '
        Me.ToolStripButtonCopying.AutoSize = False
        Me.ToolStripButtonCopying.Image = CType(resources.GetObject("ToolStripButtonCopying.Image"), System.Drawing.Image)
        Me.ToolStripButtonCopying.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonCopying.Name = "ToolStripButtonCopying"
        Me.ToolStripButtonCopying.Size = New System.Drawing.Size(77, 51)
        Me.ToolStripButtonCopying.Text = "Copying"
        Me.ToolStripButtonCopying.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripButtonProfiles
        '
        Me.ToolStripButtonProfiles.AutoSize = False
        Me.ToolStripButtonProfiles.Image = CType(resources.GetObject("ToolStripButtonProfiles.Image"), System.Drawing.Image)
        Me.ToolStripButtonProfiles.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonProfiles.Name = "ToolStripButtonProfiles"
        Me.ToolStripButtonProfiles.Size = New System.Drawing.Size(80, 51)
        Me.ToolStripButtonProfiles.Text = "iPod Profiles"
        Me.ToolStripButtonProfiles.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'PreferencesWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(618, 424)
        Me.Controls.Add(Me.ToolStrip1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PreferencesWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Preferences"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonGeneral As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonStartup As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonCopying As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonProfiles As System.Windows.Forms.ToolStripButton
End Class
