<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNQRSummary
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
        Me.lblSummary = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblSummary
        '
        Me.lblSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSummary.Name = "lblSummary"
        Me.lblSummary.TabIndex = 0
        Me.Controls.Add(Me.lblSummary)
        '
        'KNQRSummary
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Name = "KNQRSummary"
        Me.Padding = New System.Windows.Forms.Padding(20, 10, 20, 10)
        Me.Size = New System.Drawing.Size(460, 252)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblSummary As System.Windows.Forms.Label

End Class
