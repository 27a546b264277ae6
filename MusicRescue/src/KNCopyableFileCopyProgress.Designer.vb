<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNCopyableFileCopyProgress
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
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblFilename = New System.Windows.Forms.Label()
        Me.LblTimeLbl = New System.Windows.Forms.Label()
        Me.lblNumbers = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(2, 45)
        Me.ProgressBar1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(430, 11)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBar1.TabIndex = 0
        Me.ProgressBar1.Value = 1
        '
        'lblFilename
        '
        Me.lblFilename.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFilename.AutoEllipsis = True
        Me.lblFilename.Location = New System.Drawing.Point(2, 25)
        Me.lblFilename.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblFilename.Name = "lblFilename"
        Me.lblFilename.Size = New System.Drawing.Size(430, 14)
        Me.lblFilename.TabIndex = 2
        '
        'LblTimeLbl
        '
        Me.LblTimeLbl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblTimeLbl.Location = New System.Drawing.Point(0, 58)
        Me.LblTimeLbl.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblTimeLbl.Name = "LblTimeLbl"
        Me.LblTimeLbl.Size = New System.Drawing.Size(432, 19)
        Me.LblTimeLbl.TabIndex = 2
        Me.LblTimeLbl.Text = "Time remaining:"
        Me.LblTimeLbl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNumbers
        '
        Me.lblNumbers.AutoEllipsis = True
        Me.lblNumbers.AutoSize = True
        Me.lblNumbers.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumbers.Location = New System.Drawing.Point(2, 6)
        Me.lblNumbers.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblNumbers.Name = "lblNumbers"
        Me.lblNumbers.Size = New System.Drawing.Size(0, 15)
        Me.lblNumbers.TabIndex = 3
        '
        'KNCopyableFileCopyProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.lblNumbers)
        Me.Controls.Add(Me.LblTimeLbl)
        Me.Controls.Add(Me.lblFilename)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Name = "KNCopyableFileCopyProgress"
        Me.Size = New System.Drawing.Size(434, 79)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblFilename As System.Windows.Forms.Label
    Friend WithEvents LblTimeLbl As System.Windows.Forms.Label
    Friend WithEvents lblNumbers As System.Windows.Forms.Label

End Class
