''' <summary>
''' This class itself never navigates the docked browser to any page.
''' </summary>
Public Class frmBrowser
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

End Class
