' Stand-in for the AxSHDocVw.AxWebBrowser Internet Explorer ActiveX control (there is no COM
' here): a plain control that frmBrowser's designer can initialise, and that shows the address
' Navigate sent it to.
Namespace AxSHDocVw

    Public Class AxWebBrowser
        Inherits Label
        Implements System.ComponentModel.ISupportInitialize

        Public Property OcxState As AxHost.State

        Public Sub New()
            UseMnemonic = False
        End Sub

        Public Sub Navigate(ByVal URL As String)
            Text = URL
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
