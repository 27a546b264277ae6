<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNQRCopying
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
        Me.pnlTask = New System.Windows.Forms.Panel()
        Me.lblTask = New System.Windows.Forms.Label()
        Me.pbTask = New System.Windows.Forms.PictureBox()
        Me.pnlProgress = New System.Windows.Forms.Panel()
        Me.pnlCancel = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.pnlTask.SuspendLayout()
        CType(Me.pbTask, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCancel.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTask
        '
        Me.pnlTask.Controls.Add(Me.lblTask)
        Me.pnlTask.Controls.Add(Me.pbTask)
        Me.pnlTask.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTask.Name = "pnlTask"
        Me.pnlTask.Size = New System.Drawing.Size(460, 40)
        Me.pnlTask.TabIndex = 0
        '
        'lblTask
        '
        Me.lblTask.AutoSize = True
        Me.lblTask.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTask.Location = New System.Drawing.Point(58, 12)
        Me.lblTask.Name = "lblTask"
        Me.lblTask.TabIndex = 1
        '
        'pbTask
        '
        Me.pbTask.Location = New System.Drawing.Point(20, 4)
        Me.pbTask.Name = "pbTask"
        Me.pbTask.Size = New System.Drawing.Size(32, 32)
        Me.pbTask.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbTask.TabIndex = 0
        Me.pbTask.TabStop = False
        '
        'pnlProgress
        '
        Me.pnlProgress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlProgress.Name = "pnlProgress"
        Me.pnlProgress.Padding = New System.Windows.Forms.Padding(20, 0, 20, 0)
        Me.pnlProgress.TabIndex = 1
        '
        'pnlCancel
        '
        Me.pnlCancel.Controls.Add(Me.btnCancel)
        Me.pnlCancel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlCancel.Name = "pnlCancel"
        Me.pnlCancel.Size = New System.Drawing.Size(460, 32)
        Me.pnlCancel.TabIndex = 2
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(355, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(85, 23)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'KNQRCopying
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.pnlProgress)
        Me.Controls.Add(Me.pnlCancel)
        Me.Controls.Add(Me.pnlTask)
        Me.Name = "KNQRCopying"
        Me.Size = New System.Drawing.Size(460, 252)
        Me.pnlTask.ResumeLayout(False)
        Me.pnlTask.PerformLayout()
        CType(Me.pbTask, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCancel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTask As System.Windows.Forms.Panel
    Friend WithEvents lblTask As System.Windows.Forms.Label
    Friend WithEvents pbTask As System.Windows.Forms.PictureBox
    Friend WithEvents pnlProgress As System.Windows.Forms.Panel
    Friend WithEvents pnlCancel As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button

End Class
