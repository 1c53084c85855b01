Imports System.IO
Imports System.Net
Imports System.Reflection
Imports Microsoft.Win32
Imports WeatherGrabber.VB

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the stand-in hosts from stubs/, a fresh registry key for the program,
''' the program's private handlers, and answers for the dialogs it shows.
''' </summary>
Module Harness
    Private Hosts As HttpListener
    Public ReadOnly OutputFolder As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>A main form with no saved settings and its HTTP going to the stand-in hosts.</summary>
    Function NewMain() As main
        If Hosts Is Nothing Then
            Dim Probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
            Probe.Start()
            Dim Port As Integer = CType(Probe.LocalEndpoint, IPEndPoint).Port
            Probe.Stop()
            Hosts = StandInServer.Server.Start(Port, Path.Combine(OutputFolder, "places.txt"))
            WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & Port)
        End If
        ClearRegistry()
        Return Behind(New main)
    End Function

    ''' <summary>
    ''' The tests begin behind the licence check, so showing the form must not run it again.
    ''' </summary>
    Function Behind(ByVal Form As main) As main
        RemoveHandler Form.Load, CType([Delegate].CreateDelegate(GetType(EventHandler), Form, "main_Load"), EventHandler)
        Return Form
    End Function

    ''' <summary>
    ''' Deletes the program's registry key. Mono's registry caches every key it opened by path,
    ''' deleted ones too, and writes them back later, so the cache is written out first (into
    ''' folders made again where a key was deleted) and emptied after.
    ''' </summary>
    Sub ClearRegistry()
        Dim Handlers As Type = GetType(Registry).Assembly.GetType("Microsoft.Win32.KeyHandler")
        Dim Any As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.Instance
        Dim Caches() As IDictionary = {Handlers.GetField("dir_to_handler", Any).GetValue(Nothing), Handlers.GetField("key_to_handler", Any).GetValue(Nothing)}
        For Each Cache As IDictionary In Caches
            For Each Handler As Object In New ArrayList(Cache.Values)
                If Handler Is Nothing Then Continue For
                Directory.CreateDirectory(Handlers.GetField("ActualDir", Any).GetValue(Handler))
                Handlers.GetMethod("Flush", Any).Invoke(Handler, Nothing)
            Next
        Next
        Registry.CurrentUser.DeleteSubKeyTree("Software\TELNEREL", False)
        For Each Cache As IDictionary In Caches
            Cache.Clear()
        Next
    End Sub

    Sub SaveLocation(ByVal ZipCode As String, ByVal Name As String)
        SetRegValue("Software\TELNEREL\WeatherGrabber\Locations\" & ZipCode & "\Name", Name)
    End Sub

    Function CallPrivate(ByVal Target As Object, ByVal Name As String, ByVal ParamArray Args() As Object) As Object
        Return Target.GetType().GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, Args)
    End Function

    Function ReadPrivate(ByVal Target As Object, ByVal Name As String) As Object
        Return Target.GetType().GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Target)
    End Function

    ''' <summary>Runs Answer on the next form titled Title once it shows.</summary>
    Sub WhenShown(ByVal Title As String, ByVal Answer As Action(Of Form))
        Dim Poll As New Timer With {.Interval = 50}
        AddHandler Poll.Tick, Sub()
                                  For Each Shown As Form In Application.OpenForms
                                      If Shown.Text = Title AndAlso Shown.Visible Then
                                          Poll.Dispose()
                                          Answer(Shown)
                                          Exit Sub
                                      End If
                                  Next
                              End Sub
        Poll.Start()
    End Sub

    ''' <summary>The text a message box shows.</summary>
    Function MessageText(ByVal Box As Form) As String
        Return ReadPrivate(Box, "msgbox_text")
    End Function

    ''' <summary>Types Text into a dialog's text box and presses its OK button.</summary>
    Sub Answer(ByVal Dialog As Form, ByVal Text As String)
        For Each Part As Control In Dialog.Controls
            If TypeOf Part Is TextBox Then Part.Text = Text
        Next
        CType(Dialog.AcceptButton, Button).PerformClick()
    End Sub

    ''' <summary>Puts an xdg-open on PATH that writes what it is handed to the returned file.</summary>
    Function FakeXdgOpen() As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Folder)
        Dim Script As String = Path.Combine(Folder, "xdg-open")
        File.WriteAllText(Script, "#!/bin/sh" & vbLf & "echo ""$1"" > """ & Folder & "/opened.tmp"" && mv """ & Folder & "/opened.tmp"" """ & Folder & "/opened""" & vbLf)
        Process.Start("chmod", "+x " & Script).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", Folder & ":" & Environment.GetEnvironmentVariable("PATH"))
        Return Path.Combine(Folder, "opened")
    End Function

    Function WaitForFile(ByVal FileName As String) As String
        For i As Integer = 1 To 100
            If File.Exists(FileName) Then Return File.ReadAllText(FileName).Trim
            Threading.Thread.Sleep(50)
        Next
        Return Nothing
    End Function
End Module
