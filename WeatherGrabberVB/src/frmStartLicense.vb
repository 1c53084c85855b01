''' <summary>
''' When shown modally, Purchase returns Yes and Begin Trial returns No.
''' </summary>
Public Class frmStartLicense
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

End Class
