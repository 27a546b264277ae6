<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KNSearchfield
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KNSearchfield))
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.ImageListIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.pbMagnifyingGlass = New System.Windows.Forms.PictureBox()
        Me.pbClear = New System.Windows.Forms.PictureBox()
        CType(Me.pbMagnifyingGlass, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbClear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtSearch
        '
        Me.txtSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSearch.BackColor = System.Drawing.Color.White
        Me.txtSearch.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSearch.Location = New System.Drawing.Point(20, 5)
        Me.txtSearch.Margin = New System.Windows.Forms.Padding(2)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(200, 14)
        Me.txtSearch.TabIndex = 0
        '
        'ImageListIcons
        '
        Me.ImageListIcons.ImageStream = CType(resources.GetObject("ImageListIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListIcons.Images.SetKeyName(0, "magnifying-glass.png")
        Me.ImageListIcons.Images.SetKeyName(1, "close.png")
        Me.ImageListIcons.Images.SetKeyName(2, "closedark.png")
        '
        'pbMagnifyingGlass
        '
        Me.pbMagnifyingGlass.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.pbMagnifyingGlass.BackColor = System.Drawing.Color.White
        Me.pbMagnifyingGlass.Location = New System.Drawing.Point(5, 6)
        Me.pbMagnifyingGlass.Margin = New System.Windows.Forms.Padding(0)
        Me.pbMagnifyingGlass.Name = "pbMagnifyingGlass"
        Me.pbMagnifyingGlass.Size = New System.Drawing.Size(14, 14)
        Me.pbMagnifyingGlass.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbMagnifyingGlass.TabIndex = 2
        Me.pbMagnifyingGlass.TabStop = False
        '
        'pbClear
        '
        Me.pbClear.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.pbClear.BackColor = System.Drawing.Color.White
        Me.pbClear.Location = New System.Drawing.Point(222, 6)
        Me.pbClear.Margin = New System.Windows.Forms.Padding(2)
        Me.pbClear.Name = "pbClear"
        Me.pbClear.Size = New System.Drawing.Size(14, 14)
        Me.pbClear.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbClear.TabIndex = 3
        Me.pbClear.TabStop = False
        Me.pbClear.Visible = False
        '
        'KNSearchfield
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.pbClear)
        Me.Controls.Add(Me.pbMagnifyingGlass)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "KNSearchfield"
        Me.Size = New System.Drawing.Size(240, 23)
        CType(Me.pbMagnifyingGlass, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbClear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents ImageListIcons As System.Windows.Forms.ImageList
    Friend WithEvents pbMagnifyingGlass As System.Windows.Forms.PictureBox
    Friend WithEvents pbClear As System.Windows.Forms.PictureBox

End Class
