<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ErrorForm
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
        Me.pbHeader = New System.Windows.Forms.PictureBox()
        Me.PanelBody = New System.Windows.Forms.Panel()
        Me.LabelBody = New System.Windows.Forms.Label()
        Me.PanelHeader = New System.Windows.Forms.Panel()
        Me.LabelTitle = New System.Windows.Forms.Label()
        Me.PanelIcon = New System.Windows.Forms.Panel()
        Me.pbIcon = New System.Windows.Forms.PictureBox()
        Me.PanelButtons = New System.Windows.Forms.Panel()
        Me.TableButtonLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        CType(Me.pbHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelBody.SuspendLayout()
        Me.PanelHeader.SuspendLayout()
        Me.PanelIcon.SuspendLayout()
        CType(Me.pbIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelButtons.SuspendLayout()
        Me.TableButtonLayout.SuspendLayout()
        Me.SuspendLayout()
        '
        'pbHeader
        '
        Me.pbHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pbHeader.Location = New System.Drawing.Point(0, 0)
        Me.pbHeader.Name = "pbHeader"
        Me.pbHeader.Size = New System.Drawing.Size(539, 0)
        Me.pbHeader.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbHeader.TabIndex = 1
        Me.pbHeader.TabStop = False
        '
        'PanelBody
        '
        Me.PanelBody.BackColor = System.Drawing.Color.White
        Me.PanelBody.Controls.Add(Me.LabelBody)
        Me.PanelBody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBody.Location = New System.Drawing.Point(60, 60)
        Me.PanelBody.Name = "PanelBody"
        Me.PanelBody.Padding = New System.Windows.Forms.Padding(0, 0, 10, 10)
        Me.PanelBody.Size = New System.Drawing.Size(479, 89)
        Me.PanelBody.TabIndex = 7
        '
        'LabelBody
        '
        Me.LabelBody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelBody.Location = New System.Drawing.Point(0, 0)
        Me.LabelBody.Name = "LabelBody"
        Me.LabelBody.Size = New System.Drawing.Size(469, 79)
        Me.LabelBody.TabIndex = 2
        Me.LabelBody.Text = "Music Rescue has become unstable and may be about to terminate.  To assist us to " &
    "trace this problem please report this bug including a description of what you we" &
    "re doing when the error was triggered."
        '
        'PanelHeader
        '
        Me.PanelHeader.BackColor = System.Drawing.Color.White
        Me.PanelHeader.Controls.Add(Me.LabelTitle)
        Me.PanelHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelHeader.Location = New System.Drawing.Point(60, 0)
        Me.PanelHeader.Name = "PanelHeader"
        Me.PanelHeader.Padding = New System.Windows.Forms.Padding(0, 15, 10, 10)
        Me.PanelHeader.Size = New System.Drawing.Size(479, 60)
        Me.PanelHeader.TabIndex = 5
        '
        'LabelTitle
        '
        Me.LabelTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTitle.Location = New System.Drawing.Point(0, 15)
        Me.LabelTitle.Name = "LabelTitle"
        Me.LabelTitle.Size = New System.Drawing.Size(469, 35)
        Me.LabelTitle.TabIndex = 1
        Me.LabelTitle.Text = "Music Rescue has encountered a serious error"
        Me.LabelTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelIcon
        '
        Me.PanelIcon.BackColor = System.Drawing.Color.White
        Me.PanelIcon.Controls.Add(Me.pbIcon)
        Me.PanelIcon.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelIcon.Location = New System.Drawing.Point(0, 0)
        Me.PanelIcon.Name = "PanelIcon"
        Me.PanelIcon.Size = New System.Drawing.Size(60, 149)
        Me.PanelIcon.TabIndex = 6
        '
        'pbIcon
        '
        Me.pbIcon.Location = New System.Drawing.Point(18, 18)
        Me.pbIcon.Name = "pbIcon"
        Me.pbIcon.Size = New System.Drawing.Size(32, 32)
        Me.pbIcon.TabIndex = 0
        Me.pbIcon.TabStop = False
        '
        'PanelButtons
        '
        Me.PanelButtons.Controls.Add(Me.TableButtonLayout)
        Me.PanelButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelButtons.Location = New System.Drawing.Point(0, 149)
        Me.PanelButtons.Name = "PanelButtons"
        Me.PanelButtons.Padding = New System.Windows.Forms.Padding(5, 6, 5, 5)
        Me.PanelButtons.Size = New System.Drawing.Size(539, 41)
        Me.PanelButtons.TabIndex = 8
        '
        'TableButtonLayout
        '
        Me.TableButtonLayout.ColumnCount = 4
        Me.TableButtonLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableButtonLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableButtonLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableButtonLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableButtonLayout.Controls.Add(Me.Button1, 3, 0)
        Me.TableButtonLayout.Controls.Add(Me.Button2, 2, 0)
        Me.TableButtonLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableButtonLayout.Location = New System.Drawing.Point(5, 6)
        Me.TableButtonLayout.Name = "TableButtonLayout"
        Me.TableButtonLayout.RowCount = 1
        Me.TableButtonLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableButtonLayout.Size = New System.Drawing.Size(529, 30)
        Me.TableButtonLayout.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button1.Location = New System.Drawing.Point(399, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(127, 24)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "&Report"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button2.Location = New System.Drawing.Point(267, 3)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(126, 24)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "&Close"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'ErrorForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(539, 190)
        Me.Controls.Add(Me.PanelBody)
        Me.Controls.Add(Me.PanelHeader)
        Me.Controls.Add(Me.PanelIcon)
        Me.Controls.Add(Me.pbHeader)
        Me.Controls.Add(Me.PanelButtons)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ErrorForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Music Rescue 4"
        CType(Me.pbHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelBody.ResumeLayout(False)
        Me.PanelHeader.ResumeLayout(False)
        Me.PanelIcon.ResumeLayout(False)
        CType(Me.pbIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelButtons.ResumeLayout(False)
        Me.TableButtonLayout.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pbHeader As System.Windows.Forms.PictureBox
    Friend WithEvents PanelBody As System.Windows.Forms.Panel
    Friend WithEvents LabelBody As System.Windows.Forms.Label
    Friend WithEvents PanelHeader As System.Windows.Forms.Panel
    Friend WithEvents LabelTitle As System.Windows.Forms.Label
    Friend WithEvents PanelIcon As System.Windows.Forms.Panel
    Friend WithEvents pbIcon As System.Windows.Forms.PictureBox
    Friend WithEvents PanelButtons As System.Windows.Forms.Panel
    Friend WithEvents TableButtonLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
