' Creates AutoCAD drawing entities (arcs, points, single-line text, 3D faces and several kinds of
' dimensions) and adds them to the active drawing's database. The Shared functions build one
' entity from plain values and set its layer, and its color only when the color index is positive.
' They then either open their own transaction on the active document or pass the entity to
' AddEntity or AddEntityPaperspae, and return the resulting ObjectId. The DrawText overloads
' differ only in how the insertion point, text style, justification and an optional transformation
' are supplied. The dimension Subs are instance members that work inside a database and
' transaction supplied by the caller, so the caller must start the transaction beforehand and
' commit it afterwards for the dimension to persist; each does nothing when the named dimension
' style is missing.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports App = Autodesk.AutoCAD.ApplicationServices.Core.Application


Namespace CreateEntities
Partial Public Class MakeEntities

    ''' <summary>
    ''' Builds an arc through three points: p1 is the start, p2 a point on the curve and p3 the end,
    ''' as CircularArc3d's three-point constructor takes them. The arc is appended to the current
    ''' space in its own transaction. If anything inside the Try throws, the message and stack trace
    ''' are written to the command line and the function ends with the default ObjectId.
    ''' </summary>
    Public Shared Function DrawArc(ByVal p1 As Point3d, p2 As Point3d, p3 As Point3d, ByVal la As String, co As Integer) As ObjectId

        Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim ed As Autodesk.AutoCAD.EditorInput.Editor = doc.Editor
        Dim db As Database = doc.Database
        Dim arc As CircularArc3d = New CircularArc3d(p1, p2, p3)
        Dim acArc As Arc = Nothing
        Dim acCenter As Point3d = arc.Center
        Dim normal As Vector3d = arc.Normal
        ' CircularArc3d measures its start and end angles from its own ReferenceVector, while an
        ' Arc entity measures them from the X axis of the plane given by its normal. The reference
        ' vector's angle on a plane with the same center and normal is the offset between the two.
        ' For example, a reference vector 90° from that axis with angles 0 to π/2 becomes an Arc
        ' from π/2 to π.
        Dim ang As Double = arc.ReferenceVector.AngleOnPlane(New Plane(acCenter, normal))
        acArc = New Arc(acCenter, normal, arc.Radius, arc.StartAngle + ang, arc.EndAngle + ang)
        ' SetDatabaseDefaults runs before the layer and color assignments so they are not
        ' overwritten by the current layer and color; when co is 0 or negative, the current-color
        ' default stays.
        acArc.SetDatabaseDefaults()
        acArc.Layer = la
        If co > 0 Then acArc.ColorIndex = co
        ' Only value copies (center, normal, radius, angles) were taken from the geometry object,
        ' so it can be released before the entity is stored.
        arc.Dispose()

        Using tr As Transaction = db.TransactionManager.StartTransaction

            Try
                ' CurrentSpaceId follows the active layout, so the arc lands in paper space when a
                ' layout is current, unlike DrawPoint which always targets model space.
                Dim btr As BlockTableRecord = tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)
                Dim id As ObjectId = btr.AppendEntity(acArc)
                ' The new entity must be registered with the transaction after appending; if
                ' Commit is not reached, disposing the transaction discards the append.
                tr.AddNewlyCreatedDBObject(acArc, True)
                tr.Commit()
                Return id
            Catch ex As System.Exception
                ed.WriteMessage(ex.Message + vbLf + ex.StackTrace)
            Finally
            End Try
        End Using

    End Function


    ''' <summary>
    ''' Creates a point entity at center in model space regardless of the active layout. It does not
    ''' call SetDatabaseDefaults, so properties other than layer and the optional color keep the
    ''' entity's own defaults. Exceptions propagate to the caller, and the Using block then disposes
    ''' the uncommitted transaction, leaving the database unchanged.
    ''' </summary>
    Public Shared Function DrawPoint(ByVal center As Point3d, ByVal la As String, co As Integer) As ObjectId

        Dim pt As DBPoint = New DBPoint(center)
        pt.Layer = la
        If co > 0 Then pt.ColorIndex = co
        pt.Visible = True

        Dim db As Database
        db = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Database
        Dim pID As ObjectId
        With db.TransactionManager
            Using tr As Transaction = .StartTransaction

                ' The False argument keeps erased objects from being opened; the block table is
                ' only read to find the model space record, which is the one opened for writing.
                Dim btable As BlockTable = .GetObject(db.BlockTableId, OpenMode.ForRead, False)
                Dim btr As BlockTableRecord = .GetObject(btable(BlockTableRecord.ModelSpace), OpenMode.ForWrite, False)
                pID = btr.AppendEntity(pt)
                .AddNewlyCreatedDBObject(pt, True)
                tr.Commit()
            End Using
        End With

        Return pID

    End Function

    ''' <summary>
    ''' Takes separate X and Y, places the point at Z = 0 and forwards to the Point3d overload
    ''' below, so no text style or transformation is applied.
    ''' </summary>
    Public Shared Function DrawText(ByVal x1 As Double, ByVal y1 As Double, ByVal txt As String, ByVal hr As TextHorizontalMode, ByVal vr As TextVerticalMode, ByVal ro As Double, ByVal tsiz As Single, co As Integer, ByVal la As String, Optional si As Int16 = 0) As ObjectId

        Dim pt As Point3d = New Point3d(x1, y1, 0)
        Return DrawText(pt, txt, hr, vr, ro, tsiz, co, la)

    End Function
    ''' <summary>
    ''' Same as the Point3d overload but with an explicit text style id and the insertion point
    ''' built at Z = 0. There is no Catch, so errors from AddEntity reach the caller.
    ''' </summary>
    Public Shared Function DrawText(ByVal x1 As Double, ByVal y1 As Double, ByVal txt As String, ByVal textstyleid As ObjectId, ByVal hr As TextHorizontalMode, ByVal vr As TextVerticalMode, ByVal ro As Double, ByVal tsiz As Single, co As Integer, ByVal la As String, Optional si As Int16 = 0) As ObjectId

        Dim id As ObjectId
        Dim pt As Point3d = New Point3d(x1, y1, 0)
        Try
            Dim acText As DBText = New DBText
            acText.TextString = txt
            acText.Rotation = ro
            acText.TextStyleId = textstyleid
            If co > 0 Then acText.ColorIndex = co
            acText.HorizontalMode = hr
            acText.VerticalMode = vr
            acText.Height = tsiz
            ' Left/baseline justification is value 0 in both enums, and DBText positions any other
            ' combination by AlignmentPoint, so that point is set too. Example: hr = TextCenter
            ' and vr = TextBase give CInt(hr) = 1, so AlignmentPoint = pt; TextLeft with TextBase
            ' sets only Position.
            If CInt(hr) > 0 Or CInt(vr) > 0 Then acText.AlignmentPoint = pt
            acText.Position = pt
            acText.Layer = la
            id = AddEntity(acText)
            Return id

        Finally
        End Try

    End Function



    ''' <summary>
    ''' Core text builder reached by the X/Y overload. It keeps the current text style, sets
    ''' justification, rotation in radians, height and layer, and returns the id that AddEntity
    ''' gives back.
    ''' </summary>
    Public Shared Function DrawText(ByVal pt As Point3d, ByVal txt As String, ByVal hr As TextHorizontalMode, ByVal vr As TextVerticalMode, ByVal ro As Double, ByVal tsiz As Single, co As Integer, ByVal la As String) As ObjectId

        Dim id As ObjectId
        Try
            Dim acText As DBText = New DBText
            acText.TextString = txt
            acText.Rotation = ro
            If co > 0 Then acText.ColorIndex = co
            acText.HorizontalMode = hr
            acText.VerticalMode = vr
            acText.Height = tsiz
            If CInt(hr) > 0 Or CInt(vr) > 0 Then acText.AlignmentPoint = pt
            acText.Position = pt
            acText.Layer = la
            id = AddEntity(acText)
            Return id
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Variant that maps the finished text through matrix, for example a change of coordinate
    ''' system, before adding it.
    ''' </summary>
    Public Shared Function DrawText(ByVal pt As Point3d, ByVal txt As String, ByVal hr As TextHorizontalMode, ByVal vr As TextVerticalMode, ByVal ro As Double, ByVal tsiz As Single, co As Integer, ByVal la As String, ByVal matrix As Matrix3d) As ObjectId

        Dim id As ObjectId
        Try
            Dim acText As DBText = New DBText
            acText.TextString = txt
            acText.Rotation = ro
            If co > 0 Then acText.ColorIndex = co
            acText.HorizontalMode = hr
            acText.VerticalMode = vr
            acText.Height = tsiz
            If CInt(hr) > 0 Or CInt(vr) > 0 Then acText.AlignmentPoint = pt
            acText.Position = pt
            ' Transforming after Position and AlignmentPoint are set moves both points and turns
            ' the rotation with them. Transforming earlier would let the later assignments
            ' overwrite the transformed location with the untransformed pt.
            acText.TransformBy(matrix)
            acText.Layer = la
            id = AddEntity(acText)
            Return id
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Identical to the Point3d overload except that the entity goes to AddEntityPaperspae instead
    ''' of AddEntity.
    ''' </summary>
    Public Shared Function DrawTextPaperspace(ByVal pt As Point3d, ByVal txt As String, ByVal hr As TextHorizontalMode, ByVal vr As TextVerticalMode, ByVal ro As Double, ByVal tsiz As Single, co As Integer, ByVal la As String) As ObjectId

        Dim id As ObjectId
        Try
            Dim acText As DBText = New DBText
            acText.TextString = txt
            acText.Rotation = ro
            If co > 0 Then acText.ColorIndex = co
            acText.HorizontalMode = hr
            acText.VerticalMode = vr
            acText.Height = tsiz
            If CInt(hr) > 0 Or CInt(vr) > 0 Then acText.AlignmentPoint = pt
            acText.Position = pt
            acText.Layer = la
            id = AddEntityPaperspae(acText)
            Return id
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Minimal overload: no justification or style is set, so the text keeps the default
    ''' left/baseline justification and is placed by Position alone.
    ''' </summary>
    Public Shared Function DrawText(ByVal pt As Point3d, ByVal txt As String, ByVal ro As Double, ByVal tsiz As Single, co As Integer, ByVal la As String) As ObjectId

        Dim id As ObjectId

        Try
            Dim acText As DBText = New DBText
            acText.TextString = txt
            acText.Rotation = ro
            If co > 0 Then acText.ColorIndex = co
            acText.Height = tsiz
            acText.Position = pt
            acText.Layer = la
            id = AddEntity(acText)
            Return id
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Like the minimal overload but with an explicit text style; justification still stays at its
    ''' default.
    ''' </summary>
    Public Shared Function DrawText(ByVal pt As Point3d, ByVal txt As String, ByVal styleID As ObjectId, ByVal ro As Double, ByVal tsiz As Single, co As Integer, ByVal la As String) As ObjectId

        Dim id As ObjectId
        Try
            Dim acText As DBText = New DBText
            acText.TextString = txt
            acText.Rotation = ro
            acText.TextStyleId = styleID
            If co > 0 Then acText.ColorIndex = co
            acText.Height = tsiz
            acText.Position = pt
            acText.Layer = la
            id = AddEntity(acText)
            Return id
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Triangular 3D face from three corners; the four True flags make every edge visible. Color is
    ''' set only for a positive index, as in the other Shared functions.
    ''' </summary>
    Public Shared Function Draw3DFace(ByVal pt1 As Point3d, ByVal pt2 As Point3d, ByVal pt3 As Point3d, ByVal la As String, co As Integer) As ObjectId
        Dim acFace = New Face(pt1, pt2, pt3, True, True, True, True)
        If co > 0 Then acFace.ColorIndex = co
        acFace.Visible = True
        acFace.Layer = la
        Dim id As ObjectId = AddEntity(acFace)
        Return id
    End Function


    ''' <summary>
    ''' Four-corner face; here each edge-visibility flag is False, so the edges are created
    ''' invisible, the opposite of the three-point overload.
    ''' </summary>
    Public Shared Function Draw3DFace(ByVal pt1 As Point3d, ByVal pt2 As Point3d, ByVal pt3 As Point3d, ByVal pt4 As Point3d, ByVal la As String, co As Integer) As ObjectId
        Dim acFace = New Face(pt1, pt2, pt3, pt4, False, False, False, False)
        If co > 0 Then acFace.ColorIndex = co
        acFace.Visible = True
        acFace.Layer = la
        Dim id As ObjectId = AddEntity(acFace)
        Return id
    End Function

    ''' <summary>
    ''' Adds a rotated linear dimension in the current space between pt1 and pt2, measured along
    ''' angle ang. style selects the text: 0 shows the measured value, 1 appends txt in color 2, and
    ''' any other value replaces the measurement with txt.
    ''' </summary>
    Public Shared Function DrawLinearDimension(ByVal pt1 As Point3d, ByVal pt2 As Point3d, ByVal offset As Double, ByVal la As String, ByVal style As Integer, ByVal ang As Double, ByVal txt As String)

        Dim db As Database = App.DocumentManager.MdiActiveDocument.Database

        Using tr As Transaction = db.TransactionManager.StartTransaction
            Dim acBlkTblRec As BlockTableRecord = tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)
            Dim acDimStyleTbl As DimStyleTable = tr.GetObject(db.DimStyleTableId, OpenMode.ForRead)

            Dim lineptExt As Point3d
            ' A positive offset starts the dimension line point from the endpoint with the larger
            ' Y; zero or a negative offset starts from the smaller Y, turns the direction by
            ' APPMAIN.PI more and uses the absolute distance. Example: pt1 (0,0), pt2 (10,5),
            ' offset 3 and ang 0 pass pt2, angle π/2 and distance 3 to PolarPoint.
            If offset > 0 Then
                lineptExt = PolarPoint(IIf(pt1.Y > pt2.Y, pt1, pt2), ang + Math.PI / 2.0, offset)
            Else
                lineptExt = PolarPoint(IIf(pt1.Y < pt2.Y, pt1, pt2), ang + Math.PI / 2.0 + APPMAIN.PI, Math.Abs(offset))
            End If

            Dim acDimStyleId As ObjectId = db.Dimstyle
            Dim acRotDim As RotatedDimension
            If style = 0 Then
                acRotDim = New RotatedDimension(ang, pt1, pt2, lineptExt, "<>", acDimStyleId)
            ElseIf style = 1 Then
                ' In dimension text, <> stands for the measured value and {\C2; ...} is an MText
                ' group coloring its contents with color index 2. A measurement of 12.5 with txt
                ' "TYP" therefore reads 12.5 TYP.
                acRotDim = New RotatedDimension(ang, pt1, pt2, lineptExt, "<>{\C2; " + txt + "}", acDimStyleId)
            Else
                acRotDim = New RotatedDimension(ang, pt1, pt2, lineptExt, txt, acDimStyleId)
            End If
            acRotDim.Layer = la
            ' Copies the database's current dimension variable values onto the new dimension so it
            ' follows the active settings.
            acRotDim.SetDimstyleData(db.GetDimstyleData)


            acBlkTblRec.AppendEntity(acRotDim)
            tr.AddNewlyCreatedDBObject(acRotDim, True)
            tr.Commit()

        End Using
    End Function
    ''' <summary>
    ''' Adds a rotated dimension with the named style inside the caller's transaction; nothing is
    ''' committed here. The dimension line point comes from PolarPoint applied to pt2, perpendicular
    ''' to the angle AngleFromXAxis reports for pt1 to pt2, at distance offset.
    ''' </summary>
    Public Sub DrawRotDimension(ByVal db As Database, _
                                             ByVal tr As Transaction, _
                                            ByVal pt1 As Point3d, _
                                             ByVal pt2 As Point3d, _
                                             ByVal offset As Double, _
                                             ByVal dimStyleName As String)

        Dim acBlkTblRec As BlockTableRecord
        acBlkTblRec = tr.GetObject(db.CurrentSpaceId, _
                                       OpenMode.ForWrite)

        Dim acDimStyleTbl As DimStyleTable
        acDimStyleTbl = tr.GetObject(db.DimStyleTableId, _
                                         OpenMode.ForRead)

        ' A missing style name makes the method return silently without adding anything. The same
        ' check opens each dimension Sub below.
        If acDimStyleTbl.Has(dimStyleName) = False Then
            Exit Sub
        End If

        Dim acDimStyleTblRec As DimStyleTableRecord
        acDimStyleTblRec = tr.GetObject(acDimStyleTbl(dimStyleName), OpenMode.ForRead)

        Dim ang As Double = AngleFromXAxis(pt1, pt2)

        Dim lineptExt As Point3d = PolarPoint(pt2, ang + Math.PI / 2.0, offset)

        Dim acRotDim As New RotatedDimension(ang, pt1, pt2, _
                                             lineptExt, "<>", _
                                             acDimStyleTblRec.ObjectId)

        ' Applied after construction, it fills in the current layer, color and similar entity
        ' properties.
        acRotDim.SetDatabaseDefaults()

        acBlkTblRec.AppendEntity(acRotDim)
        tr.AddNewlyCreatedDBObject(acRotDim, True)

    End Sub
    ''' <summary>
    ''' Aligned dimension: pt1 and pt2 are the extension line origins and pt3 places the dimension
    ''' line. Empty text shows the measured distance.
    ''' </summary>
    Public Sub DrawAlignDimension(ByVal db As Database, _
                                             ByVal tr As Transaction, _
                                              ByVal pt1 As Point3d, _
                                             ByVal pt2 As Point3d, _
                                             ByVal pt3 As Point3d, _
                                             ByVal dimStyleName As String)

        Dim acBlkTblRec As BlockTableRecord
        acBlkTblRec = tr.GetObject(db.CurrentSpaceId, _
                                       OpenMode.ForWrite)

        Dim acDimStyleTbl As DimStyleTable
        acDimStyleTbl = tr.GetObject(db.DimStyleTableId, _
                                         OpenMode.ForRead)

        If acDimStyleTbl.Has(dimStyleName) = False Then
            Exit Sub
        End If

        Dim acDimStyleTblRec As DimStyleTableRecord
        acDimStyleTblRec = tr.GetObject(acDimStyleTbl(dimStyleName), _
                                        OpenMode.ForRead)
        Dim acAligDim As New AlignedDimension(pt1, pt2, pt3, "", acDimStyleTblRec.ObjectId)

        acAligDim.SetDatabaseDefaults()

        acBlkTblRec.AppendEntity(acAligDim)
        tr.AddNewlyCreatedDBObject(acAligDim, True)

    End Sub
    ''' <summary>
    ''' Two-line angular dimension: pt1–pt2 and pt3–pt4 define the two lines, and pt5 places the
    ''' dimension arc.
    ''' </summary>
    Public Sub DrawLineAngDimension(ByVal db As Database, _
                                            ByVal tr As Transaction, _
                                             ByVal pt1 As Point3d, _
                                             ByVal pt2 As Point3d, _
                                             ByVal pt3 As Point3d, _
                                             ByVal pt4 As Point3d, _
                                             ByVal pt5 As Point3d, _
                                             ByVal dimStyleName As String)

        Dim acBlkTblRec As BlockTableRecord
        acBlkTblRec = tr.GetObject(db.CurrentSpaceId, _
                                       OpenMode.ForWrite)

        Dim acDimStyleTbl As DimStyleTable
        acDimStyleTbl = tr.GetObject(db.DimStyleTableId, _
                                         OpenMode.ForRead)

        If acDimStyleTbl.Has(dimStyleName) = False Then
            Exit Sub
        End If

        Dim acDimStyleTblRec As DimStyleTableRecord
        acDimStyleTblRec = tr.GetObject(acDimStyleTbl(dimStyleName), _
                                        OpenMode.ForRead)
        Dim AngDim = New LineAngularDimension2(pt1, pt2, pt3, pt4, pt5, "", acDimStyleTblRec.ObjectId)

        AngDim.SetDatabaseDefaults()

        acBlkTblRec.AppendEntity(AngDim)
        tr.AddNewlyCreatedDBObject(AngDim, True)


    End Sub
    ''' <summary>
    ''' Ordinate dimension at pt1 with its leader ending at pt2. isAxis True measures along X and
    ''' False along Y, but the text shows both coordinates.
    ''' </summary>
    Public Sub DrawOrdinateDimension(ByVal db As Database, _
                                            ByVal tr As Transaction, _
                                             ByVal isAxis As Boolean, _
                                             ByVal pt1 As Point3d, _
                                             ByVal pt2 As Point3d, _
                                             ByVal dimStyleName As String)

        Dim acBlkTblRec As BlockTableRecord
        acBlkTblRec = tr.GetObject(db.CurrentSpaceId, _
                                       OpenMode.ForWrite)

        Dim acDimStyleTbl As DimStyleTable
        acDimStyleTbl = tr.GetObject(db.DimStyleTableId, _
                                         OpenMode.ForRead)

        If acDimStyleTbl.Has(dimStyleName) = False Then
            Exit Sub
        End If

        Dim acDimStyleTblRec As DimStyleTableRecord
        acDimStyleTblRec = tr.GetObject(acDimStyleTbl(dimStyleName), _
                                        OpenMode.ForRead)
        ' \P is an MText paragraph break, so the text holds two lines of three-decimal
        ' coordinates. pt1 at (12.5, 3) gives "12.500\P3.000", shown as 12.500 above 3.000; the
        ' decimal separator follows the current culture.
        Dim str As String = String.Format("{0:f3}\P{1:f3}", _
                                                        pt1.X, _
                                                        pt1.Y)
        Dim acOrdDim As OrdinateDimension = New OrdinateDimension(isAxis, pt1, pt2, str, acDimStyleTblRec.ObjectId)

        acOrdDim.SetDatabaseDefaults()

        acBlkTblRec.AppendEntity(acOrdDim)
        tr.AddNewlyCreatedDBObject(acOrdDim, True)

    End Sub
    ''' <summary>
    ''' Arc-length dimension: cpt is the arc center, pt1 and pt2 are the extension line points at
    ''' the arc ends, and pt3 is a point on the dimension arc.
    ''' </summary>
    Public Sub DrawArcDimension(ByVal db As Database, _
                                             ByVal tr As Transaction, _
                                             ByVal cpt As Point3d, _
                                             ByVal pt1 As Point3d, _
                                             ByVal pt2 As Point3d, _
                                             ByVal pt3 As Point3d, _
                                             ByVal dimStyleName As String)

        Dim acBlkTblRec As BlockTableRecord
        acBlkTblRec = tr.GetObject(db.CurrentSpaceId, _
                                       OpenMode.ForWrite)

        Dim acDimStyleTbl As DimStyleTable
        acDimStyleTbl = tr.GetObject(db.DimStyleTableId, _
                                         OpenMode.ForRead)

        If acDimStyleTbl.Has(dimStyleName) = False Then
            Exit Sub
        End If

        Dim acDimStyleTblRec As DimStyleTableRecord
        acDimStyleTblRec = tr.GetObject(acDimStyleTbl(dimStyleName), _
                                        OpenMode.ForRead)

        Dim acArcDim As New ArcDimension(cpt, pt1, pt2, pt3, "", acDimStyleTblRec.ObjectId)

        acArcDim.SetDatabaseDefaults()

        acBlkTblRec.AppendEntity(acArcDim)
        tr.AddNewlyCreatedDBObject(acArcDim, True)

    End Sub


    ''' <summary>
    ''' Diameter dimension across the chord from pt1 to pt2, with leg as the leader length. Like the
    ''' other Subs, it appends to the current space inside the caller's transaction.
    ''' </summary>
    Public Sub DrawDiametricDimension(ByVal db As Database, _
                                             ByVal tr As Transaction, _
                                             ByVal pt1 As Point3d, _
                                             ByVal pt2 As Point3d, _
                                             ByVal leg As Double, _
                                             ByVal dimStyleName As String)

        Dim acBlkTblRec As BlockTableRecord
        acBlkTblRec = tr.GetObject(db.CurrentSpaceId, _
                                       OpenMode.ForWrite)

        Dim acDimStyleTbl As DimStyleTable
        acDimStyleTbl = tr.GetObject(db.DimStyleTableId, _
                                         OpenMode.ForRead)

        If acDimStyleTbl.Has(dimStyleName) = False Then
            Exit Sub
        End If

        Dim acDimStyleTblRec As DimStyleTableRecord
        acDimStyleTblRec = tr.GetObject(acDimStyleTbl(dimStyleName), _
                                        OpenMode.ForRead)

        Dim acDiamDim As New DiametricDimension(pt1, pt2, leg, "", acDimStyleTblRec.ObjectId)

        acDiamDim.SetDatabaseDefaults()

        acBlkTblRec.AppendEntity(acDiamDim)
        tr.AddNewlyCreatedDBObject(acDiamDim, True)

    End Sub

End Class
End Namespace
