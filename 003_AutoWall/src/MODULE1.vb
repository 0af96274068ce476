''' <summary>
''' Declares two plain data structures (BRICK with two x and two y bounds, GRID with a type string,
''' sizes and an origin) and numbered enums for product, license kind and report file kind.
''' </summary>
Public Structure BRICK
    Dim x1 As Double
    Dim x2 As Double
    Dim y1 As Double
    Dim y2 As Double
    Dim s As Integer
    Dim fg As Integer
End Structure

Public Structure GRID
    Dim Type As String
    Dim el As Double
    Dim length As Double
    Dim width As Double
    Dim s As Integer
    Dim x1 As Double
    Dim y1 As Double
    Dim updown As Integer
End Structure
Public Enum ProductNumer
    AirGolf = 1
    AutoWallPro = 2
    AutoSlope = 3
    erfoud = 4
    AutoMSE = 5
    SoftSoil = 6
    AutoWall = 7
End Enum
Public Enum LicenseType
    trial = 1
    rent = 2
    buy = 3
End Enum
Public Enum ReportFileType

    RECO = 0
    SRWALL = 1
    MSEW = 2
    KeyLock = 3
    XreWall = 4
    MSEC = 5
    Cutting = 6

End Enum
