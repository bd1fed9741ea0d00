''' <summary>
''' Names the two kinds of measurement: a distance or an area.
''' </summary>
Public Enum MeasureMode
    Distance
    Area
End Enum
