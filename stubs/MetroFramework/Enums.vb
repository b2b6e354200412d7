' Stand-in for the MetroFramework UI library (not served by any package registry): the style
' enumerations that the project's designer files set. Sizes are font pixel heights.

Public Enum MetroColorStyle
    Blue
    Green
    Red
    Silver
End Enum

Public Enum MetroThemeStyle
    Light
    Dark
End Enum

Public Enum MetroLabelSize
    Small = 12
    Medium = 14
    Tall = 18
End Enum

Public Enum MetroLabelWeight
    Light
    Regular
    Bold
End Enum

Public Enum MetroButtonSize
    Small = 11
    Medium = 13
    Tall = 16
End Enum

Public Enum MetroButtonWeight
    Light
    Regular
    Bold
End Enum

Public Enum MetroTextBoxSize
    Small = 12
    Medium = 14
    Tall = 18
End Enum

Public Enum MetroCheckBoxSize
    Small = 12
    Medium = 14
    Tall = 18
End Enum

Friend Module MetroFonts
    ''' <summary>The font a Metro control shows for a pixel size and weight.</summary>
    Friend Function Make(pixels As Integer, bold As Boolean) As Font
        Return New Font("Segoe UI", pixels, If(bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel)
    End Function
End Module
