<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TaskDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.PanelBody = New System.Windows.Forms.Panel()
        Me.pbIcon = New System.Windows.Forms.PictureBox()
        Me.lblMainInstruction = New System.Windows.Forms.Label()
        Me.lblContent = New System.Windows.Forms.Label()
        Me.PanelButtons = New System.Windows.Forms.Panel()
        Me.chkRemember = New System.Windows.Forms.CheckBox()
        Me.btnButton1 = New System.Windows.Forms.Button()
        Me.btnButton2 = New System.Windows.Forms.Button()
        Me.btnButton3 = New System.Windows.Forms.Button()
        Me.PanelBody.SuspendLayout()
        CType(Me.pbIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBody
        '
        Me.PanelBody.BackColor = System.Drawing.Color.White
        Me.PanelBody.Controls.Add(Me.lblContent)
        Me.PanelBody.Controls.Add(Me.lblMainInstruction)
        Me.PanelBody.Controls.Add(Me.pbIcon)
        Me.PanelBody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBody.Location = New System.Drawing.Point(0, 0)
        Me.PanelBody.Name = "PanelBody"
        Me.PanelBody.Size = New System.Drawing.Size(480, 110)
        Me.PanelBody.TabIndex = 0
        '
        'pbIcon
        '
        Me.pbIcon.Location = New System.Drawing.Point(14, 14)
        Me.pbIcon.Name = "pbIcon"
        Me.pbIcon.Size = New System.Drawing.Size(32, 32)
        Me.pbIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbIcon.TabIndex = 0
        Me.pbIcon.TabStop = False
        '
        'lblMainInstruction
        '
        Me.lblMainInstruction.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMainInstruction.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblMainInstruction.Location = New System.Drawing.Point(58, 14)
        Me.lblMainInstruction.Name = "lblMainInstruction"
        Me.lblMainInstruction.Size = New System.Drawing.Size(406, 20)
        Me.lblMainInstruction.TabIndex = 1
        '
        'lblContent
        '
        Me.lblContent.Location = New System.Drawing.Point(58, 44)
        Me.lblContent.Name = "lblContent"
        Me.lblContent.Size = New System.Drawing.Size(406, 50)
        Me.lblContent.TabIndex = 2
        '
        'PanelButtons
        '
        Me.PanelButtons.Controls.Add(Me.btnButton3)
        Me.PanelButtons.Controls.Add(Me.btnButton2)
        Me.PanelButtons.Controls.Add(Me.btnButton1)
        Me.PanelButtons.Controls.Add(Me.chkRemember)
        Me.PanelButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelButtons.Location = New System.Drawing.Point(0, 110)
        Me.PanelButtons.Name = "PanelButtons"
        Me.PanelButtons.Size = New System.Drawing.Size(480, 44)
        Me.PanelButtons.TabIndex = 1
        '
        'chkRemember
        '
        Me.chkRemember.AutoSize = True
        Me.chkRemember.Location = New System.Drawing.Point(14, 14)
        Me.chkRemember.Name = "chkRemember"
        Me.chkRemember.Size = New System.Drawing.Size(110, 17)
        Me.chkRemember.TabIndex = 3
        Me.chkRemember.Text = "&Remember choice"
        Me.chkRemember.UseVisualStyleBackColor = True
        Me.chkRemember.Visible = False
        '
        'btnButton1
        '
        Me.btnButton1.Location = New System.Drawing.Point(186, 10)
        Me.btnButton1.Name = "btnButton1"
        Me.btnButton1.Size = New System.Drawing.Size(88, 24)
        Me.btnButton1.TabIndex = 0
        Me.btnButton1.Text = "&OK"
        Me.btnButton1.UseVisualStyleBackColor = True
        '
        'btnButton2
        '
        Me.btnButton2.Location = New System.Drawing.Point(282, 10)
        Me.btnButton2.Name = "btnButton2"
        Me.btnButton2.Size = New System.Drawing.Size(88, 24)
        Me.btnButton2.TabIndex = 1
        Me.btnButton2.Text = "&Cancel"
        Me.btnButton2.UseVisualStyleBackColor = True
        '
        'btnButton3
        '
        Me.btnButton3.Location = New System.Drawing.Point(378, 10)
        Me.btnButton3.Name = "btnButton3"
        Me.btnButton3.Size = New System.Drawing.Size(88, 24)
        Me.btnButton3.TabIndex = 2
        Me.btnButton3.Text = "&Ignore"
        Me.btnButton3.UseVisualStyleBackColor = True
        '
        'TaskDialog
        '
        Me.AcceptButton = Me.btnButton1
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(480, 154)
        Me.Controls.Add(Me.PanelBody)
        Me.Controls.Add(Me.PanelButtons)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TaskDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Music Rescue"
        Me.PanelBody.ResumeLayout(False)
        CType(Me.pbIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelButtons.ResumeLayout(False)
        Me.PanelButtons.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBody As System.Windows.Forms.Panel
    Friend WithEvents pbIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lblMainInstruction As System.Windows.Forms.Label
    Friend WithEvents lblContent As System.Windows.Forms.Label
    Friend WithEvents PanelButtons As System.Windows.Forms.Panel
    Friend WithEvents chkRemember As System.Windows.Forms.CheckBox
    Friend WithEvents btnButton1 As System.Windows.Forms.Button
    Friend WithEvents btnButton2 As System.Windows.Forms.Button
    Friend WithEvents btnButton3 As System.Windows.Forms.Button
End Class
