''' <summary>
''' Text colour choices stored as Short, numbered with gaps: Red 12, White 15.
''' </summary>
Public Enum TextColorFeature As Short
    Black = 0
    DarkBlue = 1
    DarkGreen = 2
    Teal = 3
    DarkRed = 4
    DarkPurple = 5
    DarkYellow = 6
    LightGray = 7
    DarkGray = 8
    Red = 12
    White = 15
End Enum
