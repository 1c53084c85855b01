Imports System.IO
Imports System.Net

''' <summary>
''' Plain HTTP through the framework's WebClient, so the system's proxy setting applies. A failed
''' request throws.
''' </summary>
Public Class WebFetch

    Public Function Fetch(ByVal URL As String) As String
        Using Client As New WebClient
            Return Client.DownloadString(URL)
        End Using
    End Function

    Public Function LoadWebImage(ByVal URL As String) As Image
        Using Client As New WebClient
            Return Image.FromStream(New MemoryStream(Client.DownloadData(URL)))
        End Using
    End Function

    Public Sub LoadWebImageToPictureBox(ByVal Box As PictureBox, ByVal URL As String)
        Box.Image = LoadWebImage(URL)
    End Sub

End Class
