''' <summary>
''' The four seasons Season.GetSeason chooses between by fixed calendar days.
''' </summary>
Public Enum Seasontypes
    Spring
    Summer
    Autumn
    Winter
End Enum
