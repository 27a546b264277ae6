<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNQRCopyComplete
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
        Me.lblResult = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblResult
        '
        Me.lblResult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblResult.Name = "lblResult"
        Me.lblResult.TabIndex = 0
        Me.Controls.Add(Me.lblResult)
        '
        'KNQRCopyComplete
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Name = "KNQRCopyComplete"
        Me.Padding = New System.Windows.Forms.Padding(20, 10, 20, 10)
        Me.Size = New System.Drawing.Size(460, 252)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblResult As System.Windows.Forms.Label

End Class
