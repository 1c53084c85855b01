Imports System.Drawing.Drawing2D
Imports torneTro

''' <summary>
''' A round Box with a gradient fill and a caption, and a square Box with a solid fill: the
''' mouse over either swaps in its hover colours, and leaving restores them.
''' </summary>
Public Class Example
    Inherits Form

    <STAThread()> Shared Sub Main()
        Application.Run(New Example)
    End Sub

    Public Sub New()
        Text = "Box example"
        ClientSize = New Size(360, 180)

        Dim RoundBox As New Box
        RoundBox.Location = New Point(10, 10)
        RoundBox.BorderType = Box.BorderTypes.Round
        RoundBox.CurveAspect = 16
        RoundBox.BorderWidth = 2
        RoundBox.BorderColor = Color.Navy
        RoundBox.GradientFill = True
        RoundBox.StartColor = Color.LightSkyBlue
        RoundBox.EndColor = Color.White
        RoundBox.FillStyle = LinearGradientMode.Vertical
        RoundBox.Caption = "Round"
        RoundBox.MouseOverBorderColor = Color.OrangeRed
        RoundBox.MouseOverFillColor = Color.LightYellow
        RoundBox.MouseOverFillColorEnabled = True

        Dim SquareBox As New Box
        SquareBox.Location = New Point(190, 10)
        SquareBox.BorderType = Box.BorderTypes.Square
        SquareBox.BorderWidth = 2
        SquareBox.BorderColor = Color.DarkGreen
        SquareBox.FillColor = Color.Honeydew
        SquareBox.MouseOverBorderColor = Color.OrangeRed
        SquareBox.MouseOverFillColor = Color.LightYellow
        SquareBox.MouseOverFillColorEnabled = True

        Controls.Add(RoundBox)
        Controls.Add(SquareBox)
    End Sub
End Class
