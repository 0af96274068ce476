' Converts AutoCAD curves in both directions between database entities (Line, Arc, Circle,
' Ellipse, Spline, the three polyline kinds, regions and hatch loops) and geometry curves
' (Curve2d, Curve3d, CompositeCurve3d, NurbCurve3d, PolylineCurve3d). Dispatcher overloads such as
' ToCurve, ToCurve3d, ToCompositeCurve3d and ToNurbCurve3d branch on the runtime type and hand off
' to per-type overloads, which often chain: a Circle goes to CircularArc3d, then to
' EllipticalArc3d, then to NurbCurve3d. Arc sweeps become polyline bulges as tan(sweep/4) in
' GetArcBulge, GetBulge and BulgeFromCurve. HatchLoop, LoopToOutLine and RegionToPolyline rebuild
' outlines by joining segments end to end in a local plane, then map the result back with
' PlaneToWorld. The class keeps no state, and only the two-argument ArcToPoly and CircleToPoly and
' both RegionToPolyline overloads open a transaction on the active document and add a polyline to
' it.
Imports System.Runtime.InteropServices
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput

Public Class ConvertCurve

    ''' <summary>
    ''' Turns a Line, Arc, Polyline, Polyline2d or simple Polyline3d into a lightweight Polyline.
    ''' Lines and arcs are first rebuilt as Polylines, and a second dispatch on the resulting type
    ''' then does the work, so the object reaching that second step may already be a new one. Any
    ''' other type falls through every branch and the function returns Nothing. It also returns
    ''' Nothing after a caught exception or for a spline-fit Polyline3d.
    ''' </summary>
    Public Shared Function ToPolyline(oent As Entity) As Polyline
        Try
            ' The dispatch compares the exact runtime class name, so a subclass of Line or Arc
            ' would not match these branches.
            Dim stype As String = oent.GetType().Name.ToString()
            If stype = "Line" Then
                ' LineToPolyline keeps only X and Y of both endpoints and leaves the new
                ' Polyline's elevation at its default, so the Z of the line is not carried over.
                Dim ln As Line = oent
                Dim sp As Point3d = ln.StartPoint
                Dim ep As Point3d = ln.EndPoint
                If (sp.Z = 0.0 And ep.Z = 0.0) Then
                    oent = LineToPolyline(oent)
                Else
                    oent = LineToPolyline(oent)
                End If
            ElseIf stype = "Arc" Then
                ' The one-argument ArcToPoly builds a polyline outside any database and leaves the
                ' source arc untouched.
                oent = ArcToPoly(oent)
            End If

            ' The type is read again because the Line or Arc conversion above may have replaced
            ' oent.
            Dim stype2 As String = oent.GetType().Name.ToString()
            If stype2 = "Polyline" Then
                ' An existing Polyline is returned as the very same object rather than a copy, so
                ' changes the caller makes also affect the input.
                Return oent
            ElseIf stype2 = "Polyline2d" Then
                Dim pl2d As Polyline2d = TryCast(oent, Polyline2d)
                Dim pl As New Polyline()
                ' Simple and fit-curve polylines go through ConvertFrom, which keeps bulges; the
                ' False argument means the source's ObjectId is not taken over.
                Select Case pl2d.PolyType
                    Case Poly2dType.SimplePoly, Poly2dType.FitCurvePoly
                        pl.ConvertFrom(pl2d, False)
                    Case Else
                        ' Spline-fit polylines are rebuilt from each vertex the enumeration
                        ' yields. Every vertex is added straight, with zero bulge and width, so
                        ' the result is a chord path through those positions.
                        Dim i As Integer = 0
                        For Each v2d As Vertex2d In pl2d
                            pl.AddVertexAt(i, New Point2d(v2d.Position.X, v2d.Position.Y), 0.0, 0.0, 0.0)
                            i = i + 1
                        Next
                End Select
                ' SetPropertiesFrom copies the general entity properties. The assignments after it
                ' also carry width, closure and elevation, which are geometry rather than entity
                ' display properties.
                pl.SetPropertiesFrom(oent)
                pl.Layer = pl2d.Layer
                pl.Color = pl2d.Color
                pl.Linetype = pl2d.Linetype
                ' One constant width is taken from the source's default start width; widths set on
                ' individual vertices of the Polyline2d are not carried.
                pl.ConstantWidth = pl2d.DefaultStartWidth
                pl.Closed = pl2d.Closed
                pl.Elevation = pl2d.Elevation
                Return pl

            ElseIf stype2 = "Polyline3d" Then
                Dim pl3d As Polyline3d = oent
                Dim pl As New Polyline()
                Select Case pl3d.PolyType
                    Case Poly3dType.SimplePoly
                        ' Each vertex of a simple Polyline3d sits at an integer parameter, so
                        ' EndParam is the segment count. An open polyline with 4 vertices has
                        ' EndParam 3, and the loop over 0..3 gives 4 points. A closed one with 4
                        ' vertices has EndParam 4, reduced to 3, so the closing return to vertex 0
                        ' is not added again.
                        Dim nv As Integer = CInt(pl3d.EndParam)
                        If pl3d.Closed Then nv = nv - 1
                        For i As Integer = 0 To nv
                            Dim p3 As Point3d = pl3d.GetPointAtParameter(i)
                            pl.AddVertexAt(i, New Point2d(p3.X, p3.Y), 0.0, 0.0, 0.0)
                        Next
                    Case Else
                        ' Spline-fit 3D polylines are refused with a message box, and Exit
                        ' Function then returns Nothing.
                        MsgBox("곡선이 Polyline3d는 변환할 수 없습니다.")
                        Exit Function
                End Select
                pl.SetPropertiesFrom(oent)
                pl.Layer = pl3d.Layer
                pl.Color = pl3d.Color
                pl.Linetype = pl3d.Linetype
                pl.Closed = pl3d.Closed
                ' The Z values were dropped when the points became Point2d, so the result lies
                ' flat at elevation 0.
                pl.Elevation = 0
                Return pl
            End If
        Catch ex As Exception
            ' Errors are only shown to the user; the caller gets Nothing and must check for it.
            MsgBox(ex.Message)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Produces a Polyline2d from a Line, Arc, Polyline, Polyline2d or simple Polyline3d; other
    ''' types and spline-fit 3D polylines give Nothing. Lines, arcs and lightweight polylines all
    ''' pass through Polyline.ConvertTo, while the 3D case is rebuilt vertex by vertex.
    ''' </summary>
    Public Shared Function ToPolyline2d(oent As Entity) As Polyline2d
        Try
            Dim reent As Entity = oent
            Dim stype As String = oent.GetType().Name.ToString()
            If stype = "Line" Then
                Dim ln As Line = oent
                oent = LineToPolyline(oent)
                Dim pl As Polyline = oent
                ' ConvertTo(False) returns a new Polyline2d built from the intermediate Polyline
                ' and does not transfer an ObjectId.
                Return pl.ConvertTo(False)
            ElseIf stype = "Arc" Then
                oent = ArcToPoly(oent)
                Dim pl As Polyline = oent
                Return pl.ConvertTo(False)
            End If
            reent = Nothing
            Dim stype2 As String = oent.GetType().Name.ToString()
            If stype2 = "Polyline" Then
                Dim pl As Polyline = oent
                Return pl.ConvertTo(False)
            ElseIf stype2 = "Polyline2d" Then
                ' An input that is already a Polyline2d is returned unchanged, as the same object.
                Return oent
            ElseIf stype2 = "Polyline3d" Then
                Dim pl3d As Polyline3d = TryCast(oent, Polyline3d)
                Dim col As New Point3dCollection()
                Dim col2 As New DoubleCollection()
                Dim z As Double
                Select Case pl3d.PolyType
                    Case Poly3dType.SimplePoly
                        Dim n As Integer = 0
                        ' Each vertex position goes into col with a matching zero bulge in col2. z
                        ' ends as the Z of the last vertex and becomes the elevation of the whole
                        ' 2D polyline, so vertices at different heights collapse to that one
                        ' value.
                        For Each v3d As PolylineVertex3d In pl3d
                            col.Add(v3d.Position)
                            col2.Add(0.0)
                            z = v3d.Position.Z
                            n += 1
                        Next
                    Case Poly3dType.CubicSplinePoly, Poly3dType.QuadSplinePoly
                        ' Spline-fit 3D polylines are refused with a message box, and the caller
                        ' receives Nothing.
                        MsgBox("곡선이 Polyline3d는 변환할 수 없습니다.")
                        Exit Function
                End Select
                ' The arguments are the simple poly type, the vertex positions, elevation z, the
                ' closed flag, zero start and end widths, and one zero bulge per vertex.
                Dim pl2d As Polyline2d = New Polyline2d(Poly2dType.SimplePoly, col, z, pl3d.Closed, 0.0, 0.0, col2)
                pl2d.SetDatabaseDefaults()
                pl2d.SetPropertiesFrom(oent)
                pl2d.Layer = pl3d.Layer
                pl2d.Color = pl3d.Color
                pl2d.Linetype = pl3d.Linetype
                pl2d.Closed = pl3d.Closed
                pl2d.Elevation = z
                Return pl2d
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Builds a simple Polyline3d from a Line, Arc, Polyline or Polyline2d, or returns an existing
    ''' Polyline3d as it is; other types and errors give Nothing. Arcs arrive as two-vertex bulged
    ''' polylines, but only their vertex points are kept, so every arc becomes a straight chord.
    ''' </summary>
    Public Shared Function ToPolyline3d(oent As Entity) As Polyline3d
        Try
            Dim reent As Entity = oent
            Dim stype As String = oent.GetType().Name.ToString()
            If stype = "Line" Then
                Dim ln As Line = oent
                Dim sp As Point3d = ln.StartPoint
                Dim ep As Point3d = ln.EndPoint
                If (sp.Z = 0.0 And ep.Z = 0.0) Then
                    oent = LineToPolyline(oent)
                Else
                    oent = LineToPolyline(oent)
                End If
            ElseIf stype = "Arc" Then
                oent = ArcToPoly(oent)
            End If
            '---------------------------------------------------------------------------------------------
            reent = Nothing
            Dim stype2 As String = oent.GetType().Name.ToString()
            If stype2 = "Polyline" Then
                Dim pl As Polyline = oent
                Dim col As New Point3dCollection()
                Dim n As Integer = 0
                ' GetPoint3dAt gives each vertex in world coordinates, so the polyline's elevation
                ' and normal show in the points, while bulges are dropped.
                While n < pl.NumberOfVertices
                    col.Add(pl.GetPoint3dAt(n))
                    n = n + 1
                End While
                Dim closed As Boolean = False
                Dim idx As Integer = col.Count - 1
                ' Closure is inferred only from the first and last points coinciding. A path whose
                ' end repeats its start loses that duplicate and is flagged closed, and the
                ' source's Closed property is not read. For example, (0,0),(1,0),(1,1),(0,0)
                ' becomes three vertices, closed.
                If col(0) = col(idx) Then
                    col.RemoveAt(idx)
                    closed = True
                End If
                Return New Polyline3d(Poly3dType.SimplePoly, col, closed)
            ElseIf stype2 = "Polyline2d" Then
                Dim col As New Point3dCollection()
                Dim pl2d As Polyline2d = TryCast(oent, Polyline2d)
                For Each v2d As Vertex2d In pl2d
                    ' Vertices produced by curve fitting are skipped, so only the defining
                    ' vertices remain.
                    If Not v2d.VertexType = Autodesk.AutoCAD.DatabaseServices.Vertex2dType.CurveFitVertex Then
                        col.Add(v2d.Position)
                    End If
                Next
                Dim closed As Boolean = False
                Dim idx As Integer = col.Count - 1
                If col(0) = col(idx) Then
                    col.RemoveAt(idx)
                    closed = True
                End If
                Return New Polyline3d(Poly3dType.SimplePoly, col, closed)
            ElseIf stype2 = "Polyline3d" Then
                Return oent
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Replaces a database-resident arc with an equivalent two-vertex polyline in the current
    ''' space, inside its own committed transaction. The arc is erased here without being opened by
    ''' this transaction, so the caller must already have it open for write.
    ''' </summary>
    Public Shared Function ArcToPoly(arc As Arc, draw As Boolean) As Polyline
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database

        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim btr As BlockTableRecord = tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)

            Dim pLine As New Polyline()
            ' The first vertex carries the arc's bulge and the last has zero bulge because no
            ' segment follows it. An Arc runs counterclockwise from start to end, which matches a
            ' positive bulge.
            pLine.AddVertexAt(0, New Point2d(arc.StartPoint.X, arc.StartPoint.Y), GetArcBulge(arc), 0, 0)
            pLine.AddVertexAt(1, New Point2d(arc.EndPoint.X, arc.EndPoint.Y), 0, 0, 0)
            pLine.SetPropertiesFrom(arc)
            pLine.LayerId = arc.LayerId
            btr.AppendEntity(pLine)
            tr.AddNewlyCreatedDBObject(pLine, True)
            arc.Erase()
            tr.Commit()
            Return pLine
        End Using

    End Function

    ''' <summary>
    ''' Replaces a database-resident circle with a polyline made of two semicircles in the current
    ''' space and erases the circle, which the caller must already have open for write.
    ''' </summary>
    Public Shared Function CircleToPoly(Circle As Circle, draw As Boolean) As Polyline
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim btr As BlockTableRecord = tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)
            Dim cirMid = Circle.Center
            ' The path starts at the bottom of the circle, directly below the center.
            Dim cirStart As New Point3d(cirMid.X, cirMid.Y - Circle.Radius, cirMid.Z)
            Dim pLine As New Polyline()
            ' GetBulge(π) is tan(π/4) = 1, which is a half circle. For center (0,0) and radius 2
            ' the vertices are (0,-2), (0,2) and (0,-2) again. Each positive-bulge half turns
            ' counterclockwise, the first through the right side and the second through the left.
            pLine.AddVertexAt(0, New Point2d(cirStart.X, cirStart.Y), GetBulge(Math.PI), 0, 0)
            pLine.AddVertexAt(1, New Point2d(cirStart.X, (cirStart.Y + (2 * Circle.Radius))), GetBulge(Math.PI), 0, 0)
            ' The third vertex repeats the first instead of setting Closed, and its zero bulge
            ' starts no further segment.
            pLine.AddVertexAt(2, New Point2d(cirStart.X, cirStart.Y), 0, 0, 0)
            pLine.SetPropertiesFrom(Circle)
            pLine.LayerId = Circle.LayerId
            btr.AppendEntity(pLine)
            tr.AddNewlyCreatedDBObject(pLine, True)
            Circle.Erase()
            tr.Commit()
            Return pLine
        End Using
    End Function

    ''' <summary>
    ''' Variant outside any database: the polyline is not added anywhere, and the arc is neither
    ''' erased nor changed.
    ''' </summary>
    Public Shared Function ArcToPoly(arc As Arc) As Polyline
        Dim pLine As New Polyline()
        pLine.AddVertexAt(0, New Point2d(arc.StartPoint.X, arc.StartPoint.Y), GetArcBulge(arc), 0, 0)
        pLine.AddVertexAt(1, New Point2d(arc.EndPoint.X, arc.EndPoint.Y), 0, 0, 0)
        pLine.SetPropertiesFrom(arc)
        Return pLine
    End Function

    ''' <summary>
    ''' Variant of CircleToPoly outside any database, with the same two-semicircle layout, leaving
    ''' the circle untouched.
    ''' </summary>
    Public Shared Function CircleToPoly(Circle As Circle) As Polyline
        Dim cirMid = Circle.Center
        Dim cirStart As New Point3d(cirMid.X, cirMid.Y - Circle.Radius, cirMid.Z)
        Dim pLine As New Polyline()
        pLine.AddVertexAt(0, New Point2d(cirStart.X, cirStart.Y), GetBulge(Math.PI), 0, 0)
        pLine.AddVertexAt(1, New Point2d(cirStart.X, (cirStart.Y + (2 * Circle.Radius))), GetBulge(Math.PI), 0, 0)
        pLine.AddVertexAt(2, New Point2d(cirStart.X, cirStart.Y), 0, 0, 0)
        pLine.SetPropertiesFrom(Circle)
        pLine.LayerId = Circle.LayerId
        Return pLine
    End Function

    ''' <summary>
    ''' The bulge is the tangent of a quarter of the counterclockwise sweep. A quarter arc from 0 to
    ''' π/2 gives tan(π/8) ≈ 0.414. An arc crossing angle zero, from 3π/2 to π/2, has a raw
    ''' difference of -π, which is wrapped to π and gives bulge 1.
    ''' </summary>
    Private Shared Function GetArcBulge(arc As Arc) As Double
        Dim angle As Double = arc.EndAngle - arc.StartAngle
        If angle < 0 Then angle = angle + (2 * Math.PI)

        Return Math.Tan(angle * 0.25)

    End Function

    ''' <summary>
    ''' Uses the same formula for a given sweep in radians, and negative sweeps are wrapped by 2π.
    ''' For example, -π/2 is treated as 3π/2 and gives tan(3π/8) ≈ 2.414.
    ''' </summary>
    Private Shared Function GetBulge(rad As Double) As Double

        Dim angle As Double = rad

        If angle < 0 Then angle = angle + (2 * Math.PI)
        Return Math.Tan(angle * 0.25)

    End Function

#Region " Curve to Curve "
    ''' <summary>
    ''' Converts a 2D hatch-boundary curve into a database curve placed by mat; a Curve2d of any
    ''' other kind gives Nothing. The 2D curve is first lifted onto the default plane and only then
    ''' transformed.
    ''' </summary>
    Public Shared Function ToCurve(curve As Autodesk.AutoCAD.Geometry.Curve2d, mat As Autodesk.AutoCAD.Geometry.Matrix3d) As Autodesk.AutoCAD.DatabaseServices.Curve
        If TypeOf curve Is LineSegment2d Then
            Return ToLine(DirectCast(curve, LineSegment2d), mat)
        ElseIf TypeOf curve Is NurbCurve2d Then
            Return ToSpline(DirectCast(curve, NurbCurve2d), mat)
        ElseIf TypeOf curve Is EllipticalArc2d Then
            Return ToEllipse(DirectCast(curve, EllipticalArc2d), mat)
        ElseIf TypeOf curve Is CircularArc2d Then
            Return ToCircleArc(DirectCast(curve, CircularArc2d), mat)
        End If
        Return Nothing
    End Function
#Region " CircularArc2d to Circle, Arc "
    ''' <summary>
    ''' Every matrix overload follows one pattern: build the entity on the default plane, then let
    ''' TransformBy move it into place, for example with a hatch's plane-to-world matrix.
    ''' </summary>
    Public Shared Function ToCircleArc(ca2d As Autodesk.AutoCAD.Geometry.CircularArc2d, mat As Autodesk.AutoCAD.Geometry.Matrix3d) As Autodesk.AutoCAD.DatabaseServices.Curve
        Dim cv As Autodesk.AutoCAD.DatabaseServices.Curve = ToCircleArc(ca2d)
        cv.TransformBy(mat)
        Return cv
    End Function

    Public Shared Function ToCircleArc(ca2d As Autodesk.AutoCAD.Geometry.CircularArc2d) As Autodesk.AutoCAD.DatabaseServices.Curve
        ' A closed circular arc becomes a full Circle, and an open one becomes an Arc.
        If (ca2d.IsClosed()) Then
            Return ToCircle(ca2d)
        Else
            Return ToArc(ca2d)
        End If
    End Function

    Public Shared Function ToCircle(c2d As Autodesk.AutoCAD.Geometry.CircularArc2d) As Autodesk.AutoCAD.DatabaseServices.Circle
        ' The 2D center is placed on the default-constructed Plane, and the normal is fixed to +Z.
        Dim center As Point3d = New Point3d(New Plane(), c2d.Center)
        Return New Autodesk.AutoCAD.DatabaseServices.Circle(center, New Vector3d(0, 0, 1), c2d.Radius)
    End Function

    ''' <summary>
    ''' Arc entity angles run counterclockwise, while a CircularArc2d measures its angles from its
    ''' reference vector and may run clockwise. rotation is the reference vector's angle, added to
    ''' shift the span.
    ''' </summary>
    Public Shared Function ToArc(a2d As Autodesk.AutoCAD.Geometry.CircularArc2d) As Autodesk.AutoCAD.DatabaseServices.Arc
        Dim startAngle As Double
        Dim endAngle As Double
        Dim rotation As Double = a2d.ReferenceVector.Angle
        ' A clockwise span is mirrored by negating and swapping its ends, so the counterclockwise
        ' Arc covers the same points. With rotation 0, a clockwise arc from 0 to π/2 sweeps down
        ' into the fourth quadrant and becomes an Arc from -π/2 to 0.
        If (a2d.IsClockWise) Then
            startAngle = -a2d.EndAngle - rotation
            endAngle = -a2d.StartAngle - rotation
        Else
            startAngle = a2d.StartAngle + rotation
            endAngle = a2d.EndAngle + rotation
        End If
        Dim center As Point3d = New Point3d(New Autodesk.AutoCAD.Geometry.Plane(), a2d.Center)
        Return New Autodesk.AutoCAD.DatabaseServices.Arc(center, Vector3d.ZAxis, a2d.Radius, startAngle, endAngle)
    End Function
#End Region

#Region " EllipticalArc2d to Ellipse "
    Public Shared Function ToEllipse(ea2d As Autodesk.AutoCAD.Geometry.EllipticalArc2d, mat As Autodesk.AutoCAD.Geometry.Matrix3d) As Autodesk.AutoCAD.DatabaseServices.Ellipse
        Dim ellip As Autodesk.AutoCAD.DatabaseServices.Ellipse = ToEllipse(ea2d)
        ellip.TransformBy(mat)
        Return ellip
    End Function

    ''' <summary>
    ''' First builds a full Ellipse on the default plane, then trims it. The constructor takes the
    ''' major axis scaled to the major radius and the minor/major ratio: radii 4 and 2 give a
    ''' length-4 axis vector and ratio 0.5.
    ''' </summary>
    Public Shared Function ToEllipse(ea2d As Autodesk.AutoCAD.Geometry.EllipticalArc2d) As Autodesk.AutoCAD.DatabaseServices.Ellipse
        Dim pln As Autodesk.AutoCAD.Geometry.Plane = New Autodesk.AutoCAD.Geometry.Plane()
        Dim center As Point3d = New Point3d(pln, ea2d.Center)
        Dim ellip As Autodesk.AutoCAD.DatabaseServices.Ellipse = New Autodesk.AutoCAD.DatabaseServices.Ellipse(center, New Vector3d(0, 0, 1), New Vector3d(pln, ea2d.MajorAxis) * ea2d.MajorRadius, ea2d.MinorRadius / ea2d.MajorRadius, 0, (System.Math.PI * 2))
        ' Closed elliptical arcs stay full ellipses. For open ones, GetAngleAtParameter turns the
        ' 2D arc's start and end parameters into Ellipse angles, and clockwise arcs are mirrored
        ' by negating and swapping the ends, as in ToArc.
        If (Not ea2d.IsClosed()) Then
            If (ea2d.IsClockWise) Then
                ellip.StartAngle = -ellip.GetAngleAtParameter(ea2d.EndAngle)
                ellip.EndAngle = -ellip.GetAngleAtParameter(ea2d.StartAngle)
            Else
                ellip.StartAngle = ellip.GetAngleAtParameter(ea2d.StartAngle)
                ellip.EndAngle = ellip.GetAngleAtParameter(ea2d.EndAngle)
            End If
        End If
        Return ellip
    End Function
#End Region

#Region " LineSegment2d to Line "
    Public Shared Function ToLine(ls2d As Autodesk.AutoCAD.Geometry.LineSegment2d, mat As Autodesk.AutoCAD.Geometry.Matrix3d) As Autodesk.AutoCAD.DatabaseServices.Line
        Dim ln As Autodesk.AutoCAD.DatabaseServices.Line = ToLine(ls2d)
        ln.TransformBy(mat)
        Return ln
    End Function

    ''' <summary>
    ''' Both endpoints are lifted onto the default-constructed Plane.
    ''' </summary>
    Public Shared Function ToLine(ls2d As Autodesk.AutoCAD.Geometry.LineSegment2d) As Autodesk.AutoCAD.DatabaseServices.Line
        Dim pln As Autodesk.AutoCAD.Geometry.Plane = New Autodesk.AutoCAD.Geometry.Plane()
        Return New Autodesk.AutoCAD.DatabaseServices.Line(New Point3d(pln, ls2d.StartPoint), New Point3d(pln, ls2d.EndPoint))
    End Function
#End Region

#Region " NurbCurve2d to Spline "
    Public Shared Function ToSpline(nc2d As Autodesk.AutoCAD.Geometry.NurbCurve2d, mat As Autodesk.AutoCAD.Geometry.Matrix3d) As Autodesk.AutoCAD.DatabaseServices.Spline
        Dim spl As Autodesk.AutoCAD.DatabaseServices.Spline = ToSpline(nc2d)
        spl.TransformBy(mat)
        Return spl
    End Function

    ''' <summary>
    ''' Copies the control points (lifted onto the default plane), the knots and the weights into
    ''' the Spline constructor.
    ''' </summary>
    Public Shared Function ToSpline(nc2d As Autodesk.AutoCAD.Geometry.NurbCurve2d) As Autodesk.AutoCAD.DatabaseServices.Spline
        Dim pln As Autodesk.AutoCAD.Geometry.Plane = New Autodesk.AutoCAD.Geometry.Plane()
        Dim controlPoints As Autodesk.AutoCAD.Geometry.Point3dCollection = New Autodesk.AutoCAD.Geometry.Point3dCollection()
        For i As Integer = 0 To nc2d.NumControlPoints - 1
            controlPoints.Add(New Point3d(pln, nc2d.GetControlPointAt(i)))
        Next
        Dim knots As Autodesk.AutoCAD.Geometry.DoubleCollection = New Autodesk.AutoCAD.Geometry.DoubleCollection()
        For Each vKnot As Double In nc2d.Knots
            knots.Add(vKnot)
        Next
        Dim weights As Autodesk.AutoCAD.Geometry.DoubleCollection = New Autodesk.AutoCAD.Geometry.DoubleCollection()
        For i As Integer = 0 To nc2d.NumWeights - 1
            weights.Add(nc2d.GetWeightAt(i))
        Next
        Dim nd As Autodesk.AutoCAD.Geometry.NurbCurve2dData = nc2d.DefinitionData
        ' The arguments are the degree, the rational flag, the closed and periodic flags, the
        ' gathered points, knots and weights, a zero fit tolerance, and the knot tolerance.
        Return New Autodesk.AutoCAD.DatabaseServices.Spline(nd.Degree, nd.Rational, nc2d.IsClosed(), nd.Periodic, controlPoints, knots, weights, 0, nc2d.Knots.Tolerance)
    End Function
#End Region

#End Region

#Region " Curve3d to Curve "
    ''' <summary>
    ''' Dispatches a 3D geometry curve to its entity converter. CompositeCurve3d is tested first, so
    ''' a composite is unpacked before any other match, and unlisted types give Nothing.
    ''' </summary>
    Public Shared Function ToCurve(curve As Autodesk.AutoCAD.Geometry.Curve3d) As Autodesk.AutoCAD.DatabaseServices.Curve
        If TypeOf curve Is CompositeCurve3d Then
            Return ToCurve(DirectCast(curve, CompositeCurve3d))
        ElseIf TypeOf curve Is LineSegment3d Then
            Return ToLine(DirectCast(curve, LineSegment3d))
        ElseIf TypeOf curve Is EllipticalArc3d Then
            Return ToEllipse(DirectCast(curve, EllipticalArc3d))
        ElseIf TypeOf curve Is CircularArc3d Then
            Return ToCircleArc(DirectCast(curve, CircularArc3d))
        ElseIf TypeOf curve Is NurbCurve3d Then
            Return ToSpline(DirectCast(curve, NurbCurve3d))
        ElseIf TypeOf curve Is PolylineCurve3d Then
            Return ToPolyline3d(DirectCast(curve, PolylineCurve3d))
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' An empty composite gives Nothing, and a one-segment composite is converted as that single
    ''' segment. Anything longer becomes a lightweight Polyline.
    ''' </summary>
    Public Shared Function ToCurve(curve As Autodesk.AutoCAD.Geometry.CompositeCurve3d) As Autodesk.AutoCAD.DatabaseServices.Curve
        Dim segments As Autodesk.AutoCAD.Geometry.Curve3d() = curve.GetCurves()
        If (segments.Length = 0) Then
            Return Nothing
        Else
            If (segments.Length = 1) Then
                Return ToCurve(segments(0))
            Else
                ' ToPolyline keeps circular arcs as bulges but turns every other segment type into
                ' a straight edge between its endpoints.
                Return ToPolyline(curve)
            End If
        End If
    End Function
#End Region

#Region " LineSegment3d to Line "
    Public Shared Function ToLine(lineSeg3d As Autodesk.AutoCAD.Geometry.LineSegment3d) As Autodesk.AutoCAD.DatabaseServices.Line
        Return New Autodesk.AutoCAD.DatabaseServices.Line(lineSeg3d.StartPoint, lineSeg3d.EndPoint)
    End Function
#End Region

#Region " CircularArc3d to Circle, Arc "
    Public Shared Function ToCircleArc(ca3d As Autodesk.AutoCAD.Geometry.CircularArc3d) As Autodesk.AutoCAD.DatabaseServices.Curve
        If (ca3d.IsClosed()) Then
            Return ToCircle(ca3d)
        End If
        Return ToArc(ca3d)
    End Function

    Public Shared Function ToCircle(ca3d As Autodesk.AutoCAD.Geometry.CircularArc3d) As Autodesk.AutoCAD.DatabaseServices.Circle
        Return New Autodesk.AutoCAD.DatabaseServices.Circle(ca3d.Center, ca3d.Normal, ca3d.Radius)
    End Function

    ''' <summary>
    ''' rotation is the reference vector's angle on the plane through the center with the arc's
    ''' normal. It is added to both ends to turn angles measured from the reference vector into
    ''' angles measured on that plane.
    ''' </summary>
    Public Shared Function ToArc(ca3d As Autodesk.AutoCAD.Geometry.CircularArc3d) As Autodesk.AutoCAD.DatabaseServices.Arc
        Dim rotation As Double = ca3d.ReferenceVector.AngleOnPlane(New Autodesk.AutoCAD.Geometry.Plane(ca3d.Center, ca3d.Normal))
        Return New Autodesk.AutoCAD.DatabaseServices.Arc(ca3d.Center, ca3d.Normal, ca3d.Radius, ca3d.StartAngle + rotation, ca3d.EndAngle + rotation)
    End Function
#End Region

#Region " EllipticalArc3d to Ellipse "
    Public Shared Function ToEllipse(ea3d As Autodesk.AutoCAD.Geometry.EllipticalArc3d) As Autodesk.AutoCAD.DatabaseServices.Ellipse
        ' Built the same way as the 2D case but with no plane lift: the major axis is scaled by
        ' the major radius, the minor/major ratio is passed, and the ellipse starts as a full
        ' sweep. An open arc then has its start and end parameters converted to angles.
        Dim ellip As Autodesk.AutoCAD.DatabaseServices.Ellipse = New Autodesk.AutoCAD.DatabaseServices.Ellipse(ea3d.Center, ea3d.Normal, ea3d.MajorAxis * ea3d.MajorRadius, ea3d.MinorRadius / ea3d.MajorRadius, 0, (Math.PI * 2))
        If (Not ea3d.IsClosed()) Then
            ellip.StartAngle = ellip.GetAngleAtParameter(ea3d.StartAngle)
            ellip.EndAngle = ellip.GetAngleAtParameter(ea3d.EndAngle)
        End If
        Return ellip
    End Function
#End Region

#Region " NurbCurve3d to Spline "
    ''' <summary>
    ''' Control points and weights come straight from the definition data. Only the knots are copied
    ''' into a DoubleCollection, and the fit tolerance is zero.
    ''' </summary>
    Public Shared Function ToSpline(nc3d As Autodesk.AutoCAD.Geometry.NurbCurve3d) As Autodesk.AutoCAD.DatabaseServices.Spline
        Dim knots As Autodesk.AutoCAD.Geometry.DoubleCollection = New Autodesk.AutoCAD.Geometry.DoubleCollection()
        For Each vKnot As Double In nc3d.Knots
            knots.Add(vKnot)
        Next
        Dim nd As Autodesk.AutoCAD.Geometry.NurbCurve3dData = nc3d.DefinitionData
        Return New Autodesk.AutoCAD.DatabaseServices.Spline(nd.Degree, nd.Rational, nc3d.IsClosed(), nd.Periodic, nd.ControlPoints, knots, nd.Weights, 0, nc3d.Knots.Tolerance)
    End Function
#End Region

#Region " Polyline Conversion "
    ''' <summary>
    ''' Takes X and Y of a Line's endpoints as two straight vertices. Any other curve type gives an
    ''' empty Polyline with no vertices.
    ''' </summary>
    Public Shared Function LineToPolyline(line As Curve) As Polyline
        Dim pline As Polyline = New Polyline()
        If TypeOf line Is Line Then
            pline.AddVertexAt(0, New Point2d(line.StartPoint.X, line.StartPoint.Y), 0, 0, 0)
            pline.AddVertexAt(1, New Point2d(line.EndPoint.X, line.EndPoint.Y), 0, 0, 0)
        End If
        Return pline
    End Function

    ''' <summary>
    ''' Each segment adds its start point as one vertex, and the final segment's end point is
    ''' appended after the loop, so n segments give n+1 vertices. A closed composite therefore ends
    ''' on a copy of its first point rather than setting Closed. Points are projected onto the
    ''' polyline's plane at the composite's start elevation.
    ''' </summary>
    Public Shared Function ToPolyline(cc3d As Autodesk.AutoCAD.Geometry.CompositeCurve3d) As Polyline
        Dim pline As Polyline = New Polyline()
        pline.Elevation = cc3d.StartPoint.Z
        Dim pln As Autodesk.AutoCAD.Geometry.Plane = pline.GetPlane()
        Dim lastPt As Point2d = Point2d.Origin
        Dim v As Integer = 0
        For Each idx As Autodesk.AutoCAD.Geometry.Curve3d In cc3d.GetCurves()
            If (TypeOf idx Is CircularArc3d) Then
                Dim curArc As CircularArc3d = idx
                ' The bulge is the tangent of a quarter of the sweep. Multiplying by the normal's
                ' Z keeps it for an arc with normal (0,0,1) and flips its sign for (0,0,-1), where
                ' the arc turns the other way when seen from +Z.
                Dim bulge As Double = Math.Tan((0.25 * (curArc.EndAngle - curArc.StartAngle)))
                pline.AddVertexAt(v, idx.StartPoint.Convert2d(pln), (bulge * curArc.Normal.Z), 0, 0)
                lastPt = idx.EndPoint.Convert2d(pln)
            Else
                pline.AddVertexAt(v, idx.StartPoint.Convert2d(pln), 0, 0, 0)
                lastPt = idx.EndPoint.Convert2d(pln)
            End If
            v = (v + 1)
        Next

        pline.AddVertexAt(v, lastPt, 0, 0, 0)
        Return pline
    End Function

    ''' <summary>
    ''' Copies the control points, which for a PolylineCurve3d are its vertices. It then applies the
    ''' same closure rule as ToPolyline3d: a repeated last point is dropped and the result is marked
    ''' closed.
    ''' </summary>
    Public Shared Function ToPolyline3d(pl3d As Autodesk.AutoCAD.Geometry.PolylineCurve3d) As Polyline3d
        Dim col As New Point3dCollection()
        Dim n As Integer = 0
        While n < pl3d.NumberOfControlPoints
            col.Add(pl3d.ControlPointAt(n))
            n = n + 1
        End While
        Dim closed As Boolean = False
        Dim idx As Integer = col.Count - 1
        If col(0) = col(idx) Then
            col.RemoveAt(idx)
            closed = True
        End If
        Return New Polyline3d(Poly3dType.SimplePoly, col, closed)
    End Function
#End Region

#Region " Curve to Curve3d "
    ''' <summary>
    ''' Maps a database curve to one geometry curve. Lines, circles and arcs map directly, while
    ''' lightweight polylines and simple or fit-curve 2D polylines become a CompositeCurve3d so
    ''' their bulges survive as arcs. Spline-fit polylines and splines become NurbCurve3d, simple 3D
    ''' polylines become PolylineCurve3d, and unmatched types return Nothing.
    ''' </summary>
    Public Shared Function ToCurve3d(curve As Autodesk.AutoCAD.DatabaseServices.Curve) As Autodesk.AutoCAD.Geometry.Curve3d
        If TypeOf curve Is Line Then
            Return ToLineSegment3d(curve)
        ElseIf TypeOf curve Is Circle Then
            Return ToCircularArc3d(DirectCast(curve, Circle))
        ElseIf TypeOf curve Is Arc Then
            Return ToCircularArc3d(DirectCast(curve, Arc))
        ElseIf TypeOf curve Is Ellipse Then
            Return ToEllipticalArc3d(DirectCast(curve, Ellipse))
        ElseIf TypeOf curve Is Polyline Then
            Return ToCompositeCurve3d(DirectCast(curve, Polyline))
        ElseIf TypeOf curve Is Polyline2d Then
            Dim pl2d As Polyline2d = curve
            Select Case pl2d.PolyType
                Case Poly2dType.SimplePoly, Poly2dType.FitCurvePoly
                    Dim pl As New Polyline()
                    pl.ConvertFrom(pl2d, False)
                    Return ToCompositeCurve3d(pl)
                Case Poly2dType.QuadSplinePoly, Poly2dType.CubicSplinePoly
                    Return ToNurbCurve3d(pl2d)
            End Select
        ElseIf TypeOf curve Is Polyline3d Then
            Dim pl3d As Polyline3d = curve
            Select Case pl3d.PolyType
                Case Poly3dType.SimplePoly
                    Return ToPolylineCurve3d(pl3d)
                Case Poly3dType.CubicSplinePoly, Poly3dType.QuadSplinePoly
                    Return ToNurbCurve3d(pl3d)
            End Select
        ElseIf TypeOf curve Is Spline Then
            Return ToNurbCurve3d(DirectCast(curve, Spline))
        End If
        Return Nothing
    End Function
#End Region

    ''' <summary>
    ''' Like ToCurve3d, but each result is wrapped in a CompositeCurve3d. A simple Polyline2d here
    ''' uses vertex positions only, so its bulges are not kept, while a fit-curve one goes through a
    ''' lightweight Polyline.
    ''' </summary>
    Public Shared Function ToCompositeCurve3d(curve As Autodesk.AutoCAD.DatabaseServices.Curve) As Autodesk.AutoCAD.Geometry.CompositeCurve3d
        If TypeOf curve Is Line Then
            Return New Autodesk.AutoCAD.Geometry.CompositeCurve3d(New Autodesk.AutoCAD.Geometry.Curve3d() {ToLineSegment3d(curve)})
        ElseIf TypeOf curve Is Circle Then
            Return New Autodesk.AutoCAD.Geometry.CompositeCurve3d(New Autodesk.AutoCAD.Geometry.Curve3d() {ToCircularArc3d(DirectCast(curve, Circle))})
        ElseIf TypeOf curve Is Arc Then
            Return New Autodesk.AutoCAD.Geometry.CompositeCurve3d(New Autodesk.AutoCAD.Geometry.Curve3d() {ToCircularArc3d(DirectCast(curve, Arc))})
        ElseIf TypeOf curve Is Ellipse Then
            Return New Autodesk.AutoCAD.Geometry.CompositeCurve3d(New Autodesk.AutoCAD.Geometry.Curve3d() {ToEllipticalArc3d(DirectCast(curve, Ellipse))})
        ElseIf TypeOf curve Is Polyline Then
            Return ToCompositeCurve3d(DirectCast(curve, Polyline))
        ElseIf TypeOf curve Is Polyline2d Then
            Dim pl2d As Polyline2d = curve
            Select Case pl2d.PolyType
                Case Poly2dType.SimplePoly
                    Return New Autodesk.AutoCAD.Geometry.CompositeCurve3d(New Autodesk.AutoCAD.Geometry.Curve3d() {ToPolylineCurve3d(pl2d)})
                Case Poly2dType.FitCurvePoly
                    Dim pl As New Polyline()
                    pl.ConvertFrom(pl2d, False)
                    Return ToCompositeCurve3d(pl)
                Case Poly2dType.QuadSplinePoly, Poly2dType.CubicSplinePoly
                    Return New Autodesk.AutoCAD.Geometry.CompositeCurve3d(New Autodesk.AutoCAD.Geometry.Curve3d() {ToNurbCurve3d(pl2d)})
            End Select
        ElseIf TypeOf curve Is Polyline3d Then
            Dim pl3d As Polyline3d = curve
            Select Case pl3d.PolyType
                Case Poly3dType.SimplePoly
                    Return New Autodesk.AutoCAD.Geometry.CompositeCurve3d(New Autodesk.AutoCAD.Geometry.Curve3d() {ToPolylineCurve3d(pl3d)})
                Case Poly3dType.CubicSplinePoly, Poly3dType.QuadSplinePoly
                    Return New Autodesk.AutoCAD.Geometry.CompositeCurve3d(New Autodesk.AutoCAD.Geometry.Curve3d() {ToNurbCurve3d(pl3d)})
            End Select
        ElseIf TypeOf curve Is Spline Then
            Return New Autodesk.AutoCAD.Geometry.CompositeCurve3d(New Autodesk.AutoCAD.Geometry.Curve3d() {ToNurbCurve3d(DirectCast(curve, Spline))})
        End If
        Return Nothing
    End Function

    Public Shared Function ToLineSegment3d(line As Autodesk.AutoCAD.DatabaseServices.Line) As Autodesk.AutoCAD.Geometry.LineSegment3d
        Return New Autodesk.AutoCAD.Geometry.LineSegment3d(line.StartPoint, line.EndPoint)
    End Function

    ''' <summary>
    ''' A Circle becomes a full CircularArc3d with the same center, normal and radius.
    ''' </summary>
    Public Shared Function ToCircularArc3d(cir As Autodesk.AutoCAD.DatabaseServices.Circle) As Autodesk.AutoCAD.Geometry.CircularArc3d
        Return New Autodesk.AutoCAD.Geometry.CircularArc3d(cir.Center, cir.Normal, cir.Radius)
    End Function

    ''' <summary>
    ''' The reference vector is the X axis of the plane through the center with the arc's normal.
    ''' The Arc's start and end angles are passed unchanged, so they are read relative to that axis.
    ''' </summary>
    Public Shared Function ToCircularArc3d(arc As Autodesk.AutoCAD.DatabaseServices.Arc) As Autodesk.AutoCAD.Geometry.CircularArc3d
        Dim pln As New Autodesk.AutoCAD.Geometry.Plane(arc.Center, arc.Normal)
        Return New Autodesk.AutoCAD.Geometry.CircularArc3d(arc.Center, arc.Normal, pln.GetCoordinateSystem().Xaxis, arc.Radius, arc.StartAngle, arc.EndAngle)
    End Function

    Public Shared Function ToEllipticalArc3d(ell As Autodesk.AutoCAD.DatabaseServices.Ellipse) As Autodesk.AutoCAD.Geometry.EllipticalArc3d
        Return Nothing
    End Function

    Public Shared Function ToEllipticalArc3d(cir As Autodesk.AutoCAD.DatabaseServices.Circle) As Autodesk.AutoCAD.Geometry.EllipticalArc3d
        Return ToEllipticalArc3d(ToCircularArc3d(cir))
    End Function

    Public Shared Function ToEllipticalArc3d(arc As Autodesk.AutoCAD.DatabaseServices.Arc) As Autodesk.AutoCAD.Geometry.EllipticalArc3d
        Return ToEllipticalArc3d(ToCircularArc3d(arc))
    End Function

#Region " Curve to NURBS "
    ''' <summary>
    ''' Dispatches to the typed NurbCurve3d overloads; unmatched types give Nothing.
    ''' </summary>
    Public Shared Function ToNurbCurve3d(curve As Autodesk.AutoCAD.DatabaseServices.Curve) As Autodesk.AutoCAD.Geometry.NurbCurve3d
        If TypeOf curve Is Line Then
            Return ToNurbCurve3d(DirectCast(curve, Line))
        ElseIf TypeOf curve Is Circle Then
            Return ToNurbCurve3d(DirectCast(curve, Circle))
        ElseIf TypeOf curve Is Arc Then
            Return ToNurbCurve3d(DirectCast(curve, Arc))
        ElseIf TypeOf curve Is Ellipse Then
            Return ToNurbCurve3d(DirectCast(curve, Ellipse))
        ElseIf TypeOf curve Is Polyline Then
            Return ToNurbCurve3d(DirectCast(curve, Polyline))
        ElseIf TypeOf curve Is Polyline2d Then
            Return ToNurbCurve3d(DirectCast(curve, Polyline2d))
        ElseIf TypeOf curve Is Polyline3d Then
            Return ToNurbCurve3d(DirectCast(curve, Polyline3d))
        ElseIf TypeOf curve Is Spline Then
            Return ToNurbCurve3d(DirectCast(curve, Spline))
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Copies the spline's knots into a KnotCollection. Weights are passed only for a rational
    ''' spline, because the non-rational constructor takes none.
    ''' </summary>
    Public Shared Function ToNurbCurve3d(spl As Autodesk.AutoCAD.DatabaseServices.Spline) As Autodesk.AutoCAD.Geometry.NurbCurve3d
        Dim nurbData As Autodesk.AutoCAD.DatabaseServices.NurbsData = spl.NurbsData
        Dim knots As Autodesk.AutoCAD.Geometry.KnotCollection = New Autodesk.AutoCAD.Geometry.KnotCollection()
        For Each knot As Double In nurbData.GetKnots()
            knots.Add(knot)
        Next
        If nurbData.Rational Then
            Return New Autodesk.AutoCAD.Geometry.NurbCurve3d(nurbData.Degree, knots, nurbData.GetControlPoints(), nurbData.GetWeights(), nurbData.Periodic)
        Else
            Return New Autodesk.AutoCAD.Geometry.NurbCurve3d(nurbData.Degree, knots, nurbData.GetControlPoints(), nurbData.Periodic)
        End If
    End Function

    Public Shared Function ToNurbCurve3d(line As Autodesk.AutoCAD.DatabaseServices.Line) As Autodesk.AutoCAD.Geometry.NurbCurve3d
        Return New Autodesk.AutoCAD.Geometry.NurbCurve3d(ToLineSegment3d(line))
    End Function

    ''' <summary>
    ''' Circles and arcs reach a NURBS form through an EllipticalArc3d with equal radii, which the
    ''' NurbCurve3d constructor accepts.
    ''' </summary>
    Public Shared Function ToNurbCurve3d(cir As Autodesk.AutoCAD.DatabaseServices.Circle) As Autodesk.AutoCAD.Geometry.NurbCurve3d
        Return New Autodesk.AutoCAD.Geometry.NurbCurve3d(ToEllipticalArc3d(cir))
    End Function

    Public Shared Function ToNurbCurve3d(arc As Autodesk.AutoCAD.DatabaseServices.Arc) As Autodesk.AutoCAD.Geometry.NurbCurve3d
        Return New Autodesk.AutoCAD.Geometry.NurbCurve3d(ToEllipticalArc3d(arc))
    End Function

    Public Shared Function ToNurbCurve3d(ell As Autodesk.AutoCAD.DatabaseServices.Ellipse) As Autodesk.AutoCAD.Geometry.NurbCurve3d
        Return New Autodesk.AutoCAD.Geometry.NurbCurve3d(ToEllipticalArc3d(ell))
    End Function

    ''' <summary>
    ''' Simple and fit-curve 2D polylines go through a lightweight Polyline, so bulged segments
    ''' become arc pieces. Spline-fit ones use the Spline that the Polyline2d exposes.
    ''' </summary>
    Public Shared Function ToNurbCurve3d(pl2d As Autodesk.AutoCAD.DatabaseServices.Polyline2d) As Autodesk.AutoCAD.Geometry.NurbCurve3d
        Select Case pl2d.PolyType
            Case Poly2dType.SimplePoly, Poly2dType.FitCurvePoly
                Dim pl As New Polyline()
                pl.ConvertFrom(pl2d, False)
                Return ToNurbCurve3d(pl)
        End Select
        Return ToNurbCurve3d(pl2d.Spline)
    End Function

    Public Shared Function ToNurbCurve3d(pl3d As Autodesk.AutoCAD.DatabaseServices.Polyline3d) As Autodesk.AutoCAD.Geometry.NurbCurve3d
        Return ToNurbCurve3d(pl3d.Spline)
    End Function

    ''' <summary>
    ''' Joins one NURBS piece per segment into a single curve. Each index asks for the segment that
    ''' starts at that vertex, and indices whose type is neither Arc nor Line add nothing. The first
    ''' piece that is not Nothing becomes the accumulator, and later pieces are appended to it with
    ''' JoinWith. An input with no Arc or Line segment returns Nothing.
    ''' </summary>
    Public Shared Function ToNurbCurve3d(pl As Autodesk.AutoCAD.DatabaseServices.Polyline) As Autodesk.AutoCAD.Geometry.NurbCurve3d
        Dim toCur As Autodesk.AutoCAD.Geometry.NurbCurve3d = Nothing
        For i As Integer = 0 To pl.NumberOfVertices - 1
            Dim curNurb As Autodesk.AutoCAD.Geometry.NurbCurve3d = Nothing
            Select Case pl.GetSegmentType(i)
                Case Autodesk.AutoCAD.DatabaseServices.SegmentType.Arc
                    curNurb = ToNurbCurve3d(pl.GetArcSegmentAt(i))
                    Exit Select
                Case Autodesk.AutoCAD.DatabaseServices.SegmentType.Line
                    curNurb = New Autodesk.AutoCAD.Geometry.NurbCurve3d(pl.GetLineSegmentAt(i))
                    Exit Select
            End Select
            If toCur Is Nothing Then
                toCur = curNurb
            ElseIf Not curNurb Is Nothing Then
                toCur.JoinWith(curNurb)
            End If
        Next
        Return toCur
    End Function
#End Region

#Region " Curve to PolylineCurve3d "
    ''' <summary>
    ''' Uses the raw vertex positions in enumeration order. Bulges are ignored, and a closed
    ''' polyline gets no extra closing point.
    ''' </summary>
    Public Shared Function ToPolylineCurve3d(pl As Autodesk.AutoCAD.DatabaseServices.Polyline2d) As Autodesk.AutoCAD.Geometry.PolylineCurve3d
        Dim points As Autodesk.AutoCAD.Geometry.Point3dCollection = New Autodesk.AutoCAD.Geometry.Point3dCollection()
        For Each vert As Autodesk.AutoCAD.DatabaseServices.Vertex2d In pl
            points.Add(vert.Position)
        Next
        Return New Autodesk.AutoCAD.Geometry.PolylineCurve3d(points)
    End Function

    Public Shared Function ToPolylineCurve3d(pl As Autodesk.AutoCAD.DatabaseServices.Polyline3d) As Autodesk.AutoCAD.Geometry.PolylineCurve3d
        Dim points As Autodesk.AutoCAD.Geometry.Point3dCollection = New Autodesk.AutoCAD.Geometry.Point3dCollection()
        ' Counts parameters the same way as ToPolyline: open polylines give all their vertices,
        ' and closed ones stop before the parameter that returns to vertex 0.
        Dim nv As Integer = CInt(pl.EndParam)
        If pl.Closed Then nv = nv - 1
        For i As Integer = 0 To nv
            points.Add(pl.GetPointAtParameter(i))
        Next
        Return New Autodesk.AutoCAD.Geometry.PolylineCurve3d(points)
    End Function

    ''' <summary>
    ''' Collects one geometry segment per vertex index, arcs as CircularArc3d and lines as
    ''' LineSegment3d, and skips other segment types. The segments come in world coordinates, so the
    ''' composite follows the polyline's elevation and normal.
    ''' </summary>
    Public Shared Function ToCompositeCurve3d(pl As Autodesk.AutoCAD.DatabaseServices.Polyline) As Autodesk.AutoCAD.Geometry.CompositeCurve3d
        Dim curves As List(Of Autodesk.AutoCAD.Geometry.Curve3d) = New List(Of Autodesk.AutoCAD.Geometry.Curve3d)()
        For i As Integer = 0 To pl.NumberOfVertices - 1
            Select Case pl.GetSegmentType(i)
                Case Autodesk.AutoCAD.DatabaseServices.SegmentType.Arc
                    curves.Add(pl.GetArcSegmentAt(i))
                    Exit Select
                Case Autodesk.AutoCAD.DatabaseServices.SegmentType.Line
                    curves.Add(pl.GetLineSegmentAt(i))
                    Exit Select
            End Select
        Next
        Return New Autodesk.AutoCAD.Geometry.CompositeCurve3d(curves.ToArray())
    End Function
#End Region

#Region " CircularArc3d to EllipticalArc3d "
    ''' <summary>
    ''' A circular arc is an ellipse with equal radii. The reference vector becomes the major axis,
    ''' normal × major gives a minor axis at right angles within the arc's plane, and the arc's
    ''' angles are reused as the ellipse parameters.
    ''' </summary>
    Public Shared Function ToEllipticalArc3d(ca3d As Autodesk.AutoCAD.Geometry.CircularArc3d) As Autodesk.AutoCAD.Geometry.EllipticalArc3d
        Dim ellipNormal As Autodesk.AutoCAD.Geometry.Vector3d = ca3d.Normal
        Dim majorAxis As Autodesk.AutoCAD.Geometry.Vector3d = ca3d.ReferenceVector
        Dim minorAxis As Autodesk.AutoCAD.Geometry.Vector3d = ellipNormal.CrossProduct(majorAxis)
        Return New Autodesk.AutoCAD.Geometry.EllipticalArc3d(ca3d.Center, majorAxis, minorAxis, ca3d.Radius, ca3d.Radius, ca3d.StartAngle, ca3d.EndAngle)
    End Function
#End Region

#Region " CircularArc3d to NurbCurve3d "
    Public Shared Function ToNurbCurve3d(ca3d As Autodesk.AutoCAD.Geometry.CircularArc3d) As Autodesk.AutoCAD.Geometry.NurbCurve3d
        Dim ea3d As Autodesk.AutoCAD.Geometry.EllipticalArc3d = ToEllipticalArc3d(ca3d)
        Dim toSplineCurve As New Autodesk.AutoCAD.Geometry.NurbCurve3d(ea3d)
        Return toSplineCurve
    End Function
#End Region

    ''' <summary>
    ''' Turns each loop of a hatch into world-coordinate curves, collected in a new
    ''' DBObjectCollection that is not added to any database. Loop geometry is 2D in the hatch's
    ''' plane, so convMatrix maps it into world space. Polyline loops become one closed Polyline
    ''' with their bulges, and other loops add one curve per edge through ToCurve.
    ''' </summary>
    Public Shared Function HatchLoop(h As Autodesk.AutoCAD.DatabaseServices.Hatch) As Autodesk.AutoCAD.DatabaseServices.DBObjectCollection
        Dim dbs As New Autodesk.AutoCAD.DatabaseServices.DBObjectCollection()
        Dim convMatrix = Autodesk.AutoCAD.Geometry.Matrix3d.PlaneToWorld(h.GetPlane())
        Try
            For ilp As Integer = 0 To h.NumberOfLoops - 1
                Dim hlp As Autodesk.AutoCAD.DatabaseServices.HatchLoop = h.GetLoopAt(ilp)
                If hlp.IsPolyline Then
                    Dim verts = hlp.Polyline
                    Dim pline = New Autodesk.AutoCAD.DatabaseServices.Polyline()
                    For i = 0 To verts.Count - 1
                        Dim v = verts(i)
                        pline.AddVertexAt(i, v.Vertex, v.Bulge, 0.0, 0.0)
                    Next
                    pline.Closed = True
                    pline.TransformBy(convMatrix)
                    dbs.Add(pline)
                Else
                    For Each c As Autodesk.AutoCAD.Geometry.Curve2d In hlp.Curves
                        Dim cv = ConvertCurve.ToCurve(c, convMatrix)
                        dbs.Add(cv)
                    Next
                End If
            Next
        Catch ex As Exception
            ' On any error the curves collected so far are returned, so a partial result comes
            ' back without an error being raised.
            Return dbs
        End Try
        Return dbs
    End Function

    ''' <summary>
    ''' Joins loose curves into closed outlines. Each turn picks the curve with the leftmost
    ''' endpoint: a curve that already closes on itself goes to the output as it is, and otherwise a
    ''' Polyline is grown in plane pl by following matching endpoints. Chains that return to their
    ''' first point are mapped to world space and kept, and the rest are dropped. The input
    ''' collection is consumed, since joined and leftover curves and cvs itself are disposed; null
    ''' or empty input returns Nothing.
    ''' </summary>
    Public Shared Function LoopToOutLine(cvs As DBObjectCollection, pl As Plane) As DBObjectCollection

        If cvs Is Nothing Then Return Nothing
        If cvs.Count = 0 Then Return Nothing
        Dim dbs = New DBObjectCollection()
        Dim x As Double
        Dim cv2 As Curve

        Do While True
            If cvs.Count = 0 Then Exit Do
            ' x starts far to the right, and both endpoints of every curve are compared, so cv2
            ' ends as the curve touching the smallest X. For curves spanning X 3..5 and 1..4, the
            ' second one wins.
            x = 1.0E+10
            For Each cv As Curve In cvs
                If x > cv.StartPoint.X Then
                    x = cv.StartPoint.X
                    cv2 = cv
                End If
                If x > cv.EndPoint.X Then
                    x = cv.EndPoint.X
                    cv2 = cv
                End If
            Next

            ' A curve whose start equals its end is already closed, so it is passed through
            ' without being chained.
            If Equals(cv2.StartPoint, cv2.EndPoint) Then
                dbs.Add(cv2)
                cvs.Remove(cv2)

            Else
                Dim ply As New Polyline()
                ' The first polyline segment follows the curve's own direction, so its bulge is
                ' computed with clockwise False.
                ply.AddVertexAt(ply.NumberOfVertices, cv2.StartPoint.Convert2d(pl), BulgeFromCurve(cv2, False), 0.0, 0.0)
                ply.AddVertexAt(ply.NumberOfVertices, cv2.EndPoint.Convert2d(pl), 0.0, 0.0, 0.0)
                cvs.Remove(cv2)
                Dim p1 = cv2.StartPoint
                Dim p2 = cv2.EndPoint

                ' cnt starts one above the count so that the first pass runs. Each pass attaches
                ' at most one curve and leaves the For Each at once, because the collection has
                ' just changed. The loop ends when a pass attaches nothing or no curves remain.
                Dim cnt = cvs.Count + 1
                While cvs.Count > 0 AndAlso cvs.Count < cnt
                    cnt = cvs.Count
                    For Each c As Curve In cvs
                        If Equals(c.StartPoint, p2) OrElse Equals(c.EndPoint, p2) Then
                            ' A curve met at its end point is walked backwards, so its bulge is
                            ' negated. The bulge goes on the vertex where the chain currently
                            ' ends, which is the start of the new segment.
                            Dim bulge = BulgeFromCurve(c, (c.EndPoint = p2))
                            ply.SetBulgeAt((ply.NumberOfVertices - 1), bulge)
                            If c.StartPoint = p2 Then
                                p2 = c.EndPoint
                            Else
                                p2 = c.StartPoint
                            End If
                            ply.AddVertexAt(ply.NumberOfVertices, p2.Convert2d(pl), 0.0, 0.0, 0.0)
                            cvs.Remove(c)
                            c.Dispose()
                            Exit For
                        End If
                    Next
                End While
                cv2.Dispose()
                ' A chain that does not end where it began is dropped and its polyline disposed.
                ' Only closed outlines reach the output, mapped from pl back to world coordinates;
                ' their last vertex repeats the start point and Closed stays unset.
                If p1 <> p2 Then
                    ply.Dispose()
                Else
                    ply.TransformBy(Matrix3d.PlaneToWorld(pl))
                    dbs.Add(ply)
                End If
                If cvs.Count = 0 Then Exit Do
                ' The remaining curves do not continue this chain; the next turn starts another
                ' from them.

            End If

        Loop
        ' Curves that never joined a closed chain are disposed together with the collection.
        For Each cv As Curve In cvs
            cv.Dispose()
        Next
        cvs.Dispose()
        Return dbs

    End Function

    ''' <summary>
    ''' Converts a Region into closed Polylines, each appended to model space and added to dbs.
    ''' Exploding a region gives either its boundary curves or, for a region made of several parts,
    ''' sub-regions that are handled recursively. The boundary curves are joined end to end as in
    ''' LoopToOutLine. On that path the passed region and its exploded pieces are disposed before
    ''' returning, so the caller must not use obj afterwards.
    ''' </summary>
    Public Shared Sub RegionToPolyline(obj As Entity, ByRef dbs As DBObjectCollection)
        Dim rgns As DBObjectCollection = Nothing
        Dim rgn As Region = Nothing
        Dim check As Integer

        Try
            If obj Is Nothing Then Exit Sub
            ' Input that is not a region skips the explode, so rgn stays Nothing and the
            ' transaction below commits without adding anything.
            If obj.GetType().Name.ToUpper() = "REGION" Then
                rgns = New DBObjectCollection()
                rgn = obj
                rgn.Explode(rgns)

                ' When every exploded piece is a region, each one is converted by a recursive call
                ' into the same dbs, and the sub returns here without chaining.
                For Each en As Entity In rgns
                    If en.GetType().Name.ToUpper() = "REGION" Then
                        RegionToPolyline(en, dbs)
                        check = 1
                    Else
                        check = 0
                        Exit For
                    End If
                Next
                If check = 1 Then
                    rgns.Dispose()
                    Exit Sub
                End If

            End If
        Catch ex As Exception
            rgns.Dispose()
            rgn.Dispose()
            Exit Sub
        End Try

        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor
        Dim tr As Transaction = doc.TransactionManager.StartTransaction()
        Using tr
            Dim btb As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
            ' The result always goes to model space. It is opened for read and upgraded only when
            ' something is appended.
            Dim btr As BlockTableRecord = tr.GetObject(btb(BlockTableRecord.ModelSpace), OpenMode.ForRead)

            If Not rgn Is Nothing Then
                ' Plane through a point of the region with the region's normal; vertices are taken
                ' as 2D coordinates in it and mapped back by PlaneToWorld below, which keeps a
                ' tilted region in place.
                Dim pl3d As Plane = New Plane(TryCast(rgns(0), Curve).StartPoint, rgn.Normal)
                Dim pline As New Polyline()
                pline.SetPropertiesFrom(rgn)
                Dim c1 As Curve = TryCast(rgns(0), Curve)
                ' Chaining starts with the first exploded curve in its own direction. Each later
                ' curve is matched by either endpoint against v2, the current end of the chain,
                ' and is walked backwards with a negated bulge when matched by its end point.
                pline.AddVertexAt(pline.NumberOfVertices, c1.StartPoint.Convert2d(pl3d), BulgeFromCurve(c1, False), 0.0, 0.0)
                pline.AddVertexAt(pline.NumberOfVertices, c1.EndPoint.Convert2d(pl3d), 0.0, 0.0, 0.0)
                rgns.Remove(c1)
                Dim v2 As Point3d = c1.EndPoint
                ' Uses the same pass counter as LoopToOutLine: cn is one above the count, each
                ' pass attaches at most one curve, and the loop stops when a pass finds none.
                Dim cn As Integer = rgns.Count + 1
                While rgns.Count > 0 AndAlso rgns.Count < cn
                    cn = rgns.Count
                    For Each c2 As Curve In rgns
                        If c2.StartPoint = v2 OrElse c2.EndPoint = v2 Then
                            Dim bulge As Double = BulgeFromCurve(c2, (c2.EndPoint = v2))
                            pline.SetBulgeAt((pline.NumberOfVertices - 1), bulge)
                            If c2.StartPoint = v2 Then
                                v2 = c2.EndPoint
                            Else
                                v2 = c2.StartPoint
                            End If
                            pline.AddVertexAt(pline.NumberOfVertices, v2.Convert2d(pl3d), 0.0, 0.0, 0.0)
                            rgns.Remove(c2)
                            c2.Dispose()
                            Exit For
                        End If
                    Next
                End While
                c1.Dispose()
                ' If the last pass attached nothing while curves remained, the boundary could not
                ' be walked as one chain. The polyline is then dropped and a message is written to
                ' the command line.
                If rgns.Count >= cn Then
                    pline.Dispose()
                    ed.WriteMessage(vbLf & "Error connecting segments.")

                Else
                    ' On success the polyline is closed, mapped from the region's plane back to
                    ' world coordinates, appended to model space and handed to the caller through
                    ' dbs. Its last vertex repeats the start point.
                    pline.Closed = True
                    pline.TransformBy(Matrix3d.PlaneToWorld(pl3d))
                    btr.UpgradeOpen()
                    btr.AppendEntity(pline)
                    tr.AddNewlyCreatedDBObject(pline, True)
                    pline.UpgradeOpen()
                    dbs.Add(pline)
                End If
            End If
            ' Disposes the passed region object and the exploded pieces, while the new polyline
            ' stays with the committed transaction.
            If Not rgn Is Nothing Then rgn.Dispose()
            If Not rgns Is Nothing Then rgns.Dispose()
            tr.Commit()

        End Using
    End Sub

    ''' <summary>
    ''' Single-polyline variant of the Sub above, with the same chaining, append and disposal. A
    ''' region made of sub-regions is not recursed into and gives Nothing. Input that is not a
    ''' region, errors, and chains that leave curves unattached also give Nothing.
    ''' </summary>
    Public Shared Function RegionToPolyline(obj As Entity) As Polyline
        Dim rgns As DBObjectCollection = Nothing
        Dim rgn As Region = Nothing
        Dim result As Polyline = Nothing
        Dim check As Integer

        Try
            If obj Is Nothing Then Exit Function
            If obj.GetType().Name.ToUpper() = "REGION" Then
                rgns = New DBObjectCollection()
                rgn = obj
                rgn.Explode(rgns)

                For Each en As Entity In rgns
                    If en.GetType().Name.ToUpper() = "REGION" Then
                        check = 1
                    Else
                        check = 0
                        Exit For
                    End If
                Next
                If check = 1 Then
                    rgns.Dispose()
                    Exit Function
                End If

            End If
        Catch ex As Exception
            rgns.Dispose()
            rgn.Dispose()
            Exit Function
        End Try

        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor
        Dim tr As Transaction = doc.TransactionManager.StartTransaction()
        Using tr
            Dim btb As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
            Dim btr As BlockTableRecord = tr.GetObject(btb(BlockTableRecord.ModelSpace), OpenMode.ForRead)

            If Not rgn Is Nothing Then
                Dim pl3d As Plane = New Plane(TryCast(rgns(0), Curve).StartPoint, rgn.Normal)
                Dim pline As New Polyline()
                pline.SetPropertiesFrom(rgn)
                Dim c1 As Curve = TryCast(rgns(0), Curve)
                pline.AddVertexAt(pline.NumberOfVertices, c1.StartPoint.Convert2d(pl3d), BulgeFromCurve(c1, False), 0.0, 0.0)
                pline.AddVertexAt(pline.NumberOfVertices, c1.EndPoint.Convert2d(pl3d), 0.0, 0.0, 0.0)
                rgns.Remove(c1)
                Dim v2 As Point3d = c1.EndPoint
                Dim cn As Integer = rgns.Count + 1
                While rgns.Count > 0 AndAlso rgns.Count < cn
                    cn = rgns.Count
                    For Each c2 As Curve In rgns
                        If c2.StartPoint = v2 OrElse c2.EndPoint = v2 Then
                            Dim bulge As Double = BulgeFromCurve(c2, (c2.EndPoint = v2))
                            pline.SetBulgeAt((pline.NumberOfVertices - 1), bulge)
                            If c2.StartPoint = v2 Then
                                v2 = c2.EndPoint
                            Else
                                v2 = c2.StartPoint
                            End If
                            pline.AddVertexAt(pline.NumberOfVertices, v2.Convert2d(pl3d), 0.0, 0.0, 0.0)
                            rgns.Remove(c2)
                            c2.Dispose()
                            Exit For
                        End If
                    Next
                End While
                c1.Dispose()
                If rgns.Count >= cn Then
                    pline.Dispose()
                    ed.WriteMessage(vbLf & "Error connecting segments.")

                Else
                    pline.Closed = True
                    pline.TransformBy(Matrix3d.PlaneToWorld(pl3d))
                    btr.UpgradeOpen()
                    btr.AppendEntity(pline)
                    tr.AddNewlyCreatedDBObject(pline, True)
                    pline.UpgradeOpen()
                    result = pline
                End If
            End If
            If Not rgn Is Nothing Then rgn.Dispose()
            If Not rgns Is Nothing Then rgns.Dispose()
            tr.Commit()

        End Using
        Return result
    End Function

    ''' <summary>
    ''' Returns an Arc's bulge and 0 for any other curve, so lines become straight segments.
    ''' clockwise True means the arc is walked from its end to its start, which flips the sign.
    ''' </summary>
    Private Shared Function BulgeFromCurve(cv As Curve, clockwise As Boolean) As Double
        Dim bulge As Double = 0.0
        Dim arc As Arc = TryCast(cv, Arc)
        If Not arc Is Nothing Then
            Dim start As Double
            ' 8·atan(1) is 2π. When the arc crosses angle zero, its start is moved back one full
            ' turn so the sweep stays positive. With start 3π/2 and end π/2, the start becomes
            ' -π/2, the sweep is π, and the bulge is tan(π/4) = 1.
            If arc.StartAngle > arc.EndAngle Then
                start = arc.StartAngle - (8 * Math.Atan(1))
            Else
                start = arc.StartAngle
            End If
            bulge = Math.Tan(0.25 * (arc.EndAngle - start))
            If clockwise Then bulge = -bulge
        End If
        Return bulge
    End Function

End Class
