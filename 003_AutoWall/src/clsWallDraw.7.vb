' Draws one cross-section of a reinforced-earth retaining wall into the active AutoCAD document,
' starting at a given base point for section index g. DrawSection scales the shared block sizes
' into drawing units and passes one shared point collection to DrawSectionWall for each wall face.
' That call also receives E or E1, which are later used as the face heights. It then draws the
' berm, the ground and top-slope lines, the surcharge, the excavation outline with a rubble or
' concrete foundation, the GL line and a column of vertical dimensions on the left. The document
' lock is taken first and disposed on every exit path.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Acad_Draw.CreateEntities.MakeEntities
Imports AutoWall.Module1
Imports AutoWall.Module2


Partial Public Class clsWallDraw
#Region "단면도 그리기"

    '/// <summary>
    '/// 입력된 Data를 이용하여 단면도를 그린다.
    '/// </summary>
    '/// <param name="StartX">X 시작좌표</param>
    '/// <param name="StartY">Y 시작좌표</param>
    '/// <param name="g">해당 SECTION No</param>
    '/// <remarks></remarks>
    Public Sub DrawSection(ByVal StartX As Double, ByVal StartY As Double, ByVal g As Integer)
        '벽체시작위치
        Dim StartWallX As Double
        Dim StartWallY As Double
        Dim pointCollection As Point2dCollection

        Dim E As Double '하부벽체 전면선 위치
        Dim E1 As Double '상부벽체 전면선 위치

        ' The lock is taken before any input check, so each early exit below must dispose it
        ' itself.
        Dim lockDoc As DocumentLock = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.LockDocument()

        ' Block height, width and length, for the lower and upper sets, are multiplied by 1000
        ' into the same units as the drawing offsets used below.
        BRH = oBRH * 1000
        BRW = oBRW * 1000
        BRL = oBRL * 1000
        CBRH = oCBRH * 1000
        CBRW = oCBRW * 1000
        CBRL = oCBRL * 1000

        Dim GroundE As Double '지표면 높이
        Dim kp As Integer
        Dim EndY As Decimal 'Y좌표 끝점
        Dim ptX1, ptX2, ptX3, ptX4, ptY1, ptY2, ptY3, ptY4 As Double
        Dim w_Surface As Double '지표면라인 이격
        Dim sFormat As String
        Dim lX1, lY1, lX2, lY2, lX3, lY3, lx4, ly4, lx5 As Single
        Dim BaseID As ObjectId
        Dim pointCollection1 As Point2dCollection
        Dim ConcID As ObjectId

        ' If any lower block dimension is zero, the section is skipped silently and only the lock
        ' is released.
        If BRW = 0 Or BRH = 0 Or BRL = 0 Then '품셈에 데이터 없수!
            lockDoc.Dispose()
        Else
            Hscl = 1
            Vscl = 1
            Dim int_BottomW As Integer
            Dim Int_JopH As Integer
            Dim Int_ConcW As Integer
            Dim Int_ConcH As Integer
            ' Assigning to Integer rounds each scaled value, so a BottomW_A of 1.2 becomes 1200.
            int_BottomW = BottomW_A * 1000
            Int_JopH = BugicJopH_B * 1000
            Int_ConcW = ConcW_C * 1000
            Int_ConcH = ConcH_E * 1000

            pointCollection = New Point2dCollection

            Call AddLayer() '레이어 추가

            '터파기 길이 계산
            If int_BottomW = 0 Then
                ' A zero bottom width aborts with a message, because every excavation point below
                ' is offset from it.
                MsgBox("터파기폭값이 없습니다")
                lockDoc.Dispose()
                Exit Sub
            End If

            ProgressBarDo(100 * g / PrograssBar)

            DTR(dWallSlope2)

            ' StartWallX/StartWallY track the point where the lower wall starts; they move to the
            ' end of the berm when an upper wall exists.
            StartWallX = StartX
            StartWallY = StartY

            '상부벽체
            If dWallH2 > 0 Then
                ' The upper wall is drawn first from the base point and adds its points to
                ' pointCollection before the lower wall does.
                DrawSectionWall(StartX, StartY, StartWallX, StartWallY, g, dWallH2, dWallE2, pointCollection, E1)

                If dWallS2 > 0 Then

                    lX1 = StartWallX
                    lY1 = StartWallY
                    ' The berm rises along dWallSlope2 but is capped at offsetWall horizontally.
                    ' Example with tan 0.5, dWallS2 1000 and offsetWall 1500: 1500 < 2000, so the
                    ' rise is 750, the slope ends 1500 to the right and the following flat line
                    ' has zero length.
                    If offsetWall < dWallS2 / Math.Tan(dWallSlope2) Then
                        w_Surface = offsetWall * Math.Tan(dWallSlope2)
                        lX2 = lX1 + offsetWall
                        lY2 = lY1 + offsetWall * Math.Tan(dWallSlope2)
                    Else
                        ' Otherwise the full rise dWallS2 is reached after a run of dWallS2/tan,
                        ' and a flat line continues to offsetWall.
                        w_Surface = dWallS2
                        lX2 = lX1 + dWallS2 / Math.Tan(dWallSlope2)
                        lY2 = lY1 + dWallS2
                    End If

                    Call DrawLine(lX1, lY1, lX2, lY2, 0, "2")

                    lX1 = lX2
                    lY1 = lY2
                    lX2 = StartWallX + offsetWall
                    lY2 = lY1
                    Call DrawLine(lX1, lY1, lX2, lY2, 0, "2")
                Else
                    lX1 = StartWallX
                    lY1 = StartWallY
                    lX2 = lX1 + offsetWall
                    lY2 = lY1
                    Call DrawLine(lX1, lY1, lX2, lY2, 0, "2")
                End If
                StartWallX = lX2
                StartWallY = lY2
            End If

            DrawSectionWall(StartX, StartY, StartWallX, StartWallY, g, dWallH1, dWallE1, pointCollection, E)

            ' The total height is the lower wall, plus the berm rise, plus the upper wall;
            ' w_Surface stays 0 without a sloped berm. Example: 3000 + 750 + 2000 gives 5750,
            ' printed later as "( H=5.75m )".
            EndY = dWallH1 + w_Surface + dWallH2

            Call DrawPLine(pointCollection, "HID" & "", 256, False, kp)

            '지표면
            lX2 = pointCollection.Item(pointCollection.Count - 1).X
            lY2 = pointCollection.Item(pointCollection.Count - 1).Y
            Call DrawLine(StartWallX, lY2, lX2, lY2, 256, "HID") '지표면에 중첩되는 일점쇄선

            '지반블럭
            lX1 = StartWallX
            ' The block height is StartY plus the mean of two adjacent Bel entries of row g, taken
            ' at index Int(mx(g) / 2) and the next one.
            lY1 = StartY + (Val(Bel(g, Int(mx(g) / 2))) + Val(Bel(g, Int(mx(g) / 2) + 1))) / 2
            Call BlockExistInsert("성토지반", lX2 + 1000, lY1)
            '/// 단면도에 "보강토구간" 글자 표시
            Call BlockExistInsert("보강토구간", (lX1 + lX2) / 2, lY1)

            ProgressBarDo(100 * g / PrograssBar + 4)

            '''''' 보강토 구간 지표면  설계고~~~~~~~~~~~~~~~~~~~

            lX1 = StartWallX
            lY1 = StartWallY
            lX2 = lX1 + offsetSlope
            lY2 = lY1
            Call DrawLine(lX1, lY1, lX2, lY2, 0, "GUJO2")

            '/// 옹벽 상단에서 오른쪽으로... / 개구부 그리기
            '   "dWallSlope1"이 0이거나 상부벽체가 없어도 "dWallS1"(벽면→개구부)은 있을 수도 있다
            '   "dWallTopL"도 마찬가지
            BTA = dWallSlope1
            DTR(BTA)

            ' A slope, or a top length together with a rise, is enough to draw the opening, as the
            ' existing note explains.
            If dWallSlope1 > 0 Or (dWallTopL > 0 And dWallS1 > 0) Then
                lX1 = StartWallX
                lY1 = StartWallY

                lX2 = StartWallX
                lY2 = StartWallY

                If offsetSlope > 0 Then
                    lX2 = lX1 + offsetSlope
                    lY2 = lY1
                    Call DrawLine(lX1, lY1, lX2, lY2, 0, "2")
                End If

                lX1 = lX2
                lY1 = lY2

                ' This branch is reached with dWallTopL at 0 only when dWallSlope1 > 0. The
                ' derived length is written back to the shared field, e.g. a rise of 600 at tan
                ' 0.4 gives 1500.
                If dWallTopL = 0 Then dWallTopL = dWallS1 / Math.Tan(BTA)

                lX2 = lX1 + dWallTopL
                lY2 = lY1 + dWallS1

                Call DrawLine(lX1, lY1, lX2, lY2, 0, "2")
                Call DrawAlignedDim(lX1, lY2 + 200, lX2, lY2 + 200, lX2, lY2 + 700, "DIM", 2, "VAR")

                lX1 = lX2
                lY1 = lY2

                ' The top line runs to the X of the last collected point; if that lies to the
                ' left, the line is mirrored to the right by the same distance, e.g. 5000 and 4200
                ' give 5800.
                lX2 = pointCollection.Item(pointCollection.Count - 1).X

                If lX1 > lX2 Then
                    lX2 = lX1 + Math.Abs(lX1 - lX2)
                End If

                Call DrawLine(lX1, lY1, lX2, lY2, 0, "2")

                Call BlockExistInsert("fl", lX2 - 750, lY1)

            Else
                ' On this path lY2 still holds StartWallY from the design-surface line, which
                ' places the load block below at the wall top.
                lX1 = StartWallX
            End If

            '//////////////////////////////////////////////
            '/// 등분포하중
            If deadLoadQ > 0 Then
                Call BlockExistInsert("등분포하중", lX1 + 500, lY2)
                Call DrawText(lX1 + 450 + 720.0, lY2 + 350, "q=" & (deadLoadQ / 10) & "tonf/m²", TextHorizontalMode.TextCenter, TextVerticalMode.TextBottom, 0, DimSize2, 0, "DTXT")
            End If
            '''''터파기------------------------------------------------------
            ProgressBarDo(100 * g / PrograssBar + 6)

            ' The excavation depth is measured from the upper wall's embedment when an upper wall
            ' exists.
            GroundE = dWallE1
            If dWallH2 > 0 Then GroundE = dWallE2
            ' Rubble-only foundation: the concrete height is forced to 0, so the concrete
            ' dimension further down is skipped. Example: GroundE 500, JopH 200, DeepSlope 0.5,
            ' BottomW 1200, BRL 600 give a bottom from StartX-300 to StartX+900, centred on the
            ' block.
            If iBase = 0 Then
                Int_ConcH = 0
                '첫번째 포인트 점
                lX1 = StartX - ((GroundE + Int_JopH) * DeepSlope + (int_BottomW / 2 - BRL / 2))
                lY1 = StartY + GroundE
                '2번째 포인트 점
                lX2 = lX1 + (GroundE + Int_JopH) * DeepSlope
                lY2 = StartY - Int_JopH
                '3번째 포인트 점
                lX3 = lX2 + int_BottomW
                lY3 = lY2
                '4번째 포인트 점
                lx4 = lX3 + Int_JopH * DeepSlope
                ly4 = StartY

                '잡석 기초의 점 계산
                ptX1 = lX2 - Int_JopH * DeepSlope
                ptY1 = StartY
                ptX2 = lX3 + Int_JopH * DeepSlope
                ptY2 = StartY
                ptX3 = lX3
                ptY3 = StartY - Int_JopH
                ptX4 = lX2
                ptY4 = ptY3

                Call DrawLine(ptX1, StartY, ptX2, StartY, 0, "DIM")

                pointCollection1 = New Point2dCollection
                pointCollection1.Add(New Point2d(ptX1, ptY1))
                pointCollection1.Add(New Point2d(ptX2, ptY2))
                pointCollection1.Add(New Point2d(ptX3, ptY3))
                pointCollection1.Add(New Point2d(ptX4, ptY4))
                pointCollection1.Add(New Point2d(ptX1, ptY1))

                BaseID = DrawPLine(pointCollection1, "잡석")
                Call DrawHatch(BaseID, "AR-CONC", 1, , "잡석")

            Else
                ' The concrete height is added to the depth. The bottom centre works out to StartX
                ' + BRL/2, so the trench stays centred on the block.
                lX1 = StartX - (Int_ConcW - BRL) / 2 + Int_ConcW / 2 - int_BottomW / 2 - (GroundE + Int_ConcH + Int_JopH) * DeepSlope
                lY1 = StartY + GroundE
                lX2 = lX1 + (GroundE + Int_ConcH + Int_JopH) * DeepSlope
                lY2 = StartY - (Int_JopH + Int_ConcH)
                lX3 = lX2 + int_BottomW
                lY3 = lY2
                lx4 = lX3 + (Int_JopH + Int_ConcH) * DeepSlope
                ly4 = StartY

                ' 콘크리트 기초의 점 계산
                ptX1 = StartX - (Int_ConcW - BRL) / 2
                ptY1 = StartY
                ptX2 = ptX1 + Int_ConcW
                ptY2 = StartY
                ptX3 = ptX2
                ptY3 = StartY - Int_ConcH
                ptX4 = ptX1
                ptY4 = ptY3

                ConcID = Brick(ptX1, ptY1, ptX3, ptY3, 0, "CON", 0, kp)
                ' A kp of 0 after Brick ends the section early, so no excavation lines or
                ' dimensions are drawn.
                If kp = 0 Then
                    lockDoc.Dispose()
                    Exit Sub
                End If

                Call DrawHatch(ConcID, "AR-CONC", 1, , "잡석")
                Call BlockExistInsert("콘크리트기초", lX3, lY3 + 67)

            End If

            Call DrawLine(lX1, lY1, lX2, lY2, 0, "터파기")
            Call DrawLine(lX2, lY2, lX3, lY3, 0, "터파기")
            Call DrawLine(lX3, lY3, lx4, ly4, 0, "터파기")

            ' A chain of five dimensions at StartY-700: left slope, slope foot to block, block
            ' length, block to right foot, right slope.
            Call DrawAlignedDim(lX1, StartY - 700, lX2, StartY - 700, lX2, StartY - 1000, "DIM")
            Call DrawAlignedDim(lX2, StartY - 700, StartX, StartY - 700, StartX, StartY - 1000, "DIM")
            Call DrawAlignedDim(StartX, StartY - 700, StartX + BRL, StartY - 700, StartX + BRL, StartY - 1000, "DIM")
            Call DrawAlignedDim(StartX + BRL, StartY - 700, lX3, StartY - 700, lX3, StartY - 1000, "DIM")
            Call DrawAlignedDim(lX3, StartY - 700, lx4, StartY - 700, lx4, StartY - 1000, "DIM")

            ProgressBarDo(100 * g / PrograssBar + 7)

            '뒷채움 터파기
            lx5 = lX1
            lX3 = lx4
            lY3 = ly4
            lx4 = StartX + bl(g, 1) + dBackSoil * 1000
            ly4 = StartY
            Call DrawLine(lX3, lY3, lx4, ly4, 0, "터파기")
            ''''''''터파기치수
            Call DrawAlignedDim(lX3, StartY - 700, lx4, StartY - 700, lx4, StartY - 1000, "DIM")
            ' The overall excavation width is dimensioned one row lower, from the left slope top
            ' to the backfill end.
            Call DrawAlignedDim(lX1, StartY - 1000, lx4, StartY - 1000, lx4, StartY - 1300, "DIM")

            '적수세로라인
            Call DrawLine(lX1 - 33, lY1 - 250, lX1 - 33, lY1 - 750, 0, "DIM")
            Call DrawLine(lX1 - 33, lY1 - 750, lX1 - 33 + 250, lY1 - 750, 0, "DIM")
            Call DrawLine(lX1 - 33, lY1 - 250, lX1 - 33 + 250, lY1 - 750, 0, "DIM")

            Call DrawText(lX1 - 100, lY1 - 300 - 500 / 2, "1", TextHorizontalMode.TextRight, TextVerticalMode.TextVerticalMid, 0, DimSize2, 0, "DTXT")
            Call DrawText(lX1 - 33 + 250 / 2, lY1 - 750 - 153, DeepSlope, TextHorizontalMode.TextCenter, TextVerticalMode.TextBottom, 0, DimSize2, 0, "DTXT")

            '/// 지표면(GL) 라인
            If dWallH2 > 0 Then
                lY1 = StartY + dWallE2
            Else
                lY1 = StartY + GroundE
            End If

            ' The GL line spans from 1760 left of the base to 1000 past the backfill end.
            lX1 = StartX - 1760
            lX2 = StartX + bl(g, 1) + dBackSoil * 1000 + 1000
            lY2 = lY1
            Call DrawLine(lX1, lY1, lX2, lY2, 9, "GL")

            Call BlockExistInsert("GL", lX1 + 200, lY1)
            Call BlockExistInsert("NOGL", lX2 - 700, lY2)

            '/// 옹벽높이 Text
            sFormat = "0.00"
            ' bLenPoint3 switches the height label from two to three decimals.
            If bLenPoint3 Then sFormat = "0.000"
            Call DrawText(StartX + 1500, StartY + EndY + 4000, "( H=" & Format(EndY / 1000, sFormat) & "m )", TextHorizontalMode.TextLeft, TextVerticalMode.TextBottom, 0, TitleSize2, 0, "DTXT")

            '첫번째 기초 Y차원
            lX1 = StartX - 2038
            lY1 = StartY
            lX2 = lX1
            lY2 = StartY + GroundE
            Call DrawAlignedDim(lX1, lY1, lX2, lY2, lX2 - 320, lY2, "DIM", 0, Format(Str(GroundE * 1000), ""))

            If dWallH2 > 0 Then

                ' With an upper wall, the column chains embedment to E1, then the berm rise, then
                ' E1 plus the rise to E.
                lX1 = StartX - 2038
                lY1 = StartY + dWallE2
                lX2 = lX1
                lY2 = StartY + E1

                Call DrawAlignedDim(lX1, lY1, lX2, lY2, lX2 - 320, lY2, "DIM", 0, "")

                If w_Surface > 0 Then
                    lX1 = StartX - 2038
                    lY1 = StartY + dWallH2

                    lX2 = lX1
                    lY2 = StartY + dWallH2 + w_Surface

                    Call DrawAlignedDim(lX1, lY1, lX2, lY2, lX2 - 320, lY2, "DIM", 0, "")

                End If

                lX1 = StartX - 2038
                lY1 = StartY + E1 + w_Surface

                lX2 = lX1
                lY2 = StartY + E

                Call DrawAlignedDim(lX1, lY1, lX2, lY2, lX2 - 320, lY2, "DIM", 0, "")

            Else

                lX1 = StartX - 2038
                lY1 = StartY + GroundE

                lX2 = lX1
                lY2 = StartY + E

                Call DrawAlignedDim(lX1, lY1, lX2, lY2, lX2 - 320, lY2, "DIM", 0, "")

            End If
            '마지막 기초 Y차원
            lX1 = StartX - 2038
            ' The concrete depth below the base is dimensioned only when a concrete pad exists.
            lY1 = StartY - Int_ConcH
            lX2 = lX1
            lY2 = StartY
            If Int_ConcH > 0 Then
                Call DrawAlignedDim(lX1, lY1, lX2, lY2, lX2 - 640, lY2, "DIM", 0, "")
            End If
            '마지막 잡석 기초 Y차원
            lX1 = StartX - 2038
            lX2 = lX1
            lY2 = lY1 - Int_JopH
            If Int_JopH > 0 Then
                Call DrawAlignedDim(lX1, lY1, lX2, lY2, lX2 - 640, lY2, "DIM", 0, "")
            End If
            '전체 벽체 높이
            lX1 = StartX - 2038
            lY1 = StartY

            lX2 = lX1
            lY2 = StartY + E
            Call DrawAlignedDim(lX1, lY1, lX2, lY2, lX2 - 640, lY2, "DIM", 0, "")

            '진입콘크리트 경사와 일치될수 있도록
            lX1 = StartX - 2038
            lY1 = StartY + EndY
            lX2 = lX1
            lY2 = lY1 + 1000
            If dWallS1 > 0 Then
                Call DrawAlignedDim(lX1, lY1, lX2, lY2, lX2 - 640, lY2, "DIM", 2, "VAR")
            End If

            ProgressBarDo(100 * g / PrograssBar + 8)

            ' Normal exit: the lock taken at the start is released.
            lockDoc.Dispose()

        End If '--------------------------------------------------------------
    End Sub
#End Region


End Class
