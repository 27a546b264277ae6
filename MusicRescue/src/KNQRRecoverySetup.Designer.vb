<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNQRRecoverySetup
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
        Me.lblChoose = New System.Windows.Forms.Label()
        Me.clbTasks = New System.Windows.Forms.CheckedListBox()
        Me.pnlCopyTo = New System.Windows.Forms.Panel()
        Me.lblDestination = New System.Windows.Forms.Label()
        Me.btnChoose = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.pnlCopyTo.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblChoose
        '
        Me.lblChoose.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblChoose.Name = "lblChoose"
        Me.lblChoose.Size = New System.Drawing.Size(420, 30)
        Me.lblChoose.TabIndex = 0
        Me.lblChoose.Text = "Choose the media to recover:"
        '
        'clbTasks
        '
        Me.clbTasks.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.clbTasks.CheckOnClick = True
        Me.clbTasks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clbTasks.Name = "clbTasks"
        Me.clbTasks.TabIndex = 1
        '
        'pnlCopyTo
        '
        Me.pnlCopyTo.Controls.Add(Me.lblDestination)
        Me.pnlCopyTo.Controls.Add(Me.btnChoose)
        Me.pnlCopyTo.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlCopyTo.Name = "pnlCopyTo"
        Me.pnlCopyTo.Size = New System.Drawing.Size(420, 30)
        Me.pnlCopyTo.TabIndex = 2
        '
        'lblDestination
        '
        Me.lblDestination.AutoEllipsis = True
        Me.lblDestination.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDestination.Name = "lblDestination"
        Me.lblDestination.Text = "Copy everything to one folder:"
        Me.lblDestination.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnChoose
        '
        Me.btnChoose.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnChoose.Name = "btnChoose"
        Me.btnChoose.Size = New System.Drawing.Size(85, 30)
        Me.btnChoose.TabIndex = 0
        Me.btnChoose.Text = "C&hoose..."
        Me.btnChoose.UseVisualStyleBackColor = True
        Me.Controls.Add(Me.clbTasks)
        Me.Controls.Add(Me.pnlCopyTo)
        Me.Controls.Add(Me.lblChoose)
        '
        'KNQRRecoverySetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Name = "KNQRRecoverySetup"
        Me.Padding = New System.Windows.Forms.Padding(20, 10, 20, 10)
        Me.Size = New System.Drawing.Size(460, 252)
        Me.pnlCopyTo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblChoose As System.Windows.Forms.Label
    Friend WithEvents clbTasks As System.Windows.Forms.CheckedListBox
    Friend WithEvents pnlCopyTo As System.Windows.Forms.Panel
    Friend WithEvents lblDestination As System.Windows.Forms.Label
    Friend WithEvents btnChoose As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog

End Class
