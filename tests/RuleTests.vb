Imports System.IO
Imports System.Net
Imports Xunit
Imports WeatherGrabber.VB

''' <summary>
''' The rules and error paths that WeatherGrabber rests on.
''' </summary>
Public Class RuleTests
    Implements IDisposable

    ''' <summary>Each test leaves the program's registry key empty behind it.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit makes a new instance of this class for each test and disposes it afterwards, so
        ' registry values one test writes cannot change another test's starting state.
        ClearRegistry()
    End Sub

    <Fact>
    Public Sub SeasonsTurnOnTheirFirstDayAndKeepTheirLastDayWhole()
        Dim Seasons As New Season
        ' The bounds here trace as follows. 19 March at 18:00 is still Winter and 20 March at
        ' midnight is Spring, so a season starts with the start of its first day. 20 June 23:59,
        ' 21 September 9:30 and 21 December noon stay in the earlier season, so each last day
        ' counts whole until midnight.
        Assert.Equal(Seasontypes.Winter, Seasons.GetSeason(New Date(2026, 3, 19, 18, 0, 0)))
        Assert.Equal(Seasontypes.Spring, Seasons.GetSeason(New Date(2026, 3, 20)))
        Assert.Equal(Seasontypes.Spring, Seasons.GetSeason(New Date(2026, 6, 20, 23, 59, 0)))
        Assert.Equal(Seasontypes.Summer, Seasons.GetSeason(New Date(2026, 6, 21)))
        Assert.Equal(Seasontypes.Summer, Seasons.GetSeason(New Date(2026, 9, 21, 9, 30, 0)))
        Assert.Equal(Seasontypes.Autumn, Seasons.GetSeason(New Date(2026, 9, 22)))
        Assert.Equal(Seasontypes.Autumn, Seasons.GetSeason(New Date(2026, 12, 21, 12, 0, 0)))
        Assert.Equal(Seasontypes.Winter, Seasons.GetSeason(New Date(2026, 12, 22)))
        ' Mid-January of the next year checks that Winter carries on across the year end.
        Assert.Equal(Seasontypes.Winter, Seasons.GetSeason(New Date(2027, 1, 15)))

        ' A culture that writes the day first reads the same bounds.
        Dim Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' Under en-GB, dates written as text are read day first, yet 1 July must still come out as
        ' Summer.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Try
            Assert.Equal(Seasontypes.Summer, Seasons.GetSeason(New Date(2026, 7, 1)))
        Finally
            ' This runs in Finally so that a failed assertion cannot leave en-GB on the thread for
            ' later tests.
            Threading.Thread.CurrentThread.CurrentCulture = Culture
        End Try
    End Sub

    <Fact>
    Public Sub MassDisablePassesOverRadioButtonsAndChildNodesKeepsEveryChild()
        Dim Holder As New Panel
        Dim Choice As New RadioButton, Entry As New TextBox
        Holder.Controls.AddRange({Choice, Entry})
        ' MassDisable is expected to pass over the RadioButton and leave it enabled, while the
        ' TextBox in the same panel is disabled.
        MassDisable(Holder)
        Assert.True(Choice.Enabled)
        Assert.False(Entry.Enabled)

        ' A line for each child, with the lines of a child that has more than one child of its own.
        Dim Root As New TreeNode("Root")
        ' A gets two children, A1 and A2, while B gets none, so the tree holds both a child with
        ' several children of its own and a leaf.
        Root.Nodes.Add("A").Nodes.AddRange({New TreeNode("A1"), New TreeNode("A2")})
        Root.Nodes.Add("B")
        ' The expected text is four CRLF-ended lines: "0:0:", then "0:", then an empty line, then
        ' "0:".
        Assert.Equal("0:0:" & vbCrLf & "0:" & vbCrLf & vbCrLf & "0:" & vbCrLf, GetChildNodes2(Root))
    End Sub

    <Fact>
    Public Sub LocationDictionaryKeepsKeysAndLookupsInStep()
        Dim Places As New LocationDictionary
        Dim Fairmont As New Location("Fairmont, WV", "26554")
        Dim Miami As New Location("Miami, FL", "33101")
        Dim Denver As New Location("Denver, CO", "80202")
        ' Fairmont is added at the explicit index 0. The two Adds that follow give no index and
        ' receive 2 and 3, as asserted below.
        Places.Add(0, Fairmont)
        Places.Add(Miami)
        Places.Add(Denver)
        Assert.Equal({0, 2, 3}, {Fairmont.Index, Miami.Index, Denver.Index})
        ' Find looks up by zip code and FindByName by display name. Both return the very instance
        ' that was added, and an unknown key gives Nothing.
        Assert.Same(Miami, Places.Find("33101"))
        Assert.Same(Denver, Places.FindByName("Denver, CO"))
        Assert.Null(Places.Find("99999"))
        Assert.Null(Places.FindByName("Nowhere"))

        Places.Remove(Fairmont)
        Dim Phoenix As New Location("Phoenix, AZ", "85001")
        Places.Add(Phoenix)
        ' After Fairmont at 0 is removed, Phoenix gets 4 rather than 0, so a removed entry's index
        ' is not handed out again.
        Assert.Equal(4, Phoenix.Index)
        Places.Remove(Phoenix)
        Assert.Null(Places.Find("85001"))
        ' Only Miami and Denver remain.
        Assert.Equal(2, Places.Count)
    End Sub

    <Fact>
    Public Sub RegistryValuesAndKeys()
        ' The registry is cleared at the start as well, so this test does not rely on an earlier
        ' test's Dispose having run.
        ClearRegistry()
        ' When the Locations key is missing, GetRegKeys gives Nothing rather than an empty array.
        Assert.Null(GetRegKeys("Software\TELNEREL\WeatherGrabber\Locations"))
        ' GetValue returns its second argument while the value is absent. Once SetRegValue has
        ' written the value, it returns the stored one.
        Assert.Equal("26554", GetValue("Software\TELNEREL\WeatherGrabber\ZipCode", "26554"))
        SetRegValue("Software\TELNEREL\WeatherGrabber\ZipCode", "33101")
        Assert.Equal("33101", GetValue("Software\TELNEREL\WeatherGrabber\ZipCode", "26554"))

        ' This path has no leading Software segment, yet the assertion below expects 33101 under
        ' the same Locations key as the full path written next.
        SetRegValue("TELNEREL\WeatherGrabber\Locations\33101\Name", "Miami, FL")
        SetRegValue("Software\TELNEREL\WeatherGrabber\Locations\80202\Name", "Denver, CO")
        ' The keys are sorted before comparing because the order GetRegKeys returns them in is not
        ' what is tested.
        Assert.Equal({"33101", "80202"}, GetRegKeys("Software\TELNEREL\WeatherGrabber\Locations").OrderBy(Function(k) k))
        ' Deleting the 33101 key takes its Name value with it, which leaves only 80202.
        DelRegKey("Software\TELNEREL\WeatherGrabber\Locations\33101")
        Assert.Equal({"80202"}, GetRegKeys("Software\TELNEREL\WeatherGrabber\Locations"))
    End Sub

    <Fact>
    Public Sub WeatherReadsThePageItsWarningsAndTheirColours()
        NewMain().Dispose()
        Dim Miami As New Weather
        ' Update fills every property below from the weather page for the zip code it is given.
        Miami.Update("33101")
        Assert.Equal({"Miami, FL", "88", "97°F", "Thunderstorms", "9 Very High", "From E at 25 mph", "80%", "29.71 in.", "78°F", "4.0 miles"}, _
            {Miami.Location, Miami.Temperature, Miami.FeelsLike, Miami.ForeCast, Miami.uvIndex, Miami.Wind, Miami.Humidity, Miami.Pressure, Miami.DewPoint, Miami.Visibility})
        Assert.Equal("http://image.weather.com/web/common/wxicons/52/4.gif", Miami.WeatherImgLarge)
        Assert.Equal("http://image.weather.com/web/common/icons/down_arrow.gif", Miami.PressureImage)
        Assert.True(Miami.Warnings)
        ' The two warnings come back as one string, joined by a doubled ampersand.
        Assert.Equal("Hurricane Warning && Flood Watch", Miami.WarningText)
        Assert.Equal(Color.Red, Miami.WarningColor)

        Dim Denver As New Weather
        Denver.Update("80202")
        ' Denver and Phoenix carry different kinds of warning than Miami, giving Orange and Gold,
        ' so each colour branch is reached.
        Assert.Equal(Color.Orange, Denver.WarningColor)
        Dim Phoenix As New Weather
        Phoenix.Update("85001")
        Assert.Equal(Color.Gold, Phoenix.WarningColor)
        Dim Fairmont As New Weather
        Fairmont.Update("26554")
        ' A page with no warning leaves Warnings False.
        Assert.False(Fairmont.Warnings)

        ' ThrowsAny accepts a WebException or any subclass of it. An invalid zip code surfaces as
        ' a failed request, not as an empty Weather.
        Assert.ThrowsAny(Of WebException)(Sub() Fairmont.Update("00000"))
    End Sub

    <Fact>
    Public Sub RecordReportShowsGreen()
        Using m As main = NewMain()
            SaveLocation("85001", "Phoenix, AZ")
            SetRegValue("Software\TELNEREL\WeatherGrabber\ZipCode", "85001")
            m.StartWeather()
            ' A record report scrolls its own fixed sentence on green instead of a warning
            ' sentence.
            Assert.Equal("A NEW RECORD HAS BEEN SET FOR YOUR AREA!", m.DrabetroScroller1.ScrollText)
            Assert.Equal(Color.Green, m.DrabetroScroller1.BackColor)
            ' DefaultLocation is private, so it is read through ReadPrivate to check the tray icon
            ' name chosen for green.
            Assert.EndsWith("!green.ico", CType(ReadPrivate(m, "DefaultLocation"), Location).Weather.WarningImage)
        End Using
    End Sub

    <Fact>
    Public Sub StartFallsBackToTheFirstPlaceWhenTheSavedZipCodeIsGone()
        Using m As main = NewMain()
            SaveLocation("80202", "Denver, CO")
            ' The saved zip code 33101 is not among the stored locations, where only 80202 is, so
            ' StartWeather falls back to the first stored place.
            SetRegValue("Software\TELNEREL\WeatherGrabber\ZipCode", "33101")
            m.StartWeather()
            Assert.Equal("Denver, CO", m.lblLocation.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AddNewIgnoresAnEmptyAnswerAndRefusesAZipCodeWithNoWeather()
        Using m As main = NewMain()
            m.StartWeather()
            Dim Said As String = Nothing
            ' An empty answer cancels quietly: the timer keeps running and the shown place stays
            ' Fairmont.
            WhenShown("New Location", Sub(Ask) Answer(Ask, ""))
            CallPrivate(m, "mnuZipAddNew_Click", Nothing, EventArgs.Empty)
            Assert.True(m.Timer1.Enabled)
            Assert.Equal("Fairmont, WV", m.lblLocation.Text)

            WhenShown("New Location", Sub(Ask)
                                          ' The refusal handler is armed inside the question
                                          ' handler, before Answer, so it is already waiting when
                                          ' the refusal box opens after the answer.
                                          WhenShown("Weather Grabber", Sub(Refusal)
                                                                           Said = MessageText(Refusal)
                                                                           Refusal.DialogResult = DialogResult.OK
                                                                       End Sub)
                                          Answer(Ask, "00000")
                                      End Sub)
            CallPrivate(m, "mnuZipAddNew_Click", Nothing, EventArgs.Empty)
            Assert.Contains("does not appear to be valid", Said)
            ' Only the default 26554 stays stored, so the refused zip code was never saved.
            Assert.Equal({"26554"}, GetRegKeys("Software\TELNEREL\WeatherGrabber\Locations"))
        End Using
    End Sub

    <Fact>
    Public Sub CustomPictureRefusesAnotherFileTypeAndHelpSaysWhenItsFileIsMissing()
        Dim Chosen As String = Path.Combine(Path.GetTempPath(), "notes.txt")
        ' A .txt file in the temp folder gives the picture dialog a real file that is not a
        ' picture type.
        File.WriteAllText(Chosen, "not a picture")
        Using m As main = NewMain()
            m.StartWeather()
            Dim Before As Image = m.pbxBackground.Image
            Dim Said As String = Nothing
            m.PictureFileDialog.FileName = Chosen
            WhenShown("Please select a photo...", Sub(Dialog)
                                                      WhenShown("Cannot use picture", Sub(Refusal)
                                                                                          Said = MessageText(Refusal)
                                                                                          Refusal.DialogResult = DialogResult.OK
                                                                                      End Sub)
                                                      CType(Dialog.AcceptButton, Button).PerformClick()
                                                  End Sub)
            ' The sender is a new menu item whose text is Custom, the same text as the Custom
            ' entry in the Picture submenu.
            CallPrivate(m, "mnuPic_Click", New MenuItem("Custom"), EventArgs.Empty)
            Assert.Contains("only supports", Said)
            ' A refused file leaves the old background in place and is not copied into the program
            ' folder.
            Assert.Same(Before, m.pbxBackground.Image)
            Assert.False(File.Exists(Path.Combine(Application.StartupPath, "notes.txt")))

            Dim Help As String = Path.Combine(Application.StartupPath, "WeatherGrabber.chm")
            ' The help file is moved aside to reach the missing-file message, and the Finally
            ' below puts it back so later tests still find it.
            File.Move(Help, Help & ".away")
            Try
                Said = Nothing
                WhenShown("Error", Sub(Refusal)
                                       Said = MessageText(Refusal)
                                       Refusal.DialogResult = DialogResult.OK
                                   End Sub)
                CallPrivate(m, "mnuHelp_Click", Nothing, EventArgs.Empty)
                Assert.Contains("Could not location help file", Said)
            Finally
                File.Move(Help & ".away", Help)
            End Try
        End Using
    End Sub
End Class
