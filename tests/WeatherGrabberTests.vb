Imports System.IO
Imports Xunit
Imports WeatherGrabber.VB

''' <summary>
''' What WeatherGrabber does, begun behind the licence check (StartWeather) with the stand-in hosts.
''' </summary>
Public Class WeatherGrabberTests
    Implements IDisposable

    ''' <summary>Each test leaves the program's registry key empty behind it.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit makes a new instance for each test, so this clears the registry after every test
        ' here.
        ClearRegistry()
    End Sub

    ''' <summary>
    ''' Returns the first item on this one level whose text matches exactly, or Nothing. A chained
    ''' call below throws if any level is missing.
    ''' </summary>
    Private Shared Function MenuItem(ByVal Items As Menu.MenuItemCollection, ByVal Text As String) As MenuItem
        For Each Item As MenuItem In Items
            If Item.Text = Text Then Return Item
        Next
        Return Nothing
    End Function

    Private Shared Function LocationsMenu(ByVal m As main) As MenuItem
        ' The popup handler is raised before reading, as opening the menu would do.
        CallPrivate(m, "ContextMenu1_Popup", Nothing, EventArgs.Empty)
        Return MenuItem(m.ContextMenu1.MenuItems, "Locations")
    End Function

    Private Shared Function PictureMenu(ByVal m As main, ByVal Name As String) As MenuItem
        CallPrivate(m, "ContextMenu1_Popup", Nothing, EventArgs.Empty)
        ' Walks down through Settings, then Picture, then the named entry.
        Return MenuItem(MenuItem(MenuItem(m.ContextMenu1.MenuItems, "Settings").MenuItems, "Picture").MenuItems, Name)
    End Function

    Private Shared Function Colour(ByVal Picture As Image) As Integer
        ' The pixel at (10, 10) serves as a fingerprint, so two images count as the same when that
        ' one ARGB value matches. The image must be a Bitmap, or CType throws.
        Return CType(Picture, Bitmap).GetPixel(10, 10).ToArgb
    End Function

    Private Shared Function SeasonPicture(ByVal Name As String) As Integer
        ' Loads the lower-case season name plus "-small.jpg" from the output folder. Using
        ' disposes the bitmap even though Return sits inside it.
        Using Picture As New Bitmap(Path.Combine(OutputFolder, Name & "-small.jpg"))
            Return Colour(Picture)
        End Using
    End Function

    <Fact>
    Public Sub RefusedLicenceShowsWelcomeWhoseTrialOpensTheBrowser()
        Using m As main = NewMain()
            ' The trial address must end in "mac=" followed by twelve upper-case hex digits, and
            ' those digits must not all be zero.
            Assert.Matches("mac=[0-9A-F]{12}$", m.TrialURL)
            Assert.DoesNotMatch("mac=0{12}$", m.TrialURL)
            Dim Shown As String = Nothing
            ' The handlers nest in the order the windows appear. Button2 on the welcome form opens
            ' the Free Trial browser, whose handler records its text, arms a handler that closes
            ' the welcome form when it shows again, and then closes the browser.
            WhenShown("WeatherGrabber", Sub(Welcome)
                                            WhenShown("WeatherGrabber - Free Trial", Sub(Browser)
                                                                                         Shown = CType(Browser, frmBrowser).WebBrowser1.Text
                                                                                         WhenShown("WeatherGrabber", Sub(Again) Again.Close())
                                                                                         Browser.Close()
                                                                                     End Sub)
                                            CType(Welcome, frmStartLicense).Button2.PerformClick()
                                        End Sub)
            ' Registration returns False once the licence is refused and the windows have closed.
            Assert.False(CallPrivate(m, "Registration"))
            Assert.Equal(m.TrialURL, Shown)
        End Using
    End Sub

    <Fact>
    Public Sub StartShowsTheSeasonAndTheSavedZipCodesWeather()
        Using m As main = NewMain()
            m.StartWeather()
            ' The background must match today's season picture. LCase matches the lower-case file
            ' names that SeasonPicture builds.
            Assert.Equal(SeasonPicture(LCase(New Season().GetSeason(Now).ToString)), Colour(m.pbxBackground.Image))
            ' With the registry cleared, StartWeather stores 26554 as Fairmont, WV and shows that
            ' place.
            Assert.Equal("Fairmont, WV", GetValue("Software\TELNEREL\WeatherGrabber\Locations\26554\Name", ""))
            Assert.Equal("Fairmont, WV", m.lblLocation.Text)
            Assert.Equal("72°F", m.lblTemperature.Text)
            Assert.Equal("feels like 75°F", m.lblFeelsLike.Text)
            Assert.Equal("Partly Cloudy", m.lblForecast.Text)
            Assert.Equal("5 Moderate", m.lblUVIndex.Text)
            Assert.Equal("10.0 miles", m.lblVisibility.Text)
            Assert.Equal("65%", m.lblHumidity.Text)
            Assert.Equal("30.02 in.", m.lblPressure.Text)
            Assert.Equal("59°F", m.lblDewPoint.Text)
            Assert.Equal("From SW at 10 mph", m.lblWind.Text)
            Assert.NotNull(m.picWeather.Image)
            Assert.NotNull(m.picPressure.Image)
            Assert.StartsWith("Last updated: ", m.lblLastUpdated.Text)
            Assert.NotNull(m.NotifyIcon1.Icon)
            Assert.True(m.Timer1.Enabled)
            ' 300000 ms means a refresh every five minutes.
            Assert.Equal(300000, m.Timer1.Interval)
        End Using
    End Sub

    <Fact>
    Public Sub WarningScrollsInItsColourAndTheTrayIconFlashes()
        Using m As main = NewMain()
            SaveLocation("33101", "Miami, FL")
            SetRegValue("Software\TELNEREL\WeatherGrabber\ZipCode", "33101")
            m.StartWeather()
            ' The warning sentence is the upper-case WarningText inside fixed words, scrolled on
            ' red.
            Assert.Equal("A HURRICANE WARNING && FLOOD WATCH ARE IN EFFECT FOR YOUR AREA...", m.DrabetroScroller1.ScrollText)
            Assert.Equal(Color.Red, m.DrabetroScroller1.BackColor)
            Assert.True(m.tmrFlash.Enabled)

            Dim Temperature As Icon = m.NotifyIcon1.Icon
            ' Each tick toggles the tray icon: the first tick shows red at (8, 8), and the next
            ' shows an icon that is not red there.
            CallPrivate(m, "tmrFlash_Tick", Nothing, EventArgs.Empty)
            Assert.Equal(Color.Red.ToArgb, m.NotifyIcon1.Icon.ToBitmap().GetPixel(8, 8).ToArgb)
            CallPrivate(m, "tmrFlash_Tick", Nothing, EventArgs.Empty)
            Assert.NotEqual(Color.Red.ToArgb, m.NotifyIcon1.Icon.ToBitmap().GetPixel(8, 8).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub TrayShowsThePanelUntilTheCursorLeavesAndDoubleClickOpensTheWeatherPage()
        Using m As main = NewMain()
            m.StartWeather()
            m.Show()
            ' The cursor is put where the mouse-move event reports it, so LabelTimer_Tick finds it
            ' still there and leaves the form shown.
            Cursor.Position = New Point(600, 500)
            CallPrivate(m, "notifyIcon1_MouseMove", Nothing, New MouseEventArgs(MouseButtons.None, 0, 600, 500, 0))
            Assert.True(m.Visible)
            CallPrivate(m, "LabelTimer_Tick", Nothing, EventArgs.Empty)
            Assert.True(m.Visible)
            ' Once the cursor is moved to (100, 100), the next tick hides the form.
            Cursor.Position = New Point(100, 100)
            CallPrivate(m, "LabelTimer_Tick", Nothing, EventArgs.Empty)
            Assert.False(m.Visible)

            ' Opened names a file that receives what the program asks the system to open.
            ' WaitForFile returns that file's content once it is written.
            Dim Opened As String = FakeXdgOpen()
            CallPrivate(m, "notifyIcon1_DoubleClick", Nothing, EventArgs.Empty)
            ' A double-click opens the weather page for the current zip code, 26554.
            Assert.Equal("http://www.weather.com/weather/local/26554", WaitForFile(Opened))
        End Using
    End Sub

    <Fact>
    Public Sub PictureMenuSetsASeasonOrACustomPictureThatIsRemembered()
        Dim Chosen As String = Path.Combine(Path.GetTempPath(), "garden.jpg")
        ' A plain purple 640 by 480 JPEG keeps its colour through scaling and compression, so it
        ' can be recognised later.
        Using Large As New Bitmap(640, 480), g As Graphics = Graphics.FromImage(Large)
            g.Clear(Color.Purple)
            Large.Save(Chosen, Imaging.ImageFormat.Jpeg)
        End Using
        Using m As main = NewMain()
            m.StartWeather()
            ' The sender decides the picture: the Winter item sets the winter picture whatever
            ' today's season is.
            CallPrivate(m, "mnuPic_Click", PictureMenu(m, "Winter"), EventArgs.Empty)
            Assert.Equal(SeasonPicture("winter"), Colour(m.pbxBackground.Image))

            m.PictureFileDialog.FileName = Chosen
            ' The accept button is clicked while FileName is preset, which chooses garden.jpg.
            WhenShown("Please select a photo...", Sub(Dialog) CType(Dialog.AcceptButton, Button).PerformClick())
            CallPrivate(m, "mnuPic_Click", PictureMenu(m, "Custom"), EventArgs.Empty)
            Dim Saved As String = Path.Combine(Application.StartupPath, "garden.jpg")
            ' The Picture value holds a path in the program folder, not the temp path that was
            ' chosen.
            Assert.Equal(Saved, GetValue("Software\TELNEREL\WeatherGrabber\Picture", ""))
            ' The picture is shown at 256 by 182 rather than its own 640 by 480.
            Assert.Equal(New Size(256, 182), m.pbxBackground.Image.Size)
        End Using
        ' A second main reads the Picture value back when it starts.
        Using Again As main = Behind(New main)
            Again.StartWeather()
            Assert.Equal(New Size(256, 182), Again.pbxBackground.Image.Size)
            ' JPEG is lossy, so the red channel is allowed to differ from Purple's by 8 either
            ' way.
            Assert.InRange(CType(Again.pbxBackground.Image, Bitmap).GetPixel(100, 100).R, Color.Purple.R - 8, Color.Purple.R + 8)
        End Using
    End Sub

    <Fact>
    Public Sub LocationsMenuAddsPicksAndDeletesPlaces()
        Using m As main = NewMain()
            m.StartWeather()
            WhenShown("New Location", Sub(Ask)
                                          ' The question and the offer share the title New
                                          ' Location. The offer handler is armed inside the
                                          ' question handler so that it catches the second window
                                          ' and not the first.
                                          WhenShown("New Location", Sub(Offer)
                                                                        Assert.Contains("Would you like to add Miami, FL", MessageText(Offer))
                                                                        Offer.DialogResult = DialogResult.Yes
                                                                    End Sub)
                                          Answer(Ask, "33101")
                                      End Sub)
            ' Add New looks up 33101, offers its place name, and the Yes answer saves it.
            MenuItem(LocationsMenu(m).MenuItems, "Add New").PerformClick()
            Assert.Equal("Miami, FL", GetValue("Software\TELNEREL\WeatherGrabber\Locations\33101\Name", ""))

            MenuItem(LocationsMenu(m).MenuItems, "Miami, FL").PerformClick()
            Assert.Equal("Miami, FL", m.lblLocation.Text)
            MenuItem(LocationsMenu(m).MenuItems, "Fairmont, WV").PerformClick()
            Assert.Equal("72°F", m.lblTemperature.Text)
            Dim Places As MenuItem = LocationsMenu(m)
            ' The check mark follows the place picked last.
            Assert.True(MenuItem(Places.MenuItems, "Fairmont, WV").Checked)
            Assert.False(MenuItem(Places.MenuItems, "Miami, FL").Checked)

            ' Miami is picked before Delete, so Delete acts on Miami.
            MenuItem(Places.MenuItems, "Miami, FL").PerformClick()
            WhenShown("Remove", Sub(Confirm) Confirm.DialogResult = DialogResult.Yes)
            MenuItem(LocationsMenu(m).MenuItems, "Delete").PerformClick()
            ' Miami is gone both from the menu and from the stored locations.
            Assert.Null(MenuItem(LocationsMenu(m).MenuItems, "Miami, FL"))
            Assert.DoesNotContain("33101", GetRegKeys("Software\TELNEREL\WeatherGrabber\Locations"))
        End Using
    End Sub

    <Fact>
    Public Sub HelpAboutAndExit()
        Using m As main = NewMain()
            SaveLocation("80202", "Denver, CO")
            m.StartWeather()
            Dim Opened As String = FakeXdgOpen()
            CallPrivate(m, "ContextMenu1_Popup", Nothing, EventArgs.Empty)
            MenuItem(m.ContextMenu1.MenuItems, "Help").PerformClick()
            ' Help asks the system to open the .chm file in the program folder.
            Assert.Equal(Path.Combine(Application.StartupPath, "WeatherGrabber.chm"), WaitForFile(Opened))

            MenuItem(m.ContextMenu1.MenuItems, "About").PerformClick()
            Dim About As frmAbout = Application.OpenForms.OfType(Of frmAbout).Single()
            Assert.Equal("v" & m.AppVersionShort, About.lblVersion.Text)
            ' No licence is stored, so About reads Trial Version.
            Assert.Equal("Trial Version", About.lblRegistered.Text)
            Assert.Contains("support@mail.example", About.Label3.Text)
            Assert.Equal("Weather", About.Label1.Text)
            About.Close()

            ' Denver is picked before Exit so that the saved zip code checked below can be told
            ' apart from the default 26554.
            MenuItem(LocationsMenu(m).MenuItems, "Denver, CO").PerformClick()
            m.Show()
            MenuItem(m.ContextMenu1.MenuItems, "Exit").PerformClick()
            ' Exit hides the tray icon and writes the current place's zip code to ZipCode.
            Assert.False(m.NotifyIcon1.Visible)
            Assert.Equal("80202", GetValue("Software\TELNEREL\WeatherGrabber\ZipCode", ""))
        End Using
    End Sub

    <Fact>
    Public Sub TrayMenuShowsThePictureItem()
        Using m As main = NewMain()
            m.StartWeather()
            CallPrivate(m, "ContextMenu1_Popup", Nothing, EventArgs.Empty)
            ' The PicMenuItem is found by its text and must carry an image from the start.
            Dim Item As drabetroMenus.PicMenuItem = MenuItem(m.ContextMenu1.MenuItems, "jOjo")
            Assert.NotNull(Item.Image)

            ' The picture is 22 by 18 and white, with a blue 10 by 10 square at (6, 4).
            Dim Picture As New Bitmap(22, 18)
            Using g As Graphics = Graphics.FromImage(Picture)
                g.Clear(Color.White)
                g.FillRectangle(Brushes.Blue, 6, 4, 10, 10)
            End Using
            Item.Image = Picture
            Using Drawn As New Bitmap(150, 22), g As Graphics = Graphics.FromImage(Drawn)
                Dim Measure As New MeasureItemEventArgs(g, 0)
                CallPrivate(Item, "OnMeasureItem", Measure)
                ' The measured height is 22, the same height as the drawing area used next.
                Assert.Equal(22, Measure.ItemHeight)
                CallPrivate(Item, "OnDrawItem", New DrawItemEventArgs(g, Item.Font, New Rectangle(0, 0, 150, 22), 0, DrawItemState.None))
                ' (14, 11) must be blue from the picture's square, while (5, 3) must show the
                ' Control colour rather than the picture's white.
                Assert.Equal(Color.Blue.ToArgb, Drawn.GetPixel(4 + 10, 3 + 8).ToArgb)
                Assert.Equal(SystemColors.Control.ToArgb, Drawn.GetPixel(5, 3).ToArgb)
            End Using
        End Using
    End Sub
End Class
