' Stand-in for the WindowsExtendedControls ShapeEx control, which can't be had here: it keeps
' the options main.Designer.vb sets and paints the rectangle in FillColor with its drop shadow,
' and a border when the border's width is above 0.
Imports System.Drawing.Drawing2D

Namespace WindowsExtendedControls

    Public Enum Shapes
        Rectangle
    End Enum

    Public Enum Shadowpositions
        TopLeft
        TopRight
        BottomLeft
        BottomRight
    End Enum

    Public Class BorderProperties
        Public ReadOnly Width As Short, Color As Color, DashStyle As DashStyle
        ''' <summary>
        ''' Only Width, Color and DashStyle are kept; the 3D and gradient arguments are dropped, so
        ''' OnPaint draws a flat border whatever they say.
        ''' </summary>
        Public Sub New(ByVal Width As Short, ByVal Color As Color, ByVal Use3D As Boolean, ByVal DashStyle As DashStyle, _
                ByVal Style3D As Border3DStyle, ByVal GradientStart As Color, ByVal GradientEnd As Color, ByVal GradientMode As LinearGradientMode)
            Me.Width = Width
            Me.Color = Color
            Me.DashStyle = DashStyle
        End Sub
    End Class

    Public Class GradiantProperties
        Public Sub New(ByVal StartColor As Color, ByVal EndColor As Color, ByVal Mode As LinearGradientMode)
        End Sub
    End Class

    Public Class HatchProperties
        Public Sub New(ByVal ForeColor As Color, ByVal BackColor As Color, ByVal Style As HatchStyle)
        End Sub
    End Class

    Public Class ShadowProperties
        Public ReadOnly Color As Color, Position As Shadowpositions, Size As Short
        Public Sub New(ByVal Color As Color, ByVal Position As Shadowpositions, ByVal Size As Short)
            Me.Color = Color
            Me.Position = Position
            Me.Size = Size
        End Sub
    End Class

    Public Class TextProperties
        Public Sub New(ByVal Text As String, ByVal Font As Font, ByVal Color As Color, ByVal Alignment As ContentAlignment)
        End Sub
    End Class

    Public Class ShapeEx
        Inherits Control

        Public Property AlphaBlend As Byte = 255
        Public Property BackgroundTexture As Image
        Public Property BorderOptions As New BorderProperties(0, Color.Black, False, DashStyle.Solid, Border3DStyle.Flat, Color.Empty, Color.Empty, LinearGradientMode.Horizontal)
        Public Property FillColor As Color = SystemColors.Control
        ''' <summary>
        ''' GradiantOptions, HatchOptions, TextOptions, BackgroundTexture and Shape are only stored,
        ''' and their constructors keep nothing; OnPaint paints a plain rectangle.
        ''' </summary>
        Public Property GradiantOptions As GradiantProperties
        Public Property HatchOptions As HatchProperties
        Public Property ShadowOptions As ShadowProperties
        Public Property Shape As Shapes
        Public Property SmoothMode As SmoothingMode
        Public Property TextOptions As TextProperties

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint, True)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim Body As New Rectangle(0, 0, Width - 1, Height - 1)
            e.Graphics.SmoothingMode = SmoothMode
            If ShadowOptions IsNot Nothing AndAlso ShadowOptions.Size > 0 Then
                Body.Width -= ShadowOptions.Size
                Body.Height -= ShadowOptions.Size
                Dim Shadow As Rectangle = Body
                If ShadowOptions.Position = Shadowpositions.TopRight Or ShadowOptions.Position = Shadowpositions.BottomRight Then
                    Shadow.X += ShadowOptions.Size
                Else
                    Body.X += ShadowOptions.Size
                End If
                If ShadowOptions.Position = Shadowpositions.BottomLeft Or ShadowOptions.Position = Shadowpositions.BottomRight Then
                    Shadow.Y += ShadowOptions.Size
                Else
                    Body.Y += ShadowOptions.Size
                End If
                Using ShadowBrush As New SolidBrush(ShadowOptions.Color)
                    e.Graphics.FillRectangle(ShadowBrush, Shadow)
                End Using
            End If
            Using Fill As New SolidBrush(Color.FromArgb(AlphaBlend, FillColor))
                e.Graphics.FillRectangle(Fill, Body)
            End Using
            If BorderOptions.Width > 0 Then
                Using Border As New Pen(BorderOptions.Color, BorderOptions.Width)
                    Border.DashStyle = BorderOptions.DashStyle
                    e.Graphics.DrawRectangle(Border, Body)
                End Using
            End If
            MyBase.OnPaint(e)
        End Sub
    End Class

End Namespace
