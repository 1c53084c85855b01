Imports Xunit
Imports WeatherGrabber.VB

Public Class SmokeTests
    <Fact>
    Public Sub Starts()
        Dim m As main = NewMain()
        Assert.Contains("mac=02FC00000001", m.PurchaseURL)
        m.StartWeather()
        Assert.Equal("Fairmont, WV", m.lblLocation.Text)
        Assert.Equal("72°F", m.lblTemperature.Text)
        Dim Seen As String = Nothing
        WhenShown("Cannot use picture", Sub(f)
                                              Seen = MessageText(f)
                                              f.DialogResult = DialogResult.OK
                                          End Sub)
        MessageBox.Show("hello", "Cannot use picture")
        Assert.Equal("hello", Seen)
    End Sub
End Class
