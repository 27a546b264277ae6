<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNQRWelcome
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
        Me.lblWelcome = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblWelcome
        '
        Me.lblWelcome.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWelcome.Name = "lblWelcome"
        Me.lblWelcome.TabIndex = 0
        Me.lblWelcome.Text = "Quick Recover copies everything on this iPod to your computer in a few steps." & vbCrLf & vbCrLf & "First choose the kinds of media to recover, then where each kind is copied to. A summary is shown before anything is copied." & vbCrLf & vbCrLf & "Click Continue to begin."
        Me.Controls.Add(Me.lblWelcome)
        '
        'KNQRWelcome
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Name = "KNQRWelcome"
        Me.Padding = New System.Windows.Forms.Padding(20, 10, 20, 10)
        Me.Size = New System.Drawing.Size(460, 252)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblWelcome As System.Windows.Forms.Label

End Class
