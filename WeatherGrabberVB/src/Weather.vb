''' <summary>
''' The current weather for one zip code, read from its weather page. Each field stands on the
''' page as "&lt;BR&gt;Name: value", and each warning as "&lt;BR&gt;Warning: text".
''' </summary>
Public Class Weather
    ''' <summary>
    ''' Each field holds the text exactly as read from the page, or "" when the page lacks that
    ''' field.
    ''' </summary>
    Public Location, Temperature, FeelsLike, ForeCast, uvIndex, Wind, Humidity, Pressure, DewPoint, Visibility As String
    Public WeatherImgLarge, PressureImage, LastUpdated, WarningText, WarningImage As String
    Public Warnings As Boolean
    Public WarningColor As Color

    Public Sub Update(ByVal ZipCode As String)
        Dim Page As String = New WebFetch().Fetch("http://www.weather.com/weather/local/" & ZipCode)
        ' Unless ZipCode is itself empty, a page with no Zip field reads as "" and fails this
        ' check, so every field keeps its value from the last good update.
        If ReadField(Page, "Zip") <> ZipCode Then
            Throw New ArgumentException("No weather found for zip code " & ZipCode)
        End If

        Location = ReadField(Page, "Location")
        Temperature = ReadField(Page, "Temperature")
        FeelsLike = ReadField(Page, "FeelsLike")
        ForeCast = ReadField(Page, "ForeCast")
        uvIndex = ReadField(Page, "uvIndex")
        Wind = ReadField(Page, "Wind")
        Humidity = ReadField(Page, "Humidity")
        Pressure = ReadField(Page, "Pressure")
        DewPoint = ReadField(Page, "DewPoint")
        Visibility = ReadField(Page, "Visibility")
        WeatherImgLarge = ReadField(Page, "WeatherImgLarge")
        PressureImage = ReadField(Page, "PressureImage")

        Dim Found As New List(Of String)
        ' Each pass hands ReadField the page from the current match on, so it reads that warning;
        ' searching again from Start + 1 steps past it, and -1 ends the loop after the last.
        Dim Start As Integer = Page.IndexOf("<BR>Warning: ")
        Do While Start >= 0
            Found.Add(ReadField(Page.Substring(Start), "Warning"))
            Start = Page.IndexOf("<BR>Warning: ", Start + 1)
        Loop
        Warnings = Found.Count > 0
        WarningText = String.Join(" && ", Found)
        ' "warning" anywhere in the joined text wins over "watch"; with no warnings the text is ""
        ' and the colour is Gold.
        If InStr(LCase(WarningText), "warning") <> 0 Then
            WarningColor = Color.Red
        ElseIf InStr(LCase(WarningText), "watch") <> 0 Then
            WarningColor = Color.Orange
        Else
            WarningColor = Color.Gold
        End If

        LastUpdated = DateTime.Now.ToString
    End Sub

    ''' <summary>
    ''' The text after the first "&lt;BR&gt;Name: " up to the next tag or line end, or "" when the
    ''' page has no such field.
    ''' </summary>
    Private Function ReadField(ByVal Page As String, ByVal Name As String) As String
        Dim Start As Integer = Page.IndexOf("<BR>" & Name & ": ")
        If Start < 0 Then Return ""
        ' Skips "<BR>" (4 chars), the name and ": " (2): for "Zip" that is 9, landing on the
        ' value's first char.
        Start += Name.Length + 6
        ' The value ends at the next "<", CR or LF, or at the page's end; Trim then drops
        ' surrounding spaces.
        Dim Finish As Integer = Page.IndexOfAny(("<" & vbCr & vbLf).ToCharArray, Start)
        If Finish < 0 Then Finish = Page.Length
        Return Trim(Page.Substring(Start, Finish - Start))
    End Function

    Public Function DrawIcon(ByVal Text As String) As Icon
        Using Picture As New Bitmap(16, 16)
            Using g As Graphics = Graphics.FromImage(Picture)
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit
                Using IconFont As New Font("Arial", 7.0!, FontStyle.Bold, GraphicsUnit.Point)
                    ' The rectangle runs from x -2 to 18, so centred text sits on x 8, the middle
                    ' of the 16-pixel bitmap.
                    g.DrawString(Text, IconFont, Brushes.Black, New RectangleF(-2, 2, 20, 14), _
                        New StringFormat With {.Alignment = StringAlignment.Center})
                End Using
            End Using
            Return Icon.FromHandle(Picture.GetHicon())
        End Using
    End Function

End Class
