Namespace AutoWallLib
    ''' <summary>
    ''' Embedment of the wall: type, percent of the wall height and depth (m).
    ''' </summary>
    Public Class Embeded
        Public Property Type() As Integer
        Public Property Percent() As Double
        Public Property Deep() As Double
    End Class

    ''' <summary>
    ''' Connecting wall: type and the folder of its drawings.
    ''' </summary>
    Public Class ConWall
        Public Property Type() As Integer
        Public Property Folder() As String
    End Class

    ''' <summary>
    ''' Grid type and up to six product names.
    ''' </summary>
    Public Class GridProduct
        Public Property GridType() As String
        Public Property name1() As String
        Public Property name2() As String
        Public Property name3() As String
        Public Property name4() As String
        Public Property name5() As String
        Public Property name6() As String
    End Class

    ''' <summary>
    ''' Text heights of the drawing.
    ''' </summary>
    Public Class FontSize
        Public Property TitleSize() As Double
        Public Property GridSize() As Double
        Public Property TableSize() As Double
        Public Property TableDimSize() As Double
        Public Property DimSize() As Double
        Public Property ScaleBarSize() As Double
        Public Property TitleSize2() As Double
        Public Property GridSize2() As Double
        Public Property DimSize2() As Double
    End Class

    ''' <summary>
    ''' Horizontal and vertical drawing scales.
    ''' </summary>
    Public Class Scale
        Public Property Horizental() As Double
        Public Property Vertical() As Double
    End Class

    ''' <summary>
    ''' Panel facing sizes of the project.
    ''' </summary>
    Public Class AutoWallXMLPanel
        Public Property PanelSize() As New List(Of PanelSize)
    End Class
End Namespace
