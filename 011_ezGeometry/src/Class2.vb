' AutoCAD commands that draw a 3D circular arc from sample points or vectors into the current
' space of the active drawing. CCicByDb builds the arc flat in a plane's coordinates and maps it
' back, while CCirByGe builds a geometry arc through three points and converts it to a database
' curve. Both append inside one transaction and commit.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Colors
Public Class Class2
    <CommandMethod("ht")>
    Public Shared Sub HatchLoop()

    End Sub
    <CommandMethod("CCicByDb")>
    Public Shared Sub CCicByDb()
        Dim oAcadDocument As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim oAcadDatabase As Autodesk.AutoCAD.DatabaseServices.Database = oAcadDocument.Database
        '任意のpoint3dを設定
        Dim p1 As New Point3d(10, 0, 10)
        Dim p2 As New Point3d(0, 200, 0)
        'point3dを通る、任意ののplaneを作る
        Dim plane1 As New Plane(p1, Point3d.Origin, p2)
        '変換行列を作る。
        Dim mat As Matrix3d = Matrix3d.WorldToPlane(plane1)
        ' Mapping both points into the plane's coordinates lets the arc be built in XY, and the
        ' inverse of the same matrix later returns it to world space.
        p1 = p1.TransformBy(mat)
        p2 = p2.TransformBy(mat)
        ' The radius is p1's distance to the origin and the end angle is p2's direction, so the
        ' arc ends on p2's ray but not at p2 itself.
        Using tr As Transaction = oAcadDatabase.TransactionManager.StartTransaction()
            'ひとまずxy平面上にcirculararcを配置
            Dim cir As Curve = New Arc(Point3d.Origin, p1.GetAsVector.Length, p1.GetAsVector.AngleOnPlane(New Plane), p2.GetAsVector.AngleOnPlane(New Plane))
            '回転
            cir.TransformBy(mat.Inverse)
            Dim btr As BlockTableRecord = CType(tr.GetObject(oAcadDatabase.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
            btr.AppendEntity(cir)
            ' Registers the new entity with the transaction so it is saved on commit; it must
            ' follow AppendEntity.
            tr.AddNewlyCreatedDBObject(cir, True)
            tr.Commit()
        End Using
    End Sub
    <CommandMethod("CCirByGe")>
    Public Shared Sub CCirByGe()
        Dim oAcadDocument As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim oAcadDatabase As Autodesk.AutoCAD.DatabaseServices.Database = oAcadDocument.Database
        '任意のVector3dを設定
        Dim v1 As New Vector3d(10, 0, 10)
        Dim v2 As New Vector3d(0, 200, 0)
        '任意の半径と角度のArc。3次元なので、Vector3dでつくる。
        '法線は（2-1).x(3-1)の法線。
        v2 = v2.GetNormal * v1.Length
        ' With v2 scaled to v1's length (about 14.14) and v1·v2 = 0, the rescaled sum of (10,
        ' 14.14, 10) is their bisector, so the three points give a 90-degree arc centred at the
        ' origin.
        Dim v3 As Vector3d = v1 + v2
        v3 = v3.GetNormal * v1.Length
        Dim cirGe As New CircularArc3d(Point3d.Origin + v1, Point3d.Origin + v3, Point3d.Origin + v2)
        Using tr As Transaction = oAcadDatabase.TransactionManager.StartTransaction()
            Dim cir As Curve = EZ.Geometry.ConvertCurve.ToArc(cirGe)
            Dim btr As BlockTableRecord = CType(tr.GetObject(oAcadDatabase.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
            btr.AppendEntity(cir)
            tr.AddNewlyCreatedDBObject(cir, True)
            tr.Commit()
        End Using
    End Sub
End Class
