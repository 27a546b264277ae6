Imports KNFoundation

Public Class AboutWindow

    ''' <summary>
    ''' Combines the short and full bundle versions, so a short version of 2.1 and a full version of
    ''' 512 would give "Version 2.1 (512)".
    ''' </summary>
    Private _version As String = String.Format("Version {0} ({1})", KNBundle.MainBundle().ShortVersionString, KNBundle.MainBundle().Version)
    Private _companyName As String = My.Application.Info.CompanyName
    Private _ProductName As String = My.Application.Info.ProductName
    Private _copyright As String = "© Copyright 2003-2011 Northwind Apps Limited. All rights reserved. Logos and icons, including the application and toolbar icons are copyright Northwind Apps Ltd. and must not be used with out explict and express written permission. The .NET Framework is a registered trademark of Microsoft Corporation."

    ''' <summary>
    ''' Builds three lines joined with CRLF; the third is empty when iTunesController reports no
    ''' install. IIf returns Object, which is why ToString is called on the result.
    ''' </summary>
    Private _environment As String = "OS Version: " & Environment.OSVersion.ToString() & vbCrLf & ".NET Framework Version: " & Environment.Version.ToString() & vbCrLf & IIf(iTunesController.SharedInstance().iTunesIsInstalled(), "iTunes Version: " & iTunesController.SharedInstance().iTunesVersion(), "").ToString()

    ''' <summary>
    ''' Sets the link label to show the same product address that its click handler opens.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Me.linkLblMusicRescue.Text = "http://www.northwindapps.example/products/musicrescue/"
    End Sub

    Private Sub pnlButtons_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlButtons.Paint
        ' Only the panel's top pixel row holds the rule, so repaints elsewhere skip drawing. The
        ' line spans only the clip width: a clip with X=10 and Width=50 draws from x 10 to 60 at y
        ' 0.
        If (e.ClipRectangle.IntersectsWith(New Rectangle(0, 0, Me.pnlButtons.Width, 1))) Then
            e.Graphics.DrawLine(Pens.Gainsboro, e.ClipRectangle.X, 0, e.ClipRectangle.X + e.ClipRectangle.Width, 0)
        End If
    End Sub

    Private Sub AboutWindow_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        Dim startOffset As Integer = 40
        Dim startPosition As Integer = Me.pbMR.Left + Me.pbMR.Width
        Dim fontFamily As New FontFamily("Tahoma")

        Dim titleTextPath As New Drawing2D.GraphicsPath
        ' Style 1 is bold and 0 is regular. The title is shifted 3 pixels left of the other lines.
        titleTextPath.AddString(Me._ProductName, fontFamily, 1, 22.0F, New Point(startPosition - 3, startOffset), StringFormat.GenericDefault)
        Using titleBrush As New SolidBrush(Color.FromArgb(64, 64, 64))
            g.FillPath(titleBrush, titleTextPath)
        End Using
        titleTextPath.Dispose()

        Dim versionTextPath As New Drawing2D.GraphicsPath
        versionTextPath.AddString(Me._version, fontFamily, 0, 12.0F, New Point(startPosition, startOffset + 28), StringFormat.GenericDefault)
        Using versionBrush As New SolidBrush(Color.DimGray)
            g.FillPath(versionBrush, versionTextPath)
        End Using
        versionTextPath.Dispose()

        Dim textPath As New Drawing2D.GraphicsPath
        textPath.AddString(Me._copyright, fontFamily, 0, 10.0F, New Rectangle(startPosition, startOffset + 60, 275, 90), StringFormat.GenericDefault)
        Using textBrush As New SolidBrush(Color.Gray)
            g.FillPath(textBrush, textPath)
        End Using
        textPath.Dispose()

        Dim deviceTextPath As New Drawing2D.GraphicsPath
        deviceTextPath.AddString(Me._environment, fontFamily, 0, 10.0F, New Point(startPosition, startOffset + 155), StringFormat.GenericDefault)
        Using deviceBrush As New SolidBrush(Color.Gray)
            g.FillPath(deviceBrush, deviceTextPath)
        End Using
        deviceTextPath.Dispose()
        ' The font family is created and released again on every repaint.
        fontFamily.Dispose()
    End Sub

    Private Sub btnSupport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSupport.Click
        ' Any failure to launch the address is caught and ignored, so the dialog stays open.
        Try
            Process.Start("http://www.northwindapps.example/go?location=musicrescuesupport")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub linkLblMusicRescue_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkLblMusicRescue.LinkClicked
        Try
            Process.Start("http://www.northwindapps.example/products/musicrescue/")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub AboutWindow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Holding Alt while the dialog loads swaps the picture for an alternate image resource
        ' found by name beside this form's type.
        If My.Computer.Keyboard.AltKeyDown Then
            Me.pbMR.Image = New Bitmap(Me.GetType(), "iPodBlue.png")
        End If
    End Sub

    Private Sub btnLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLicense.Click
    End Sub
End Class
