' Creates hatches, circles and arcs in the active drawing through the AutoCAD managed API. Most
' hatch routines open model or paper space in their own transaction, append a new Hatch, then add
' boundary loops from existing curve ids and evaluate it; two DrawHatch overloads instead build
' the hatch in memory and pass it to AddEntity. Boundary ids must refer to curves already in the
' drawing's database. The circle overloads fix the normal to +Z and set a color only for a
' positive index, while the point-based DrawArc turns endpoints into angles and delegates to the
' angle-based DrawArc, which commits in its own transaction.
Imports Autodesk.AutoCAD.Runtime
Imports System.Runtime.InteropServices
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Colors.EntityColor
Imports Autodesk.AutoCAD.Geometry.Matrix3d

Namespace CreateEntities
Partial Public Class MakeEntities

#Region "해칭"
    ''' <summary>
    ''' Puts one hatch over every curve in objIds, all sharing one pattern, scale, layer and color,
    ''' so the result is a single hatch entity rather than one per boundary.
    ''' </summary>
    Public Shared Sub DrawHatch(objIds As ObjectIdCollection, sHatchPatternType As String, PatternScale As Single, color As Integer, la As String) '여러개의 폴리라인에 해치넣기

        ' Get the current document database
        Dim db As Database = HostApplicationServices.WorkingDatabase
        ' Start a transaction
        Using acTrans As Transaction = db.TransactionManager.StartTransaction()

            ' Any failure inside this block is reported in a message box and the transaction is
            ' not committed, so nothing is added to the drawing.
            Try
                Dim acBlkTbl As BlockTable
                acBlkTbl = acTrans.GetObject(db.BlockTableId, OpenMode.ForRead)

                Dim acBlkTblRec As BlockTableRecord
                acBlkTblRec = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

                Dim acHatch As Hatch
                acHatch = New Hatch()

                With acHatch
                    .SetDatabaseDefaults()
                    .Layer = la

                    ' A color of 0 or less keeps the color that SetDatabaseDefaults assigned.
                    If color > 0 Then
                        .ColorIndex = color
                    End If


                    .PatternScale = PatternScale

                    ' sHatchPatternType must name a predefined pattern such as "SOLID"; an unknown
                    ' name raises an exception that the Catch below reports.
                    .SetHatchPattern(HatchPatternType.PreDefined, sHatchPatternType)

                End With

                ' The hatch is made database-resident before any loop is appended, and loops are
                ' added only after that.
                acBlkTblRec.AppendEntity(acHatch)
                acTrans.AddNewlyCreatedDBObject(acHatch, True)

                ' Each id becomes its own Outermost loop, so three closed polylines give one hatch
                ' with three separate filled regions.
                For Each objId As ObjectId In objIds
                    Dim col As New ObjectIdCollection()
                    col.Add(objId)
                    ' Hatch boundary is defined by a array of 
                    ' objectids which constructs the path.
                    ' Pass in the object id collection.
                    acHatch.AppendLoop(HatchLoopTypes.Outermost, col)
                Next

                ' Evaluation computes the fill from the loops; a scale too small for the area
                ' raises eHatchTooDense, which is caught below.
                acHatch.EvaluateHatch(False)
                acTrans.Commit()
                acBlkTbl.Dispose()
                acBlkTblRec.Dispose()
            Catch ex As System.Exception
                ' A too-dense pattern gets a specific prompt asking the user to adjust the hatch
                ' pattern scale; every other error shows its raw message.
                If ex.Message.ToString() = "eHatchTooDense" Then
                    MsgBox("해치패턴스케일 조절하세요")
                Else
                    MsgBox(ex.Message)
                End If
            Finally
                acTrans.Dispose()
            End Try
        End Using

    End Sub

    ''' <summary>
    ''' Solid-fills the entity obj on that entity's layer in two transactions: the first creates and
    ''' commits an empty associative hatch, and the second reopens it by id and attaches obj as its
    ''' boundary.
    ''' </summary>
    Public Shared Sub Hatch(obj As ObjectId)
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim tm As TransactionManager = db.TransactionManager
        ' hid stays Null unless the first transaction commits, and that decides whether the
        ' boundary step runs at all.
        Dim hid As ObjectId = ObjectId.Null
        ' Create a transaction
        '
        Dim myT As Transaction = tm.StartTransaction()
        Try
            ' Open the database's BlockTable
            '
            Dim bt As BlockTable = TryCast(myT.GetObject(db.BlockTableId,
    OpenMode.ForRead, False), BlockTable)

            ' Open the Block table's ModelSpace BlockTableRecord
            '
            Dim btr As BlockTableRecord = TryCast(myT.GetObject(bt(
    BlockTableRecord.ModelSpace), OpenMode.ForWrite, False), BlockTableRecord)

            ' Open the Entity selected by the user
            '
            Dim ent As Entity = myT.GetObject(obj, OpenMode.ForRead, False)

            ' Create our new Hatch object...
            '
            Dim newHatch As New Hatch()

            ' ... with default settings
            '
            newHatch.SetDatabaseDefaults()

            ' Normal style fills alternate nested regions, though with a single boundary only one
            ' region exists.
            newHatch.HatchStyle = HatchStyle.Normal

            ' Solid hatch pattern
            '
            newHatch.SetHatchPattern(HatchPatternType.PreDefined, "SOLID")

            ' Add the hatch object to the db - this
            ' makes sure it gets an objectid and is
            ' marked as a new object for the transaction
            '
            Dim hid2 As ObjectId = btr.AppendEntity(newHatch)
            '
            ' Give the hatch the layer of the selected Entity
            '
            newHatch.Layer = ent.Layer
            ent.Dispose()

            ' An invalid id from AppendEntity aborts the transaction, so no hatch is kept and the
            ' second phase is skipped.
            If hid2.IsValid Then
                hid = hid2

                ' Make the hatch associative
                '
                newHatch.Associative = True
                myT.AddNewlyCreatedDBObject(newHatch, True)
                ' Commit and clean up
                '
                myT.Commit()
            Else
                myT.Abort()
            End If
        Catch ex As System.Exception
            ' Errors in either phase are swallowed: the transaction is aborted and the caller is
            ' not told.
            myT.Abort()
        End Try
        ' The first transaction is disposed before the second starts, so the two never overlap.
        myT.Dispose()
        '
        ' If we have a valid hatch, let's associate a hatch boundary
        '
        If hid <> ObjectId.Null Then
            ' A fresh transaction is needed because the hatch must be reopened for write after its
            ' creation was committed.
            myT = tm.StartTransaction()
            Try
                ' Open the new hatch
                '
                Dim hat As Hatch = DirectCast(myT.GetObject(hid,
    OpenMode.ForWrite, False), Hatch)
                ' We'll just create a boundary from a single Entity's ObjectId
                '
                Dim ids As New ObjectIdCollection(New ObjectId() {obj})
                ' Associate the Hatch with the new Entity
                '
                hat.AppendLoop(HatchLoopTypes.[Default], ids)
                ' Computing the fill after appending the loop is what makes the solid area appear.
                hat.EvaluateHatch(False)
                hat.Dispose()
                myT.Commit()
            Catch ex As System.Exception
                myT.Abort()
            End Try
            myT.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Builds a solid, non-associative hatch over objid entirely in memory, then adds it through
    ''' AddEntity and returns the id AddEntity gives back.
    ''' </summary>
    Public Shared Function DrawHatch(objid As ObjectId, la As String, co As Integer) As ObjectId 'objid에 해치 생성

        Dim ids As New ObjectIdCollection()
        ids.Add(objid)

        Dim acHatch As New Hatch
        With acHatch
            ' Normal +Z and elevation 0 put the hatch in the world XY plane regardless of the
            ' current UCS.
            .Normal = Vector3d.ZAxis
            .Elevation = 0
            .Associative = False
            .Layer = la
            ' co is applied as given here, so 0 or a negative value is passed straight to
            ' ColorIndex instead of being skipped.
            .ColorIndex = co
            .SetHatchPattern(HatchPatternType.PreDefined, "SOLID")
            ' The loop and evaluation happen before the hatch has an id, which works because
            ' Associative is False and no link to objid is kept.
            .AppendLoop(HatchLoopTypes.External, ids)
            .EvaluateHatch(True)
        End With

        Dim id = AddEntity(acHatch)
        DrawHatch = id

    End Function

    ''' <summary>
    ''' Draws a polyline through pts on layer la, keeps it in the drawing, and solid-fills it with a
    ''' hatch on the same layer.
    ''' </summary>
    Public Shared Function DrawHatch(pts As Point2dCollection, la As String, co As Integer) As ObjectId 'pts에 해치 생성

        '2차원 폴리라인 그리기
        Dim pl As New Polyline(pts.Count)
        ' Each point becomes a straight vertex with zero bulge and width; four points yield
        ' vertices 0 to 3.
        For i As Integer = 0 To pts.Count - 1
            pl.AddVertexAt(i, pts(i), 0, 0, 0)

        Next
        pl.Layer = la
        ' The polyline must already have an id, because the hatch loop below is built from ids.
        Dim id1 As ObjectId = AddEntity(pl)

        Dim ids As New ObjectIdCollection
        ids.Add(id1)

        Dim acHatch As New Hatch
        With acHatch
            .Normal = Vector3d.ZAxis
            .Elevation = 0
            .Associative = False
            .Layer = la
            .ColorIndex = co
            .SetHatchPattern(HatchPatternType.PreDefined, "SOLID")
            .AppendLoop(HatchLoopTypes.External, ids)
            .EvaluateHatch(True)
        End With

        Dim id = AddEntity(acHatch)
        DrawHatch = id

    End Function

    ''' <summary>
    ''' Asks the user to pick one object and hatches it with the given pattern, scale, color and
    ''' layer, leaving the hatch associative with the pick.
    ''' </summary>
    Public Shared Sub DrawHatch2(sHatchPatternType As String, PatternScale As Single, color As Integer, la As String) '실행 시 마다 해치 넣기

        Dim acCurDb As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim acDoc As Autodesk.AutoCAD.ApplicationServices.Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurEd As Editor = acDoc.Editor
        Dim acSSPrompt As PromptSelectionResult

        Dim acUsrOpt As New PromptSelectionOptions
        ' SingleOnly ends the prompt after one pick, so the first id is the only one used.
        acUsrOpt.SingleOnly = True

        acSSPrompt = acCurEd.GetSelection(acUsrOpt)
        ' A cancelled or empty selection returns without changes.
        If acSSPrompt.Status <> PromptStatus.OK Then Return

        Dim selId As ObjectId = acSSPrompt.Value.GetObjectIds()(0)


        Dim acTransMgr As TransactionManager = acCurDb.TransactionManager
        Dim acTrans As Transaction = acTransMgr.StartTransaction

        Try
            Dim ids As New ObjectIdCollection()
            ids.Add(selId)

            Dim acHatch As New Hatch
            With acHatch
                .SetDatabaseDefaults()

                .Layer = la
                .ColorIndex = color

                ' Angle 0 is set before the pattern is applied, so the pattern keeps its
                ' predefined orientation.
                .PatternAngle = 0
                .PatternScale = PatternScale
                .SetHatchPattern(HatchPatternType.PreDefined, sHatchPatternType)

            End With

            Dim acBlkTbl As BlockTable
            acBlkTbl = acTrans.GetObject(acCurDb.BlockTableId, _
                                            OpenMode.ForRead, False)

            Dim acBlkTblRec As BlockTableRecord
            acBlkTblRec = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), _
                                                OpenMode.ForWrite, False)

            acBlkTblRec.AppendEntity(acHatch)

            acTrans.AddNewlyCreatedDBObject(acHatch, True)

            ' Associativity is set only after the hatch is in the database, before the loop is
            ' appended.
            acHatch.Associative = True
            acHatch.AppendLoop(HatchLoopTypes.External, ids)

            acHatch.EvaluateHatch(False)
            acHatch.Dispose()


            acTrans.Commit()
        Catch ex As System.Exception
            ' On failure the message is shown and the transaction aborted, so no partial hatch
            ' remains.
            MsgBox(ex.Message)
            acTrans.Abort()
        Finally
            acTrans.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Solid-fills selId on layer la with color co at elevation z and returns the hatch id, or the
    ''' default (null) ObjectId if an exception was reported.
    ''' </summary>
    Public Shared Function DrawSolid(selId As ObjectId, la As String, co As Integer, Optional z As Double = 0) As ObjectId 'objid에 해치 생성

        Dim acCurDb As Database = Application.DocumentManager.MdiActiveDocument.Database

        Dim acTransMgr As TransactionManager = acCurDb.TransactionManager
        Dim acTrans As Transaction = acTransMgr.StartTransaction

        Dim hid As ObjectId

        Try
            Dim ids As New ObjectIdCollection()
            ids.Add(selId)

            Dim acHatch As New Hatch
            With acHatch
                .SetDatabaseDefaults()

                .Layer = la
                .ColorIndex = co

                .SetHatchPattern(HatchPatternType.PreDefined, "SOLID")

            End With

            Dim acBlkTbl As BlockTable
            acBlkTbl = acTrans.GetObject(acCurDb.BlockTableId, _
                                            OpenMode.ForRead, False)

            Dim acBlkTblRec As BlockTableRecord
            acBlkTblRec = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), _
                                                OpenMode.ForWrite, False)
            ' Elevation is set before the hatch is appended so the fill sits at height z along its
            ' normal.
            acHatch.Elevation = z

            ' hid is captured here but returned only after Commit succeeds.
            hid = acBlkTblRec.AppendEntity(acHatch)
            acTrans.AddNewlyCreatedDBObject(acHatch, True)

            acHatch.Associative = True
            ' A Default loop lets AutoCAD classify the boundary itself rather than forcing it to
            ' be external.
            acHatch.AppendLoop(HatchLoopTypes.[Default], ids)

            acHatch.EvaluateHatch(False)
            acHatch.Dispose()


            acTrans.Commit()
            Return hid
        Catch ex As System.Exception
            MsgBox(ex.Message)
            acTrans.Abort()
        Finally
            acTrans.Dispose()
        End Try


    End Function

    ''' <summary>
    ''' Same associative solid fill as DrawSolid but placed in paper space, with no color argument
    ''' and no returned id.
    ''' </summary>
    Public Shared Sub DrawSolidPaperspace(selId As ObjectId, la As String, co As Integer) 'objid에 해치 생성

        Dim acCurDb As Database = Application.DocumentManager.MdiActiveDocument.Database

        Dim acTransMgr As TransactionManager = acCurDb.TransactionManager
        Dim acTrans As Transaction = acTransMgr.StartTransaction

        Try
            Dim ids As New ObjectIdCollection()
            ids.Add(selId)

            Dim acHatch As New Hatch
            With acHatch
                .SetDatabaseDefaults()

                ' No ColorIndex is set, so the hatch keeps the color from SetDatabaseDefaults.
                .Layer = la

                .SetHatchPattern(HatchPatternType.PreDefined, "SOLID")

            End With

            Dim acBlkTbl As BlockTable
            acBlkTbl = acTrans.GetObject(acCurDb.BlockTableId, _
                                            OpenMode.ForRead, False)

            Dim acBlkTblRec As BlockTableRecord
            ' The PaperSpace record is the layout block, so the hatch appears on the sheet, not in
            ' model space.
            acBlkTblRec = acTrans.GetObject(acBlkTbl(BlockTableRecord.PaperSpace), _
                                                OpenMode.ForWrite, False)

            acBlkTblRec.AppendEntity(acHatch)

            acTrans.AddNewlyCreatedDBObject(acHatch, True)

            acHatch.Associative = True
            acHatch.AppendLoop(HatchLoopTypes.[Default], ids)

            acHatch.EvaluateHatch(False)
            acHatch.Dispose()


            acTrans.Commit()
        Catch ex As System.Exception
            MsgBox(ex.Message)
            acTrans.Abort()
        Finally
            acTrans.Dispose()
        End Try


    End Sub

#End Region

#Region "원,호"


    ''' <summary>
    ''' Takes radius and color as Object and forwards them to the Point3d overload, which needs
    ''' Double and Integer, with the center at z = 0.
    ''' </summary>
    Public Shared Function DrawCircle(x1 As Double, y1 As Double, ByRef radius As Object, ByRef co As Object, ByRef la As String) As ObjectId 'xy점에 원 생성
        Dim pt As New Point3d(x1, y1, 0.0)
        Dim aaa = DrawCircle(pt, radius, la, co)
        Return aaa

    End Function
    ''' <summary>
    ''' Creates a circle in the world XY plane through AddEntity and returns the id that AddEntity
    ''' gives back.
    ''' </summary>
    Public Shared Function DrawCircle(center As Point3d, ra As Double, la As String, co As Integer) As ObjectId
        Dim norm As New Vector3d(0.0, 0.0, 1.0)
        Dim c As New Circle(center, norm, ra)
        c.Visible = True
        c.Layer = la
        ' A positive index sets the color; 0 or less keeps the default.
        If co > 0 Then c.ColorIndex = co
        Return AddEntity(c)
    End Function
    ''' <summary>
    ''' center and ra are given before transformation; a scaling matrix enlarges the radius, and a
    ''' rotation can tilt the normal off +Z.
    ''' </summary>
    Public Shared Function DrawCircle(center As Point3d, ra As Double, la As String, co As Integer, matrix As Autodesk.AutoCAD.Geometry.Matrix3d) As ObjectId
        Dim norm As New Vector3d(0.0, 0.0, 1.0)
        Dim c As New Circle(center, norm, ra)
        c.Visible = True
        c.Layer = la
        c.TransformBy(matrix)

        If co > 0 Then c.ColorIndex = co
        Return AddEntity(c)
    End Function
    ''' <summary>
    ''' Same as the untransformed DrawCircle, but added through AddEntityPaperspae instead of
    ''' AddEntity.
    ''' </summary>
    Public Shared Function DrawCirclePaperspae(center As Point3d, ra As Double, la As String, co As Integer) As ObjectId
        Dim norm As New Vector3d(0.0, 0.0, 1.0)
        Dim c As New Circle(center, norm, ra)
        c.Visible = True
        c.Layer = la
        If co > 0 Then c.ColorIndex = co
        Return AddEntityPaperspae(c)
    End Function
    ''' <summary>
    ''' Angles are in radians, measured counterclockwise from +X about the +Z normal; the arc is
    ''' committed in model space and its id returned.
    ''' </summary>
    Public Shared Function DrawArc(center As Point3d, ra As Double, startAngle As Double, endAngle As Double, la As String, co As Integer) As ObjectId
        Dim norm As New Vector3d(0.0, 0.0, 1.0)
        Dim a As New Arc(center, norm, ra, startAngle, endAngle)
        a.Visible = True
        a.Layer = la
        If co > 0 Then a.ColorIndex = co


        ' The arc object is fully configured before the transaction opens, so only the append
        ' happens inside it.
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database

        Dim acTransMgr As TransactionManager = db.TransactionManager
        Dim trans As Transaction = acTransMgr.StartTransaction

        Dim obj As ObjectId

        ' There is no Catch: exceptions propagate to the caller after Finally disposes the
        ' transaction.
        Try

            Dim bt As BlockTable = DirectCast(acTransMgr.GetObject(db.BlockTableId, _
                                             OpenMode.ForRead, False), BlockTable)

            Dim btr As BlockTableRecord = DirectCast(acTransMgr.GetObject(bt(BlockTableRecord.ModelSpace), _
                                                OpenMode.ForWrite, False), BlockTableRecord)

            obj = btr.AppendEntity(a)

            ' Registering the new object with the transaction is what lets Commit write it;
            ' skipping it leaves the arc unmanaged.
            acTransMgr.AddNewlyCreatedDBObject(a, True)

            trans.Commit()

        Finally

            trans.Dispose()

        End Try

        Return obj

    End Function
    ''' <summary>
    ''' Only the directions from center to sp and ep are used; the radius comes from ra, so the
    ''' endpoints land on sp and ep only when both lie at distance ra from center.
    ''' </summary>
    Public Shared Function DrawArc(center As Point3d, sp As Point3d, ep As Point3d, ra As Double, la As String, co As Integer) As ObjectId
        Dim norm As New Vector3d(0.0, 0.0, 1.0)
        Dim startAngle As Double
        Dim endAngle As Double
        Dim v As Vector3d = center.GetVectorTo(sp)
        ' GetAngleTo gives 0 to pi, so a vector below the X axis is mirrored into pi to 2pi;
        ' (0,-1,0) gives pi/2, then 2pi - pi/2 = 3pi/2, which is 270 degrees.
        If v.Y < 0 Then
            startAngle = 2 * Math.PI - v.GetAngleTo(New Vector3d(1, 0, 0))

        Else
            startAngle = v.GetAngleTo(New Vector3d(1, 0, 0))
        End If

        ' The end angle uses the same full-circle mapping as the start angle.
        Dim v2 As Vector3d = center.GetVectorTo(ep)
        If v2.Y < 0 Then
            endAngle = 2 * Math.PI - v2.GetAngleTo(New Vector3d(1, 0, 0))

        Else
            endAngle = v2.GetAngleTo(New Vector3d(1, 0, 0))
        End If

        ' The arc runs counterclockwise from sp to ep, across 0° when ep's angle is the smaller:
        ' sp at 350° and ep at 10° give the 20° arc through 0°.

        Dim ids As ObjectId = DrawArc(center, ra, startAngle, endAngle, la, co)

        ' The returned id is the one the angle-based DrawArc obtained from AppendEntity.
        Return ids

    End Function


#End Region

End Class
End Namespace
