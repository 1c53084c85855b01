' A user control that paints a filled box with an optional gradient, a square or rounded border,
' and a caption label that sits on a gap in the top edge. Box_Paint picks DrawRound or DrawSquare
' by border type, then calls DrawTextBox to cover the top edge behind the label with the parent's
' colour. Mouse enter swaps in the mouse-over border colour, and the mouse-over fill colour when
' that is enabled. Mouse leave restores them from the _orig fields, which the BorderColor and
' FillColor setters and Load keep current. Appearance setters invalidate the control, and a resize
' refreshes it at once.
Option Explicit On 
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Windows.Forms
Imports torneTro.RoundRect

<System.ComponentModel.DesignerAttribute("System.Windows.Forms.Design.ParentControlDesigner,System.Design", GetType(System.ComponentModel.Design.IDesigner))> _
Partial Public Class Box
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Properties "
    ''' <summary>
    ''' The corner radius, passed to ExtendedGraphics as both radiusX and radiusY. It is 0 until
    ''' CurveAspect is set, and GetRoundedRect draws a radius of 0 as a plain rectangle.
    ''' </summary>
    Private _curveaspect As Int32
    Private _fillcolor As Color
    Private _gradientfill As Boolean
    Private _startcolor As Color
    Private _endcolor As Color
    Private _fillstyle As LinearGradientMode
    Private _caption As String = ""
    Private _bordercolor As Color
    ''' <summary>
    ''' The colours restored on mouse leave. BorderColor updates _origBorderColor and FillColor
    ''' updates _origFillColor; Load captures both.
    ''' </summary>
    Private _origBorderColor As Color
    Private _origFillColor As Color
    Private _mousebordercolor As Color
    ''' <summary>
    ''' Starts at None (0), so a new box paints no fill or border until BorderType is set, and
    ''' Box_Paint then draws only the caption mask.
    ''' </summary>
    Private _bordertype As BorderTypes
    ''' <summary>
    ''' Starts at 0, and the draw methods skip the border pen while it is 0 or negative.
    ''' </summary>
    Private _borderwidth As Int32
    Private _mouseoverfillcolor As Color
    Private _mouseoverfillcolorenabled As Boolean = False
#End Region

#Region "New propreties"

    <System.ComponentModel.Category("Fill Settings"), _
       System.ComponentModel.Description("Enables/Disables Mouse over fill color.")> _
    Public Property MouseOverFillColorEnabled() As Boolean
        Get
            Return _mouseoverfillcolorenabled
        End Get
        Set(ByVal Value As Boolean)
            _mouseoverfillcolorenabled = Value
        End Set
    End Property

    <System.ComponentModel.Category("Border Settings"), _
        System.ComponentModel.Description("Controls the color of the border.")> _
    Public Property BorderColor() As Color
        Get
            Return _bordercolor
        End Get
        Set(ByVal Value As Color)
            _bordercolor = Value
            ' The restore colour follows the new value, so a later mouse leave brings back this
            ' colour rather than the one from before.
            _origBorderColor = Value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Category("Border Settings"), _
        System.ComponentModel.Description("Sets the title of the box.")> _
    Public Property Caption() As String
        Get
            Return _caption
        End Get
        Set(ByVal Value As String)
            _caption = Value
            ' The label takes the text at once. The Invalidate lets DrawRound move the box top and
            ' DrawTextBox repaint the mask for the new caption.
            lblCaption.Text = _caption
            Me.Invalidate()
        End Set

    End Property

    <System.ComponentModel.Category("Fill Settings"), _
        System.ComponentModel.Description("Sets if the fill type is a gradient or shaded.  Set to false for solid color fills.")> _
    Public Property GradientFill() As Boolean
        Get
            Return _gradientfill
        End Get
        Set(ByVal Value As Boolean)
            _gradientfill = Value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Category("Fill Settings"), _
        System.ComponentModel.Description("Sets the solid fill color.")> _
    Public Property FillColor() As Color
        Get
            Return _fillcolor
        End Get
        Set(ByVal Value As Color)
            _fillcolor = Value
            ' As with BorderColor, the restore colour follows, so OnMouseLeave does not undo this
            ' assignment when mouse-over fill is enabled.
            _origFillColor = Value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Category("Fill Settings"), _
        System.ComponentModel.Description("Sets the gradients start color.")> _
    Public Property StartColor() As Color
        Get
            Return _startcolor
        End Get
        Set(ByVal Value As Color)
            _startcolor = Value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Category("Fill Settings"), _
        System.ComponentModel.Description("Sets the gradients end color.")> _
    Public Property EndColor() As Color
        Get
            Return _endcolor
        End Get
        Set(ByVal Value As Color)
            _endcolor = Value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Category("Fill Settings"), _
        System.ComponentModel.Description("Set the type of method to use when drawing the gradient.")> _
    Public Property FillStyle() As LinearGradientMode
        Get
            Return _fillstyle

        End Get
        Set(ByVal Value As LinearGradientMode)
            _fillstyle = Value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Category("Border Settings"), _
        System.ComponentModel.Description("Sets the thickness of the border.  Min = 0, Max = 100.")> _
    Public Property BorderWidth() As Int32
        Get
            Return _borderwidth
        End Get
        Set(ByVal Value As Int32)
            _borderwidth = Value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Category("Border Settings"), _
        System.ComponentModel.Description("Sets border to None, Square or Round.")> _
    Public Property BorderType() As BorderTypes
        Get
            Return _bordertype
        End Get
        Set(ByVal Value As BorderTypes)
            _bordertype = Value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Category("Border Settings"), _
        System.ComponentModel.Description("Controls the amount of Curve on rounded boarders.")> _
    Public Property CurveAspect() As Int32
        Get
            Return _curveaspect
        End Get
        Set(ByVal Value As Int32)
            ' Any value below 1, such as 0 or -3, is stored as 8, so once this setter has run the
            ' radius is at least 1.
            If Value < 1 Then Value = 8
            _curveaspect = Value
            Me.Invalidate()
        End Set

    End Property

    <System.ComponentModel.Category("Border Settings"), _
        System.ComponentModel.Description("Controls the mouse over border color.")> _
    Public Property MouseOverBorderColor() As Color
        Get
            Return _mousebordercolor
        End Get
        Set(ByVal Value As Color)
            ' There is no Invalidate here, so the new colour shows only when Box_MouseEnter next
            ' copies it into _bordercolor.
            _mousebordercolor = Value
        End Set
    End Property

    <System.ComponentModel.Category("Fill Settings"), _
        System.ComponentModel.Description("Controls the back color during mouse over.")> _
    Public Property MouseOverFillColor() As Color
        Get
            Return _mouseoverfillcolor
        End Get
        Set(ByVal Value As Color)
            ' Like MouseOverBorderColor, this takes effect at the next MouseEnter, and only when
            ' MouseOverFillColorEnabled is True.
            _mouseoverfillcolor = Value
        End Set
    End Property

    ''' <summary>
    ''' Paints strips in the background colour over the top of the box already drawn, so the caption
    ''' seems to sit in a gap in the border. Box_Paint calls it after the body, and it also
    ''' positions the label.
    ''' </summary>
    Public Sub DrawTextBox(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Dim r As Rectangle 'Mask for the line.
        Dim wid As Int32
        Dim bg As Color 'Back color for label

        ' DrawSquare hides the label while there is no caption; any border shows it again.
        lblCaption.Visible = True

        ' A round border pushes the label right by the curve size to clear the corner. With
        ' CurveAspect 8 and a 50-pixel label, Left is 10 and the mask width is 53. A square border
        ' gives Left 6 and a width of 47.
        If _bordertype = BorderTypes.Round Then
            lblCaption.Left = _curveaspect + 2
            wid = lblCaption.Width + _curveaspect - 5
        Else
            lblCaption.Left = 6
            wid = lblCaption.Width - 3

        End If

        If BackgroundImage Is Nothing Then
            ' The colour of whatever holds the box, a form or a panel.
            bg = Parent.BackColor
        Else
            ' Color.Transparent has zero alpha, so under the default compositing the fills below
            ' leave the painted box unchanged when a background image is set.
            bg = Color.Transparent
        End If

        ' r hides the border line behind the label from x 4, and r2 clears a full-width band at
        ' the top. With the label at Top 0 and Height 20, r is 7 pixels high from y 2 and r2 is 9
        ' pixels high from y 0. This covers the 5-pixel drop that DrawRound and DrawSquare leave
        ' above the box.
        r = New Rectangle(4, 2, wid, CInt(lblCaption.Top + lblCaption.Height * 0.35))
        Dim r2 As Rectangle = _
        New Rectangle(0, 0, Width, CInt(lblCaption.Top + lblCaption.Height * 0.45))
        Dim myBrush As New SolidBrush(bg)

        g.FillRectangle(myBrush, r)
        g.FillRectangle(myBrush, r2)
        myBrush.Dispose()

    End Sub

#End Region

#Region " Draw Box "

    ''' <summary>
    ''' The body is drawn first and the caption mask last, so the mask can cover the top border.
    ''' BorderTypes.None draws neither fill nor border.
    ''' </summary>
    Private Sub Box_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        If _bordertype = BorderTypes.Round Then
            DrawRound(e)
        ElseIf _bordertype = BorderTypes.Square Then
            DrawSquare(e)
        End If

        'Handle displaying label.
        If _caption <> "" Then DrawTextBox(e)

    End Sub


    ''' <summary>
    ''' Fills a rounded rectangle, either with the gradient or with FillColor passed as both ends.
    ''' It then strokes the border along the same outline, one pixel shorter.
    ''' </summary>
    Private Sub DrawRound(ByVal e As System.Windows.Forms.PaintEventArgs)

        'Draw Rounded Box
        ' Drops the box top by 5 pixels when a caption is shown, so the border runs beneath the
        ' middle of the label.
        Dim BoxTop As Int32
        If _caption = "" Then
            BoxTop = 0
        Else
            BoxTop = 5
        End If

        If _gradientfill Then
            ' Width - 1 keeps the right edge inside the control. If CurveAspect reaches half the
            ' shorter side, such as 13 against a box height of 25, GetRoundedRect returns a
            ' capsule instead.
            ExtendedGraphics.FillRoundRectangle(e.Graphics, 0, BoxTop, Me.Width - 1, Me.Height - BoxTop, _
            _curveaspect, _curveaspect, _startcolor, _endcolor, _fillstyle)
        Else
            ' Passing FillColor as both gradient colours makes the LinearGradientBrush overload
            ' paint a solid fill.
            ExtendedGraphics.FillRoundRectangle(e.Graphics, 0, BoxTop, Me.Width - 1, Me.Height - BoxTop, _
            _curveaspect, _curveaspect, _fillcolor, _fillcolor, _fillstyle)
        End If

        If BorderWidth > 0 Then
            Using BorderPen As New Pen(_bordercolor, _borderwidth)
                ExtendedGraphics.DrawRoundRectangle(e.Graphics, BorderPen, 0, BoxTop, Me.Width - 1, Me.Height - BoxTop - 1, _
                _curveaspect, _curveaspect)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Draws the square style. With a caption, the rectangle starts at y 5, as in DrawRound, so the
    ''' label can straddle the top edge.
    ''' </summary>
    Private Sub DrawSquare(ByVal e As System.Windows.Forms.PaintEventArgs)
        'Border Types
        If Caption <> "" Then
            lblCaption.Text = _caption
            lblCaption.Visible = True
            ' The fill and the outline use the same bounds. Graphics.DrawRectangle covers width +
            ' 1 by height + 1 pixels, so with Height 100 the outline spans y 5 to 99, and Width -
            ' 1 keeps the right edge on the last pixel column.
            Dim b As RectangleF = New RectangleF(0, 5, Me.Width - 1, Me.Height - 6)
            Dim mask As Rectangle = New Rectangle(0, 5, Me.Width - 1, Me.Height - 6)
            If _gradientfill Then
                Dim lgb As New LinearGradientBrush(b, _startcolor, _endcolor, _fillstyle)

                e.Graphics.FillRectangle(lgb, b)
                lgb.Dispose()
            Else
                Dim sb As New SolidBrush(_fillcolor)
                e.Graphics.FillRectangle(sb, b)
                sb.Dispose()
            End If
            'Draw border
            If BorderWidth > 0 Then
                Using BorderPen As New Pen(_bordercolor, _borderwidth)
                    e.Graphics.DrawRectangle(BorderPen, mask)
                End Using
            End If
        Else
            ' DrawSquare hides the label when there is no caption. DrawTextBox shows it again
            ' once a caption is set.
            lblCaption.Text = ""
            lblCaption.Visible = False
            ' Without a caption, the rectangle fills the whole control from the origin.
            Dim b As RectangleF = New RectangleF(0, 0, Me.Width - 1, Me.Height - 1)
            Dim mask As Rectangle = New Rectangle(0, 0, Me.Width - 1, Me.Height - 1)
            If _gradientfill Then
                Dim lgb As New LinearGradientBrush(b, _startcolor, _endcolor, _fillstyle)
                'Fill With Gradient
                e.Graphics.FillRectangle(lgb, b)
                lgb.Dispose()
            Else
                Dim sb As New SolidBrush(_fillcolor)

                'Fill With Color
                e.Graphics.FillRectangle(sb, b)
                sb.Dispose()
            End If
            'Draw border
            If BorderWidth > 0 Then
                Using BorderPen As New Pen(_bordercolor, _borderwidth)
                    e.Graphics.DrawRectangle(BorderPen, mask)
                End Using
            End If

        End If

    End Sub

#End Region


    ''' <summary>
    ''' Everything drawn is sized from Width and Height, so the whole control is repainted at once
    ''' on each resize.
    ''' </summary>
    Private Sub Box_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Chooses the paint path in Box_Paint. Square calls DrawSquare, Round calls DrawRound and
    ''' shifts the label in DrawTextBox, and None draws no body.
    ''' </summary>
    Enum BorderTypes
        None = 0
        Square = 1
        Round = 2
    End Enum

    Private Sub Box_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Double buffering reduces flicker from the frequent repaints on resize and hover.
        Me.SetStyle(ControlStyles.DoubleBuffer, True)

        ' Captures the colours set before load as the baseline that OnMouseLeave restores.
        _origBorderColor = _bordercolor
        _origFillColor = _fillcolor

    End Sub
    ''' <summary>
    ''' Moving onto the child caption label raises MouseLeave while the pointer is still over the
    ''' box. The cursor test skips the restore and the base event in that case, and
    ''' lblCaption_MouseLeave calls back here later.
    ''' </summary>
    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        Dim mp As Point = Me.PointToClient(Cursor.Position)
        If Me.DisplayRectangle.Contains(mp) Then
            Exit Sub
        End If

        MyBase.OnMouseLeave(e)

        ' The border always reverts, but the fill reverts only when mouse-over fill is enabled,
        ' mirroring what Box_MouseEnter changed.
        _bordercolor = _origBorderColor


        If _mouseoverfillcolorenabled = True Then
            _fillcolor = _origFillColor
        End If

        Me.Invalidate()

    End Sub
    Private Sub lblCaption_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCaption.MouseLeave
        ' Leaving the caption label may leave the box too, which raises no MouseLeave of its own.
        OnMouseLeave(e)
    End Sub
    Private Sub Box_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter

        'When the mouse enters the box, populate the variables with the changes
        'required for the mouse over effect

        _bordercolor = _mousebordercolor

        ' The fill changes only when the flag is on, so OnMouseLeave restores the fill under the
        ' same condition.
        If _mouseoverfillcolorenabled Then _fillcolor = _mouseoverfillcolor

        Me.Invalidate()
    End Sub


End Class
