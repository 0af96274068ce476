''' <summary>
''' Holds AutoCAD view and geometry helpers. ZoomExtents reads the drawing extents from EXTMIN and
''' EXTMAX and passes them to ZoomWin, which sets the current view to that box. GetPolyLineBox
''' returns the extents of a polyline with nonzero area.
''' </summary>
Module Utility
    Public Sub ZoomExtents()
        Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = _
            Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Autodesk.AutoCAD.DatabaseServices.Database = doc.Database
        Dim ed As Autodesk.AutoCAD.EditorInput.Editor = doc.Editor

        Dim min As Autodesk.AutoCAD.Geometry.Point3d = _
            Autodesk.AutoCAD.ApplicationServices.Core.Application.GetSystemVariable _
                ("EXTMIN")
        Dim max As Autodesk.AutoCAD.Geometry.Point3d = _
            Autodesk.AutoCAD.ApplicationServices.Core.Application.GetSystemVariable _
                ("EXTMAX")
        'Zoom to Extents
        ZoomWin(ed, min, max)

    End Sub
    ''' <summary>
    ''' Centres the view on the box midpoint with the box's width and height, dropping Z; for min
    ''' (0,0) and max (100,50) the centre is (50,25), the width 100 and the height 50.
    ''' </summary>
    Private Sub ZoomWin(ByVal ed As Autodesk.AutoCAD.EditorInput.Editor, _
        ByVal min As Autodesk.AutoCAD.Geometry.Point3d, _
        ByVal max As Autodesk.AutoCAD.Geometry.Point3d)


        Dim pmin As New Autodesk.AutoCAD.Geometry.Point2d(min.X, min.Y)
        Dim pmax As New Autodesk.AutoCAD.Geometry.Point2d(max.X, max.Y)

        Dim view As New Autodesk.AutoCAD.DatabaseServices.ViewTableRecord
        view.CenterPoint = pmin + ((pmax - pmin) / 2.0)
        view.Height = pmax.Y - pmin.Y
        view.Width = pmax.X - pmin.X

        ed.SetCurrentView(view)
    End Sub

    ''' <summary>
    ''' Returns 1 and fills pt1 and pt2 with the minimum and maximum corners of the polyline's
    ''' geometric extents. It returns 0 with pt1 and pt2 untouched when the id is not a lightweight
    ''' Polyline or its area is zero.
    ''' </summary>
    Public Function GetPolyLineBox(ByVal objid As Autodesk.AutoCAD.DatabaseServices.ObjectId,
                                   ByRef pt1 As Autodesk.AutoCAD.Geometry.Point3d,
                                   ByRef pt2 As Autodesk.AutoCAD.Geometry.Point3d) As Integer

        Dim db As Autodesk.AutoCAD.DatabaseServices.Database = Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.WorkingDatabase
        Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument

        Dim editor As Autodesk.AutoCAD.EditorInput.Editor = doc.Editor
        Using ts As Autodesk.AutoCAD.DatabaseServices.Transaction = db.TransactionManager.StartTransaction()

        Dim p As Autodesk.AutoCAD.DatabaseServices.Polyline = TryCast(ts.GetObject(objid, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead, False), Autodesk.AutoCAD.DatabaseServices.Polyline)

        ' TryCast yields Nothing for any other entity type, and TypeOf on Nothing is False, so the
        ' message branch covers that case too.
        If TypeOf (p) Is Autodesk.AutoCAD.DatabaseServices.Polyline Then

            If p.Area = 0.0 Then
                ts.Abort()
                Return 0
            End If
        Else
            editor.WriteMessage(vbLf & "폴리라인이 아닙니다. : ")
            ts.Abort()
            Return 0
        End If

        Dim pts As Autodesk.AutoCAD.DatabaseServices.Extents3d = p.GeometricExtents
        pt1 = pts.MinPoint
        pt2 = pts.MaxPoint

        ts.Commit()
        Return 1
        End Using

    End Function

End Module
