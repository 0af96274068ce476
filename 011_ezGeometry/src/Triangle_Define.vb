''' <summary>
''' Declares plain data structures for polyline labels, cross-section chain stations, section cut
''' and fill volumes and hatch settings. Main adds two integer codes; no behaviour lives here.
''' </summary>
Public Structure POLLINE
    Public PTS As Autodesk.AutoCAD.Geometry.Point2dCollection
    Public NO As Integer
    Public ra As Integer

    Public txtPt As Autodesk.AutoCAD.Geometry.Point2d
    Public CirClePt As Autodesk.AutoCAD.Geometry.Point2d
End Structure

Public Structure SECCHAIN
    Public Distance As Double
    Public OutDist As Double
    Public ChainLayer As String     ' 중심말뚝레이어
    Public ChainNo As String        ' 중심말뚝문자열
    Public sch1 As String
    Public sch2 As String
    Public LD As Double
    Public RD As Double
    Public ROTATE As Double
    ''' <summary>
    ''' SortedList keeps entries in ascending order of their Double key, and adding a key already
    ''' present throws.
    ''' </summary>
    Public SectionDis As SortedList(Of Double, Autodesk.AutoCAD.Geometry.Point3d)
    Public id As Autodesk.AutoCAD.DatabaseServices.ObjectId '중심말뚝 ID
    Public cenPoint As Autodesk.AutoCAD.Geometry.Point3d    '중심라인과 횡단선의 교차점
End Structure

Public Structure SECVOLUME
    Public ChainNo As String
    Public ChainDist As Double
    Public CalcDist As Double
    Public Distance As Double         ' 조서에는 사용않함.
    Public OutDist As Double
    Public FiLL As Double
    ''' <summary>
    ''' Cut has no declared length, so it is Nothing until an array is assigned.
    ''' </summary>
    Public Cut() As Double
End Structure

Public Structure ADDHATCH
    Public Name As String
    Public Draw As Integer
    Public Scale As Double
    Public Color As Integer
    Public sHatchPatternType As String
End Structure

Module Main
    Public Const iPLINE As Integer = 0
    Public Const iTEXT As Integer = 1
End Module
