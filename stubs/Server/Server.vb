' Stand-in server for the three hosts WeatherGrabber fetches from, which can't be had here: the
' licence server (www.licensing.example), which refuses every licence check with "No License
' found..." and serves a plain page for its other addresses; the weather service
' (www.weather.com), which builds the weather page for a zip code from the data file places.txt
' and answers an unknown zip code with 404; and the image hosts, whose every address gets a blank
' placeholder image. The program reaches it through http_proxy=http://127.0.0.1:PORT.
Imports System.IO
Imports System.Net
Imports System.Text

Public Module Server

    Sub Main(ByVal Args() As String)
        Dim Port As Integer = If(Args.Length > 0, CInt(Args(0)), 8089)
        Start(Port, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "places.txt"))
        Console.WriteLine("Stand-in server listening on port " & Port)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Function Start(ByVal Port As Integer, ByVal DataFile As String) As HttpListener
        Dim Listener As New HttpListener
        Listener.Prefixes.Add("http://*:" & Port & "/")
        Listener.Start()
        Dim Worker As New Threading.Thread(Sub() Serve(Listener, DataFile))
        Worker.IsBackground = True
        Worker.Start()
        Return Listener
    End Function

    Private Sub Serve(ByVal Listener As HttpListener, ByVal DataFile As String)
        Do
            Dim Context As HttpListenerContext
            Try
                Context = Listener.GetContext()
            Catch
                Exit Do
            End Try
            Try
                Answer(Context, DataFile)
            Catch ex As Exception
                Console.Error.WriteLine(ex.Message)
                Context.Response.Abort()
            End Try
        Loop
    End Sub

    Private Sub Answer(ByVal Context As HttpListenerContext, ByVal DataFile As String)
        Dim Url As Uri = Context.Request.Url
        Dim Response As HttpListenerResponse = Context.Response
        Dim Body As Byte()
        Response.ContentType = "text/html; charset=utf-8"
        If Url.Host = "www.licensing.example" Then
            Dim Text As String = "<html><body>" & Url.AbsolutePath & "</body></html>"
            If Url.AbsolutePath.EndsWith("/regcheck.asp") Then Text = "No License found..."
            Body = Encoding.UTF8.GetBytes(Text)
        ElseIf Url.Host = "www.weather.com" AndAlso Url.AbsolutePath.StartsWith("/weather/local/") Then
            Dim Page As String = WeatherPage(DataFile, Url.AbsolutePath.Substring("/weather/local/".Length))
            If Page Is Nothing Then
                Response.StatusCode = 404
                Page = "<html><body>Not found</body></html>"
            End If
            Body = Encoding.UTF8.GetBytes(Page)
        Else
            Using Blank As New Bitmap(32, 32), Stream As New MemoryStream
                Blank.Save(Stream, Imaging.ImageFormat.Png)
                Body = Stream.ToArray()
            End Using
            Response.ContentType = "image/png"
        End If
        Response.ContentLength64 = Body.Length
        Response.OutputStream.Write(Body, 0, Body.Length)
        Response.Close()
    End Sub

    ''' <summary>
    ''' The zip code's block of the data file as a weather page, one "&lt;BR&gt;Name: value" line a
    ''' field, or Nothing when the file has no block for it.
    ''' </summary>
    Private Function WeatherPage(ByVal DataFile As String, ByVal ZipCode As String) As String
        Dim Page As StringBuilder = Nothing
        For Each Line As String In File.ReadAllLines(DataFile)
            If Line.StartsWith("[") Then
                If Page IsNot Nothing Then Exit For
                If Line = "[" & ZipCode & "]" Then Page = New StringBuilder("<html><body>" & vbLf & "<BR>Zip: " & ZipCode & vbLf)
            ElseIf Page IsNot Nothing AndAlso Line.Trim <> "" Then
                Page.Append("<BR>" & Line.Trim & vbLf)
            End If
        Next
        If Page Is Nothing Then Return Nothing
        Return Page.Append("</body></html>").ToString
    End Function

End Module
