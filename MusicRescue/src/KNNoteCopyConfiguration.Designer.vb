<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNNoteCopyConfiguration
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
        Me.lblCopyTo = New System.Windows.Forms.Label()
        Me.KnCopyToCombo1 = New MusicRescue.KNCopyToCombo()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.SuspendLayout()
        '
        'lblCopyTo
        '
        Me.lblCopyTo.AutoSize = True
        Me.lblCopyTo.Location = New System.Drawing.Point(18, 18)
        Me.lblCopyTo.Name = "lblCopyTo"
        Me.lblCopyTo.Size = New System.Drawing.Size(78, 13)
        Me.lblCopyTo.TabIndex = 0
        Me.lblCopyTo.Text = "Copy Notes to:"
        '
        'KnCopyToCombo1
        '
        Me.KnCopyToCombo1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KnCopyToCombo1.FormattingEnabled = True
        Me.KnCopyToCombo1.Location = New System.Drawing.Point(126, 14)
        Me.KnCopyToCombo1.Name = "KnCopyToCombo1"
        Me.KnCopyToCombo1.Size = New System.Drawing.Size(300, 24)
        Me.KnCopyToCombo1.TabIndex = 1
        '
        'KNNoteCopyConfiguration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.KnCopyToCombo1)
        Me.Controls.Add(Me.lblCopyTo)
        Me.Name = "KNNoteCopyConfiguration"
        Me.Size = New System.Drawing.Size(450, 60)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCopyTo As System.Windows.Forms.Label
    Friend WithEvents KnCopyToCombo1 As MusicRescue.KNCopyToCombo
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog

End Class
