<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CopyLogsWindow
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
        Me.tvLogs = New System.Windows.Forms.TreeView()
        Me.pnlLog = New System.Windows.Forms.Panel()
        Me.tvLines = New System.Windows.Forms.TreeView()
        Me.lblLogDetails = New System.Windows.Forms.Label()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.btnDeleteLog = New System.Windows.Forms.Button()
        Me.btnDeleteAll = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.pnlLog.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvLogs
        '
        Me.tvLogs.Dock = System.Windows.Forms.DockStyle.Left
        Me.tvLogs.HideSelection = False
        Me.tvLogs.Location = New System.Drawing.Point(0, 0)
        Me.tvLogs.Name = "tvLogs"
        Me.tvLogs.Size = New System.Drawing.Size(240, 380)
        Me.tvLogs.TabIndex = 0
        '
        'pnlLog
        '
        Me.pnlLog.Controls.Add(Me.tvLines)
        Me.pnlLog.Controls.Add(Me.lblLogDetails)
        Me.pnlLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLog.Location = New System.Drawing.Point(240, 0)
        Me.pnlLog.Name = "pnlLog"
        Me.pnlLog.Size = New System.Drawing.Size(400, 380)
        Me.pnlLog.TabIndex = 1
        '
        'tvLines
        '
        Me.tvLines.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvLines.Location = New System.Drawing.Point(0, 40)
        Me.tvLines.Name = "tvLines"
        Me.tvLines.ShowRootLines = False
        Me.tvLines.Size = New System.Drawing.Size(400, 340)
        Me.tvLines.TabIndex = 1
        '
        'lblLogDetails
        '
        Me.lblLogDetails.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblLogDetails.Location = New System.Drawing.Point(0, 0)
        Me.lblLogDetails.Name = "lblLogDetails"
        Me.lblLogDetails.Padding = New System.Windows.Forms.Padding(6, 4, 6, 4)
        Me.lblLogDetails.Size = New System.Drawing.Size(400, 40)
        Me.lblLogDetails.TabIndex = 0
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnDeleteLog)
        Me.pnlButtons.Controls.Add(Me.btnDeleteAll)
        Me.pnlButtons.Controls.Add(Me.btnClose)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 380)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(640, 40)
        Me.pnlButtons.TabIndex = 2
        '
        'btnDeleteLog
        '
        Me.btnDeleteLog.Location = New System.Drawing.Point(12, 9)
        Me.btnDeleteLog.Name = "btnDeleteLog"
        Me.btnDeleteLog.Size = New System.Drawing.Size(110, 23)
        Me.btnDeleteLog.TabIndex = 0
        Me.btnDeleteLog.Text = "&Delete Log"
        Me.btnDeleteLog.UseVisualStyleBackColor = True
        '
        'btnDeleteAll
        '
        Me.btnDeleteAll.Location = New System.Drawing.Point(128, 9)
        Me.btnDeleteAll.Name = "btnDeleteAll"
        Me.btnDeleteAll.Size = New System.Drawing.Size(160, 23)
        Me.btnDeleteAll.TabIndex = 1
        Me.btnDeleteAll.Text = "Delete &All Logs of iPod"
        Me.btnDeleteAll.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(538, 9)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(90, 23)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'CopyLogsWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(640, 420)
        Me.Controls.Add(Me.pnlLog)
        Me.Controls.Add(Me.tvLogs)
        Me.Controls.Add(Me.pnlButtons)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 300)
        Me.Name = "CopyLogsWindow"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Copy Logs"
        Me.pnlLog.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tvLogs As System.Windows.Forms.TreeView
    Friend WithEvents pnlLog As System.Windows.Forms.Panel
    Friend WithEvents tvLines As System.Windows.Forms.TreeView
    Friend WithEvents lblLogDetails As System.Windows.Forms.Label
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents btnDeleteLog As System.Windows.Forms.Button
    Friend WithEvents btnDeleteAll As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
