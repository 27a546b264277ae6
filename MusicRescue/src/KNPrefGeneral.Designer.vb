<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNPrefGeneral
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
        Me.ckbSwitchToMediaPlayer = New System.Windows.Forms.CheckBox()
        Me.ckbIgnoreThe = New System.Windows.Forms.CheckBox()
        Me.ckbVideoSeperateWindow = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'ckbSwitchToMediaPlayer
        '
        Me.ckbSwitchToMediaPlayer.AutoSize = True
        Me.ckbSwitchToMediaPlayer.Location = New System.Drawing.Point(68, 24)
        Me.ckbSwitchToMediaPlayer.Name = "ckbSwitchToMediaPlayer"
        Me.ckbSwitchToMediaPlayer.Size = New System.Drawing.Size(248, 17)
        Me.ckbSwitchToMediaPlayer.TabIndex = 0
        Me.ckbSwitchToMediaPlayer.Text = "Switch to Media Player when starting playback"
        Me.ckbSwitchToMediaPlayer.UseVisualStyleBackColor = True
        '
        'ckbIgnoreThe
        '
        Me.ckbIgnoreThe.AutoSize = True
        Me.ckbIgnoreThe.Location = New System.Drawing.Point(68, 74)
        Me.ckbIgnoreThe.Name = "ckbIgnoreThe"
        Me.ckbIgnoreThe.Size = New System.Drawing.Size(237, 17)
        Me.ckbIgnoreThe.TabIndex = 0
        Me.ckbIgnoreThe.Text = "Ignore 'The' when sorting by Artist or Album"
        Me.ckbIgnoreThe.UseVisualStyleBackColor = True
        '
        'ckbVideoSeperateWindow
        '
        Me.ckbVideoSeperateWindow.AutoSize = True
        Me.ckbVideoSeperateWindow.Location = New System.Drawing.Point(68, 49)
        Me.ckbVideoSeperateWindow.Name = "ckbVideoSeperateWindow"
        Me.ckbVideoSeperateWindow.Size = New System.Drawing.Size(185, 17)
        Me.ckbVideoSeperateWindow.TabIndex = 0
        Me.ckbVideoSeperateWindow.Text = "Play videos in a seperate window"
        Me.ckbVideoSeperateWindow.UseVisualStyleBackColor = True
        '
        'KNPrefGeneral
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ckbVideoSeperateWindow)
        Me.Controls.Add(Me.ckbIgnoreThe)
        Me.Controls.Add(Me.ckbSwitchToMediaPlayer)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "KNPrefGeneral"
        Me.Size = New System.Drawing.Size(495, 275)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ckbSwitchToMediaPlayer As System.Windows.Forms.CheckBox
    Friend WithEvents ckbIgnoreThe As System.Windows.Forms.CheckBox
    Friend WithEvents ckbVideoSeperateWindow As System.Windows.Forms.CheckBox

End Class
