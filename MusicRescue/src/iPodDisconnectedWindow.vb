' Draws a form with rounded corners and, on each repaint, a line drawing placed on it: a rounded
' body holding a screen inset and two concentric circles, with a thick grey circle and slash over
' it. Each figure is built as a GraphicsPath or rectangle and drawn in a faint dark pen offset one
' pixel right and down as a shadow, and in a white outline pen. The paths and pens are disposed
' before the handler returns.
Imports System.Drawing.Drawing2D

Public Class iPodDisconnectedWindow

    Private Sub frmDisconnected_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' All geometry comes from the current Width and Height, so the outline and the drawing follow
    ''' any resize at the next repaint.
    ''' </summary>
    Private Sub frmDisconnected_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim base As New GraphicsPath()
        Dim shape As GraphicsPath
        Dim drop As GraphicsPath
        Dim thebase As Rectangle
        Dim drop2 As Rectangle
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        'Setting base (rounded rectangle)
        base.StartFigure()
        ' Each corner is an arc in a 45-pixel square, a radius of 22.5, joined by straight edges.
        ' The arcs go top-left, top-right, bottom-right, bottom-left, and the closed path becomes
        ' the form's Region, which clips the form to the rounded shape.
        base.AddArc(New Rectangle(0, 0, 45, 45), 180, 90)
        base.AddLine(45, 0, Me.Width - 45, 0)
        base.AddArc(New Rectangle(Me.Width - 45, 0, 45, 45), -90, 90)
        base.AddLine(Me.Width, 20, Me.Width, Me.Height - 45)
        base.AddArc(New Rectangle(Me.Width - 45, Me.Height - 45, 45, 45), 0, 90)
        base.AddLine(Me.Width - 45, Me.Height, 45, Me.Height)
        base.AddArc(New Rectangle(0, Me.Height - 45, 45, 45), 90, 90)
        base.CloseFigure()
        'Setting region
        Me.Region = New Region(base)
        'Disposing base
        base.Dispose()
        'Drawing background
        Me.BackColor = Color.DimGray
        'Making drop shape
        shape = New Drawing2D.GraphicsPath
        drop = New Drawing2D.GraphicsPath
        ' The 100 by 150 body is centred horizontally, with its top 100 pixels above the form's
        ' middle. For a 400 by 300 form this gives Left 150 and Top 50. CInt rounds a halved odd
        ' size to even, so a width of 401 gives 200.5, which becomes 200.
        thebase = New Rectangle(CInt(Me.Width / 2) - 50, CInt(Me.Height / 2) - 100, 100, 150)
        ' Same size as the body but one pixel right and down, so the shadow outline shows along
        ' the right and bottom edges.
        drop2 = New Rectangle(CInt(Me.Width / 2) - 49, CInt(Me.Height / 2) - 99, 100, 150)
        'Making pens
        Dim outlinePen As New Pen(Color.FromArgb(200, 255, 255, 255), 1.5)
        Dim ol2pen As New Pen(Color.FromArgb(50, 50, 50, 50), 2)
        'Drop shadow
        drop.StartFigure()
        ' Ten-pixel corner arcs (radius 5) joined by straight edges. The screen paths below follow
        ' the same pattern with five-pixel arcs.
        drop.AddArc(drop2.Left, drop2.Top, 10, 10, 180, 90)
        drop.AddLine(drop2.Left + 10, drop2.Top, drop2.Left + drop2.Width - 10, drop2.Top)
        drop.AddArc(drop2.Left + drop2.Width - 10, drop2.Top, 10, 10, -90, 90)
        drop.AddLine(drop2.Left + drop2.Width, drop2.Top + 10, drop2.Left + drop2.Width, drop2.Height - 20)
        drop.AddArc(drop2.Left + drop2.Width - 10, drop2.Top + drop2.Height - 10, 10, 10, 0, 90)
        drop.AddLine(drop2.Left + drop2.Width - 10, drop2.Top + drop2.Height, drop2.Left + 10, drop2.Top + drop2.Height)
        drop.AddArc(drop2.Left, drop2.Top + drop2.Height - 10, 10, 10, 90, 90)
        drop.AddLine(drop2.Left, drop2.Top + drop2.Height - 10, drop2.Left, drop2.Top + 10)
        drop.CloseFigure()
        'Actual drop
        shape.StartFigure()
        shape.AddArc(thebase.Left, thebase.Top, 10, 10, 180, 90)
        shape.AddLine(thebase.Left + 10, thebase.Top, thebase.Left + thebase.Width - 10, thebase.Top)
        shape.AddArc(thebase.Left + thebase.Width - 10, thebase.Top, 10, 10, -90, 90)
        shape.AddLine(thebase.Left + thebase.Width, thebase.Top + 10, thebase.Left + thebase.Width, thebase.Height - 20)
        shape.AddArc(thebase.Left + thebase.Width - 10, thebase.Top + thebase.Height - 10, 10, 10, 0, 90)
        shape.AddLine(thebase.Left + thebase.Width - 10, thebase.Top + thebase.Height, thebase.Left + 10, thebase.Top + thebase.Height)
        shape.AddArc(thebase.Left, thebase.Top + thebase.Height - 10, 10, 10, 90, 90)
        shape.AddLine(thebase.Left, thebase.Top + thebase.Height - 10, thebase.Left, thebase.Top + 10)
        shape.CloseFigure()
        'Drawing to screen and disposing
        'border//////////////////////////////////////////////////////
        Dim screen1 As New GraphicsPath
        Dim screen2 As New GraphicsPath
        ' The screen inset sits 5 pixels inside the body's top-left corner, is 10 narrower than
        ' the body and 60 tall. With the example body it spans 155 to 245 across and 55 to 115
        ' down.
        Dim srect As New Rectangle(thebase.Left + 5, thebase.Top + 5, thebase.Width - 10, 60)
        Dim srect2 As New Rectangle(thebase.Left + 6, thebase.Top + 6, thebase.Width - 10, 60)
        screen1.StartFigure()
        screen1.AddArc(srect.Left, srect.Top, 5, 5, 180, 90)
        screen1.AddLine(srect.Left + 5, srect.Top, srect.Left + srect.Width - 5, srect.Top)
        screen1.AddArc(srect.Left + srect.Width - 5, srect.Top, 5, 5, -90, 90)
        screen1.AddLine(srect.Left + srect.Width, srect.Top + 5, srect.Left + srect.Width, srect.Height - 10)
        screen1.AddArc(srect.Left + srect.Width - 5, srect.Top + srect.Height - 5, 5, 5, 0, 90)
        screen1.AddLine(srect.Left + srect.Width - 5, srect.Top + srect.Height, srect.Left + 5, srect.Top + srect.Height)
        screen1.AddArc(srect.Left, srect.Top + srect.Height - 5, 5, 5, 90, 90)
        screen1.AddLine(srect.Left, srect.Top + srect.Height - 5, srect.Left, srect.Top + 5)
        screen1.CloseFigure()
        'shadow////////////////////////////////////////////////////////
        screen2.StartFigure()
        screen2.AddArc(srect2.Left, srect2.Top, 5, 5, 180, 90)
        screen2.AddLine(srect2.Left + 5, srect2.Top, srect2.Left + srect2.Width - 5, srect2.Top)
        screen2.AddArc(srect2.Left + srect2.Width - 5, srect2.Top, 5, 5, -90, 90)
        screen2.AddLine(srect2.Left + srect2.Width, srect2.Top + 5, srect2.Left + srect2.Width, srect2.Height - 10)
        screen2.AddArc(srect2.Left + srect2.Width - 5, srect2.Top + srect2.Height - 5, 5, 5, 0, 90)
        screen2.AddLine(srect2.Left + srect2.Width - 5, srect2.Top + srect2.Height, srect2.Left + 5, srect2.Top + srect2.Height)
        screen2.AddArc(srect2.Left, srect2.Top + srect2.Height - 5, 5, 5, 90, 90)
        screen2.AddLine(srect2.Left, srect2.Top + srect2.Height - 5, srect2.Left, srect2.Top + 5)
        screen2.CloseFigure()
        'Making ring pen
        Dim ring As New Pen(Color.FromArgb(255, 155, 155, 155), 15)
        'Dimensions
        Dim container As New Rectangle(CInt(thebase.Left + thebase.Width / 2 - 30), thebase.Top + (thebase.Height - 72), 60, 60)
        Dim container2 As New Rectangle(CInt(thebase.Left + thebase.Width / 2 - 29), thebase.Top + (thebase.Height - 71), 60, 60)
        ' The small circle is 20 across and centred in the larger one, at 190 to 210 by 148 to 168
        ' in the example.
        Dim containsircler As New Rectangle(CInt(container.Left + container.Width / 2 - 10), CInt(container.Top + container.Height / 2 - 10), 20, 20)
        Dim containersircler2 As New Rectangle(CInt(container.Left + container.Width / 2 - 9), CInt(container.Top + container.Height / 2 - 9), 20, 20)
        'Actual drawing
        e.Graphics.DrawEllipse(ring, CInt(thebase.Left + thebase.Width / 2 - 90), CInt(thebase.Top + thebase.Height / 2 - 90), 180, 180)
        ' The slash runs from the body's bottom-left corner to its top-right, (150, 200) to (250,
        ' 50) in the example. It is drawn before the outlines, so they appear over it.
        e.Graphics.DrawLine(ring, thebase.Left, thebase.Top + thebase.Height, thebase.Left + thebase.Width, thebase.Top)
        ' The shadow is drawn first, then the outline, so the white outline lies on top where the
        ' two overlap.
        e.Graphics.DrawPath(ol2pen, drop)
        e.Graphics.DrawPath(outlinePen, shape)
        drop.Dispose()
        shape.Dispose()
        e.Graphics.DrawPath(outlinePen, screen1)
        e.Graphics.DrawPath(ol2pen, screen2)
        screen1.Dispose()
        screen2.Dispose()
        e.Graphics.DrawEllipse(ol2pen, container2)
        e.Graphics.DrawEllipse(outlinePen, container)
        e.Graphics.DrawEllipse(ol2pen, containersircler2)
        e.Graphics.DrawEllipse(outlinePen, containsircler)
        ' The pens are disposed only here, after the last ellipse, because every earlier figure
        ' shares them.
        outlinePen.Dispose()
        ol2pen.Dispose()
        ring.Dispose()
    End Sub

End Class
