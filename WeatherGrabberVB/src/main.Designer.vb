Partial Class main
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Private label1 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents LabelTimer As System.Windows.Forms.Timer
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents lblLastUpdated As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblDewPoint As System.Windows.Forms.Label
    Friend WithEvents lblWind As System.Windows.Forms.Label
    Friend WithEvents lblVisibility As System.Windows.Forms.Label
    Friend WithEvents lblPressure As System.Windows.Forms.Label
    Friend WithEvents lblHumidity As System.Windows.Forms.Label
    Friend WithEvents lblUVIndex As System.Windows.Forms.Label
    Friend WithEvents pbxBackground As System.Windows.Forms.PictureBox
    Friend WithEvents lblUVTitle As System.Windows.Forms.Label
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents tmrFlash As System.Windows.Forms.Timer
    Friend WithEvents DrabetroScroller1 As lorriRen.drabetroScroller
    Friend WithEvents lblFeelsLike As System.Windows.Forms.Label
    Friend WithEvents lblTemperature As System.Windows.Forms.Label
    Friend WithEvents lblForecast As System.Windows.Forms.Label
    Friend WithEvents picWeather As System.Windows.Forms.PictureBox
    Friend WithEvents ShapeEx1 As WindowsExtendedControls.ShapeEx
    Friend WithEvents imgMenu As System.Windows.Forms.ImageList
    Friend WithEvents picPressure As System.Windows.Forms.PictureBox
    Friend WithEvents PictureFileDialog As System.Windows.Forms.OpenFileDialog

    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(main))
        Me.label1 = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.LabelTimer = New System.Windows.Forms.Timer(Me.components)
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.lblLocation = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblLastUpdated = New System.Windows.Forms.Label
        Me.lblUVTitle = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblDewPoint = New System.Windows.Forms.Label
        Me.lblWind = New System.Windows.Forms.Label
        Me.lblVisibility = New System.Windows.Forms.Label
        Me.lblPressure = New System.Windows.Forms.Label
        Me.lblHumidity = New System.Windows.Forms.Label
        Me.lblUVIndex = New System.Windows.Forms.Label
        Me.pbxBackground = New System.Windows.Forms.PictureBox
        Me.tmrFlash = New System.Windows.Forms.Timer(Me.components)
        Me.DrabetroScroller1 = New lorriRen.drabetroScroller
        Me.lblFeelsLike = New System.Windows.Forms.Label
        Me.lblTemperature = New System.Windows.Forms.Label
        Me.lblForecast = New System.Windows.Forms.Label
        Me.picWeather = New System.Windows.Forms.PictureBox
        Me.ShapeEx1 = New WindowsExtendedControls.ShapeEx
        Me.imgMenu = New System.Windows.Forms.ImageList(Me.components)
        Me.picPressure = New System.Windows.Forms.PictureBox
        Me.PictureFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(0, 0)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(0, 16)
        Me.label1.TabIndex = 1
        '
        'Timer1
        '
        Me.Timer1.Interval = 300000
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenu = Me.ContextMenu1
        Me.NotifyIcon1.Text = ""
        Me.NotifyIcon1.Visible = True
        '
        'lblLocation
        '
        Me.lblLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocation.Location = New System.Drawing.Point(0, 16)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(168, 16)
        Me.lblLocation.TabIndex = 3
        Me.lblLocation.Text = "lblLocation"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(3, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(117, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Current conditions for:"
        '
        'lblLastUpdated
        '
        Me.lblLastUpdated.Font = New System.Drawing.Font("Lucida Console", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastUpdated.Location = New System.Drawing.Point(0, 143)
        Me.lblLastUpdated.Name = "lblLastUpdated"
        Me.lblLastUpdated.Size = New System.Drawing.Size(192, 16)
        Me.lblLastUpdated.TabIndex = 8
        Me.lblLastUpdated.Text = "Label2"
        '
        'lblUVTitle
        '
        Me.lblUVTitle.ForeColor = System.Drawing.Color.Navy
        Me.lblUVTitle.Location = New System.Drawing.Point(8, 32)
        Me.lblUVTitle.Name = "lblUVTitle"
        Me.lblUVTitle.Size = New System.Drawing.Size(64, 16)
        Me.lblUVTitle.TabIndex = 9
        Me.lblUVTitle.Text = "UV Index:"
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(8, 112)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 16)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Wind:"
        '
        'Label5
        '
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(8, 64)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 16)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Humidity:"
        '
        'Label6
        '
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Location = New System.Drawing.Point(8, 80)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 16)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Pressure:"
        '
        'Label7
        '
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Location = New System.Drawing.Point(8, 96)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 16)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Dew Point:"
        '
        'Label8
        '
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Location = New System.Drawing.Point(8, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 16)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Visibility:"
        '
        'lblDewPoint
        '
        Me.lblDewPoint.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDewPoint.Location = New System.Drawing.Point(72, 96)
        Me.lblDewPoint.Name = "lblDewPoint"
        Me.lblDewPoint.Size = New System.Drawing.Size(80, 16)
        Me.lblDewPoint.TabIndex = 15
        Me.lblDewPoint.Text = "UV Index:"
        '
        'lblWind
        '
        Me.lblWind.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWind.Location = New System.Drawing.Point(72, 112)
        Me.lblWind.Name = "lblWind"
        Me.lblWind.Size = New System.Drawing.Size(122, 27)
        Me.lblWind.TabIndex = 16
        Me.lblWind.Text = "UV Index:"
        '
        'lblVisibility
        '
        Me.lblVisibility.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVisibility.Location = New System.Drawing.Point(72, 48)
        Me.lblVisibility.Name = "lblVisibility"
        Me.lblVisibility.Size = New System.Drawing.Size(80, 16)
        Me.lblVisibility.TabIndex = 17
        Me.lblVisibility.Text = "UV Index:"
        '
        'lblPressure
        '
        Me.lblPressure.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPressure.Location = New System.Drawing.Point(72, 80)
        Me.lblPressure.Name = "lblPressure"
        Me.lblPressure.Size = New System.Drawing.Size(72, 16)
        Me.lblPressure.TabIndex = 18
        Me.lblPressure.Text = "UV Index:"
        '
        'lblHumidity
        '
        Me.lblHumidity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHumidity.Location = New System.Drawing.Point(72, 64)
        Me.lblHumidity.Name = "lblHumidity"
        Me.lblHumidity.Size = New System.Drawing.Size(72, 16)
        Me.lblHumidity.TabIndex = 19
        Me.lblHumidity.Text = "UV Index:"
        '
        'lblUVIndex
        '
        Me.lblUVIndex.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUVIndex.Location = New System.Drawing.Point(72, 32)
        Me.lblUVIndex.Name = "lblUVIndex"
        Me.lblUVIndex.Size = New System.Drawing.Size(80, 16)
        Me.lblUVIndex.TabIndex = 20
        Me.lblUVIndex.Text = "UV Index:"
        '
        'pbxBackground
        '
        Me.pbxBackground.Location = New System.Drawing.Point(0, 0)
        Me.pbxBackground.Name = "pbxBackground"
        Me.pbxBackground.Size = New System.Drawing.Size(224, 152)
        Me.pbxBackground.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxBackground.TabIndex = 21
        Me.pbxBackground.TabStop = False
        '
        'tmrFlash
        '
        Me.tmrFlash.Interval = 1500
        '
        'DrabetroScroller1
        '
        Me.DrabetroScroller1.ForeColor = System.Drawing.Color.White
        Me.DrabetroScroller1.Location = New System.Drawing.Point(0, 0)
        Me.DrabetroScroller1.Name = "DrabetroScroller1"
        Me.DrabetroScroller1.ScrollEnabled = True
        Me.DrabetroScroller1.ScrollSpeed = 60
        Me.DrabetroScroller1.ScrollText = "Label1"
        Me.DrabetroScroller1.ScrollType = lorriRen.drabetroScroller.ScrollMode.LeftToRight
        Me.DrabetroScroller1.Size = New System.Drawing.Size(312, 16)
        Me.DrabetroScroller1.TabIndex = 23
        Me.DrabetroScroller1.Visible = False
        '
        'lblFeelsLike
        '
        Me.lblFeelsLike.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.lblFeelsLike.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFeelsLike.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblFeelsLike.Location = New System.Drawing.Point(216, 124)
        Me.lblFeelsLike.Name = "lblFeelsLike"
        Me.lblFeelsLike.Size = New System.Drawing.Size(80, 16)
        Me.lblFeelsLike.TabIndex = 26
        Me.lblFeelsLike.Text = "feels like"
        Me.lblFeelsLike.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblTemperature
        '
        Me.lblTemperature.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.lblTemperature.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTemperature.ForeColor = System.Drawing.Color.Black
        Me.lblTemperature.Location = New System.Drawing.Point(216, 100)
        Me.lblTemperature.Name = "lblTemperature"
        Me.lblTemperature.Size = New System.Drawing.Size(80, 24)
        Me.lblTemperature.TabIndex = 24
        Me.lblTemperature.Text = "79°F"
        Me.lblTemperature.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblForecast
        '
        Me.lblForecast.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.lblForecast.ForeColor = System.Drawing.Color.Black
        Me.lblForecast.Location = New System.Drawing.Point(216, 74)
        Me.lblForecast.Name = "lblForecast"
        Me.lblForecast.Size = New System.Drawing.Size(80, 32)
        Me.lblForecast.TabIndex = 25
        Me.lblForecast.Text = "lblForecast"
        Me.lblForecast.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'picWeather
        '
        Me.picWeather.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.picWeather.Image = CType(resources.GetObject("picWeather.Image"), System.Drawing.Image)
        Me.picWeather.Location = New System.Drawing.Point(228, 16)
        Me.picWeather.Name = "picWeather"
        Me.picWeather.Size = New System.Drawing.Size(56, 62)
        Me.picWeather.TabIndex = 27
        Me.picWeather.TabStop = False
        '
        'ShapeEx1
        '
        Me.ShapeEx1.AlphaBlend = CType(255, Byte)
        Me.ShapeEx1.BackColor = System.Drawing.Color.Transparent
        Me.ShapeEx1.BackgroundTexture = Nothing
        Me.ShapeEx1.BorderOptions = New WindowsExtendedControls.BorderProperties(CType(0, Short), System.Drawing.Color.Black, False, System.Drawing.Drawing2D.DashStyle.Solid, System.Windows.Forms.Border3DStyle.Flat, System.Drawing.Color.Empty, System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal)
        Me.ShapeEx1.FillColor = System.Drawing.SystemColors.Control
        Me.ShapeEx1.ForeColor = System.Drawing.Color.Black
        Me.ShapeEx1.GradiantOptions = New WindowsExtendedControls.GradiantProperties(System.Drawing.Color.Transparent, System.Drawing.SystemColors.Control, System.Drawing.Drawing2D.LinearGradientMode.Horizontal)
        Me.ShapeEx1.HatchOptions = New WindowsExtendedControls.HatchProperties(System.Drawing.Color.Empty, System.Drawing.Color.Transparent, System.Drawing.Drawing2D.HatchStyle.Horizontal)
        Me.ShapeEx1.Location = New System.Drawing.Point(200, -8)
        Me.ShapeEx1.Name = "ShapeEx1"
        Me.ShapeEx1.ShadowOptions = New WindowsExtendedControls.ShadowProperties(System.Drawing.Color.DarkGray, WindowsExtendedControls.Shadowpositions.BottomRight, CType(6, Short))
        Me.ShapeEx1.Shape = WindowsExtendedControls.Shapes.Rectangle
        Me.ShapeEx1.Size = New System.Drawing.Size(120, 160)
        Me.ShapeEx1.SmoothMode = System.Drawing.Drawing2D.SmoothingMode.Default
        Me.ShapeEx1.TabIndex = 28
        Me.ShapeEx1.Text = "ShapeEx1"
        Me.ShapeEx1.TextOptions = New WindowsExtendedControls.TextProperties("", New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte)), System.Drawing.Color.Black, System.Drawing.ContentAlignment.TopCenter)
        '
        'imgMenu
        '
        Me.imgMenu.ImageSize = New System.Drawing.Size(35, 21)
        Me.imgMenu.ImageStream = CType(resources.GetObject("imgMenu.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgMenu.TransparentColor = System.Drawing.Color.Transparent
        '
        'picPressure
        '
        Me.picPressure.BackColor = System.Drawing.Color.Transparent
        Me.picPressure.Location = New System.Drawing.Point(136, 83)
        Me.picPressure.Name = "picPressure"
        Me.picPressure.Size = New System.Drawing.Size(8, 8)
        Me.picPressure.TabIndex = 29
        Me.picPressure.TabStop = False
        '
        'PictureFileDialog
        '
        Me.PictureFileDialog.Filter = "gif|*.gif|jpg|*.jpg|bmp|*.bmp"
        '
        'main
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Info
        Me.ClientSize = New System.Drawing.Size(310, 150)
        Me.ControlBox = False
        Me.Controls.Add(Me.picPressure)
        Me.Controls.Add(Me.DrabetroScroller1)
        Me.Controls.Add(Me.lblTemperature)
        Me.Controls.Add(Me.lblForecast)
        Me.Controls.Add(Me.lblFeelsLike)
        Me.Controls.Add(Me.picWeather)
        Me.Controls.Add(Me.ShapeEx1)
        Me.Controls.Add(Me.lblLocation)
        Me.Controls.Add(Me.lblUVIndex)
        Me.Controls.Add(Me.lblWind)
        Me.Controls.Add(Me.lblHumidity)
        Me.Controls.Add(Me.lblPressure)
        Me.Controls.Add(Me.lblDewPoint)
        Me.Controls.Add(Me.lblVisibility)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblUVTitle)
        Me.Controls.Add(Me.lblLastUpdated)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.pbxBackground)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "main"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TopMost = True
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.ResumeLayout(False)

    End Sub

End Class
