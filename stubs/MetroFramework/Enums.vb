' Stand-in for MetroFramework, not the real library.

Public Enum MetroThemeStyle
    [Default]
    Light
    Dark
End Enum

Public Enum MetroColorStyle
    [Default]
    Black
    White
    Silver
    Blue
    Green
    Orange
    Red
End Enum

Namespace Drawing
    Public Enum MetroBorderStyle
        None
        FixedSingle
    End Enum
End Namespace
