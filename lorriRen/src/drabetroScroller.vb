''' <summary>
''' Scrolls a label's text across the control one pixel per timer tick, wrapping or bouncing
''' according to ScrollType. ScrollEnabled starts and stops the timer. Hovering over the label or
''' its panel pauses the timer, and leaving resumes it. In Toggle mode the current direction is kept
''' in the label's Tag between ticks, and each tick reloads the timer interval from ScrollSpeed.
''' </summary>
Public Class drabetroScroller
    Dim _scrollenabled As Boolean
    Dim _scrollspeed As Int32
    Dim _scrollType As ScrollMode

    Public Property ScrollEnabled() As Boolean
        Get
            Return _scrollenabled
        End Get
        Set(ByVal newvalue As Boolean)
            _scrollenabled = newvalue
            tmrScroll.Enabled = newvalue
        End Set
    End Property
    Public Property ScrollText() As String
        Get
            Return lblScroll.Text
        End Get
        Set(ByVal newvalue As String)
            lblScroll.Text = newvalue
        End Set
    End Property
    ''' <summary>
    ''' ScrollSpeed becomes the timer period in milliseconds, so larger values scroll more slowly;
    ''' the tick handler raises values under 10 to 10.
    ''' </summary>
    Public Property ScrollSpeed() As Int32
        Get
            Return _scrollspeed
        End Get
        Set(ByVal newvalue As Int32)
            _scrollspeed = newvalue
        End Set
    End Property
    Public Enum ScrollMode As Int32
        LeftToRight = 0
        RightToLeft = 1
        Toggle = 2
    End Enum
    Public Property ScrollType() As ScrollMode
        Get
            Return _scrollType
        End Get
        Set(ByVal newvalue As ScrollMode)
            _scrollType = newvalue
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub Scroll_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblScroll.MouseHover, panScroll.MouseHover
        ' Records whether the timer was running so MouseLeave knows whether to restart it.
        _scrollenabled = tmrScroll.Enabled
        If tmrScroll.Enabled Then tmrScroll.Enabled = False

    End Sub

    Private Sub Scroll_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles panScroll.MouseLeave, lblScroll.MouseLeave
        If _scrollenabled Then tmrScroll.Enabled = True
    End Sub

    Private Sub tmrScroll_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrScroll.Tick
        ' An empty Tag converts to 0, so Toggle starts by moving left to right.
        Dim sMode As ScrollMode = CInt(lblScroll.Tag)
        Dim RightEdge As Int32 = lblScroll.Left + lblScroll.Width
        If ScrollType = ScrollMode.RightToLeft Then
            ' Once the label has slid fully off the left edge it restarts at the right edge; with
            ' Width 392 it lands at Left 391.
            If RightEdge <= 0 Then lblScroll.Left = Width
            lblScroll.Left -= 1
        End If
        If ScrollType = ScrollMode.LeftToRight Then
            If lblScroll.Left >= Width Then lblScroll.Left = -lblScroll.Width
            lblScroll.Left += 1
        End If
        If ScrollType = ScrollMode.Toggle Then
            If sMode = ScrollMode.LeftToRight Then
                ' RightEdge is the right edge before moving; with Width 392 and a 100-pixel label,
                ' direction flips at Left 292, or at once when longer text or a narrower control
                ' has pushed the edge past Width.
                If RightEdge >= Width Then
                    sMode = ScrollMode.RightToLeft
                Else
                    lblScroll.Left += 1
                End If
            End If
            If sMode = ScrollMode.RightToLeft Then
                ' Reaching Left 0 flips the direction, yet this tick still moves the label to -1,
                ' and the next tick brings it back to 0.
                If lblScroll.Left = 0 Then sMode = ScrollMode.LeftToRight
                lblScroll.Left -= 1
            End If
        End If
        lblScroll.Tag = sMode
        If ScrollSpeed < 10 Then
            tmrScroll.Interval = 10
        Else
            tmrScroll.Interval = ScrollSpeed
        End If
    End Sub

End Class
