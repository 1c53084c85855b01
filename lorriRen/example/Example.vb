''' <summary>
''' A drabetroScroller scrolling a line of text back and forth: hovering pauses it, leaving
''' resumes it.
''' </summary>
Public Class Example
    Inherits Form

    <STAThread()> Shared Sub Main()
        Application.Run(New Example)
    End Sub

    Public Sub New()
        Text = "drabetroScroller example"
        ClientSize = New Size(400, 40)
        Dim Scroller As New lorriRen.drabetroScroller
        Scroller.Location = New Point(4, 12)
        Scroller.ScrollText = "Hover over me to pause, leave to go on"
        Scroller.ScrollType = lorriRen.drabetroScroller.ScrollMode.Toggle
        Scroller.ScrollSpeed = 20
        Scroller.ScrollEnabled = True
        Controls.Add(Scroller)
    End Sub
End Class
