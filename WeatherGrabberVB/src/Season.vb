Public Class Season
    Public Function GetSeason(ByVal iDate As Date) As Seasontypes
        ' The bounds are built with DateSerial, so no culture's date order enters. Seasons start on
        ' fixed calendar days, so March 20 is Spring. The time of day is dropped, so the last day
        ' of a season counts in full.
        iDate = iDate.Date
        If (iDate >= DateSerial(iDate.Year, 3, 20)) And (iDate <= DateSerial(iDate.Year, 6, 20)) Then
            Return Seasontypes.Spring
        ElseIf (iDate >= DateSerial(iDate.Year, 6, 21)) And (iDate <= DateSerial(iDate.Year, 9, 21)) Then
            Return Seasontypes.Summer
        ElseIf (iDate >= DateSerial(iDate.Year, 9, 22)) And (iDate <= DateSerial(iDate.Year, 12, 21)) Then
            Return Seasontypes.Autumn
        ElseIf ((iDate >= DateSerial(iDate.AddYears(-1).Year, 12, 22)) And (iDate <= DateSerial(iDate.Year, 3, 19))) Or (iDate >= DateSerial(iDate.Year, 12, 22)) And (iDate <= DateSerial(iDate.AddYears(1).Year, 3, 19)) Then
            Return Seasontypes.Winter
        End If
    End Function
End Class
