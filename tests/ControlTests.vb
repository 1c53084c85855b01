Imports System.Drawing.Drawing2D
Imports Xunit
Imports lorriRen
Imports torneTro
Imports torneTro.RoundRect

''' <summary>
''' Runs drabetroScroller's private handlers through CallPrivate and checks its lblScroll and
''' tmrScroll directly.
''' </summary>
Public Class ScrollerTests

    <Fact>
    Public Sub ScrollsByItsTimerAndPausesWhileHovered()
        Dim Scroller As New drabetroScroller With {.ScrollText = "Storm warning", .ScrollType = drabetroScroller.ScrollMode.RightToLeft, .ScrollSpeed = 20}
        Dim Start As Integer = Scroller.lblScroll.Left
        Scroller.ScrollEnabled = True
        ' Pumps the message queue for half a second while scrolling is on, then expects the label
        ' left of where it started.
        Dim Until As Date = Now.AddMilliseconds(500)
        Do While Now < Until
            Application.DoEvents()
        Loop
        Assert.True(Scroller.lblScroll.Left < Start)
        ' The timer interval follows ScrollSpeed, here 20.
        Assert.Equal(20, Scroller.tmrScroll.Interval)

        ' Hovering stops the timer and leaving starts it again.
        CallPrivate(Scroller, "Scroll_MouseHover", Scroller.lblScroll, EventArgs.Empty)
        Assert.False(Scroller.tmrScroll.Enabled)
        CallPrivate(Scroller, "Scroll_MouseLeave", Scroller.lblScroll, EventArgs.Empty)
        Assert.True(Scroller.tmrScroll.Enabled)

        ' Leaving resumes only what was running.
        Scroller.ScrollEnabled = False
        CallPrivate(Scroller, "Scroll_MouseHover", Scroller.lblScroll, EventArgs.Empty)
        CallPrivate(Scroller, "Scroll_MouseLeave", Scroller.lblScroll, EventArgs.Empty)
        Assert.False(Scroller.tmrScroll.Enabled)
    End Sub

    <Fact>
    Public Sub ToggleTurnsAtEachEdgeAndSpeedHasA10msFloor()
        Dim Scroller As New drabetroScroller With {.ScrollText = "Watch", .ScrollType = drabetroScroller.ScrollMode.Toggle}
        Dim Label As Label = Scroller.lblScroll
        ' Puts Right at Width - 1; Toggle starts moving right, so one tick gives Right = Width.
        Label.Left = Scroller.Width - Label.Width - 1
        CallPrivate(Scroller, "tmrScroll_Tick", Nothing, EventArgs.Empty)
        Assert.Equal(Scroller.Width, Label.Right)
        ' At Right = Width the next tick turns back, giving Width - 1.
        CallPrivate(Scroller, "tmrScroll_Tick", Nothing, EventArgs.Empty)
        Assert.Equal(Scroller.Width - 1, Label.Right)
        ' With ScrollSpeed never set, the interval is expected to be 10.
        Assert.Equal(10, Scroller.tmrScroll.Interval)

        Label.Left = 0
        ' Still moving left, the label goes from Left 0 to -1; the next tick turns it back to 0.
        CallPrivate(Scroller, "tmrScroll_Tick", Nothing, EventArgs.Empty)
        Assert.Equal(-1, Label.Left)
        CallPrivate(Scroller, "tmrScroll_Tick", Nothing, EventArgs.Empty)
        Assert.Equal(0, Label.Left)

        ' Longer text pushes the right edge past Width while moving right: it turns back.
        Label.Left = Scroller.Width - Label.Width + 5
        ' Right starts at Width + 5 while moving right; one tick gives Width + 4, a step left.
        CallPrivate(Scroller, "tmrScroll_Tick", Nothing, EventArgs.Empty)
        Assert.Equal(Scroller.Width + 4, Label.Right)
    End Sub
End Class

''' <summary>
''' Renders a Box to a bitmap and checks single pixels of border, fill and caption.
''' </summary>
Public Class BoxTests

    Private Shared Function Render(ByVal Control As Control) As Bitmap
        Dim Picture As New Bitmap(Control.Width, Control.Height)
        ' Draws the whole control at its own size, so pixel coordinates match the Box's.
        Control.DrawToBitmap(Picture, New Rectangle(0, 0, Control.Width, Control.Height))
        Return Picture
    End Function

    Private Shared Function BoxOnForm(ByVal Box As Box) As Form
        ' The owner sits at the screen origin in white, so pixels the Box leaves unpainted read as
        ' white.
        Dim Owner As New Form With {.StartPosition = FormStartPosition.Manual, .Location = New Point(0, 0), .BackColor = Color.White}
        Owner.Controls.Add(Box)
        Owner.Show()
        ' Moves the real cursor far outside the form so no real hover changes the colours being
        ' checked.
        Cursor.Position = New Point(1200, 900)
        Return Owner
    End Function

    <Fact>
    Public Sub DrawsBorderFillAndCaptionAndSwapsColoursWhileHovered()
        Dim Box As New Box With {.BorderType = Box.BorderTypes.Round, .CurveAspect = 10, .BorderWidth = 2, .BorderColor = Color.Navy, _
            .GradientFill = True, .StartColor = Color.Red, .EndColor = Color.Blue, .FillStyle = LinearGradientMode.Vertical, .Caption = "Today", _
            .MouseOverBorderColor = Color.Orange, .MouseOverFillColor = Color.Yellow, .MouseOverFillColorEnabled = True}
        Using Owner As Form = BoxOnForm(Box)
            Dim Picture As Bitmap = Render(Box)
            ' Row 1 at the middle is expected in the owner's white, the colour the caption strip
            ' takes.
            Assert.Equal(Color.White.ToArgb, Picture.GetPixel(Box.Width \ 2, 1).ToArgb)
            ' The vertical gradient runs red at the top to blue at the bottom.
            Assert.True(Picture.GetPixel(Box.Width \ 2, 12).R > 200)
            Assert.True(Picture.GetPixel(Box.Width \ 2, Box.Height - 8).B > 200)
            Assert.Equal(Color.Navy.ToArgb, Picture.GetPixel(0, Box.Height \ 2).ToArgb)

            CallPrivate(Box, "Box_MouseEnter", Box, EventArgs.Empty)
            Assert.Equal(Color.Orange, Box.BorderColor)
            Assert.Equal(Color.Yellow, Box.FillColor)
            ' OnMouseLeave is found with the same non-public lookup, and brings back the Navy
            ' border.
            CallPrivate(Box, "OnMouseLeave", EventArgs.Empty)
            Assert.Equal(Color.Navy, Box.BorderColor)

            Box.BorderType = Box.BorderTypes.Square
            Box.GradientFill = False
            Box.Caption = ""
            Box.FillColor = Color.Honeydew
            Picture = Render(Box)
            Assert.Equal(Color.Honeydew.ToArgb, Picture.GetPixel(Box.Width \ 2, Box.Height \ 2).ToArgb)
            ' A square border reaches the corner pixel, which a round one would leave outside.
            Assert.Equal(Color.Navy.ToArgb, Picture.GetPixel(0, 0).ToArgb)

            ' In a panel of another colour, a caption set again on a round box shows over a strip
            ' in the panel's colour.
            Dim Holder As New Panel With {.BackColor = Color.LightBlue, .Size = Box.Size}
            Owner.Controls.Add(Holder)
            Holder.Controls.Add(Box)
            ' The caption and round border are set again only after moving into the panel, and the
            ' strip then takes LightBlue.
            Box.Caption = "Later"
            Box.BorderType = Box.BorderTypes.Round
            Picture = Render(Box)
            Assert.True(Box.lblCaption.Visible)
            Assert.Equal(Color.LightBlue.ToArgb, Picture.GetPixel(Box.Width \ 2, 1).ToArgb)
        End Using
    End Sub

    ''' <summary>
    ''' Colours changed after the form is shown must be what leaving restores, not those the Box was
    ''' built with.
    ''' </summary>
    <Fact>
    Public Sub MouseLeaveRestoresColoursSetAfterLoad()
        Dim Box As New Box With {.BorderType = Box.BorderTypes.Square, .FillColor = Color.White, .BorderColor = Color.Black, _
            .MouseOverBorderColor = Color.Orange, .MouseOverFillColor = Color.Yellow, .MouseOverFillColorEnabled = True}
        Using Owner As Form = BoxOnForm(Box)
            Box.FillColor = Color.Honeydew
            Box.BorderColor = Color.Navy
            CallPrivate(Box, "Box_MouseEnter", Box, EventArgs.Empty)
            CallPrivate(Box, "OnMouseLeave", EventArgs.Empty)
            Assert.Equal(Color.Honeydew, Box.FillColor)
            Assert.Equal(Color.Navy, Box.BorderColor)
        End Using
    End Sub
End Class

Public Class ExtendedGraphicsTests

    <Fact>
    Public Sub FillsAndDrawsRoundedRectangles()
        Using Picture As New Bitmap(100, 60), g As Graphics = Graphics.FromImage(Picture)
            g.Clear(Color.White)
            ' The 15-pixel corners leave (1,1) outside the fill while the centre is filled.
            ExtendedGraphics.FillRoundRectangle(g, Brushes.Blue, 0, 0, 100, 60, 15, 15)
            Assert.Equal(Color.Blue.ToArgb, Picture.GetPixel(50, 30).ToArgb)
            Assert.Equal(Color.White.ToArgb, Picture.GetPixel(1, 1).ToArgb)

            ' The gradient overload with two equal colours gives a solid fill.
            ExtendedGraphics.FillRoundRectangle(g, 0, 0, 100, 60, 15, 15, Color.Red, Color.Red, LinearGradientMode.Vertical)
            Assert.Equal(Color.Red.ToArgb, Picture.GetPixel(50, 30).ToArgb)

            ' The pixel at the point passed last, (50,30), is expected near Lime, the second
            ' colour.
            ExtendedGraphics.FillRoundRectangle(g, 0.0!, 0.0!, 100.0!, 60.0!, 15.0!, 15.0!, Color.Black, Color.Lime, 50, 30)
            Assert.True(Picture.GetPixel(50, 30).G > 240 And Picture.GetPixel(50, 30).R < 16)

            ' Width 99 and height 59 keep the right and bottom edges inside the 100 by 60 bitmap.
            ExtendedGraphics.DrawRoundRectangle(g, Pens.Black, 0, 0, 99, 59, 15, 15)
            Assert.Equal(Color.Black.ToArgb, Picture.GetPixel(50, 0).ToArgb)
            Assert.Equal(Color.White.ToArgb, Picture.GetPixel(1, 1).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub NoRadiusGivesARectangleAndHalfTheShortSideACapsule()
        ' With 0 the corner point (1,1) lies inside: the path is a plain rectangle.
        Dim Rectangle As GraphicsPath = ExtendedGraphics.GetRoundedRect(New RectangleF(0, 0, 100, 50), 0, 10)
        Assert.True(Rectangle.IsVisible(1, 1))

        ' 25 is half of the 50 height: (3,3) is 31 from the arc centre (25,25), outside, while the
        ' middles of both ends are inside.
        Dim Capsule As GraphicsPath = ExtendedGraphics.GetRoundedRect(New RectangleF(0, 0, 100, 50), 25, 25)
        Assert.False(Capsule.IsVisible(3, 3))
        Assert.True(Capsule.IsVisible(50, 2))
        Assert.True(Capsule.IsVisible(4, 25))
        Assert.True(Capsule.IsVisible(96, 25))

        ' 40 is more than half the 50 side, yet the tested points fit a circle of radius 25: (5,5)
        ' lies 28 from the centre, outside.
        Dim Circle As GraphicsPath = ExtendedGraphics.GetRoundedRect(New RectangleF(0, 0, 50, 50), 40, 40)
        Assert.False(Circle.IsVisible(5, 5))
        Assert.True(Circle.IsVisible(25, 3))
        Assert.True(Circle.IsVisible(3, 25))
    End Sub
End Class
