''' <summary>
''' Names two levels with fixed values; an uninitialized Version variable holds 0, which is Pro.
''' </summary>
Public Enum Version
    Pro = 0
    standard = 1
End Enum
