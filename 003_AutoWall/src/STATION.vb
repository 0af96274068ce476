''' <summary>
''' Holds one record of two text fields and many Double values as a value type whose Dim fields are
''' public, so assigning it copies every field and new instances start with Nothing and zeros.
''' </summary>
Public Structure STATION
    Dim STA1 As String
    Dim STA2 As String
    Dim EL As Double
    Dim FH As Double
    Dim GH As Double
    Dim BH As Double
    Dim LENGTH As Double
    Dim L1 As Double
    Dim L2 As Double
    Dim ROAD As Double
    Dim EMBED As Double
    Dim DIS As Double
    Dim HTOP As Double
    Dim HLOW As Double

    Dim LeftTOP As Double
    Dim LeftBottom As Double

    Dim RightTOP As Double
    Dim RightBottom As Double

    Dim B As Double
End Structure
