<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNLicenseSummary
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KNLicenseSummary))
        Me.pbRosette = New System.Windows.Forms.PictureBox()
        Me.lblLicenseStatus = New System.Windows.Forms.Label()
        CType(Me.pbRosette, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbRosette
        '
        Me.pbRosette.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbRosette.Image = CType(resources.GetObject("pbRosette.Image"), System.Drawing.Image)
        Me.pbRosette.Location = New System.Drawing.Point(0, 0)
        Me.pbRosette.Margin = New System.Windows.Forms.Padding(2)
        Me.pbRosette.Name = "pbRosette"
        Me.pbRosette.Size = New System.Drawing.Size(180, 127)
        Me.pbRosette.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbRosette.TabIndex = 0
        Me.pbRosette.TabStop = False
        '
        'lblLicenseStatus
        '
        Me.lblLicenseStatus.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblLicenseStatus.Location = New System.Drawing.Point(0, 127)
        Me.lblLicenseStatus.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLicenseStatus.Name = "lblLicenseStatus"
        Me.lblLicenseStatus.Size = New System.Drawing.Size(180, 53)
        Me.lblLicenseStatus.TabIndex = 1
        Me.lblLicenseStatus.Text = "License status unknown"
        Me.lblLicenseStatus.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'KNLicenseSummary
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.pbRosette)
        Me.Controls.Add(Me.lblLicenseStatus)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "KNLicenseSummary"
        Me.Size = New System.Drawing.Size(180, 180)
        CType(Me.pbRosette, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pbRosette As System.Windows.Forms.PictureBox
    Friend WithEvents lblLicenseStatus As System.Windows.Forms.Label

End Class
