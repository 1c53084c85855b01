Public Class frmAbout
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' cmdRegister starts hidden, so this runs only once the button is shown.
    ''' </summary>
    Private Sub cmdRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRegister.Click
        ' Opens the URL in the default browser, then closes the about box.
        Process.Start("http://www.google.com")
        Me.Close()
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Me.Close()
    End Sub

    Private Sub cmdSupport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSupport.Click
        Process.Start("http://www.google.com")
        Me.Close()
    End Sub
End Class
