Imports System.Drawing
Imports System.Windows.Forms
Imports System.Windows.Forms.SystemInformation
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

Namespace drabetroMenus

    '/ <summary>
    '/ MenuItem that can draw an Image in the IconMargin.
    '/ </summary>
    '/ <remarks>
    '/ To use this MenuItem, add it in the normal way to a MainMenu, ContextMenu, or subMenu, switching to the inherits drabetroMenus.PicMenuItem
    '/ after using the initial designer to create the Item tree. Then, for each item you wish to add an Image to, a) Set its Ownerdraw property to true, and
    '/ b) Assign an Image to its Image property. That's it!<br/><br/>
    '/ Because this is still a MenuItem in every way, with an Image set, when the Checked property is set to True, there are two possible behaviors.
    '/ By Default, a Checked MenuItem shows only the 'Checkmark' variant of whatever Image is set. If the Bool IconChecked property is set to true,
    '/ then the checkmark is swapped for the actual Image, and drawn in the IconMargin with a rectangular raised border, which indicates that it's "Checked" or "Activated".
    '/ </remarks>
    '/ 
    Public Class PicMenuItem : Inherits MenuItem

        ' ----- Private Members -----
        Private m_Image As Image, m_font As Font
        Private w As Integer, h As Integer
        ''' <summary>
        ''' PicX and PicY set the size every image is scaled to before drawing. The bitmap size and
        ''' the source rectangle both use them.
        ''' </summary>
        Public PicX As Integer = 22, PicY As Integer = 18
#Region "Constructors"
        Public Sub New()
            ' An empty, image-less item with no handler and no shortcut, still owner-drawn through
            ' the other constructor.
            MyClass.New("", Nothing, Nothing, System.Windows.Forms.Shortcut.None)
        End Sub

        Public Sub New(ByVal text As String, ByVal image As Image, ByVal onClick As EventHandler, ByVal shortcut As Shortcut)
            MyBase.New(text, onClick, shortcut)
            ' Without owner drawing, OnMeasureItem and OnDrawItem are never called, so every
            ' instance draws itself.
            Me.OwnerDraw = True
            Me.m_Image = image
            ' The font is read once here. Later system menu font changes only show if Font is set
            ' again.
            m_font = SystemInformation.MenuFont
        End Sub
#End Region

#Region "Public Properties"
        <System.ComponentModel.Category("Appearance"), _
        System.ComponentModel.DefaultValue(GetType(Image), "None"), _
        System.ComponentModel.Description("The Image to be displayed in MenuItems Sidebar.")> _
        Public Property Image() As Image
            Get
                Return Me.m_Image
            End Get
            Set(ByVal Value As Image)
                Me.m_Image = Value
            End Set
        End Property
        <System.ComponentModel.Description("The Font that displays in this MenuItem."), System.ComponentModel.Category("Appearance")> _
        Public Property Font() As Font
            Get
                Return m_font
            End Get
            Set(ByVal Value As Font)
                m_font = Value
            End Set
        End Property

        Private ReadOnly Property WindowMenu() As Boolean
            Get
                ' True only for items sitting directly on a MainMenu bar. These get no icon
                ' margin, no sidebar and no image.
                Return TypeOf Me.Parent Is MainMenu
            End Get
        End Property
#End Region

#Region "Public ReadOnly Properties"
        Public ReadOnly Property Width() As Integer
            Get
                Return w
            End Get
        End Property

        Public ReadOnly Property Height() As Integer
            Get
                Return h
            End Get
        End Property
#End Region

#Region "OnDraw Overrides"

        Protected Overrides Sub OnMeasureItem(ByVal e As System.Windows.Forms.MeasureItemEventArgs)

            MyBase.OnMeasureItem(e)
            Dim ttxt As String, sf As StringFormat = New StringFormat()
            sf.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Hide

            ' Chr(2) joins the text to the shortcut name. Measuring it as two spaces leaves a gap
            ' between the left and right strings.
            ttxt = JoinItemText().Replace(Chr(2), "  ")
            Dim sz As New SizeF

            Select Case ttxt
                ' A "-" item is a separator: a fixed 3-pixel height, with the width left to the
                ' base measurement.
                Case "-" : e.ItemHeight = 3 ' Draw standard Separator
                Case Else
                    e.ItemHeight = CInt(e.Graphics.MeasureString(ttxt, Me.m_font, sz, sf).Height)
                    ' At least 22 pixels high so the 18-pixel image fits with a border.
                    If e.ItemHeight < 22 Then e.ItemHeight = 22
                    ' Dropdown items add 44 pixels for the 24-pixel margin and the text offset.
                    ' Text measuring 100 gives 102 on the bar and 146 in a dropdown.
                    e.ItemWidth = CInt(e.Graphics.MeasureString(ttxt, Me.m_font, sz, sf).Width) + 2
                    If Not WindowMenu Then e.ItemWidth += 44
            End Select

            ' Width and Height report only the last measurement and stay 0 until the item is first
            ' measured.
            h = e.ItemHeight
            w = e.ItemWidth

            sf.Dispose()

        End Sub

        Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)

            MyBase.OnDrawItem(e)

            Dim aaPen As Pen = SystemPens.GrayText

            ClearBackGround(e)

            If WindowMenu Then
                DrawHiLite(e)
                DrawText(e)
            Else
                If Me.Text = "-" Then
                    ' Draw Standard Separator
                    DrawSideBar(e)
                    ' The separator line starts 32 pixels in, level with the text, leaving the
                    ' sidebar clear.
                    e.Graphics.DrawLine(aaPen, e.Bounds.X + 32, e.Bounds.Y + 1, e.Bounds.Right, e.Bounds.Y + 1)
                Else
                    DrawSideBar(e)
                    DrawHiLite(e)
                    DrawText(e)

                    If Not m_Image Is Nothing Then
                        ' Scales any source image to PicX by PicY, so the drawing offsets below
                        ' hold for every image.
                        Dim b As New Bitmap(m_Image, PicX, PicY)

                        ' The bottom-left pixel is taken as the background colour. Every pixel of
                        ' that colour becomes transparent, even inside the picture.
                        Dim c As Color = b.GetPixel(0, b.Height - 1)
                        b.MakeTransparent(c)

                        If CBool(e.State And DrawItemState.Disabled) Then
                            ControlPaint.DrawImageDisabled(e.Graphics, _
                            b, _
                            e.Bounds.X + 4, _
                            e.Bounds.Y + e.Bounds.Height \ 2 - 8, _
                            SystemColors.GrayText)
                        Else
                            If CBool(e.State And DrawItemState.Selected) Then

                                Dim c3 As New Bitmap(b)
                                Dim x As Integer, y As Integer
                                For x = 0 To 15
                                    For y = 0 To 15
                                        Dim c2 As Color = c3.GetPixel(x, y)
                                        If c2.A <> 0 Then c3.SetPixel(x, y, SystemColors.ControlDarkDark)
                                    Next
                                Next

                                e.Graphics.DrawImage( _
                                b, _
                                New Rectangle(e.Bounds.X + 3, e.Bounds.Y + e.Bounds.Height \ 2 - 9, PicX, PicY), _
                                0, 0, PicX, PicY, GraphicsUnit.Pixel)
                                c3.Dispose()
                            Else
                                e.Graphics.DrawImage( _
                                    b, _
                                    New Rectangle(e.Bounds.X + 4, e.Bounds.Y + e.Bounds.Height \ 2 - 8, PicX, PicY), _
                                    0, 0, PicX, PicY, GraphicsUnit.Pixel)
                            End If
                        End If

                        b.Dispose()
                    End If
                End If
            End If
        End Sub

#End Region

#Region "Private Draw methods"

        Private Sub ClearBackGround(ByVal e As System.Windows.Forms.DrawItemEventArgs)

            Dim brush As Brush = SystemBrushes.Menu

            ' Open the back canvas
            Dim rectBack As New Rectangle(e.Bounds.X + 24, e.Bounds.Y, e.Bounds.Width - 24, e.Bounds.Height)

            ' Recolor the Sidebar
            If WindowMenu Then
                brush = SystemBrushes.Control
                rectBack.X -= 24
                rectBack.Width += 24
            End If

            e.Graphics.FillRectangle(brush, rectBack)

        End Sub

        Private Sub DrawSideBar(ByVal e As System.Windows.Forms.DrawItemEventArgs)

            ' Recolor the Icon Margin
            Dim brush As Brush = SystemBrushes.Control
            ' The 24-pixel width must match the offset in ClearBackGround, or a strip stays
            ' unpainted.
            e.Graphics.FillRectangle(brush, New Rectangle(e.Bounds.X, e.Bounds.Y, 24, e.Bounds.Height))

        End Sub

        Private Sub DrawHiLite(ByVal e As System.Windows.Forms.DrawItemEventArgs)

            Dim aaBrushA As Brush = SystemBrushes.Highlight

            If Not CBool(e.State And DrawItemState.Disabled) Then
                If CBool(e.State And DrawItemState.Selected) Or _
                    CBool(e.State And DrawItemState.HotLight) Then
                    ' The highlight starts at PicX + 3 = 25, just past the sidebar, so the icon
                    ' keeps the Control colour.
                    e.Graphics.FillRectangle(aaBrushA, New Rectangle(e.Bounds.X + PicX + 3, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
                End If
            End If
        End Sub

        Private Sub DrawText(ByVal e As System.Windows.Forms.DrawItemEventArgs)

            ' Open text Canvas
            Dim X As Integer = e.Bounds.X + 32

            ' Text starts 32 pixels in, past the sidebar and image. Bar items replace this
            ' rectangle below.
            Dim rectText As New _
                RectangleF(X, e.Bounds.Top, _
                e.Bounds.Width - 48, e.Bounds.Height)

            Dim TextBrush As Brush = SystemBrushes.ControlText

            ' ----- Separate Strings
            Dim lines() As String = Split(JoinItemText, Chr(2))

            ' LEFT MNEMONIC
            Dim sf As New StringFormat(StringFormatFlags.NoWrap)
            sf.LineAlignment = StringAlignment.Center
            ' Measuring used Hide, so the ampersand adds no width. Drawing underlines the mnemonic
            ' letter.
            sf.HotkeyPrefix = Drawing.Text.HotkeyPrefix.Show

            ' For all MenuItems present as WindowMenu, offset the Rect by the Text Margin Width, which should be empty, or 8 pixels
            If WindowMenu Then
                rectText = New RectangleF(e.Bounds.X + 8, _
                                        e.Bounds.Top, _
                                        e.Bounds.Width - 8, _
                                        e.Bounds.Height)
            End If

            If CBool(e.State And DrawItemState.Selected) Or _
                CBool(e.State And DrawItemState.HotLight) Then
                TextBrush = SystemBrushes.WindowText
            End If

            If CBool(e.State And DrawItemState.Disabled) Then
                ' Checked after the selected colour, so a disabled item stays grey even when
                ' highlighted.
                TextBrush = SystemBrushes.FromSystemColor(SystemColors.GrayText)
            End If

            e.Graphics.DrawString(lines(0), Me.m_font, TextBrush, rectText, sf)

            ' Right Mnemonic if Text contains ALT-ControlKeyIcons string
            If UBound(lines) = 1 Then
                sf.Alignment = StringAlignment.Far

                e.Graphics.DrawString(lines(1), Me.m_font, TextBrush, rectText, sf)
            End If
            sf.Dispose()
        End Sub

        Private Function JoinItemText() As String

            Dim s As String = Me.Text

            ' The shortcut name is the Keys converter's display string, added after a Chr(2)
            ' separator.
            If Me.ShowShortcut And (Me.Shortcut <> 0) Then
                Dim k As Keys = Me.Shortcut
                s &= Chr(2) & TypeDescriptor.GetConverter(GetType(Keys)).ConvertToString(k)
            End If
            Return s

        End Function
#End Region

        Private Sub InitializeComponent()

        End Sub
    End Class
End Namespace
