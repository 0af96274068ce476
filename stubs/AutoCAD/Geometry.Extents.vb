' Stand-in for the CAD host's geometry API: the bounding box Extents3d, which the host keeps in its
' Autodesk.AutoCAD.DatabaseServices namespace (the parts name it so), built on the Geometry points.
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.DatabaseServices

    ''' <summary>A box from MinPoint to MaxPoint; a new Extents3d() is empty, so the first AddPoint sets both.</summary>
    Partial Public Structure Extents3d
        Private _min, _max As Point3d
        Private _set As Boolean

        Public Sub New(min As Point3d, max As Point3d)
            _min = min : _max = max : _set = True
        End Sub

        Public ReadOnly Property MinPoint As Point3d
            Get
                Return _min
            End Get
        End Property

        Public ReadOnly Property MaxPoint As Point3d
            Get
                Return _max
            End Get
        End Property

        Public Sub AddPoint(p As Point3d)
            If Not _set Then
                _min = p : _max = p : _set = True
            Else
                _min = New Point3d(Math.Min(_min.X, p.X), Math.Min(_min.Y, p.Y), Math.Min(_min.Z, p.Z))
                _max = New Point3d(Math.Max(_max.X, p.X), Math.Max(_max.Y, p.Y), Math.Max(_max.Z, p.Z))
            End If
        End Sub

        Public Sub AddExtents(e As Extents3d)
            If Not e._set Then Return
            AddPoint(e.MinPoint)
            AddPoint(e.MaxPoint)
        End Sub

        ''' <summary>The box around the eight transformed corners.</summary>
        Public Sub TransformBy(m As Matrix3d)
            If Not _set Then Return
            Dim a As Point3d = _min, b As Point3d = _max
            _set = False
            For Each x As Double In {a.X, b.X}
                For Each y As Double In {a.Y, b.Y}
                    For Each z As Double In {a.Z, b.Z}
                        AddPoint(New Point3d(x, y, z).TransformBy(m))
                    Next
                Next
            Next
        End Sub
    End Structure

End Namespace
