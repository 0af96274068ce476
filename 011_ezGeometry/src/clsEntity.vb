''' <summary>
''' Holds one triangle in the walk tree: its node numbers, its neighbour numbers and up to three
''' child nodes.
''' </summary>
Class clsEntity
    Public p1, p2, p3, t1, t2, t3, t0 As Integer
    Public LSide, RSide As Short
    Public xi, yi As Double

    Public Tri_1 As clsEntity = Nothing
    Public Tri_2 As clsEntity = Nothing
    Public Tri_3 As clsEntity = Nothing

End Class
