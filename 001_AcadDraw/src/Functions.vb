Imports Autodesk.AutoCAD.Geometry

''' <summary>
''' The short names MakeEntities uses for polar points and degrees to radians (Imports
''' Acad_Draw.Functions); the work is Calculation's.
''' </summary>
Friend Module Functions

    Friend Function PolarPoint(pt As Point3d, angle As Double, distance As Double) As Point3d
        Return Calculation.PolarPoint(pt, angle, distance)
    End Function

    Friend Function dtr(angle As Double) As Double
        Return Calculation.GtoR(angle)
    End Function

End Module
