<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNCreatingiPod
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pbiPod = New System.Windows.Forms.PictureBox()
        Me.lblOpening = New System.Windows.Forms.Label()
        Me.lblWait = New System.Windows.Forms.Label()
        Me.KnProgressWheel1 = New KNControls.KNProgressWheel()
        CType(Me.pbiPod, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbiPod
        '
        Me.pbiPod.Location = New System.Drawing.Point(16, 40)
        Me.pbiPod.Name = "pbiPod"
        Me.pbiPod.Size = New System.Drawing.Size(128, 128)
        Me.pbiPod.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbiPod.TabIndex = 0
        Me.pbiPod.TabStop = False
        '
        'lblOpening
        '
        Me.lblOpening.AutoSize = True
        Me.lblOpening.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpening.Location = New System.Drawing.Point(160, 72)
        Me.lblOpening.Name = "lblOpening"
        Me.lblOpening.Size = New System.Drawing.Size(80, 16)
        Me.lblOpening.TabIndex = 1
        Me.lblOpening.Text = "Opening..."
        '
        'lblWait
        '
        Me.lblWait.AutoSize = True
        Me.lblWait.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWait.Location = New System.Drawing.Point(186, 100)
        Me.lblWait.Name = "lblWait"
        Me.lblWait.Size = New System.Drawing.Size(260, 13)
        Me.lblWait.TabIndex = 2
        Me.lblWait.Text = "Reading the music library. This may take a minute."
        '
        'KnProgressWheel1
        '
        Me.KnProgressWheel1.Location = New System.Drawing.Point(160, 97)
        Me.KnProgressWheel1.Name = "KnProgressWheel1"
        Me.KnProgressWheel1.Size = New System.Drawing.Size(20, 20)
        Me.KnProgressWheel1.TabIndex = 3
        '
        'KNCreatingiPod
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.KnProgressWheel1)
        Me.Controls.Add(Me.lblWait)
        Me.Controls.Add(Me.lblOpening)
        Me.Controls.Add(Me.pbiPod)
        Me.Name = "KNCreatingiPod"
        Me.Size = New System.Drawing.Size(480, 210)
        CType(Me.pbiPod, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbiPod As System.Windows.Forms.PictureBox
    Friend WithEvents lblOpening As System.Windows.Forms.Label
    Friend WithEvents lblWait As System.Windows.Forms.Label
    Friend WithEvents KnProgressWheel1 As KNControls.KNProgressWheel

End Class
