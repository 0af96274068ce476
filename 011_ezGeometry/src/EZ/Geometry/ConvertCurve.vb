Imports System.Runtime.CompilerServices
Imports Autodesk.AutoCAD.DatabaseServices
Namespace EZ.Geometry
    ''' <summary>
    ''' The curve conversions of ezLib under the name the 011 files call them by.
    ''' </summary>
    Public Class ConvertCurve
        Inherits ezLib.ConvertCurve
    End Class

    Public Module CurveExtension
        ''' <summary>
        ''' A Line (or other curve) as a lightweight polyline, by ezLib.ConvertCurve.ToPolyline.
        ''' </summary>
        <Extension()>
        Public Function ToPolyline(ByVal curve As Curve) As Polyline
            Return ezLib.ConvertCurve.ToPolyline(curve)
        End Function
    End Module
End Namespace
