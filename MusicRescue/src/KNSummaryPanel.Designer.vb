<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNSummaryPanel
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
        Me.KnLSHButtonHeader = New KNControls.KNLeopardStyleHeaderButton()
        Me.SuspendLayout()
        '
        'KnLSHButtonHeader
        '
        Me.KnLSHButtonHeader.Borders = CType(9, KNControls.KNBorderFlags)
        Me.KnLSHButtonHeader.CustomEndColor = System.Drawing.Color.Empty
        Me.KnLSHButtonHeader.CustomStartColor = System.Drawing.Color.Empty
        Me.KnLSHButtonHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.KnLSHButtonHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KnLSHButtonHeader.Image = My.Resources.Resources.FollowLink
        Me.KnLSHButtonHeader.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.KnLSHButtonHeader.Location = New System.Drawing.Point(0, 0)
        Me.KnLSHButtonHeader.Name = "KnLSHButtonHeader"
        Me.KnLSHButtonHeader.Size = New System.Drawing.Size(139, 18)
        Me.KnLSHButtonHeader.Style = CType(0, KNControls.KNLeopardStyleHeaderButton.ButtonStyleEnum)
        Me.KnLSHButtonHeader.TabIndex = 0
        Me.KnLSHButtonHeader.Text = "Summary Change Button"
        Me.KnLSHButtonHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'KNSummaryPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.KnLSHButtonHeader)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Name = "KNSummaryPanel"
        Me.Size = New System.Drawing.Size(139, 154)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents KnLSHButtonHeader As KNControls.KNLeopardStyleHeaderButton
End Class
