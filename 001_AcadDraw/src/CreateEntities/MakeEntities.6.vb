' AutoCAD helpers that create dimension styles, dimensions, arrowheads and hatches in the active
' document's database. The CopyDimStyles command fills three dimension styles in one transaction,
' each from a different source. DrawAlignedDim builds a real AlignedDimension, while
' DrawAlignedDim2 and DrawAlignedDimSide draw a dimension by hand from lines, text and arrowheads.
' All three manual-drawing pieces (the two drawers and DrwArrow) use Rotate for the direction, and
' DrwArrow hands each triangle to DrwSolid. Each method that writes to the database opens, commits
' and ends its own transaction.
Imports System.Math

Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Imports Autodesk.AutoCAD.Runtime
#Disable Warning IDE1006 ' Naming Styles
Namespace CreateEntities
Partial Public Class MakeEntities
    <CommandMethod("CopyDimStyles")>
    Sub CopyDimStyles()
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
            ' Model space is opened read-only; the loop below exits after its first entity, so
            ' only the first entity in model space becomes the sample for style 1, and dimAnon
            ' stays Nothing if model space is empty.
            Dim btr As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead)
            Dim dimAnon As Object = Nothing
            For Each id As ObjectId In btr
                dimAnon = tr.GetObject(id, OpenMode.ForRead)
                Exit For
            Next

            Dim dst As DimStyleTable = tr.GetObject(db.DimStyleTableId, OpenMode.ForRead)
            Dim stylenames As String() = New String() {"Style 1 copied from a dim", "Style 2 copied from Style 1", "Style 3 copied from the running drawing values"}
            ' mode follows the order of stylenames: 0 copies from the sample entity, 1 copies from
            ' the record filled in pass 0, and 2 copies the database's current values, so
            ' reordering the names changes each style's source.
            Dim mode As Integer = 0

            ' Declared outside the loop so the record filled in pass 0 is still at hand in pass 1.
            Dim dsd As DimStyleTableRecord = Nothing
            For Each stylename As String In stylenames
                Dim oData As DimStyleTableRecord = Nothing
                Dim dimnstylerec As DimStyleTableRecord
                ' A missing style is added, with the table upgraded to write only the first time.
                ' An existing style is opened for write, so running the command again overwrites
                ' the three styles.
                If Not dst.Has(stylename) Then
                    If Not dst.IsWriteEnabled Then dst.UpgradeOpen()
                    dimnstylerec = New DimStyleTableRecord()
                    dimnstylerec.Name = stylename
                    dst.Add(dimnstylerec)
                    tr.AddNewlyCreatedDBObject(dimnstylerec, True)
                Else
                    dimnstylerec = tr.GetObject(dst(stylename), OpenMode.ForWrite)
                End If

                Select Case mode
                    Case 0
                        Dim ent As RotatedDimension

                        dsd = dimnstylerec
                        Try
                            ' Assigning a non-dimension entity throws here and is caught; the
                            ' running drawing values are then used.
                            ent = dimAnon
                            ' If dimAnon is Nothing, this call fails as well, so an empty model
                            ' space also falls back to the database values.
                            oData = ent.GetDimstyleData()
                        Catch
                            '  this is not a dimension
                            oData = db.GetDimstyleData()
                        End Try

                    Case 1
                        oData = dsd
                    Case 2
                        oData = db.GetDimstyleData()

                End Select

                dimnstylerec.CopyFrom(oData)
                ' The name is set again after CopyFrom so the record keeps its own table name
                ' whatever the source carried.
                dimnstylerec.Name = stylename
                oData.Dispose()

                mode += 1
            Next

            ' One commit covers all three styles.
            tr.Commit()
        End Using

    End Sub


    Sub DrawAlignedDim(ByVal pt1 As Point3d, ByVal pt2 As Point3d, ByVal pt As Point3d, ByVal la As String, ByVal style As Integer, Optional ByVal txt As String = "")
        ' Unpacks the points and drops their Z values; the shared overload places everything at Z
        ' = 0.
        DrawAlignedDim(pt1.X, pt1.Y, pt2.X, pt2.Y, pt.X, pt.Y, la, style, txt)
    End Sub
    Shared Function DrawAlignedDim(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x As Double, ByVal y As Double, ByVal la As String, Optional ByVal style As Integer = 0, Optional ByVal txt As String = "")
        Dim Ed As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim db As Database = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Database

        Using tr As Transaction = db.TransactionManager.StartTransaction
            ' Current space rather than model space, so the dimension goes to whichever space is
            ' active.
            Dim ms As BlockTableRecord = tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite, False)
            Dim id As ObjectId = db.Dimstyle
            Dim st As Point3d = New Point3d(x1, y1, 0)
            Dim en2 As Point3d = New Point3d(x2, y2, 0)
            Dim tx As Point3d = New Point3d(x, y, 0)
            Dim LDim As AlignedDimension
            If style = 0 Then
                ' An empty override makes the dimension show its measured value.
                LDim = New AlignedDimension(st, en2, tx, "", id)
            ElseIf style = 1 Then
                ' "<>" keeps the measured value and the MText code \C2 shows the extra text in
                ' color index 2 after it. Any other style value makes txt replace the measurement.
                LDim = New AlignedDimension(st, en2, tx, "<>{\C2; " & txt & "}", id)
            Else
                LDim = New AlignedDimension(st, en2, tx, txt, id)
            End If

            ' Copies the database's current dimension variables onto the new entity; Using
            ' disposes the temporary record.
            Using dimstyleData As DimStyleTableRecord = db.GetDimstyleData()
                LDim.SetDimstyleData(dimstyleData)
            End Using
            LDim.Layer = la
            ms.AppendEntity(LDim)
            db.TransactionManager.AddNewlyCreatedDBObject(LDim, True)
            tr.Commit()
        End Using
    End Function

    Shared Function DrawAlignedDim2(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x As Double, ByVal y As Double, ByVal la As String, ByVal style As Integer, ByVal textstyleid As ObjectId, ByVal tsiz As Double, ByVal ARROW As Integer, ByVal width As Integer, Optional ByVal txt As String = "") As Integer
        Dim dis As Double = 0
        ' Only an exact angle of 0 or one within 0.01 of PI counts as horizontal. Rotate returns
        ' exactly 0 or PI only when dy = 0, so any other direction, even a slightly slanted one,
        ' is drawn as vertical.
        Dim ang As Double = Rotate(x1, y1, x2, y2, dis)
        Dim bas As Double = 30

        If ang = 0 Or Abs(ang - APPMAIN.PI) < 0.01 Then
            ' Default text is the horizontal span formatted with "N0": group separators, no
            ' decimals, culture-dependent.
            If txt = "" Then txt = Abs(x2 - x1).ToString("N0")
            ' bas carries the extension overshoot to the far side of the dimension line. Example:
            ' y1 = 100, y = 50 gives bas = 30, so the extension lines run from 100 down to 20. If
            ' y = y1, Sign gives 0 and the lines stop at the dimension line.
            bas = bas * Sign(y1 - y)
            If style > 0 Then
                DrawLine(x1, y1, x1, y - bas, 256, la)
                DrawLine(x2, y1, x2, y - bas, 256, la)
            End If
            DrawLine(x1, y, x2, y, 256, la)
            'truncate arrows
            If Abs(x2 - x1) < ARROW Then
                DrwArrow(x1, y, x2, y, ARROW, width, 1, 256)
            Else
                DrwArrow(x1, y, x2, y, ARROW, width, 0, 256)
            End If
            ' Text goes on the side away from the measured points. Example: bas = 30, y = 50, tsiz
            ' = 10 gives a text Y of 35.
            If bas < 0 Then
                y = y + tsiz / 2
            Else
                y = y - tsiz * 1.5
            End If
            DrawText((x2 + x1) / 2, y, txt, textstyleid, 1, 0, 0, tsiz, 256, la, 0)
        Else
            ' Vertical case: the text is the vertical span, the extension lines run horizontally
            ' to x - bas, and the text is turned by PI/2.
            If txt = "" Then txt = Abs(y2 - y1).ToString("N0")
            bas = bas * Sign(x1 - x)
            If style > 0 Then
                DrawLine(x1, y1, x - bas, y1, 256, la)
                DrawLine(x2, y2, x - bas, y2, 256, la)
            End If
            DrawLine(x, y1, x, y2, 256, la)
            'truncate arrows
            If Abs(y2 - y1) < ARROW Then
                DrwArrow(x, y1, x, y2, ARROW, width, 1, 256)
            Else
                DrwArrow(x, y1, x, y2, ARROW, width, 0, 256)
            End If
            If bas < 0 Then
                x = x + tsiz * 1.5
            Else
                x = x - tsiz / 2
            End If
            DrawText(x, (y2 + y1) / 2, txt, textstyleid, 1, 0, APPMAIN.PI / 2, tsiz, 256, la, 0)
        End If
        ' Always returns 1.
        Return 1
    End Function
    Shared Function DrawAlignedDimSide(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x As Double, ByVal y As Double, ByVal la As String, ByVal style As Integer, ByVal left As Integer, ByVal textstyleid As ObjectId, ByVal tsiz As Double, ByVal ARROW As Integer, ByVal width As Integer, Optional ByVal txt As String = "") As Integer
        Dim dis As Double = 0
        Dim ang As Double = Rotate(x1, y1, x2, y2, dis)
        Dim bas As Double = 30

        If ang = 0 Or Abs(ang - APPMAIN.PI) < 0.01 Then
            If txt = "" Then txt = Abs(x2 - x1).ToString("N0")
            bas = bas * Sign(y1 - y)
            If style > 0 Then
                DrawLine(x1, y1, x1, y - bas, 256, la)
                DrawLine(x2, y1, x2, y - bas, 256, la)
            End If
            If left Then
                DrawLine(x1, y, x2, y, 256, la)
            Else
                DrawLine(x1, y, x2, y, 256, la)
            End If
            ' Arrowheads are always drawn outside the ends here, whatever the span.
            DrwArrow(x1, y, x2, y, ARROW, width, 1, 256)

            If bas < 0 Then
                y = y + tsiz / 2
            Else
                y = y - tsiz * 1.5
            End If
            DrawText((x2 + x1) / 2, y, txt, textstyleid, 1, 0, 0, tsiz, 256, la, 0)
        Else
            If txt = "" Then txt = Abs(y2 - y1).ToString("N0")
            bas = bas * Sign(x1 - x)
            If style > 0 Then
                DrawLine(x1, y1, x - bas, y1, 256, la)
                DrawLine(x2, y2, x - bas, y2, 256, la)
            End If
            ' Only left = 1 picks this branch. The dimension line runs a full span beyond y1, away
            ' from y2. Example: y1 = 0, y2 = 100 draws 0 to -100 with the text at -50.
            If left = 1 Then
                DrawLine(x, y1, x, y1 - (y2 - y1), 256, la)
            Else
                ' Otherwise the line runs a full span beyond y2, so the text sits at the centre of
                ' that extension.
                DrawLine(x, y2, x, y2 + (y2 - y1), 256, la)
            End If
            DrwArrow(x, y1, x, y2, ARROW, width, 1, 256)

            If bas < 0 Then
                x = x + tsiz * 1.5
            Else
                x = x - tsiz / 2
            End If
            If left = 1 Then
                DrawText(x, y1 - (y2 - y1) / 2, txt, textstyleid, 1, 0, APPMAIN.PI / 2, tsiz, 256, la, 0)
            Else
                DrawText(x, y2 + (y2 - y1) / 2, txt, textstyleid, 1, 0, APPMAIN.PI / 2, tsiz, 256, la, 0)
            End If
        End If
        Return 1
    End Function
    ''' <summary>
    ''' Returns the direction from (x1, y1) to (x2, y2) in radians in [0, 2PI) and writes the length
    ''' into dis. The axis cases come first so Atan never divides by zero. Identical points return
    ''' PI.
    ''' </summary>
    Shared Function Rotate(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByRef dis As Double) As Double
        Dim dx, dy As Double
        dx = x2 - x1
        dy = y2 - y1
        dis = Math.Sqrt((dx ^ 2) + (dy ^ 2))
        If dy = 0 Then
            If dx > 0 Then Return 0
            Return APPMAIN.PI
        ElseIf dx = 0 Then
            If dy > 0 Then Return APPMAIN.PI / 2
            Return APPMAIN.PI * 1.5
        Else
            Dim ang As Double = Math.Atan(dy / dx)
            ' Here dx and dy are both nonzero, so this is the first quadrant. Example: dx = -1, dy
            ' = 1 gives Atan = -PI/4 plus PI, which is 3PI/4. Example: dx = 1, dy = -1 gives -PI/4
            ' plus 2PI, which is 7PI/4.
            If dx >= 0 And dy >= 0 Then Return ang
            If dx < 0 Then
                ang = ang + APPMAIN.PI
            Else
                ang = APPMAIN.PI * 2 + ang
            End If
            Return ang
        End If
    End Function
    ''' <summary>
    ''' Draws a triangular arrowhead at each end: siz is its length along the line, width is half
    ''' its base. Example: (0,0) to (100,0), siz 10, width 3, dic 0 gives tips at the ends with
    ''' bases at x = 10 and x = 90 spanning Y -3 to 3. A nonzero dic turns both triangles outside
    ''' the segment.
    ''' </summary>
    Private Shared Sub DrwArrow(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal siz As Double, ByVal width As Integer, ByVal dic As Double, ByVal co As Integer)
        Dim ARROW As Integer = width
        Dim ang, dis As Double
        Dim x0, y0, xx, xx2, yy, yy2 As Double
        ang = Rotate(x1, y1, x2, y2, dis)
        x0 = x1
        y0 = y1
        If dic = 0 Then
        Else
            ang = ang + APPMAIN.PI
        End If

        xx = Cos(ang) * siz + x0
        yy = Sin(ang) * siz + y0

        xx2 = Cos(ang + APPMAIN.PI / 2) * ARROW + xx
        yy2 = Sin(ang + APPMAIN.PI / 2) * ARROW + yy
        DrwSolid(x0, y0, xx2, yy2, Cos(ang - APPMAIN.PI / 2) * ARROW + xx, Sin(ang - APPMAIN.PI / 2) * ARROW + yy, co, "Arrow")
        ' The angle is recomputed because the first arrowhead changed it. The second head starts
        ' from the reverse direction.
        ang = Rotate(x1, y1, x2, y2, dis)
        x0 = x2
        y0 = y2
        ang = ang + APPMAIN.PI
        If dic = 0 Then
        Else
            ang = ang + APPMAIN.PI
        End If

        xx = Cos(ang) * siz + x0
        yy = Sin(ang) * siz + y0

        xx2 = Cos(ang + APPMAIN.PI / 2) * ARROW + xx
        yy2 = Sin(ang + APPMAIN.PI / 2) * ARROW + yy
        DrwSolid(x0, y0, xx2, yy2, Cos(ang - APPMAIN.PI / 2) * ARROW + xx, Sin(ang - APPMAIN.PI / 2) * ARROW + yy, co, "Arrow")
    End Sub
    Private Shared Sub DrwSolid(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double, ByVal co As Integer, ByVal La As String)
        ' The triangle is closed by repeating the first vertex as a fourth vertex rather than
        ' setting the Closed flag.
        Dim pl As New Polyline()
        pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0.0, 0.0, 0.0)
        pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x2, y2), 0.0, 0.0, 0.0)
        pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x3, y3), 0.0, 0.0, 0.0)
        pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x1, y1), 0.0, 0.0, 0.0)
        pl.Layer = La
        Dim id As ObjectId = AddEntity(pl)
        DrawSolid(id, La, 256, 0.0)
    End Sub

    ''' <summary>
    ''' The untyped parameters arrive as Object and are converted when the Point3d values are built.
    ''' Only the two extension points are set; the dimension line position and rotation keep their
    ''' defaults, and the text is placed automatically.
    ''' </summary>
    Private Function DrawDim(ByVal x1, ByVal y1, ByVal x2, ByVal y2) As ObjectId
        Dim pt1, pt2, pt3 As Point3d
        pt1 = New Point3d(x1, y1, 0)
        pt2 = New Point3d(x2, y2, 0)
        Dim db As Database = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Database
        Dim tm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager
        Dim myT As Transaction = tm.StartTransaction()
        Using myT
            Dim blkTbl As BlockTable = myT.GetObject(db.BlockTableId, OpenMode.ForRead, False)
            ' Always model space, unlike DrawAlignedDim, which uses the current space.
            Dim blkTblRec As BlockTableRecord = myT.GetObject(blkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite, False)
            Dim rDim As RotatedDimension = New RotatedDimension()
            rDim.XLine1Point = pt1
            rDim.XLine2Point = pt2
            rDim.UsingDefaultTextPosition = True
            rDim.TextLineSpacingStyle = LineSpacingStyle.AtLeast
            rDim.TextLineSpacingFactor = 2
            rDim.TextAttachment = AttachmentPoint.BottomCenter
            blkTblRec.AppendEntity(rDim)
            myT.AddNewlyCreatedDBObject(rDim, True)
            myT.Commit()
            ' The ObjectId is read after the commit. It still identifies the entity once the
            ' transaction ends.
            DrawDim = rDim.ObjectId
        End Using
        myT.Dispose()
    End Function
    ''' <summary>
    ''' Hatches the area bounded by the single entity selId as an external loop, using a predefined
    ''' pattern by name. A color of 0 or below keeps the database default color.
    ''' </summary>
    Shared Sub DrawHatch(selId As ObjectId, ByVal sHatchPatternType As String, ByVal PatternScale As Single, Optional ByVal color As Integer = 0, Optional la As String = "0")
        Dim db As Database = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Database
        Dim tm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager
        Dim myT As Transaction = tm.StartTransaction()

        Try
            Try
                Dim idCol As New ObjectIdCollection()
                idCol.Add(selId)

                ' Create a hatch with the given predefined pattern.
                Dim oHatch As Hatch = New Hatch()
                With oHatch
                    .SetDatabaseDefaults()
                    .Layer = la
                    If color > 0 Then
                        .ColorIndex = color
                    End If
                    .PatternScale = PatternScale
                    .SetHatchPattern(HatchPatternType.PreDefined, sHatchPatternType)
                End With

                ' Add new hatch to database.
                Dim oBlkTbl As BlockTable = myT.GetObject(db.BlockTableId, OpenMode.ForRead, False)
                Dim oMsPsBlk As BlockTableRecord = myT.GetObject(oBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite, False)
                oMsPsBlk.AppendEntity(oHatch)
                myT.AddNewlyCreatedDBObject(oHatch, True)
                ' The hatch is appended and registered with the transaction before being made
                ' associative and given its loop. Associativity needs the hatch to be in the
                ' database already.
                oHatch.Associative = True
                oHatch.AppendLoop(HatchLoopTypes.External, idCol)
                ' Computes the hatch fill from the loop just added.
                oHatch.EvaluateHatch(False)
                oHatch.Dispose()

                myT.Commit()

            Catch ex As System.Exception
                ' A failure whose message is "eAmbiguousOutput" is passed over silently; any other
                ' message is shown. Either way the transaction is aborted, so no hatch is kept.
                If ex.Message = "eAmbiguousOutput" Then
                Else
                    MsgBox(ex.Message)
                End If
                myT.Abort()
            End Try
        Finally
            myT.Dispose()
        End Try
    End Sub
End Class
End Namespace
