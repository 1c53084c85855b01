Public Class Season
    Public Function GetSeason(ByVal iDate As Date) As Seasontypes
        ' The bounds are "M/D/yyyy" strings converted with the current culture. Seasons start on
        ' fixed calendar days, so March 20 is Spring. The time of day is dropped, so the last day
        ' of a season counts in full.
        iDate = iDate.Date
        If (iDate >= "3/20/" & iDate.Year) And (iDate <= "6/20/" & iDate.Year) Then
            Return Seasontypes.Spring
        ElseIf (iDate >= "6/21/" & iDate.Year) And (iDate <= "9/21/" & iDate.Year) Then
            Return Seasontypes.Summer
        ElseIf (iDate >= "9/22/" & iDate.Year) And (iDate <= "12/21/" & iDate.Year) Then
            Return Seasontypes.Autumn
        ElseIf ((iDate >= "12/22/" & iDate.AddYears(-1).Year) And (iDate <= "3/19/" & iDate.Year)) Or (iDate >= "12/22/" & iDate.Year) And (iDate <= "3/19/" & iDate.AddYears(1).Year) Then
            Return Seasontypes.Winter
        End If
    End Function
End Class
