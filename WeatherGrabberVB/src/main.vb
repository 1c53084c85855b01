Imports System.ComponentModel
Imports System.IO
Imports System.Resources


''' <summary>
''' The tray icon is the main entry into the app: hovering over it pops this form up next to the
''' cursor, and LabelTimer hides it again. Timer1 refreshes DefaultLocation in the background, and
''' the context menu is rebuilt from Locations each time it opens.
''' </summary>
Public Class main
    Inherits System.Windows.Forms.Form

    Dim AutoEnhance As Boolean
    ''' <summary>
    ''' Starts at 100. StartWeather raises it to 400 when a custom picture is loaded with
    ''' AutoEnhance set, then invalidates pbxBackground.
    ''' </summary>
    Dim PicBrightness As Integer = 100
    Dim DeleteKey As Boolean
    ''' <summary>
    ''' mnuAbout_Click tests this for Nothing: Nothing shows the trial text with DaysRemaining, and
    ''' any other value is shown as the registered owner.
    ''' </summary>
    Dim RegisteredTo As String
    Dim DaysRemaining As Integer
    Public AppVersionShort As String = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart.ToString & "." & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart.ToString
    Public AppVersionLong As String = AppVersionShort & "." & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileBuildPart.ToString
    ''' <summary>
    ''' Position of the Locations submenu inside ContextMenu1. CreateZipCodeItems sets it to 1
    ''' because the Settings menu is always added first at index 0.
    ''' </summary>
    Private LocationListIndex As Integer = 0
    ''' <summary>
    ''' The desktop position given to the form on the last tray hover. LabelTimer_Tick compares the
    ''' cursor against it to decide when to hide the form.
    ''' </summary>
    Private pt As Drawing.Point
    ''' <summary>
    ''' Toggled on every tmrFlash tick, so the tray icon alternates between the warning icon and the
    ''' temperature icon.
    ''' </summary>
    Private WarningImage As Boolean
    ''' <summary>
    ''' Filled from the Locations registry subkeys in StartWeather. It is the source for the
    ''' Locations submenu, name lookups and the fallback location.
    ''' </summary>
    Private Locations As New LocationDictionary
    ''' <summary>
    ''' The location currently shown. Timer1, the menus, tmrFlash and main_Closing all read it, so
    ''' replacing it changes what every one of them uses.
    ''' </summary>
    Private DefaultLocation As New Location
    ''' <summary>
    ''' While True, notifyIcon1_MouseMove returns at once, so the form is not moved or shown during
    ''' a fetch.
    ''' </summary>
    Private Updating As Boolean
    'Registration items
    Public WeatherURL As String = ""
    ''' <summary>
    ''' Each licensing address carries the adapter id from GetMacAddress as its machine identifier.
    ''' These initialisers run a WMI query when the form is constructed, before InitializeComponent.
    ''' </summary>
    Public PurchaseURL As String = "http://www.licensing.example/reg/Purchase.asp?productid=WeatherGrabber&mac=" & GetMacAddress()
    Public TrialURL As String = "http://www.licensing.example/reg/register2.asp?productid=WeatherGrabber&mac=" & GetMacAddress()
    Public ConfirmationURL As String = "http://www.licensing.example/reg/confirm.asp?productid=WeatherGrabber&mac=" & GetMacAddress()
    ''' <summary>
    ''' Unlike the other addresses, this one wraps the id in single quotes. Its response text is
    ''' what Registration and ShowConfirmation parse for the &lt;BR&gt;-tagged fields.
    ''' </summary>
    Public LicenseCheckURL As String = "http://www.licensing.example/reg/regcheck.asp?mac='" & GetMacAddress() & "'&productid=WeatherGrabber"
    Public UpdateURL As String = "http://www.licensing.example/products/weathergrabber/updates"

    ''' <summary>
    ''' Runs the message loop on a new form, so the process lives until that form closes or End is
    ''' called.
    ''' </summary>
    <STAThread()> Shared Sub Main()
        Application.Run(New main)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Shown immediately, because the tray icon is the only way to reach the form before any
        ' hover.
        NotifyIcon1.Visible = True

    End Sub

    ''' <summary>
    ''' A second entry point with the same body as Main, so either one starts the same form.
    ''' </summary>
    <STAThread()> Public Shared Sub WeatherGrabber_Main()
        Application.Run(New main)
    End Sub
    Private Sub notifyIcon1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotifyIcon1.DoubleClick
        ' Opens the local weather page for the current zip code, then minimizes the form that the
        ' hover may have shown.
        OpenDocument("http://www.weather.com/weather/local/" & DefaultLocation.ZipCode)
        Me.WindowState = FormWindowState.Minimized
    End Sub

    ''' <summary>
    ''' Places the form so that its bottom-right corner sits at the cursor, re-styles the labels
    ''' over the background picture, then shows the form and starts LabelTimer to hide it again.
    ''' </summary>
    Private Sub notifyIcon1_MouseMove(ByVal sender As System.Object, ByVal e As MouseEventArgs) Handles NotifyIcon1.MouseMove

        Dim cntrl As System.Windows.Forms.Control
        ' ** don't renew if weather is updating *--
        If Updating = True Then Exit Sub

        ' Cursor minus form size. For example, a cursor at (1200, 900) with a 300x200 form gives
        ' pt = (900, 700).
        pt = New Point(System.Windows.Forms.Cursor.Position.X - Me.Width, System.Windows.Forms.Cursor.Position.Y - Me.Height)


        Me.DesktopLocation = pt
        ' Most labels are reparented onto pbxBackground with a transparent back color so the
        ' picture shows through. The four named labels are skipped and instead get the opaque
        ' shape fill color set below.
        For Each cntrl In Me.Controls
            If TypeOf (cntrl) Is Label Then
                If cntrl.Name <> "lblWarningText" And cntrl.Name <> "lblForecast" And _
                        cntrl.Name <> "lblTemperature" And cntrl.Name <> "lblFeelsLike" Then
                    Debug.WriteLine("label name: " & cntrl.Name)
                    cntrl.Parent = Me.pbxBackground
                    CType(cntrl, Label).BackColor = Drawing.Color.Transparent
                End If
            End If
        Next



        'use whatever the shape color is for the different items with backgrounds.
        Me.picWeather.BackColor = Me.ShapeEx1.FillColor
        Me.lblForecast.BackColor = Me.ShapeEx1.FillColor
        Me.lblTemperature.BackColor = Me.ShapeEx1.FillColor
        Me.lblFeelsLike.BackColor = Me.ShapeEx1.FillColor

        Me.WindowState = FormWindowState.Normal
        Me.Show()
        ' Starts the polling that hides the form once the cursor moves away from the tray
        ' position.
        Me.LabelTimer.Enabled = True

    End Sub

    ''' <summary>
    ''' Hides the tray icon before closing so it is removed from the tray at once. It is wired to
    ''' the Exit menu item.
    ''' </summary>
    Public Sub ExitSelect(ByVal sender As System.Object, ByVal e As System.EventArgs)
        NotifyIcon1.Visible = False
        Me.Close()

    End Sub

    ''' <summary>
    ''' Refreshes the current location on each tick. Exceptions are only written to the event log,
    ''' so a failed refresh leaves the old display and later ticks keep trying.
    ''' </summary>
    Private Sub timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try

            DefaultLocation.UpdateWeather()
            UpdateUI(DefaultLocation)

        Catch ex As Exception

            WriteToEventLog(ex.Message & vbCrLf & ex.Source, "WeatherGrabber v" & AppVersionLong, EventLogEntryType.Error, "Application")


        End Try
    End Sub
    ''' <summary>
    ''' Fetches through a new Location and returns its Weather. Updating is raised while the fetch
    ''' runs so tray hovers do not move the form. On failure the last-updated label turns red and
    ''' the tray icon shows "--"; an inner exception is rethrown as an ArgumentException carrying
    ''' its message.
    ''' </summary>
    Private Function UpdateWeather(ByVal Weather As Weather) As Weather

        Dim NewLocation As New Location
        ' ** set updating flag so mouse move will not move form **--
        Updating = True

        Try
            NewLocation.UpdateWeather()
        Catch ex As Exception
            Me.lblLastUpdated.ForeColor = Color.Red
            NotifyIcon1.Icon = NewLocation.Weather.DrawIcon("--")
            If Not ex.InnerException Is Nothing Then
                Throw New ArgumentException(ex.InnerException.Message)
            End If

        End Try

        ' ** update is complete.  Allow form move
        lblLastUpdated.ForeColor = Color.Black


        ' ** update successful record the time
        NewLocation.Weather.LastUpdated = DateTime.Now.ToString

        ' ** allow mouse move events to move form
        Updating = False

        Return NewLocation.Weather

    End Function


    ''' <summary>
    ''' Pushes one Location's weather into the form: it loads both images through WebFetch, fills
    ''' the labels, sets up the warning scroller and flash timer, and finally redraws the tray icon
    ''' with the temperature.
    ''' </summary>
    Private Sub UpdateUI(ByVal Location As Location)

        Dim webfetch As New WebFetch

        webfetch.LoadWebImageToPictureBox(Me.picWeather, Location.Weather.WeatherImgLarge)
        webfetch.LoadWebImageToPictureBox(Me.picPressure, Location.Weather.PressureImage)
        'make sure the pressure image goes where we want it.
        Me.picPressure.Parent = Me.pbxBackground


        Me.lblFeelsLike.Text = "feels like " & Location.Weather.FeelsLike.ToString
        Me.lblForecast.Text = Location.Weather.ForeCast.ToString
        Me.lblTemperature.Text = Location.Weather.Temperature.ToString & "°F"
        Me.lblLocation.Text = Location.Weather.Location
        Me.lblLastUpdated.Text = "Last updated: " & Location.Weather.LastUpdated
        Me.lblUVIndex.Text = Location.Weather.uvIndex.ToString
        Me.lblWind.Text = Location.Weather.Wind
        Me.lblHumidity.Text = Location.Weather.Humidity
        Me.lblPressure.Text = Location.Weather.Pressure
        Me.lblDewPoint.Text = Location.Weather.DewPoint
        Me.lblVisibility.Text = Location.Weather.Visibility


        'Check for warnings and notify
        If Location.Weather.Warnings = True Then
            Me.tmrFlash.Enabled = True
            ' InStr returns a 1-based position or 0, and Or here combines those integers bitwise,
            ' so the result is nonzero when any of the three words appears in the lower-cased
            ' text.
            If (InStr(LCase(Location.Weather.WarningText), "warning") _
                    Or InStr(LCase(Location.Weather.WarningText), "watch") _
                    Or InStr(LCase(Location.Weather.WarningText), "advisory")) <> 0 Then

                ' Picks the verb from whether the text joins several items with " && ". For
                ' example, "Flood Watch" becomes "A Flood Watch is in effect for your area...",
                ' while "Flood Watch && Wind Advisory" gets "are".
                If InStr(Location.Weather.WarningText, " && ") Then
                    Location.Weather.WarningText = "A " & Location.Weather.WarningText & " are in effect for your area..."
                Else
                    Location.Weather.WarningText = "A " & Location.Weather.WarningText & " is in effect for your area..."
                End If

            Else
            End If

            If InStr(Location.Weather.WarningText, "&nbsp;&nbsp;[MORE DETAILS]") <> 0 Then
                Location.Weather.WarningText = Location.Weather.WarningText.Replace("&nbsp;&nbsp;[MORE DETAILS]", "")
            End If

            ' A record report replaces both the text and the color, so it falls into the Green
            ' case below whatever color it arrived with.
            If InStr(Location.Weather.WarningText, "Record Report") <> 0 Then
                Location.Weather.WarningText = "A NEW RECORD HAS BEEN SET FOR YOUR AREA!"
                Location.Weather.WarningColor = Color.Green
            End If

            Me.DrabetroScroller1.ScrollText = Location.Weather.WarningText.ToUpper

            Me.DrabetroScroller1.ScrollType = lorriRen.drabetroScroller.ScrollMode.RightToLeft
            Me.DrabetroScroller1.ScrollSpeed = 30

            ' Matches on Color.ToString, which for a named color reads like "Color [Gold]". A
            ' color not listed here leaves the scroller's previous colors and the previous
            ' WarningImage path in place.
            Select Case Location.Weather.WarningColor.ToString

                Case "Color [Gold]"
                    Me.DrabetroScroller1.ForeColor = System.Drawing.Color.Black
                    Me.DrabetroScroller1.BackColor = System.Drawing.Color.Gold
                    ' tmrFlash_Tick loads this file as an icon, so it must exist in the startup
                    ' folder for flashing to show it.
                    Location.Weather.WarningImage = Path.Combine(Application.StartupPath, "!yellow.ico")

                Case "Color [Red]"
                    Me.DrabetroScroller1.ForeColor = System.Drawing.Color.White
                    Me.DrabetroScroller1.BackColor = System.Drawing.Color.Red
                    Location.Weather.WarningImage = Path.Combine(Application.StartupPath, "!red.ico")

                Case "Color [Orange]"
                    Me.DrabetroScroller1.ForeColor = System.Drawing.Color.White
                    Me.DrabetroScroller1.BackColor = System.Drawing.Color.Orange
                    Location.Weather.WarningImage = Path.Combine(Application.StartupPath, "!orange.ico")

                Case "Color [Green]"
                    Me.DrabetroScroller1.ForeColor = System.Drawing.Color.White
                    Me.DrabetroScroller1.BackColor = System.Drawing.Color.Green
                    Location.Weather.WarningImage = Path.Combine(Application.StartupPath, "!green.ico")

            End Select

            Me.DrabetroScroller1.Enabled = True

            Me.DrabetroScroller1.Visible = True
        Else
            Me.tmrFlash.Enabled = False
            Me.DrabetroScroller1.Visible = False

        End If


        'draw icon for systray.

        Me.NotifyIcon1.Icon = Location.Weather.DrawIcon(Location.Weather.Temperature.ToString & "°")


    End Sub


    ''' <summary>
    ''' Keeps the form up while the cursor stays within 20 pixels on both axes of the spot the form
    ''' was anchored to, then stops itself and hides the form. For example, with pt.X = 900, a
    ''' 300-wide form and cursor X = 1230, the gap is 30, so the form hides.
    ''' </summary>
    Private Sub LabelTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelTimer.Tick

        Dim Sensitivity As Integer = 20

        If System.Math.Abs(pt.X - (System.Windows.Forms.Cursor.Position.X - Me.Width)) <= Sensitivity Then
            If System.Math.Abs(pt.Y - (System.Windows.Forms.Cursor.Position.Y - Me.Height)) <= Sensitivity Then
                Exit Sub
            End If
        End If
        LabelTimer.Enabled = False

        Me.Hide()

    End Sub

    ''' <summary>
    ''' Queries the licence server and decides whether startup continues; main_Load ends the process
    ''' when this returns False. With no licence it shows the registration screen. Trial licences go
    ''' through the confirmation, expiry and days-remaining checks, and any other type gets an error
    ''' message.
    ''' </summary>
    Private Function Registration() As Boolean

        Dim RegResults As String
        Dim Confirmed As Boolean

        Dim Expire As Date
        Dim Server As Date

        Dim GeneralFunctions As New WebFetch

        RegResults = GeneralFunctions.Fetch(LicenseCheckURL)


        ' ShowRegistration returns by calling Registration again after the browser closes, so this
        ' check repeats after each sign-up attempt.
        If InStr(RegResults, "No License found...") <> 0 Then
            'Registration failed so show the registration screen.
            Return ShowRegistration()
        End If

        Dim DefaultStart As Integer
        Dim DefaultEnd As Integer

        Dim Results As String
        Dim ResultsArray As String()


        ' Each field is read by taking a fixed window that starts at its marker, trimming it, then
        ' removing the marker. "<BR>LType: " is 11 characters, so the 16-character window leaves
        ' five characters of value, which fits "Trial". If the marker is absent, IndexOf gives -1
        ' and Substring throws.
        DefaultStart = RegResults.IndexOf("<BR>LType: ", 0, RegResults.Length)
        DefaultEnd = DefaultStart + 16

        Results = Trim(RegResults.Substring(DefaultStart, DefaultEnd - DefaultStart))
        Results = Results.Replace("<BR>LType: ", "")

        ' The type is upper-cased before matching, so "Trial", "trial" and "TRIAL" all reach the
        ' trial branch.
        Select Case Results.ToUpper
            Case "TRIAL"

                'Trial license so verfiy confirmation
                DefaultStart = RegResults.IndexOf("<BR>Confirmed: ", 0, RegResults.Length)
                DefaultEnd = DefaultStart + 16

                Results = Trim(RegResults.Substring(DefaultStart, DefaultEnd - DefaultStart))
                Results = Results.Replace("<BR>Confirmed: ", "")
                ' An unconfirmed trial goes to ShowConfirmation, and End terminates the process if
                ' it still reports unconfirmed.
                Confirmed = CType(Results, Boolean)
                If Confirmed = False Then
                    If ShowConfirmation() = False Then End
                End If

                ' "<BR>LExpiredDate: " is 18 characters, so the 28-character window leaves ten
                ' characters for the date text, which CType then parses as a DateTime.
                DefaultStart = RegResults.IndexOf("<BR>LExpiredDate: ", 0, RegResults.Length)
                DefaultEnd = DefaultStart + 28

                Results = Trim(RegResults.Substring(DefaultStart, DefaultEnd - DefaultStart))
                Results = Results.Replace("<BR>LExpiredDate: ", "")
                Expire = CType(Results, DateTime)

                ' "<BR>Server Time: " is 17 characters, which leaves eleven characters. Only the
                ' part before the first space is kept, so the comparison below uses the server's
                ' date and not its time.
                DefaultStart = RegResults.IndexOf("<BR>Server Time: ", 0, RegResults.Length)
                DefaultEnd = DefaultStart + 28

                Results = Trim(RegResults.Substring(DefaultStart, DefaultEnd - DefaultStart))
                Results = Results.Replace("<BR>Server Time: ", "")

                ResultsArray = Results.Split(" ")
                Server = ResultsArray(0)


                ' The server clock, not the local one, decides expiry. Days remaining counts whole
                ' days only, so an expiry ten days after the server date passes 10.
                If Server > Expire Then
                    'License expired
                    ShowPurchase()
                    Return False
                Else
                    Return ShowTrailRemaining((Expire.Subtract(Server).Days))
                End If

            Case "Full"
                Return True

            ' Any other licence type ends startup, because main_Load calls End when this returns
            ' False.
            Case Else
                MessageBox.Show("There was a problem locating your license.  Please email tech support at support@helpdesk.example to have this issue resolved.  We are sorry for any inconvience this may have caused.", "WeatherGrabber", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False

        End Select

    End Function

    ''' <summary>
    ''' Shows the confirmation page modally, then re-reads the licence page after the browser closes
    ''' and returns its Confirmed flag. Registration ends the app if it is still False.
    ''' </summary>
    Private Function ShowConfirmation() As Boolean

        Dim W2 As New frmBrowser
        Dim Result As DialogResult
        Dim MacAddress As String
        Dim RegResults As String
        Dim GeneralFunctions As New WebFetch
        Dim DefaultStart As Integer
        Dim DefaultEnd As Integer

        W2.WebBrowser1.Navigate(ConfirmationURL)

        Result = W2.ShowDialog()

        MacAddress = GetMacAddress()

        Dim Confirmed As Boolean

        RegResults = GeneralFunctions.Fetch(LicenseCheckURL)

        Dim Results As String

        DefaultStart = RegResults.IndexOf("<BR>Confirmed: ", 0, RegResults.Length)
        DefaultEnd = DefaultStart + 16

        Results = Trim(RegResults.Substring(DefaultStart, DefaultEnd - DefaultStart))
        Results = Results.Replace("<BR>Confirmed: ", "")
        Confirmed = CType(Results, Boolean)

        Return Confirmed

    End Function

    ''' <summary>
    ''' Replaces " X " in the dialog text with the day count; for example, "You have X days left"
    ''' becomes "You have 12 days left". Yes opens the purchase page and re-runs Registration for
    ''' the result, while No or Cancel continue the trial.
    ''' </summary>
    Private Function ShowTrailRemaining(ByVal days As Integer) As Boolean

        Dim W2 As New frmBrowser
        Dim Result As DialogResult
        Dim RemainingForm As New frmTrailRemaining
        Dim NewResult As DialogResult = Nothing

        RemainingForm.Label1.Text = RemainingForm.Label1.Text.Replace(" X ", " " & days & " ")

        NewResult = RemainingForm.ShowDialog

        Select Case NewResult

            Case DialogResult.Yes
                W2.WebBrowser1.Navigate(PurchaseURL)
                Result = W2.ShowDialog()
                Return Registration()
            Case DialogResult.Cancel, DialogResult.No
                Return True

        End Select

    End Function

    ''' <summary>
    ''' Offers purchase after expiry. Yes opens the purchase page and re-runs Registration, but the
    ''' caller returns False after this call whatever it returns.
    ''' </summary>
    Private Function ShowPurchase() As Boolean

        Dim W2 As New frmBrowser
        Dim Result As DialogResult
        Dim ExpiredForm As New frmTrailExpired
        Dim NewResult As DialogResult = Nothing

        NewResult = ExpiredForm.ShowDialog

        Select Case NewResult
            Case DialogResult.Yes
                W2.WebBrowser1.Navigate(PurchaseURL)
                Result = W2.ShowDialog()
                Return Registration()
            Case DialogResult.No


        End Select

    End Function
    ''' <summary>
    ''' Yes leads to the purchase page and No to the trial sign-up page. Both re-run Registration,
    ''' so the user keeps being asked until a licence is found or the dialog is closed another way.
    ''' </summary>
    Private Function ShowRegistration() As Boolean


        Dim W1 As New Process
        Dim RegistrationForm As New frmStartLicense
        Dim W2 As New frmBrowser
        Dim Result As DialogResult


        Select Case RegistrationForm.ShowDialog
            Case DialogResult.Yes
                W2.WebBrowser1.Navigate(PurchaseURL)
                Result = W2.ShowDialog()
                Return Registration()
            Case DialogResult.No
                W2.WebBrowser1.Navigate(TrialURL)
                Result = W2.ShowDialog()
                Return Registration()
        End Select

    End Function

    ''' <summary>
    ''' The licence check runs before any weather work. End stops the process outright, without
    ''' raising the form's Closing handler.
    ''' </summary>
    Private Sub main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If Registration() = False Then End

        StartWeather()

    End Sub

    ''' <summary>
    ''' The whole start behind the licence check: background picture, saved locations and the
    ''' weather for the saved zip code.
    ''' </summary>
    Friend Sub StartWeather()

        Dim drabetroSeasons As New Season

        Dim Picture As String

        Try
            ' A missing or unreadable stored path leaves Picture as Nothing, and the check below
            ' treats that the same as an empty string.
            Picture = CType(GetValue("Software\TELNEREL\WeatherGrabber\Picture", ""), String)

        Catch

        End Try

        Dim ZipCode As String

        ' With no custom picture, the stock image for the current season is loaded from the
        ' startup folder.
        If Picture = "" Or Picture Is Nothing Then
            Dim BackgroundImage As System.Drawing.Image

            Select Case drabetroSeasons.GetSeason(Now)
                Case Seasontypes.Autumn
                    BackgroundImage = System.Drawing.Bitmap.FromFile(Path.Combine(Application.StartupPath, "autumn-small.jpg"))
                Case Seasontypes.Spring
                    BackgroundImage = System.Drawing.Bitmap.FromFile(Path.Combine(Application.StartupPath, "spring-small.jpg"))
                Case Seasontypes.Summer
                    BackgroundImage = System.Drawing.Bitmap.FromFile(Path.Combine(Application.StartupPath, "summer-small.jpg"))

                Case Seasontypes.Winter
                    BackgroundImage = System.Drawing.Bitmap.FromFile(Path.Combine(Application.StartupPath, "winter-small.jpg"))

            End Select

            'make sure enhancment is turned off
            Me.AutoEnhance = False
            Me.pbxBackground.Image = BackgroundImage
        Else
            Me.AutoEnhance = True
            Me.PictureFileDialog.Title = "Please select photo..."
            ' The stored path is put into PictureFileDialog as well, so the next Custom selection
            ' opens with it.
            Me.PictureFileDialog.FileName() = Picture
            Dim GrabberPhoto As System.Drawing.Image
            GrabberPhoto = System.Drawing.Bitmap.FromFile(Me.PictureFileDialog.FileName())

            If Me.AutoEnhance Then
                Me.PicBrightness = 400
                Me.pbxBackground.Invalidate()

            End If


            Me.pbxBackground.Image = GrabberPhoto
        End If

        ' The saved default zip code. When no value is stored, a built-in zip code is used, the
        ' same one the first-run seeding below writes.
        ZipCode = CType(GetValue("Software\TELNEREL\WeatherGrabber\ZipCode", "26554"), String)


        'load locations and populate menu.
        Dim Keys() As String
        Dim ZipKey As String
        Dim Place As String


        ' Each subkey name under Locations is a zip code, and its Name value is the display name
        ' shown in the menu.
        Keys = GetRegKeys("Software\TELNEREL\WeatherGrabber\Locations")

        ' load default zip code for first run
        If Keys Is Nothing Then
            SetRegValue("Software\TELNEREL\WeatherGrabber\Locations\26554\Name", "Fairmont, WV")
            Keys = GetRegKeys("Software\TELNEREL\WeatherGrabber\Locations")
        ElseIf Keys.Length = 0 Then

            SetRegValue("Software\TELNEREL\WeatherGrabber\Locations\26554\Name", "Fairmont, WV")
            Keys = GetRegKeys("Software\TELNEREL\WeatherGrabber\Locations")

        End If

        Dim I As Integer
        For I = 0 To Keys.Length - 1
            Place = CType(GetValue("Software\TELNEREL\WeatherGrabber\Locations\" & Keys(I) & "\Name", ""), String)
            ZipKey = Keys(I)
            ' Locations are keyed by their position in the registry listing. Item(0), the fallback
            ' below, is therefore the first subkey returned.
            Locations.Add(I, New Location(Place, ZipKey))

        Next

        ' Writes the executable path under a Run key path so the app starts with Windows.
        SetRegValue("Microsoft\Windows\CurrentVersion\Run\WeatherGrabber", Application.ExecutablePath)

        'retrieve weather
        Try

            ' If the saved zip code is not in the list or the fetch fails, the Catch handles it. A
            ' name-resolution failure ends the app with a message; anything else falls back to the
            ' first stored location.
            DefaultLocation = Locations.Find(ZipCode)
            DefaultLocation.UpdateWeather()
            UpdateUI(Me.DefaultLocation)


        Catch ex As Exception

            If InStr(ex.Message, "The underlying connection was closed: The remote name could not be resolved.") Then
                WriteToEventLog(ex.Message & vbCrLf & ex.Source, "WeatherGrabber v" & AppVersionLong, EventLogEntryType.Error, "Application")
                MessageBox.Show("WeatherGrabber cannot connect to the internet. " & vbCrLf & "Please verfiy that a connection to the internet " & vbCrLf & "is available and restart WeatherGrabber.", "WeatherGrabber", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End
            End If

            'If the default zip cannot be found
            DefaultLocation = Locations.Item(0)
            DefaultLocation.UpdateWeather()
            GetRegValue("ZipCode", DefaultLocation.ZipCode)
            UpdateUI(Me.DefaultLocation)
        End Try

        ' Periodic refresh starts only after the first display has been built.
        Timer1.Enabled = True


    End Sub

    ''' <summary>
    ''' The whole menu is rebuilt on every popup, so it always reflects the current Locations and
    ''' DefaultLocation.
    ''' </summary>
    Private Sub ContextMenu1_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenu1.Popup
        CreateZipCodeItems()
    End Sub

    ''' <summary>
    ''' Adds a picture menu item whose image is downloaded from the web on every popup.
    ''' </summary>
    Private Sub CreateBravarioMenu()


        Dim WebFetch As New WebFetch
        Dim Item As New drabetroMenus.PicMenuItem

        With Item
            .Text = "jOjo"
            .Enabled = True
            .Image = WebFetch.LoadWebImage("http://st.msn.com/as/wea3/i/en-US/saw/11.gif")
            ContextMenu1.MenuItems.Add(Item)
        End With

    End Sub
    ''' <summary>
    ''' Clears the menu first so items do not pile up across popups. The order is Settings at index
    ''' 0 and Locations at index 1, which is what LocationListIndex relies on, followed by Help,
    ''' About, Exit and the picture item.
    ''' </summary>
    Private Sub CreateZipCodeItems()

        LocationListIndex = 1
        Me.ContextMenu1.MenuItems.Clear()
        CreateSettingsMenu()
        CreateLocationsMenu()

        Dim Item As MenuItem
        'help
        Item = New MenuItem()
        With Item
            .Text = "Help"
            .Enabled = True
            AddHandler .Click, AddressOf mnuHelp_Click
        End With
        ContextMenu1.MenuItems.Add(Item)

        'about menu
        Item = New MenuItem()
        With Item
            .Text = "About"
            .Enabled = True
            AddHandler .Click, AddressOf mnuAbout_Click
        End With
        ContextMenu1.MenuItems.Add(Item)

        'exit menu
        Item = New MenuItem()
        With Item
            .Text = "Exit"
            .Enabled = True
            AddHandler .Click, AddressOf ExitSelect
        End With
        ContextMenu1.MenuItems.Add(Item)

        CreateBravarioMenu()

    End Sub

    Private Sub CreateSettingsMenu()


        'Settings menu 
        Dim MenuItemSettings As New MenuItem
        With MenuItemSettings
            .Text = "Settings"
            .Enabled = True
            Dim ItemName As String

            Dim Item As MenuItem

            Dim I As Integer
            Dim MenuItemSettingsPic As New MenuItem
            MenuItemSettingsPic.Text = "Picture"

            ' Adds five picture choices. They all share mnuPic_Click, which picks the action by
            ' the item's text.
            For I = 1 To 5
                If I = 1 Then ItemName = "Spring"
                If I = 2 Then ItemName = "Summer"
                If I = 3 Then ItemName = "Autumn"
                If I = 4 Then ItemName = "Winter"
                If I = 5 Then ItemName = "Custom"

                Item = New MenuItem()
                With Item
                    .Text = ItemName
                    AddHandler .Click, AddressOf mnuPic_Click
                End With

                MenuItemSettingsPic.MenuItems.Add(Item)

            Next
            MenuItemSettings.MenuItems.Add(MenuItemSettingsPic)
        End With
        ContextMenu1.MenuItems.Add(MenuItemSettings)

    End Sub

    ''' <summary>
    ''' Builds the Locations submenu: Add New, Delete, a "-" separator, then one entry per stored
    ''' location. The entry whose text equals DefaultLocation.Name is checked, and
    ''' mnuZipDelete_Click reads that check mark.
    ''' </summary>
    Private Sub CreateLocationsMenu()

        Dim Item As MenuItem
        'location menu


        Dim MenuItemLocations As New MenuItem
        With MenuItemLocations
            .Text = "Locations"
            .Enabled = True
            .Index = LocationListIndex
        End With
        ContextMenu1.MenuItems.Add(MenuItemLocations)

        'menu item for managing form

        Item = New MenuItem()
        With Item
            .Text = "Add New"
            .Enabled = True
        End With
        Me.ContextMenu1.MenuItems.Item(LocationListIndex).MenuItems.Add(Item)

        AddHandler Item.Click, AddressOf mnuZipAddNew_Click

        Item = New MenuItem()
        With Item
            .Text = "Delete"
            .Enabled = True
        End With
        Me.ContextMenu1.MenuItems.Item(LocationListIndex).MenuItems.Add(Item)

        AddHandler Item.Click, AddressOf mnuZipDelete_Click

        'menu item for placing location list
        Item = New MenuItem()
        With Item
            .Text = "-"
            .Enabled = True
        End With
        Me.ContextMenu1.MenuItems.Item(LocationListIndex).MenuItems.Add(Item)

        AddHandler Item.Click, AddressOf mnuZipAddNew_Click

        For Each Location As Location In Locations
            Item = New MenuItem()
            With Item
                .Text = Location.Name
                .Enabled = True
                AddHandler .Click, AddressOf mnuLocation_Click
            End With
            Me.ContextMenu1.MenuItems.Item(LocationListIndex).MenuItems.Add(Item)
        Next

        Dim I As Integer
        ' Starts at index 2, past Add New and Delete. The separator's "-" text only matches if a
        ' location bears that name.
        For I = 2 To Me.ContextMenu1.MenuItems(LocationListIndex).MenuItems.Count - 1

            If Me.ContextMenu1.MenuItems(LocationListIndex).MenuItems.Item(I).Text = DefaultLocation.Name Then
                Me.ContextMenu1.MenuItems(LocationListIndex).MenuItems.Item(I).Checked = True
            Else
                Me.ContextMenu1.MenuItems(LocationListIndex).MenuItems.Item(I).Checked = False
            End If
        Next
    End Sub
    Private Sub mnuHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            OpenDocument(Path.Combine(Application.StartupPath, "WeatherGrabber.chm"))
        Catch
            MsgBox("Could not location help file." & vbCrLf & "Please re-install WeatherGrabber", MsgBoxStyle.Critical, "Error")
        End Try
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim About As New frmAbout
        'update version and display on the screen
        About.lblVersion.Text = "v" & AppVersionShort

        If Me.RegisteredTo = Nothing Then
            About.lblRegistered.Text = "Trial Version"
            About.lblRegister.Text = Me.DaysRemaining.ToString & " days remaining."
        Else
            About.cmdRegister.Enabled = False
            About.lblRegister.Text = Me.RegisteredTo
        End If

        About.Show()

    End Sub

    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Close()

    End Sub

    ''' <summary>
    ''' Matches the clicked item's text against location names, makes that location the default and
    ''' refreshes the display. FindByName looks up by name, so two locations with the same name
    ''' resolve to whichever one it returns.
    ''' </summary>
    Private Sub mnuLocation_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Location As Location
        For Each Location In Locations
            If Location.Name = sender.text Then
                'Find selected location and update weather.
                Me.DefaultLocation = Me.Locations.FindByName(sender.text)
                Me.DefaultLocation.UpdateWeather()
                UpdateUI(Me.DefaultLocation)
                Exit For
            End If
        Next

    End Sub
    ''' <summary>
    ''' The seasonal items load stock images directly. Custom asks for a file, accepts only .bmp,
    ''' .jpg or .gif, writes a resized copy under the startup folder and loads that copy. Cancel, a
    ''' rejected file type or any error returns before the background or registry changes.
    ''' </summary>
    Private Sub mnuPic_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim PictureLocation As String
        Dim PictureBackground As System.Drawing.Image
        Dim UseCustomPicture As Boolean

        Select Case sender.text
            Case "Spring"
                UseCustomPicture = False
                PictureBackground = System.Drawing.Bitmap.FromFile(Path.Combine(Application.StartupPath, "spring-small.jpg"))
            Case "Summer"
                UseCustomPicture = False
                PictureBackground = System.Drawing.Bitmap.FromFile(Path.Combine(Application.StartupPath, "summer-small.jpg"))
            Case "Autumn"
                UseCustomPicture = False
                PictureBackground = System.Drawing.Bitmap.FromFile(Path.Combine(Application.StartupPath, "autumn-small.jpg"))
            Case "Winter"
                UseCustomPicture = False
                PictureBackground = System.Drawing.Bitmap.FromFile(Path.Combine(Application.StartupPath, "winter-small.jpg"))
            Case "Custom"

                Try
                    UseCustomPicture = True
                    Me.PictureFileDialog.Title = "Please select a photo..."


                    'prompt user for photo and continue with operation normally.

                    If Me.PictureFileDialog.ShowDialog = DialogResult.Cancel Then
                        Exit Sub
                    End If
                    PictureLocation = Path.Combine(Application.StartupPath, GeneralFunctions.TrimPath(Me.PictureFileDialog.FileName()))

                    'must resize photo before use so check for valid photo type first
                    If PictureLocation.ToLower.EndsWith(".bmp") = False And _
                            PictureLocation.ToLower.EndsWith(".jpg") = False And _
                            PictureLocation.ToLower.EndsWith(".gif") = False Then
                        MessageBox.Show("WeatherGrabber only supports the following" & vbCrLf & "picture file formats:  BMP, JPG, GIF", "Cannot use picture", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If

                    'resize photo to save space
                    GeneralFunctions.PictureResize(Me.PictureFileDialog.FileName(), PictureLocation)

                    PictureBackground = System.Drawing.Bitmap.FromFile(PictureLocation)
                Catch ex As Exception

                    MessageBox.Show("WeatherGrabber cannot use the photo you specified." & vbCrLf & "Please select another file and try again." & vbCrLf & ex.Message, "Cannot use picture", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
        End Select
        ' The check mark only lasts until the next popup, because the menu is rebuilt on every
        ' popup.
        sender.Checked = True
        'set background image
        Me.pbxBackground.Image = PictureBackground

        ' StartWeather reads this value on the next start: a path reloads the custom picture, and
        ' an empty string brings back the seasonal image.
        If UseCustomPicture = True Then
            SetRegValue("Software\TELNEREL\WeatherGrabber\Picture", PictureLocation)
        Else
            SetRegValue("Software\TELNEREL\WeatherGrabber\Picture", "")
        End If


    End Sub

    ''' <summary>
    ''' Disabled during the tick so a slow icon load cannot overlap the next tick, then re-enabled
    ''' at the end. It shows the warning icon for 1.5 seconds and the temperature icon for 1 second,
    ''' and a failed load only goes to debug output.
    ''' </summary>
    Private Sub tmrFlash_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrFlash.Tick
        Me.tmrFlash.Enabled = False

        Try

            If Me.WarningImage = False Then
                Dim StormWarning As New Drawing.Icon(Me.DefaultLocation.Weather.WarningImage)
                Me.NotifyIcon1.Icon = StormWarning

                Me.tmrFlash.Interval = 1500
            Else
                Me.NotifyIcon1.Icon = Me.DefaultLocation.Weather.DrawIcon(Me.DefaultLocation.Weather.Temperature.ToString & "°F")
                Me.tmrFlash.Interval = 1000
            End If
            Me.WarningImage = Not Me.WarningImage

        Catch ex As Exception
            Debug.WriteLine(ex.Message)

        End Try

        Me.tmrFlash.Enabled = True


    End Sub

    ''' <summary>
    ''' Saves the current zip code so StartWeather selects the same location next time.
    ''' </summary>
    Private Sub main_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        'save values in registry.
        SetRegValue("Software\TELNEREL\WeatherGrabber\ZipCode", Me.DefaultLocation.ZipCode)

    End Sub

    Private Sub main_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
    End Sub

    ''' <summary>
    ''' Offers removal for every checked location entry, skipping the three fixed items. The check
    ''' mark comes from CreateLocationsMenu, so in practice this is the current default location.
    ''' </summary>
    Private Sub mnuZipDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Console.WriteLine(sender.text)
        Dim Item As MenuItem
        For Each Item In Me.ContextMenu1.MenuItems.Item(LocationListIndex).MenuItems
            If Item.Text <> "Add New" And Item.Text <> "Delete" And Item.Text <> "-" Then
                If Item.Checked = True Then
                    RemoveLocation(Locations.FindByName(Item.Text))
                End If
            End If
        Next


    End Sub

    ''' <summary>
    ''' Pauses refresh and flashing while prompting, then validates the zip code by fetching its
    ''' weather and names the location from the fetched data. The new location is shown either way;
    ''' it is offered for saving only when no stored location has the same zip code. Timer1 is
    ''' re-enabled on every exit path, and UpdateUI restarts tmrFlash if the new location has
    ''' warnings.
    ''' </summary>
    Private Sub mnuZipAddNew_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim result As DialogResult
        Dim Exists As Boolean
        Dim TempLocation As New Location

        'prompt window for a new zip code to be added.
        Me.Timer1.Enabled = False
        Me.tmrFlash.Enabled = False

        Dim ZipInput As String = InputBox("Please enter a new zip code", "New Location")

        If ZipInput <> "" Then
            Me.tmrFlash.Enabled = False
            Try
                TempLocation.ZipCode = ZipInput
                TempLocation.UpdateWeather()
                TempLocation.Name = TempLocation.Weather.Location
            Catch ex As Exception
                MessageBox.Show("The zip code you specified " & TempLocation.ZipCode & vbCrLf & "does not appear to be valid, please try again.", "Weather Grabber", MessageBoxButtons.OK)
                Me.Timer1.Enabled = True
                Exit Sub

            End Try
        Else
            Me.Timer1.Enabled = True
            Exit Sub
        End If

        'Verify not already exists
        Dim Location As Location
        For Each Location In Locations
            If TempLocation.ZipCode = Location.ZipCode Then
                Exists = True
            End If

        Next

        'update ui.
        UpdateUI(TempLocation)

        'determine if zip code exists in list and prompt for add if it does not.
        If Exists = False Then
            result = MessageBox.Show("Would you like to add " & TempLocation.Name & " to your location list?", "New Location", MessageBoxButtons.YesNo)
            If result = DialogResult.Yes Then
                'add to list and write to registry
                Locations.Add(TempLocation)
                SetRegValue("Software\TELNEREL\WeatherGrabber\Locations\" & ZipInput & "\Name", TempLocation.Name)
                ' Records the new zip code as an Integer on the collection's DefaultLocal.
                Locations.DefaultLocal = CType(TempLocation.ZipCode, Integer)
            End If

        End If


        'quit and update original location
        Me.Timer1.Enabled = True

    End Sub

    ''' <summary>
    ''' Only a Yes answer removes the entry, from both the collection and the registry subkey named
    ''' after its zip code; No and Cancel change nothing.
    ''' </summary>
    Private Sub RemoveLocation(ByVal Location As Location)

        Dim result As DialogResult


        result = MessageBox.Show("Are you sure you wish to remove " & Location.Name & " from the list?", "Remove", MessageBoxButtons.YesNoCancel)
        If result = DialogResult.Yes Then

            Locations.Remove(Location)
            DelRegKey("Software\TELNEREL\WeatherGrabber\Locations\" & Location.ZipCode)

        End If

    End Sub

    ''' <summary>
    ''' Queries WMI for adapter configurations and returns the first IP-enabled adapter's address
    ''' with the colons removed, so "AA:BB:CC:DD:EE:FF" becomes "AABBCCDDEEFF". If no adapter
    ''' qualifies it returns Nothing, which string concatenation in the licensing addresses treats
    ''' as an empty string.
    ''' </summary>
    Private Function GetMacAddress() As String

        Dim MacAddress As String
        Dim AdapterClass As New System.Management.ManagementClass("Win32_NetworkAdapterConfiguration")
        Dim Adapter As System.Management.ManagementObject
        Dim Adapters As System.Management.ManagementObjectCollection = AdapterClass.GetInstances()

        For Each Adapter In Adapters
            If Adapter("IPEnabled") = True Then
                MacAddress = Adapter("MacAddress").ToString.Replace(":", "")
                Exit For
            End If
        Next

        Return MacAddress

    End Function

End Class
