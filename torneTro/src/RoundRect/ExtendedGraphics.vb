' Shared helpers that build a rounded-rectangle GraphicsPath and then fill it or stroke it. Every
' fill and draw overload gets its outline from GetRoundedRect. GetRoundedRect returns a plain
' rectangle for radii of 0 or less, and hands off to GetCapsule when a radius reaches half the
' shorter side. The Integer overloads widen their arguments to Single and forward them. The Single
' overloads return without drawing when g is Nothing, and they dispose the path and any brush they
' create.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Namespace RoundRect
Public NotInheritable Class ExtendedGraphics

    ''' <summary>
    ''' Integer coordinates are widened to Single and forwarded to the Single overload.
    ''' </summary>
    Public Shared Sub FillRoundRectangle(ByVal g As Graphics, ByVal brush As Brush, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, _
     ByVal height As Integer, ByVal radiusX As Integer, ByVal radiusY As Integer)
        FillRoundRectangle(g, brush, CSng(x), CSng(y), CSng(width), CSng(height), _
         CSng(radiusX), CSng(radiusY))
    End Sub

    ''' <summary>
    ''' Fills with the caller's brush, which is not disposed here; only the path built here is
    ''' disposed.
    ''' </summary>
    Public Shared Sub FillRoundRectangle(ByVal g As Graphics, ByVal brush As Brush, ByVal x As Single, ByVal y As Single, ByVal width As Single, _
     ByVal height As Single, ByVal radiusX As Single, ByVal radiusY As Single)
        If g Is Nothing Then
            Exit Sub
        End If

        Dim rect As Drawing.RectangleF = New Drawing.RectangleF(x, y, width, height)
        Dim path As GraphicsPath = GetRoundedRect(rect, radiusX, radiusY)
        g.FillPath(brush, path)
        path.Dispose()
    End Sub

    ''' <summary>
    ''' The LinearGradientBrush spans the bounding rectangle, so the blend runs across the whole box
    ''' and the path clips it to the rounded outline. Box passes the same colour twice to get a
    ''' solid fill.
    ''' </summary>
    Public Shared Sub FillRoundRectangle(ByVal g As Graphics, ByVal x As Single, ByVal y As Single, ByVal width As Single, _
     ByVal height As Single, ByVal radiusX As Single, ByVal radiusY As Single, ByVal Color1 As Color, ByVal Color2 As Color, _
      ByVal FillType As Drawing2D.LinearGradientMode)
        If g Is Nothing Then
            Exit Sub
        End If

        Dim rect As Drawing.RectangleF = New Drawing.RectangleF(x, y, width, height)
        Dim path As GraphicsPath = GetRoundedRect(rect, radiusX, radiusY)
        Dim gradient As New LinearGradientBrush(rect, Color1, Color2, FillType)
        g.FillPath(gradient, path)
        gradient.Dispose()
        path.Dispose()
    End Sub

    Public Shared Sub FillRoundRectangle(ByVal g As Graphics, ByVal x As Single, ByVal y As Single, ByVal width As Single, _
     ByVal height As Single, ByVal radiusX As Single, ByVal radiusY As Single, ByVal Color1 As Color, ByVal Color2 As Color, _
      Optional ByVal iGradStartX As Integer = 1, Optional ByVal iGradStartY As Integer = 1)
        If g Is Nothing Then
            Exit Sub
        End If

        Dim rect As Drawing.RectangleF = New Drawing.RectangleF(x, y, width, height)
        Dim path As GraphicsPath = GetRoundedRect(rect, radiusX, radiusY)
        Dim gradient As New PathGradientBrush(path)

        ' CenterPoint is in the same coordinates as the path, not relative to rect. The defaults
        ' put Color2 at (1, 1), near the top-left of a rectangle at the origin, and it blends out
        ' to Color1 at the outline.
        gradient.CenterPoint = New PointF(iGradStartX, iGradStartY)
        ' A single surround colour applies to every point on the boundary.
        gradient.SurroundColors = New Color() {Color1}
        gradient.CenterColor = Color2
        g.FillPath(gradient, path)
        gradient.Dispose()
        path.Dispose()
    End Sub

    Public Shared Sub DrawRoundRectangle(ByVal g As Graphics, ByVal pen As Pen, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, _
     ByVal height As Integer, ByVal radiusX As Integer, ByVal radiusY As Integer)
        DrawRoundRectangle(g, pen, CSng(x), CSng(y), CSng(width), CSng(height), _
         CSng(radiusX), CSng(radiusY))
    End Sub

    Public Shared Sub DrawRoundRectangle(ByVal g As Graphics, ByVal pen As Pen, ByVal x As Single, ByVal y As Single, ByVal width As Single, _
     ByVal height As Single, ByVal radiusX As Single, ByVal radiusY As Single)
        If g Is Nothing Then
            Exit Sub
        End If

        Dim rect As Drawing.RectangleF = New Drawing.RectangleF(x, y, width, height)
        Dim path As GraphicsPath = GetRoundedRect(rect, radiusX, radiusY)
        g.DrawPath(pen, path)
        path.Dispose()
    End Sub

    ''' <summary>
    ''' Builds the outline path. Radii of 0 or less give a plain rectangle, and a radius that
    ''' reaches half the shorter side gives a capsule.
    ''' </summary>
    Public Shared Function GetRoundedRect(ByVal baseRect As RectangleF, ByVal radiusX As Single, ByVal radiusY As Single) As GraphicsPath
        ' if corner radius is less than or equal to zero, 
        ' return the original rectangle
        If radiusX <= 0.0F OrElse radiusY <= 0.0F Then
            Dim mPath As GraphicsPath = New GraphicsPath()
            mPath.AddRectangle(baseRect)
            mPath.CloseFigure()
            Return mPath
        End If

        ' if the corner radius is greater than or equal to 
        ' half the width, or height (whichever is shorter) 
        ' then return a capsule instead of a lozenge
        If radiusX >= (Math.Min(baseRect.Width, baseRect.Height) / 2.0F) Then
            Return GetCapsule(baseRect)
        ElseIf radiusY >= (Math.Min(baseRect.Width, baseRect.Height) / 2.0F) Then
            Return GetCapsule(baseRect)
        End If

        ' create the arc for the rectangle sides and declare
        ' a graphics path object for the drawing
        Dim diameterX As Single = radiusX * 2.0F
        Dim diameterY As Single = radiusY * 2.0F
        Dim sizeF As Drawing.SizeF = New Drawing.SizeF(diameterX, diameterY)
        ' The arc box is 2r square and moves clockwise from corner to corner. AddArc joins each
        ' arc to the previous one with a straight line, which forms the sides, and CloseFigure
        ' adds the left side. For (0, 5, 99, 95) with radius 8, the boxes sit at x 0 or 83 and y 5
        ' or 84.
        Dim arc As Drawing.RectangleF = New Drawing.RectangleF(baseRect.Location, sizeF)
        Dim path As GraphicsPath = New GraphicsPath()

        ' top left arc
        path.AddArc(arc, 180, 90)

        ' top right arc
        arc.X = baseRect.Right - diameterX
        path.AddArc(arc, 270, 90)

        ' bottom right arc
        arc.Y = baseRect.Bottom - diameterY
        path.AddArc(arc, 0, 90)

        ' bottom left arc
        arc.X = baseRect.Left
        path.AddArc(arc, 90, 90)

        path.CloseFigure()
        Return path
    End Function

    ''' <summary>
    ''' Each end is a half circle whose diameter is the shorter side. A 100 by 30 rectangle gives
    ''' 30-pixel end arcs at x 0 and x 70, swept from 90 to 270 and from 270 to 450 degrees.
    ''' </summary>
    Private Shared Function GetCapsule(ByVal baseRect As RectangleF) As GraphicsPath
        Dim diameter As Single
        Dim arc As RectangleF
        Dim path As GraphicsPath = New GraphicsPath()

        Try
            If baseRect.Width > baseRect.Height Then
                ' return horizontal capsule 
                diameter = baseRect.Height
                Dim sizeF As SizeF = New SizeF(diameter, diameter)
                arc = New RectangleF(baseRect.Location, sizeF)
                path.AddArc(arc, 90, 180)
                arc.X = baseRect.Right - diameter
                path.AddArc(arc, 270, 180)
            ElseIf baseRect.Width < baseRect.Height Then
                ' return vertical capsule 
                diameter = baseRect.Width
                Dim sizeF As SizeF = New SizeF(diameter, diameter)
                arc = New RectangleF(baseRect.Location, sizeF)
                path.AddArc(arc, 180, 180)
                arc.Y = baseRect.Bottom - diameter
                path.AddArc(arc, 0, 180)
            Else
                ' return circle
                path.AddEllipse(baseRect)
            End If
        Catch ex As Exception
            ' If building the arcs throws, the path falls back to an ellipse over the rectangle.
            ' The Finally closes the figure in either case.
            path.AddEllipse(baseRect)
        Finally
            path.CloseFigure()
        End Try

        Return path
    End Function


End Class
End Namespace
