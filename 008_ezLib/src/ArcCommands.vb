' Converts AutoCAD geometry into database curves. HatchLoop rebuilds a hatch boundary as a
' world-space Polyline. The two commands each build an arc and add it to the current space in one
' transaction: CCicByDb builds it in a plane's local frame, and CCirByGe builds it from three
' points and converts it through ConvertCurve.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

'''<summary>
''' 与曲线之间的转变
'''</summary>
Public Class ArcCommands

    ''' <summary>
    ''' 获取Hatch的轮廓
    ''' </summary>
    Public Shared Function HatchLoop(h As Hatch) As Polyline
        ' Loop vertices are in the hatch plane's coordinates, so this matrix later lifts the
        ' rebuilt polyline into world space.
        Dim mx As Matrix3d = Matrix3d.PlaneToWorld(h.GetPlane()) '获取坐标系转换矩阵

        ' Only the first polyline-type loop is returned; if no loop is one, the function ends
        ' without Return and yields Nothing.
        For i As Int32 = 0 To h.NumberOfLoops - 1
            Dim hl As HatchLoop = h.GetLoopAt(i)          '获取cycle对象
            If hl.IsPolyline Then                         '只包含直线和圆弧时，返回FALSE
                Dim bvc As BulgeVertexCollection = hl.Polyline    'cycle加工成折线
                Dim pLine As New Polyline                     '定义折线
                Dim n As Int32 = 0
                Do While n < bvc.Count     ' bvc 折线的集合
                    Dim bv As BulgeVertex = bvc.Item(n)       ' 得到单个bv对象
                    ' Each bulge is kept, so arc segments of the loop survive; start and end
                    ' widths are zero.
                    pLine.AddVertexAt(n, bv.Vertex, bv.Bulge, 0, 0) 'bv对象加入折线
                    n += 1
                Loop
                pLine.Closed = True
                pLine.TransformBy(mx)                     '坐标系转换
                Return pLine
            Else                               '只包含直线和圆弧时，返回FALSE
                For Each cu As Curve2d In hl.Curves
                    Using cv As Curve = ConvertCurve.ToCurve(cu, mx)
                    End Using
                Next
            End If
        Next
    End Function

    <CommandMethod("CCicByDb")>
    Public Shared Sub CCicByDb()
        Dim dwg As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = dwg.Database '获取当前数据库
        Dim CencensorPoint As New Point3d(10, 0, 10)
        Dim AxisPoint As New Point3d(0, 200, 0)
        Dim p As New Plane(CencensorPoint, Point3d.Origin, AxisPoint)

        ' In the plane's frame the arc's normal is Z, so angles can be measured on the default XY
        ' plane below.
        Dim mx As Matrix3d = Matrix3d.WorldToPlane(p)
        CencensorPoint = CencensorPoint.TransformBy(mx)
        AxisPoint = AxisPoint.TransformBy(mx)
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim Curve As Curve = New Arc(New Point3d(0, 0, 0),
                                         CencensorPoint.GetAsVector().Length,
                                         CencensorPoint.GetAsVector.AngleOnPlane(New Plane()),
                                         AxisPoint.GetAsVector.AngleOnPlane(New Plane()))
            ' Moves the arc from the plane's frame back into world coordinates.
            Curve.TransformBy(mx.Inverse)
            Dim btr As BlockTableRecord = tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)
            btr.AppendEntity(Curve)
            ' The new entity must be registered with the transaction before Commit so it is saved
            ' with the drawing.
            tr.AddNewlyCreatedDBObject(Curve, True)
            tr.Commit()
        End Using
    End Sub

    <CommandMethod("CCirByGe")>
    Public Shared Sub CCirByGe()
        Dim dwg As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = dwg.Database '获取当前数据库
        Dim Center As New Vector3d(10, 0, 10)
        Dim Axis As New Vector3d(0, 200, 0)

        ' Center has length √200 ≈ 14.142, so Axis becomes (0, 14.142, 0); point1 = (10, 14.142,
        ' 10) has length 20 and rescales to (7.071, 10, 7.071), a point at the same distance from
        ' the origin.
        Axis = Axis.GetNormal() * Center.Length
        Dim point1 As Vector3d = Center + Axis
        point1 = point1.GetNormal * Center.Length

        ' Three-point arc: start, a point it passes through, end; all are 14.142 from the origin
        ' and Center is perpendicular to Axis, so this is a quarter circle.
        Dim ca As New CircularArc3d(Point3d.Origin + Center,
                                    Point3d.Origin + point1,
                                    Point3d.Origin + Axis)
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim Curve As Curve = ConvertCurve.ToArc(ca)
            Dim btr As BlockTableRecord = tr.GetObject(db.CurrentSpaceId,
                                                       OpenMode.ForWrite)
            btr.AppendEntity(Curve)
            tr.AddNewlyCreatedDBObject(Curve, True)
            tr.Commit()
        End Using
    End Sub

End Class
