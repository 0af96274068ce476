' Fills a prepared Word template with the inputs and computed results of a reinforced-wall design
' and saves it under a caller-given name, using the DocX library; a separate shared routine builds
' a small sample document. Report walks the template's tables in document order through a single
' counter, writing into fixed row and cell positions, removing optional tables, adding page breaks
' and replacing <<...>> placeholder text with computed values. The Design field must be set before
' Report runs; Report reads Design.InputData and Design.Result throughout and also writes
' GridLength back into the inputs. Which tables remain and how many rows are appended depend on
' the anchor, seismic, footing, method and traffic settings, so the counter advances only past
' tables that stay in the document.
Imports Novacode
Imports System.Math
Imports AppDocX.AutoWallLib

''' <summary>
''' Carries the design being reported and the template path picked for it; Report writes that path
''' into a field before loading the template.
''' </summary>
Public Class MSDocs
    ''' <summary>
    ''' Source of every value Report writes. It must be assigned before Report is called, because
    ''' the first member access on Nothing raises a NullReferenceException.
    ''' </summary>
    Public Design As AutoWallLib.Design
    ''' <summary>
    ''' Set by Report from the Anchor flag and left on the instance after the call returns.
    ''' </summary>
    Public FHWA_fileName As String

    ''' <summary>
    ''' Builds a demonstration document at a fixed path with a hyperlink, a 2x2 table, a rotated
    ''' picture and several formatted paragraphs, then saves it. It has no Return statement, so the
    ''' function yields Nothing.
    ''' </summary>
    Public Shared Function test1()
        ' Create a document.
        Using document As DocX = DocX.Create("h:\Test.docx")
            ' Add a Hyperlink to this document.
            Dim h As Hyperlink = document.AddHyperlink("link", New System.Uri("http://www.google.com"))

            ' Create a new table.
            Dim t As Table = document.AddTable(2, 2)
            ' Design and alignment change only the Table object; it has no position in the
            ' document until InsertTableAfterSelf places it below.
            t.Design = TableDesign.ColorfulGridAccent2
            t.Alignment = Alignment.center
            t.Rows(0).Cells(0).Paragraphs(0).Append("3")
            t.Rows(0).Cells(1).Paragraphs(0).Append("1")
            t.Rows(1).Cells(0).Paragraphs(0).Append("4")
            t.Rows(1).Cells(1).Paragraphs(0).Append("1")

            ' Create a new image that will be inserted into a paragraph.
            Dim img As Novacode.Image = document.AddImage("d.jpg")

            ' Create a picture from the image.
            Dim p As Picture = img.CreatePicture()

            ' Rotation and shape apply to this Picture object only; it appears in the text once
            ' AppendPicture adds it to p4.
            p.Rotation = 10
            p.SetPictureShape(BasicShapes.cube)

            ' Each chained call returns the same paragraph, so p2 ends up as the inserted
            ' paragraph with the 20-point font applied to the appended text.
            Dim p2 As Novacode.Paragraph = document.InsertParagraph().Append("Test").FontSize(20).Font(New Drawing.FontFamily("Comic Sans MS"))
            p2.Alignment = Novacode.Alignment.center

            ' Insert a new paragraph into the document.
            Dim p4 As Paragraph = document.InsertParagraph()

            ' Bold follows Append("bold"), so only that run is bold; the text before and after it
            ' keeps normal weight.
            p4.AppendLine("This line contains a ").Append("bold").Bold().Append(" word.")
            p4.AppendLine("Here is a cool ").AppendHyperlink(h).Append(".")
            p4.AppendLine()
            p4.AppendLine("Check out this picture ").AppendPicture(p).Append(" its funky don't you think?")
            p4.AppendLine()
            p4.AppendLine("Can you check this Table of figures for me?")
            p4.AppendLine()
            ' The table goes directly after p4, so it follows the lines above and comes before p6,
            ' which InsertParagraph adds at the end of the document.
            p4.InsertTableAfterSelf(t)

            ' Add new paragraph.
            Dim p6 As Paragraph = document.InsertParagraph()
            p6.AppendLine("Is it correct?")

            ' Save.
            document.Save()
        End Using

    End Function

    ''' <summary>
    ''' Writes the report for Design and saves it as name, adding a .docx suffix when needed. The
    ''' steps must run in template order, because each table is found by its position and removals
    ''' shift the positions of later tables.
    ''' </summary>
    Public Sub Report(ByVal name As String)
        If Design.InputData.Anchor = True Then
            ' The Anchor flag selects one of two templates under the user's Documents folder; the
            ' anchor table handled later is read only on the True path.
            FHWA_fileName = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Brivevel\AutoWall\Forms\FHWA_m_traffic.DOCX"
        Else
            FHWA_fileName = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Brivevel\AutoWall\Forms\FHWA_traffic.DOCX"
        End If

        ' The Using block disposes the document on every exit, including when a missing table or
        ' row raises an exception before the save.
        Using document As DocX = DocX.Load(FHWA_fileName)
            ' Reused as the running column index in several grid tables; each table resets it
            ' first, to 0 or 1 depending on its layout.
            Dim col As Integer = 0
            ' Scratch text for placeholder replacements; it is overwritten before every use.
            Dim FailureMode As String = ""
            ' Running row total used to decide when to add a page break after the
            ' internal-stability tables; it is reset to 0 each time a break is inserted.
            Dim InternalRows As Integer = 0
            ' Position of the next expected table in document.Tables; it is incremented only after
            ' a table that stays in the document.
            Dim tableNum As Integer = 0
            Dim tableInfo As Table = document.Tables(tableNum)
            tableNum += 1
            ' The True argument is the library's track-changes flag, so each inserted value is
            ' recorded as a tracked insertion in the saved file.
            tableInfo.Rows(0).Cells(1).Paragraphs(0).InsertText(Design.InputData.ProjectName, True)
            tableInfo.Rows(1).Cells(1).Paragraphs(0).InsertText(Design.InputData.construction, True)
            tableInfo.Rows(2).Cells(1).Paragraphs(0).InsertText(Design.InputData.client, True)
            tableInfo.Rows(3).Cells(1).Paragraphs(0).InsertText(Design.InputData.desiner, True)
            tableInfo.Rows(4).Cells(1).Paragraphs(0).InsertText(Design.InputData.commnet, True)

            'Table 1
            Dim tablewall As Table = document.Tables(tableNum)
            tableNum += 1
            ' Values go into column 1 of rows 1 and 2 and column 4 of rows 0 and 1; row 0 column 1
            ' is filled below once the wall type is known.
            tablewall.Rows(1).Cells(1).Paragraphs(0).InsertText(Design.InputData.S1.ToString, True)
            tablewall.Rows(2).Cells(1).Paragraphs(0).InsertText(Design.InputData.E1.ToString, True)
            tablewall.Rows(0).Cells(4).Paragraphs(0).InsertText(Design.InputData.oTha.ToString, True)
            tablewall.Rows(1).Cells(4).Paragraphs(0).InsertText(Design.InputData.oBta1.ToString, True)
            ' Looked up before the branch without advancing the counter, because the table may be
            ' removed.
            Dim table3 As Table = document.Tables(tableNum)
            If Design.InputData.bSuperWall = False Then
                tablewall.Rows(0).Cells(1).Paragraphs(0).InsertText(Design.InputData.H1.ToString, True)
                ' Once this table is removed, the next table takes its index, so tableNum is left
                ' as is and the load table is read from this same position.
                table3.Remove()
            Else
                ' For a two-part wall the main table shows H1 + H2, for example 6 + 4 = 10, while
                ' table3 lists each part separately.
                tablewall.Rows(0).Cells(1).Paragraphs(0).InsertText((Design.InputData.H1 + Design.InputData.H2).ToString, True) '이유가뭐빌까
                table3.Rows(0).Cells(1).Paragraphs(0).InsertText(Design.InputData.H1.ToString, True)
                table3.Rows(0).Cells(4).Paragraphs(0).InsertText(Design.InputData.H2.ToString, True)
                table3.Rows(1).Cells(1).Paragraphs(0).InsertText(Design.InputData.OffSetWall.ToString, True)
                ' The counter moves on only here, where table3 is kept.
                tableNum += 1
            End If

            'Table 2
            Dim tableload As Table = document.Tables(tableNum)
            tableNum += 1
            tableload.Rows(0).Cells(1).Paragraphs(0).InsertText(Design.InputData.LiveLoad.ToString, True)
            tableload.Rows(1).Cells(1).Paragraphs(0).InsertText(Design.InputData.DeadLoad.ToString, True)
            tableload.Rows(0).Cells(4).Paragraphs(0).InsertText(Design.InputData.LiveLoadX1.ToString, True)
            tableload.Rows(1).Cells(4).Paragraphs(0).InsertText(Design.InputData.DeadLoadX1.ToString, True)

            'Table 3
            Dim footing As Table = document.Tables(tableNum)
            ' When neither footing nor strip load is specified, the table is removed and the
            ' counter stays, as with table3.
            If Design.InputData.FootingSpecify = False And Design.InputData.StripSpecify = False Then
                footing.Remove()
            Else
                If Design.InputData.FootingSpecify = True Then
                    ' Footing values fill column 1 and strip values fill column 2, so when both
                    ' flags are set the two columns of one table are filled.
                    footing.Rows(1).Cells(1).Paragraphs(0).InsertText(Design.InputData.FootingDist.ToString, True)
                    footing.Rows(2).Cells(1).Paragraphs(0).InsertText(Design.InputData.FootingDeadLoad.ToString, True)
                    footing.Rows(3).Cells(1).Paragraphs(0).InsertText(Design.InputData.FootingWidth.ToString, True)
                    footing.Rows(4).Cells(1).Paragraphs(0).InsertText(Design.InputData.FootingLength.ToString, True)
                End If

                If Design.InputData.StripSpecify = True Then
                    footing.Rows(1).Cells(2).Paragraphs(0).InsertText(Design.InputData.StripDist.ToString, True)
                    footing.Rows(2).Cells(2).Paragraphs(0).InsertText(Design.InputData.StripDeadLoad.ToString, True)
                    footing.Rows(3).Cells(2).Paragraphs(0).InsertText(Design.InputData.StripWidth.ToString, True)
                End If
                ' Advances past the footing table whichever of the two flags kept it.
                tableNum += 1
            End If

            'Table 4
            Dim tablesoil As Table = document.Tables(tableNum)
            tableNum += 1
            ' The "0.0" format keeps one decimal, for example 18.74 becomes "18.7".
            tablesoil.Rows(1).Cells(1).Paragraphs(0).InsertText(String.Format("{0:0.0}", Design.InputData.Gmr), True)
            tablesoil.Rows(2).Cells(1).Paragraphs(0).InsertText(String.Format("{0:0.0}", Design.InputData.GMf), True)
            tablesoil.Rows(3).Cells(1).Paragraphs(0).InsertText(String.Format("{0:0.0}", Design.InputData.GMb), True)
            tablesoil.Rows(3).Cells(2).Paragraphs(0).InsertText(String.Format("{0:0.0}", Design.InputData.Cb), True)

            tablesoil.Rows(1).Cells(3).Paragraphs(0).InsertText(String.Format("{0:0.0}", Design.InputData.oPir), True)
            tablesoil.Rows(2).Cells(3).Paragraphs(0).InsertText(String.Format("{0:0.0}", Design.InputData.oPif), True)
            tablesoil.Rows(3).Cells(3).Paragraphs(0).InsertText(String.Format("{0:0.0}", Design.InputData.oPib), True)


            ' 5. 설계자 입력 값에 따른 설계조건 체크
            '//////////////////////////////////////////////////////////////////////////////////////////////////

            Dim table52 As Table = document.Tables(tableNum)
            tableNum += 1
            ' Copies the length of the first internal result into the inputs for display in row 6.
            ' An empty Internal list makes this index fail.
            Design.InputData.GridLength = Design.Result.Internal(0).Length

            table52.Rows(1).Cells(1).Paragraphs(0).InsertText(String.Format("{0:0.0}", Design.InputData.FSsl), True)
            table52.Rows(2).Cells(1).Paragraphs(0).InsertText(String.Format("{0:0.0}", Design.InputData.FSot), True)
            table52.Rows(3).Cells(1).Paragraphs(0).InsertText(String.Format("{0:0.0}", Design.InputData.FSbr), True)
            table52.Rows(4).Cells(1).Paragraphs(0).InsertText(String.Format("{0:0.0}", Design.InputData.FSuc), True)
            ' Row 5 is not written here; rows 1–4 and 6 are filled.
            table52.Rows(6).Cells(1).Paragraphs(0).InsertText(String.Format("{0:0.0}", Design.InputData.StartGridLenth), True)

            table52.Rows(1).Cells(4).Paragraphs(0).InsertText(String.Format("{0:0.0}", Design.InputData.FSbc), True)
            ' Shown as the reciprocal of NE. A zero NE gives an infinity text rather than an
            ' exception, because the division is done in Double.
            table52.Rows(2).Cells(4).Paragraphs(0).InsertText(String.Format("{0:0.000}", 1 / CDbl(Design.InputData.NE)), True)
            table52.Rows(3).Cells(4).Paragraphs(0).InsertText(String.Format("{0:0.0}", Design.InputData.FSpo), True)
            table52.Rows(4).Cells(4).Paragraphs(0).InsertText(String.Format("{0:0.0}", Design.InputData.Le), True)
            ' Two decimals here, unlike the one-decimal values around it, for example 7.456
            ' becomes "7.46".
            table52.Rows(6).Cells(4).Paragraphs(0).InsertText(String.Format("{0:0.00}", Design.InputData.GridLength), True)

            ' Seismic is compared with 1 here and with 0 at table53, so a value other than 0 or 1
            ' fills neither seismic column and also keeps table53 unfilled.
            If Design.InputData.seismic = 1 Then
                ' Writes the header text into columns 2 and 5 of row 0 before the seismic values
                ' go below them.
                table52.Rows(0).Cells(2).Paragraphs(0).InsertText("지진시", True)
                table52.Rows(0).Cells(5).Paragraphs(0).InsertText("지진시", True)
                table52.Rows(1).Cells(2).Paragraphs(0).InsertText(String.Format("{0:0.0}", Design.InputData.FSslsm), True)
                table52.Rows(2).Cells(2).Paragraphs(0).InsertText(String.Format("{0:0.0}", Design.InputData.FSotsm), True)
                table52.Rows(3).Cells(2).Paragraphs(0).InsertText(String.Format("{0:0.0}", Design.InputData.FSbrsm), True)
                table52.Rows(1).Cells(5).Paragraphs(0).InsertText(String.Format("{0:0.0}", Design.InputData.FSbcsm), True)
                ' Same reciprocal as the static column, taken from NEsm.
                table52.Rows(2).Cells(5).Paragraphs(0).InsertText(String.Format("{0:0.000}", 1 / CDbl(Design.InputData.NEsm)), True)
                table52.Rows(3).Cells(5).Paragraphs(0).InsertText(String.Format("{0:0.0}", Design.InputData.FSposm), True)
            End If

            If Design.InputData.StripSpecify = False And Design.InputData.FootingSpecify = False Then
                ' Adds a break after table52 only when the footing table was removed and the wall
                ' is both two-part and seismic.
                If Design.InputData.bSuperWall = True And Design.InputData.seismic = 1 Then table52.InsertPageBreakAfterSelf()
            End If

            'Table53
            Dim table53 As Table = document.Tables(tableNum)
            ' Without seismic input the table is removed after a page break is placed after it, so
            ' the break stays in the document while the table goes.
            If Design.InputData.seismic = 0 Then
                table53.InsertPageBreakAfterSelf()
                table53.Remove()
                ' Replaces the heading text everywhere in the document, not just near this table.
                document.ReplaceText("6. 지진시 설계 안전율", "6. 지진시 설계 안전율 미적용")
            Else
                table53.Rows(0).Cells(1).Paragraphs(0).InsertText(String.Format("{0:0.0}", Design.InputData.A), True)

                ' Replaces the sample literal in the template cell with the computed value rounded
                ' to three places; row 0 receives A through InsertText instead.
                table53.Rows(1).Cells(0).Paragraphs(0).ReplaceText("0.135", Round(Design.Result.SeismicExternal.Am, 3))
                table53.Rows(1).Cells(1).Paragraphs(0).ReplaceText("0.135", Round(Design.Result.SeismicExternal.Am, 3))
                ' Advances only when table53 is kept; after a removal, table6 sits at the same
                ' index.
                tableNum += 1
            End If

            ' Table 6
            '//////////////////////////////////////////////////////////////////////////////////////////////////
            Dim table6 As Table = document.Tables(tableNum)
            tableNum += 1

            ' Brick dimensions use three decimals, for example 0.4 becomes "0.400".
            table6.Rows(0).Cells(1).Paragraphs(0).InsertText(String.Format("{0:0.000}", Design.InputData.Brick.standard.Weight), True)
            table6.Rows(0).Cells(3).Paragraphs(0).InsertText(String.Format("{0:0.000}", Design.InputData.Brick.standard.Width), True)
            table6.Rows(1).Cells(1).Paragraphs(0).InsertText(String.Format("{0:0.000}", Design.InputData.Brick.standard.Height), True)
            table6.Rows(1).Cells(3).Paragraphs(0).InsertText(String.Format("{0:0.000}", Design.InputData.Brick.standard.Length), True)

            ' Table 7
            '//////////////////////////////////////////////////////////////////////////////////////////////////
            Dim table7 As Table = document.Tables(tableNum)
            ' col is incremented before use, so grid n (counted from 1) fills column n and column
            ' 0 is not written.
            col = 0
            For Each b As GridData In Design.InputData.GridData
                col += 1
                table7.Rows(0).Cells(col).Paragraphs(0).InsertText(b.GridName, True)

                table7.Rows(1).Cells(col).Paragraphs(0).InsertText(Round(b.T, 2).ToString, True)
                table7.Rows(2).Cells(col).Paragraphs(0).InsertText(Round(b.RFd, 3).ToString, True)
                table7.Rows(3).Cells(col).Paragraphs(0).InsertText(Round(b.RFid, 3).ToString, True)
                table7.Rows(4).Cells(col).Paragraphs(0).InsertText(Round(b.RFcr, 3).ToString, True)
                ' With ReinforcementType 0 row 5 gets a fixed "1.0"; otherwise it gets each grid's
                ' b rounded to three places.
                If Design.InputData.ReinforcementType = 0 Then
                    table7.Rows(5).Cells(col).Paragraphs(0).InsertText("1.0", True)
                Else
                    table7.Rows(5).Cells(col).Paragraphs(0).InsertText(Round(b.b, 3).ToString, True)
                End If
                table7.Rows(6).Cells(col).Paragraphs(0).InsertText(Round(b.FrictionAngle, 3).ToString, True)
                table7.Rows(7).Cells(col).Paragraphs(0).InsertText(Round(b.Ci, 3).ToString, True)
                table7.Rows(8).Cells(col).Paragraphs(0).InsertText(Round(b.a, 4).ToString, True)
            Next

            ' The template has six grid columns; those beyond the grid count get their borders set
            ' to none in white, so unused columns do not appear. With 4 grids, columns 5 and 6 are
            ' treated.
            If Design.InputData.GridData.Count < 6 Then
                For i As Integer = Design.InputData.GridData.Count + 1 To 6
                    ' One Border object is reused for all sides of all cells in this column.
                    Dim myBorder As New Border(Novacode.BorderStyle.Tcbs_none, Novacode.BorderSize.one, 0, System.Drawing.Color.White)

                    For k As Integer = 0 To 8
                        table7.Rows(k).Cells(i).SetBorder(Novacode.TableCellBorderType.Top, myBorder)
                        table7.Rows(k).Cells(i).SetBorder(Novacode.TableCellBorderType.Bottom, myBorder)
                        table7.Rows(k).Cells(i).SetBorder(Novacode.TableCellBorderType.Left, myBorder)

                        ' Every i in this loop exceeds the grid count, so each of these cells also
                        ' loses its right border.
                        If i > Design.InputData.GridData.Count Then
                            table7.Rows(k).Cells(i).SetBorder(Novacode.TableCellBorderType.Right, myBorder)
                        End If
                    Next k
                Next
            End If
            If Design.InputData.ReinforcementType = 1 Then
                ' The placeholder becomes the spacing text only for ReinforcementType 1; for any
                ' other type it is replaced with an empty string.
                document.ReplaceText("<<띠형 보강재 수평 포설간격 >>", "띠형 보강재 수평 포설간격 : " & Design.InputData.HorizentalSpace.ToString & "m")
            Else
                document.ReplaceText("<<띠형 보강재 수평 포설간격 >>", "")
            End If
            ' Advances past table7 only after the placeholder replacement, which acts on the whole
            ' document and does not use the counter.
            tableNum += 1

            'Table 
            '//////////////////////////////////////////////////////////////////////////////////////////////////
            col = 0
            ' Row 0 uses one cell per grid, while rows 1–3 use two cells per grid: the grid at col
            ' 2 has its name in row 0 cell 2 and its values in cells 4 and 5.
            Dim tableGridCRu6 As Table = document.Tables(tableNum)
            For Each b As GridData In Design.InputData.GridData
                tableGridCRu6.Rows(0).Cells(col).Paragraphs(0).InsertText(b.GridName, True)

                tableGridCRu6.Rows(1).Cells(2 * col).Paragraphs(0).InsertText("σ", True)
                tableGridCRu6.Rows(1).Cells(2 * col + 1).Paragraphs(0).InsertText("CRu", True)

                ' Row 2 holds the first sigma/CRu pair and row 3 the second, each rounded to two
                ' places.
                tableGridCRu6.Rows(2).Cells(2 * col).Paragraphs(0).InsertText(Round(b.SigmaCRu0, 2).ToString, True)
                tableGridCRu6.Rows(3).Cells(2 * col).Paragraphs(0).InsertText(Round(b.SigmaCRu1, 2).ToString, True)

                tableGridCRu6.Rows(2).Cells(2 * col + 1).Paragraphs(0).InsertText(Round(b.CRu0, 2).ToString, True)
                tableGridCRu6.Rows(3).Cells(2 * col + 1).Paragraphs(0).InsertText(Round(b.CRu1, 2).ToString, True)

                col = col + 1
            Next

            ' Here i counts from 0, from the grid count up to 5, so with 4 grids the row 0 cells 4
            ' and 5 and the row 1–3 cells 8–11 are treated.
            If Design.InputData.GridData.Count < 6 Then
                For i As Integer = Design.InputData.GridData.Count To 5
                    Dim myBorder As New Border(Novacode.BorderStyle.Tcbs_none, Novacode.BorderSize.one, 0, System.Drawing.Color.White)


                    tableGridCRu6.Rows(0).Cells(i).SetBorder(Novacode.TableCellBorderType.Top, myBorder)
                    tableGridCRu6.Rows(0).Cells(i).SetBorder(Novacode.TableCellBorderType.Bottom, myBorder)
                    tableGridCRu6.Rows(0).Cells(i).SetBorder(Novacode.TableCellBorderType.Left, myBorder)

                    ' The first unused column keeps its right border; later ones lose it too, for
                    ' example with 4 grids cell 4 keeps it and cell 5 loses it.
                    If i - Design.InputData.GridData.Count > 0 Then
                        tableGridCRu6.Rows(0).Cells(i).SetBorder(Novacode.TableCellBorderType.Right, myBorder)
                    End If

                    For k = 1 To 3
                        tableGridCRu6.Rows(k).Cells(2 * i).SetBorder(Novacode.TableCellBorderType.Top, myBorder)
                        tableGridCRu6.Rows(k).Cells(2 * i).SetBorder(Novacode.TableCellBorderType.Bottom, myBorder)
                        tableGridCRu6.Rows(k).Cells(2 * i).SetBorder(Novacode.TableCellBorderType.Left, myBorder)
                        If i - Design.InputData.GridData.Count > 0 Then
                            tableGridCRu6.Rows(k).Cells(2 * i).SetBorder(Novacode.TableCellBorderType.Right, myBorder)
                        End If

                        tableGridCRu6.Rows(k).Cells(2 * i + 1).SetBorder(Novacode.TableCellBorderType.Top, myBorder)
                        ' The second cell of each unused pair always loses its right border,
                        ' whatever the position check below finds.
                        tableGridCRu6.Rows(k).Cells(2 * i + 1).SetBorder(Novacode.TableCellBorderType.Right, myBorder)
                        tableGridCRu6.Rows(k).Cells(2 * i + 1).SetBorder(Novacode.TableCellBorderType.Bottom, myBorder)
                        tableGridCRu6.Rows(k).Cells(2 * i + 1).SetBorder(Novacode.TableCellBorderType.Left, myBorder)
                        If i - Design.InputData.GridData.Count > 0 Then
                            tableGridCRu6.Rows(k).Cells(2 * i + 1).SetBorder(Novacode.TableCellBorderType.Right, myBorder)
                        End If
                    Next

                Next
            End If
            ' Advances past the CRu table whether or not borders were changed.
            tableNum += 1
            'Table
            '//////////////////////////////////////////////////////////////////////////////////////////////////
            col = 0
            ' Same layout and border treatment as the CRu table, filled from the CRs values of
            ' each grid.
            Dim tablegridCRs7 As Table = document.Tables(tableNum)
            For Each b As GridData In Design.InputData.GridData
                tablegridCRs7.Rows(0).Cells(col).Paragraphs(0).InsertText(b.GridName, True)

                tablegridCRs7.Rows(1).Cells(2 * col).Paragraphs(0).InsertText("σ", True)
                tablegridCRs7.Rows(1).Cells(2 * col + 1).Paragraphs(0).InsertText("CRs", True)

                tablegridCRs7.Rows(2).Cells(2 * col).Paragraphs(0).InsertText(Round(b.SigmaCRs0, 2).ToString, True)
                tablegridCRs7.Rows(3).Cells(2 * col).Paragraphs(0).InsertText(Round(b.SigmaCRs1, 2).ToString, True)

                tablegridCRs7.Rows(2).Cells(2 * col + 1).Paragraphs(0).InsertText(Round(b.CRs0, 2).ToString, True)
                tablegridCRs7.Rows(3).Cells(2 * col + 1).Paragraphs(0).InsertText(Round(b.CRs1, 2).ToString, True)

                col = col + 1
            Next
            ' With 3 grids, i runs 3 to 5, clearing row 0 cells 3–5 and row 1–3 cells 6–11.
            If Design.InputData.GridData.Count < 6 Then
                For i As Integer = Design.InputData.GridData.Count To 5
                    Dim myBorder As New Border(Novacode.BorderStyle.Tcbs_none, Novacode.BorderSize.one, 0, System.Drawing.Color.White)


                    tablegridCRs7.Rows(0).Cells(i).SetBorder(Novacode.TableCellBorderType.Top, myBorder)
                    tablegridCRs7.Rows(0).Cells(i).SetBorder(Novacode.TableCellBorderType.Bottom, myBorder)
                    tablegridCRs7.Rows(0).Cells(i).SetBorder(Novacode.TableCellBorderType.Left, myBorder)

                    If i - Design.InputData.GridData.Count > 0 Then
                        tablegridCRs7.Rows(0).Cells(i).SetBorder(Novacode.TableCellBorderType.Right, myBorder)
                    End If

                    For k = 1 To 3
                        tablegridCRs7.Rows(k).Cells(2 * i).SetBorder(Novacode.TableCellBorderType.Top, myBorder)
                        tablegridCRs7.Rows(k).Cells(2 * i).SetBorder(Novacode.TableCellBorderType.Bottom, myBorder)
                        tablegridCRs7.Rows(k).Cells(2 * i).SetBorder(Novacode.TableCellBorderType.Left, myBorder)
                        If i - Design.InputData.GridData.Count > 0 Then
                            tablegridCRs7.Rows(k).Cells(2 * i).SetBorder(Novacode.TableCellBorderType.Right, myBorder)
                        End If

                        tablegridCRs7.Rows(k).Cells(2 * i + 1).SetBorder(Novacode.TableCellBorderType.Top, myBorder)
                        tablegridCRs7.Rows(k).Cells(2 * i + 1).SetBorder(Novacode.TableCellBorderType.Right, myBorder)
                        tablegridCRs7.Rows(k).Cells(2 * i + 1).SetBorder(Novacode.TableCellBorderType.Bottom, myBorder)
                        tablegridCRs7.Rows(k).Cells(2 * i + 1).SetBorder(Novacode.TableCellBorderType.Left, myBorder)
                        If i - Design.InputData.GridData.Count > 0 Then
                            tablegridCRs7.Rows(k).Cells(2 * i + 1).SetBorder(Novacode.TableCellBorderType.Right, myBorder)
                        End If
                    Next

                Next
            End If
            tableNum += 1
            '////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            'Table
            '////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            col = 1
            ' This table receives no values; it is looked up only to place a page break after it
            ' for a two-part seismic wall.
            Dim tableFacing8 As Table = document.Tables(tableNum)

            If Design.InputData.bSuperWall = True And Design.InputData.seismic = 1 Then tableFacing8.InsertPageBreakAfterSelf()

            tableNum += 1
            col = 1
            ' col starts at 1 because column 0 of this table is not written; grid values fill
            ' columns 1 onward.
            Dim tableGridFACIA4 As Table = document.Tables(tableNum)

            For Each b As GridData In Design.InputData.GridData
                ' Processes pending Windows Forms messages between grids so the interface keeps
                ' responding during a long report.
                System.Windows.Forms.Application.DoEvents()
                tableGridFACIA4.Rows(0).Cells(col).Paragraphs(0).InsertText(b.GridName, True)
                tableGridFACIA4.Rows(1).Cells(col).Paragraphs(0).InsertText(Round(b.FACIARFd, 3).ToString, True)
                tableGridFACIA4.Rows(2).Cells(col).Paragraphs(0).InsertText(Round(b.FACIARFcr, 3).ToString, True)
                tableGridFACIA4.Rows(3).Cells(col).Paragraphs(0).InsertText(Round(b.FACIABreak, 3).ToString, True)
                tableGridFACIA4.Rows(4).Cells(col).Paragraphs(0).InsertText(Round(b.FACIAPullout, 3).ToString, True)
                col = col + 1
            Next

            ' Uses 1-based columns like table7, so with 5 grids only column 6 is treated, and it
            ' also loses its right border because 6 exceeds 5.
            If Design.InputData.GridData.Count < 6 Then
                For i As Integer = Design.InputData.GridData.Count + 1 To 6
                    System.Windows.Forms.Application.DoEvents()
                    Dim myBorder As New Border(Novacode.BorderStyle.Tcbs_none, Novacode.BorderSize.one, 0, System.Drawing.Color.White)


                    For k = 0 To 4
                        tableGridFACIA4.Rows(k).Cells(i).SetBorder(Novacode.TableCellBorderType.Top, myBorder)
                        tableGridFACIA4.Rows(k).Cells(i).SetBorder(Novacode.TableCellBorderType.Bottom, myBorder)
                        tableGridFACIA4.Rows(k).Cells(i).SetBorder(Novacode.TableCellBorderType.Left, myBorder)
                        If i - Design.InputData.GridData.Count > 0 Then
                            tableGridFACIA4.Rows(k).Cells(i).SetBorder(Novacode.TableCellBorderType.Right, myBorder)
                        End If
                    Next

                Next
            End If


            ' Advances past the facing table whether or not any borders were changed.
            tableNum += 1

            '//////////////////////////////////////////////////////////////////////////////////////////////////
            'Table
            '///////////////////////////////////////////////////////////////////////////////////////
            Dim tableAnchor As Table = document.Tables(tableNum)
            ' Only the anchor template is filled here; when Anchor is False the counter stays, so
            ' tableExternal1 is read from this same position.
            If Design.InputData.Anchor = True Then
                tableAnchor.Rows(1).Cells(1).Paragraphs(0).InsertText(Design.InputData.AnchorBa.ToString, True)
                tableAnchor.Rows(1).Cells(3).Paragraphs(0).InsertText(Design.InputData.AnchorHa.ToString, True)
                tableAnchor.Rows(1).Cells(5).Paragraphs(0).InsertText(Design.InputData.AnchorBear.ToString, True)
                ' The counter is advanced before the page break is added after the anchor table.
                tableNum += 1
                tableAnchor.InsertPageBreakAfterSelf()
            Else

            End If

            ' Table1
            '/////////////////////////////////////////////////////////////////////////////////////////////////////
            Dim tableExternal1 As Table = document.Tables(tableNum)
            tableNum += 1
            ' Earth pressure coefficients keep four decimals, for example 0.33333 becomes
            ' "0.3333".
            tableExternal1.Rows(1).Cells(1).Paragraphs(0).InsertText(Round(Design.Result.External.Ka_external, 4).ToString, True)
            tableExternal1.Rows(2).Cells(1).Paragraphs(0).InsertText(Round(Design.Result.External.Ka_internal, 4).ToString, True)
            If Design.InputData.seismic = 1 Then
                ' Seismic values replace the template's N/A text in column 3 instead of being
                ' appended, so the cells show the value rather than both.
                tableExternal1.Rows(1).Cells(3).Paragraphs(0).ReplaceText("N/A", Round(Design.Result.External.Kae, 4))
                tableExternal1.Rows(2).Cells(3).Paragraphs(0).ReplaceText("N/A", Round(Design.Result.External.Ka_external, 4))
                ' Row 3 shows the seismic increment Kae minus Ka_external, for example 0.45 − 0.30
                ' = 0.15.
                Dim HOW As Double = CDbl(Design.Result.External.Kae) - Design.Result.External.Ka_external
                tableExternal1.Rows(3).Cells(3).Paragraphs(0).ReplaceText("N/A", Round(HOW, 4))

            End If

            ' Table1
            '/////////////////////////////////////////////////////////////////////////////////////////////////////
            Dim tableExternal2 As Table = document.Tables(tableNum)
            tableNum += 1
            ' Static bearing results fill column 1 with three decimals; the seismic column keeps
            ' its N/A text unless seismic is 1.
            tableExternal2.Rows(1).Cells(1).Paragraphs(0).InsertText(Round(Design.Result.External.qult, 3).ToString, True)
            tableExternal2.Rows(2).Cells(1).Paragraphs(0).InsertText(Round(Design.Result.External.meyerhof, 3).ToString, True)
            tableExternal2.Rows(3).Cells(1).Paragraphs(0).InsertText(Round(Design.Result.External.Eccentricity, 3).ToString, True)
            tableExternal2.Rows(4).Cells(1).Paragraphs(0).InsertText(Round(Design.Result.External.EccentricityeL, 3).ToString, True)
            tableExternal2.Rows(5).Cells(1).Paragraphs(0).InsertText(Round(Design.Result.External.GridLength, 3).ToString, True)
            tableExternal2.Rows(6).Cells(1).Paragraphs(0).InsertText(Round(Design.Result.External.BearingFS, 3).ToString, True)
            tableExternal2.Rows(7).Cells(1).Paragraphs(0).InsertText(Round(Design.Result.External.Nc, 3).ToString, True)
            tableExternal2.Rows(8).Cells(1).Paragraphs(0).InsertText(Round(Design.Result.External.Nr, 3).ToString, True)

            If Design.InputData.seismic = 1 Then
                tableExternal2.Rows(1).Cells(2).Paragraphs(0).ReplaceText("N/A", Round(Design.Result.SeismicExternal.qult, 3).ToString)
                tableExternal2.Rows(2).Cells(2).Paragraphs(0).ReplaceText("N/A", Round(Design.Result.SeismicExternal.meyerhof, 3).ToString)
                tableExternal2.Rows(3).Cells(2).Paragraphs(0).ReplaceText("N/A", Round(Design.Result.SeismicExternal.Eccentricity, 3).ToString)
                tableExternal2.Rows(4).Cells(2).Paragraphs(0).ReplaceText("N/A", Round(Design.Result.SeismicExternal.EccentricityeL, 3).ToString)
                tableExternal2.Rows(5).Cells(2).Paragraphs(0).ReplaceText("N/A", Round(Design.Result.SeismicExternal.GridLength, 3).ToString)
                tableExternal2.Rows(6).Cells(2).Paragraphs(0).ReplaceText("N/A", Round(Design.Result.SeismicExternal.BearingFS, 3).ToString)
                tableExternal2.Rows(7).Cells(2).Paragraphs(0).ReplaceText("N/A", Round(Design.Result.SeismicExternal.Nc, 3).ToString)
                tableExternal2.Rows(8).Cells(2).Paragraphs(0).ReplaceText("N/A", Round(Design.Result.SeismicExternal.Nr, 3).ToString)
                ' The whole placeholder paragraph is replaced with both safety factors at one
                ' decimal, for example 2.5 and 2.0 become "2.5" and "2.0".
                document.ReplaceText("<<지지력 설계 안전율 : 평상시 2.500 , 지진시 N/A>>", "설계 안전율 : 평상시 " & String.Format("{0:0.0}", Design.InputData.FSbc) & "    지진시 " & String.Format("{0:0.0}", Design.InputData.FSbcsm))
            Else
                document.ReplaceText("<<지지력 설계 안전율 : 평상시 2.500 , 지진시 N/A>>", "설계 안전율 : 평상시 " & String.Format("{0:0.0}", Design.InputData.FSbc))
            End If

            ' Table1
            '/////////////////////////////////////////////////////////////////////////////////////////////////////
            Dim tableExternal3 As Table = document.Tables(tableNum)
            tableNum += 1
            ' The wall drawing object is given the same design before PicResultGridDraw(1) runs,
            ' and that call comes before the bitmap file is added below.
            Dim Drawing As New DrawWall
            Drawing.Design = Design
            Drawing.PicResultGridDraw(1)
            ' The bitmap is read from a fixed file name in the Forms folder, and AddImage must
            ' find it there.
            Dim img As Novacode.Image = document.AddImage(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Brivevel\AutoWall\Forms\ee3.bmp")

            ' Create a picture from the image.
            Dim p As Picture = img.CreatePicture()

            ' The picture is appended to the first cell, and the page break then follows the
            ' table.
            tableExternal3.Rows(0).Cells(0).Paragraphs(0).AppendPicture(p)
            tableExternal3.InsertPageBreakAfterSelf()

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            If Design.InputData.seismic = 0 Then
                ' O.K only when the required factor is strictly below the computed one, so FSsl
                ' 1.5 against a computed 1.5 gives N.G.
                document.ReplaceText("<<활동O.K>>", IIf(Design.InputData.FSsl < Design.Result.External.SlidingFS, "O.K", "N.G"))
                document.ReplaceText("<<전도O.K>>", IIf(Design.InputData.FSot < Design.Result.External.OverturningFS, "O.K", "N.G"))
                document.ReplaceText("<<지지력O.K>>", IIf(Design.InputData.FSbc < Design.Result.External.BearingFS, "O.K", "N.G"))
            Else
                ' With seismic input the same three placeholders are judged against the seismic
                ' factors and results.
                document.ReplaceText("<<활동O.K>>", IIf(Design.InputData.FSslsm < Design.Result.SeismicExternal.SlidingFS, "O.K", "N.G"))
                document.ReplaceText("<<전도O.K>>", IIf(Design.InputData.FSotsm < Design.Result.SeismicExternal.OverturningFS, "O.K", "N.G"))
                document.ReplaceText("<<지지력O.K>>", IIf(Design.InputData.FSbcsm < Design.Result.SeismicExternal.BearingFS, "O.K", "N.G"))
            End If

            'Table
            '////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            Dim tableInternal1 As Table = document.Tables(tableNum)
            ' Appends one row per internal result, in list order, below the template's existing
            ' rows.
            For Each b As Internal In Design.Result.Internal
                System.Windows.Forms.Application.DoEvents()
                Dim row1 As Row = tableInternal1.InsertRow
                row1.Cells(0).Paragraphs(0).InsertText(b.No.ToString, True)
                row1.Cells(1).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.GridH), True)
                row1.Cells(2).Paragraphs(0).InsertText(Round((b.Length), 3).ToString, True)
                row1.Cells(3).Paragraphs(0).InsertText(b.GridName, True)
                row1.Cells(4).Paragraphs(0).InsertText(Round((b.T0), 3).ToString, True)
                row1.Cells(5).Paragraphs(0).InsertText(Round((b.Strength), 3).ToString, True)
                ' Pullout divided by Tmax as a Double, for example 30 / 12 = 2.5; a zero Tmax
                ' gives an infinity or NaN text and does not raise an exception.
                row1.Cells(6).Paragraphs(0).InsertText(Round((b.Pullout / CDbl(b.Tmax)), 3).ToString, True)
                row1.Cells(7).Paragraphs(0).InsertText(Round((b.sliding), 3).ToString, True)
                row1.Cells(8).Paragraphs(0).InsertText(Round((b.Eccntricity), 4).ToString, True)
            Next


            tableNum += 1
            ' Starts the page-break tally with the rows just added to the first internal table.
            InternalRows = Design.Result.Internal.Count

            'Table
            '////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            Dim tableInternal2 As Table = document.Tables(tableNum)
            For Each b As Internal In Design.Result.Internal
                System.Windows.Forms.Application.DoEvents()
                Dim row1 As Row = tableInternal2.InsertRow
                row1.Cells(0).Paragraphs(0).InsertText(b.No.ToString, True)
                row1.Cells(1).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.GridH), True)
                row1.Cells(2).Paragraphs(0).InsertText(Round((b.Length), 3).ToString, True)
                row1.Cells(3).Paragraphs(0).InsertText(b.GridName, True)
                ' Only the sliding value is formatted; the extra argument is never referenced by
                ' the format string.
                row1.Cells(4).Paragraphs(0).InsertText(String.Format("{0:0.000}", b.sliding, 3), True)
            Next

            If Design.InputData.seismic = 1 Then
                col = 0
                For Each b As Internal In Design.Result.SeismicInternal
                    System.Windows.Forms.Application.DoEvents()
                    col += 1
                    ' Seismic values are matched to rows by position: the n-th seismic result goes
                    ' to row n, column 5, next to the n-th static row, not matched by No.
                    tableInternal2.Rows(col).Cells(5).Paragraphs(0).InsertText(String.Format("{0:0.000}", b.sliding), True)
                Next
                ' FSsl and FSslsm are joined with their default text form, so 2.5 shows as "2.5"
                ' and 2 as "2", unlike the formatted values elsewhere.
                document.ReplaceText("<<활동 설계 안전율 : 평상시 2.500 , 지진시 N/A>>", "설계 안전율 : 평상시 " & Design.InputData.FSsl & "    지진시 " & Design.InputData.FSslsm)
                document.ReplaceText("<<활동 보강토체 저면에서 결과 :  FS 평상시 = 2.500  FS 지진시 = N/A>>", "보강토체 저면에서 결과 :  FS-평상시 = " & Round(Design.Result.External.SlidingFS, 3) & "  FS-지진시 = " & Round(Design.Result.SeismicExternal.SlidingFS, 3))
            Else
                document.ReplaceText("<<활동 설계 안전율 : 평상시 2.500 , 지진시 N/A>>", "설계 안전율 : 평상시 " & Design.InputData.FSsl)
                document.ReplaceText("<<활동 보강토체 저면에서 결과 :  FS 평상시 = 2.500  FS 지진시 = N/A>>", "보강토체 저면에서 결과 :  FS-평상시 = " & Round(Design.Result.External.SlidingFS, 3))
            End If

            If InternalRows > 27 Then
                tableInternal2.InsertPageBreakAfterSelf()
                InternalRows = 0
            Else
                InternalRows = InternalRows + Design.Result.Internal.Count
            End If

            tableNum += 1

            'Table
            '////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            Dim tableInternal3 As Table = document.Tables(tableNum)
            For Each b As Internal In Design.Result.Internal
                System.Windows.Forms.Application.DoEvents()
                Dim row1 As Row = tableInternal3.InsertRow
                row1.Cells(0).Paragraphs(0).InsertText(b.No.ToString, True)
                row1.Cells(1).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.GridH), True)
                row1.Cells(2).Paragraphs(0).InsertText(Round((b.Length), 3).ToString, True)
                row1.Cells(3).Paragraphs(0).InsertText(b.GridName, True)
                ' Eccentricity keeps four decimals, for example 0.12345 becomes "0.1235" when
                ' rounded.
                row1.Cells(4).Paragraphs(0).InsertText(String.Format("{0:0.0000}", b.Eccntricity), True)
            Next
            If Design.InputData.seismic = 1 Then
                col = 0
                For Each b As Internal In Design.Result.SeismicInternal
                    System.Windows.Forms.Application.DoEvents()
                    col += 1
                    tableInternal3.Rows(col).Cells(5).Paragraphs(0).InsertText(String.Format("{0:0.0000}", b.Eccntricity), True)
                Next
                ' The FS values are concatenated in their default text form, as in the sliding
                ' section.
                document.ReplaceText("<<전도 설계 안전율 : 평상시 2.500 , 지진시 N/A >>", "전도 설계 안전율 : 평상시 " & Design.InputData.FSot & ", 지진시 " & Design.InputData.FSotsm)
                ' e/L values keep four decimals, while the overturning FS values are rounded to
                ' two places.
                Dim a As String = "보강토체 저면에서 결과 : e/L 평상시 = " & String.Format("{0:0.0000}", Design.Result.External.EccentricityFoundation) & "   e/L 지진시 = " & String.Format("{0:0.0000}", Design.Result.SeismicExternal.EccentricityFoundation)
                a = a & "   전도 FS-평상시 = " & Round(Design.Result.External.OverturningFS, 2) & "  전도 FS-지진시 = " & Round(Design.Result.SeismicExternal.OverturningFS, 2)
                document.ReplaceText("<<전도 보강토체 저면에서 결과 :  FS 평상시 = 2.500  FS 지진시 = N/A>>", a)
            Else
                document.ReplaceText("<<전도 설계 안전율 : 평상시 2.500 , 지진시 N/A >>", "전도 설계 안전율 : 평상시 " & Design.InputData.FSot)
                Dim a As String = "보강토체 저면에서 결과 : e/L 평상시 = " & String.Format("{0:0.0000}", Design.Result.External.EccentricityFoundation)
                a = a & "     전도 FS-평상시 = " & String.Format("{0:0.00}", Design.Result.External.OverturningFS)
                document.ReplaceText("<<전도 보강토체 저면에서 결과 :  FS 평상시 = 2.500  FS 지진시 = N/A>>", a)
            End If
            ' Continues the tally; with 10 results it reaches 30 and triggers the break after
            ' table3.
            InternalRows = InternalRows + Design.Result.Internal.Count
            If InternalRows > 27 Then
                tableInternal3.InsertPageBreakAfterSelf()
                InternalRows = 0
            Else
                InternalRows = InternalRows + Design.Result.Internal.Count
            End If
            tableNum += 1

            'Table
            '////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            Dim tableInternal4 As Table = document.Tables(tableNum)

            ' LiveLoadMethod 1 selects the first text; any other value selects the second.
            If Design.InputData.LiveLoadMethod = 1 Then
                FailureMode = "Tmax에 활하중 미포함"
            Else
                FailureMode = "Tmax에 활하중 포함"
            End If
            document.ReplaceText("<<파단 Tmax에 활하중 포함>>", FailureMode)

            For Each b As Internal In Design.Result.Internal
                System.Windows.Forms.Application.DoEvents()
                Dim row1 As Row = tableInternal4.InsertRow
                row1.Cells(0).Paragraphs(0).InsertText(b.No.ToString, True)
                row1.Cells(1).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.GridH), True)
                row1.Cells(2).Paragraphs(0).InsertText(Round((b.Length), 3).ToString, True)
                row1.Cells(3).Paragraphs(0).InsertText(b.GridName, True)
                row1.Cells(4).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.Td), True)
                row1.Cells(5).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.TmaxStrength), True)
                ' Cells 6 and 8 are left for the seismic pass, which fills them by row position.
                row1.Cells(7).Paragraphs(0).InsertText(String.Format("{0:0.000}", b.Strength), True)
            Next

            If Design.InputData.seismic = 1 Then
                col = 0
                For Each b As Internal In Design.Result.SeismicInternal
                    System.Windows.Forms.Application.DoEvents()
                    col += 1
                    tableInternal4.Rows(col).Cells(6).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.Tmd), True)

                    tableInternal4.Rows(col).Cells(8).Paragraphs(0).InsertText(Round((b.Strength), 3).ToString, True)
                Next
                document.ReplaceText("<<파단 설계 안전율 : 평상시 2.500 , 지진시 N/A>>", "파단 설계 안전율 : 평상시 " & String.Format("{0:0.0}", Design.InputData.FSbr) & " 지진시 " & String.Format("{0:0.0}", Design.InputData.FSbrsm))
            Else
                document.ReplaceText("<<파단 설계 안전율 : 평상시 2.500 , 지진시 N/A>>", "파단 설계 안전율 : 평상시 " & String.Format("{0:0.0}", Design.InputData.FSbr))
            End If
            InternalRows = InternalRows + Design.Result.Internal.Count
            If InternalRows > 27 Then
                tableInternal4.InsertPageBreakAfterSelf()
                InternalRows = 0
            Else
                InternalRows = InternalRows + Design.Result.Internal.Count
            End If

            tableNum += 1


            ' Table Pullout
            '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            Dim tableInternal5 As Table = document.Tables(tableNum)
            tableNum += 1

            ' Here only the value 0 selects the second text, whereas the rupture section tested
            ' for 1; for values 0 and 1 both sections show the same text.
            If Design.InputData.LiveLoadMethod = 0 Then
                FailureMode = "Tmax에 활하중 포함"
            Else
                FailureMode = "Tmax에 활하중 미포함"
            End If
            document.ReplaceText("<<인발 Tmax에 활하중 포함>>", FailureMode)

            For Each b As Internal In Design.Result.Internal
                System.Windows.Forms.Application.DoEvents()
                Dim row1 As Row = tableInternal5.InsertRow
                row1.Cells(0).Paragraphs(0).InsertText(b.No.ToString, True)
                row1.Cells(1).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.GridH), True)
                row1.Cells(2).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.GridCoverage), True)
                row1.Cells(3).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.TmaxPullout), True)
                row1.Cells(5).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.Le), True)
                row1.Cells(6).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.La), True)
                row1.Cells(7).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.Pullout), True)
                ' The same Pullout / Tmax ratio as in the first internal table, here with two
                ' decimals.
                row1.Cells(8).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.Pullout / CDbl(b.Tmax)), True)
            Next
            If Design.InputData.seismic = 1 Then
                col = 0
                For Each b As Internal In Design.Result.SeismicInternal
                    System.Windows.Forms.Application.DoEvents()
                    col += 1
                    ' Seismic values fill cells 4, 9 and 10 of the matching row by position.
                    tableInternal5.Rows(col).Cells(4).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.Tmd), True)
                    tableInternal5.Rows(col).Cells(9).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.Pullout), True)
                    tableInternal5.Rows(col).Cells(10).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.Pullout / CDbl(b.Tmax)), True)
                Next
                document.ReplaceText("<<인발 설계 안전율 : 평상시 2.500 , 지진시 N/A>>", "인발 설계 안전율 : 평상시 " & String.Format("{0:0.0}", Design.InputData.FSpo) & "  지진시 " & String.Format("{0:0.0}", Design.InputData.FSposm))
            Else
                document.ReplaceText("<<인발 설계 안전율 : 평상시 2.500 , 지진시 N/A>>", "인발 설계 안전율 : 평상시 " & String.Format("{0:0.0}", Design.InputData.FSpo))
            End If
            InternalRows = InternalRows + Design.Result.Internal.Count

            If InternalRows > 27 Then
                tableInternal5.InsertPageBreakAfterSelf()
                InternalRows = 0
            Else
                InternalRows = InternalRows + Design.Result.Internal.Count
            End If

            ' Method 1 fills one connection table; any other method fills a static connection
            ' table and a seismic one that may be removed.
            If Design.InputData.Method = 1 Then
                Dim tableInternal7 As Table = document.Tables(tableNum)
                tableNum += 1
                'Table
                '////////////////////////////////////////////////////////////////////////////////////////////////////////////////
                For Each b As Internal In Design.Result.Internal
                    System.Windows.Forms.Application.DoEvents()
                    Dim row1 As Row = tableInternal7.InsertRow
                    row1.Cells(0).Paragraphs(0).InsertText(b.No.ToString, True)
                    row1.Cells(1).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.GridH), True)
                    row1.Cells(2).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.Tultconn), True)
                    row1.Cells(3).Paragraphs(0).InsertText(Design.InputData.FScs.ToString, True)
                    ' Connection capacity divided by its safety factor, for example 50 / 2.5 =
                    ' 20.00; FScs is converted to Double first.
                    row1.Cells(4).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.Tultconn / CDbl(Design.InputData.FScs)), True)
                    row1.Cells(5).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.Td), True)
                    ' ConnTa and ConnFg are inserted as strings without formatting.
                    row1.Cells(6).Paragraphs(0).InsertText(b.ConnTa, True)
                    row1.Cells(7).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.Tmax), True)
                    row1.Cells(8).Paragraphs(0).InsertText(b.ConnFg, True)
                Next
            Else
                If Design.InputData.LiveLoadMethod = 1 Then
                    FailureMode = "Tmax에 활하중 미포함"
                Else
                    FailureMode = "Tmax에 활하중 포함"
                End If
                document.ReplaceText("<<연결부 Tmax에 활하중 포함1>>", FailureMode)
                ' The connection factors for the whole section come from the first grid, so
                ' GridData must hold at least one entry here.
                Dim firstGrid As GridData = Design.InputData.GridData(0)
                document.ReplaceText("<<연결부 평상시 설계 안전율 : 파단 2.500 , 인발 2.500>>", "연결부 평상시 설계 안전율 : 파단 " & Round(firstGrid.FACIABreak, 3).ToString & ",   인발 " & Round(firstGrid.FACIAPullout, 3).ToString)
                ' The counter is not advanced until this table's rows and page-break check are
                ' finished.
                Dim tableinternal = document.Tables(tableNum)

                '////////////////////////////////////////////////////////////////////////////////////////////////////////////////
                For Each b As Internal In Design.Result.Internal
                    System.Windows.Forms.Application.DoEvents()
                    Dim row1 As Row = tableinternal.InsertRow
                    row1.Cells(0).Paragraphs(0).InsertText(b.No.ToString, True)
                    row1.Cells(1).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.GridH), True)
                    row1.Cells(2).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.T0), True)
                    row1.Cells(3).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.CRu), True)
                    row1.Cells(4).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.CRs), True)
                    row1.Cells(5).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.TcBreak), True)
                    row1.Cells(6).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.Tcpullout), True)
                    row1.Cells(7).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.Td), True)
                    row1.Cells(8).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.cnnBreak), True)
                    row1.Cells(9).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.cnnPullout), True)
                    row1.Cells(10).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.cnnStrength), True)
                Next

                ' Same tally rule as the earlier internal tables, with a possible break after the
                ' connection table.
                InternalRows = InternalRows + Design.Result.Internal.Count
                If InternalRows > 27 Then
                    tableinternal.InsertPageBreakAfterSelf()
                    InternalRows = 0
                Else
                    InternalRows = InternalRows + Design.Result.Internal.Count
                End If
                tableNum += 1

                Dim seismictable = document.Tables(tableNum)
                If Design.InputData.seismic = 1 Then
                    ' Seismic connection factors are the first grid's static factors times 0.75,
                    ' for example 2.0 becomes 1.5.
                    FailureMode = "연결부 지진시 설계 안전율 : 파단 " & Round(firstGrid.FACIABreak * 0.75, 3).ToString & ",   인발 " & Round(firstGrid.FACIAPullout * 0.75, 3).ToString
                    document.ReplaceText("<<연결부 지진시 설계 안전율 : 파단 2.500 , 인발 2.500>>", FailureMode)

                    col = 0
                    For Each b As Internal In Design.Result.SeismicInternal
                        System.Windows.Forms.Application.DoEvents()
                        Dim row1 As Row = seismictable.InsertRow
                        row1.Cells(0).Paragraphs(0).InsertText(b.No.ToString, True)
                        row1.Cells(1).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.GridH), True)
                        row1.Cells(2).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.T0), True)
                        row1.Cells(3).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.CRu), True)
                        row1.Cells(4).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.CRs), True)
                        row1.Cells(5).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.TcBreak), True)
                        row1.Cells(6).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.Tcpullout), True)
                        row1.Cells(7).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.Td), True)
                        row1.Cells(8).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.cnnBreak), True)
                        row1.Cells(9).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.cnnPullout), True)
                        row1.Cells(10).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.cnnStrength), True)
                        col = col + 1
                    Next
                Else
                    ' Without seismic input the seismic placeholder is cleared and the table
                    ' removed, so the traffic table shifts to this index.
                    document.ReplaceText("<<연결부 지진시 설계 안전율 : 파단 2.500 , 인발 2.500>>", "")
                    seismictable.Remove()
                End If

            End If

            ' Steps past the seismic connection table kept in the non-Method-1 path; without
            ' seismic input the counter stays.
            If Design.InputData.seismic = 1 Then tableNum += 1
            Dim trafficTable = document.Tables(tableNum)
            ' With traffic loading the three placeholders get text chosen by the surcharge type;
            ' without it they are cleared and the table removed.
            If Design.InputData.TrafficFlag = True Then
                If Design.InputData.TrafficSurchargeType = 1 Then
                    FailureMode = "옹벽 상부 구조물 종류 : 방호벽"
                Else
                    FailureMode = "옹벽 상부 구조물 종류 : 가드레일이나 플라스틱폴대"
                End If
                document.ReplaceText("<<옹벽 상부 구조물 종류>>", FailureMode)
                ' The surcharge type sets both the structure text and the creep-factor text: type
                ' 1 picks the first option of each, any other value picks the second.
                If Design.InputData.TrafficSurchargeType = 1 Then
                    FailureMode = "보강재 크리프 계수 미적용"
                Else
                    FailureMode = "보강재 크리프 계수 적용"
                End If
                document.ReplaceText("<<보강재 크리프 계수 적용>>", FailureMode)

                ' Upper and lower surcharge forces are given with two decimals and the unit kN/m.
                FailureMode = "보강재 추가 수평력 : 상부보강재 추가 수평력 : " & String.Format("{0:0.00}", Design.InputData.TrafficUpperSurchargeBreak) & "kN/m,  하부보강재 추가 수평력 : " & String.Format("{0:0.00}", Design.InputData.TrafficlowerSurchargeBreak) & "kN/m"
                document.ReplaceText("<<보강재 추가 수평력>>", FailureMode)
                ' Internal is reversed before the loop and again after it, so the rows are taken
                ' from the end of the list and the list ends in its original order for later code.
                Design.Result.Internal.Reverse()
                Dim count = 0
                For Each b As Internal In Design.Result.Internal
                    System.Windows.Forms.Application.DoEvents()

                    Dim row1 As Row = trafficTable.InsertRow
                    row1.Cells(0).Paragraphs(0).InsertText(b.No.ToString, True)
                    row1.Cells(1).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.GridH), True)
                    row1.Cells(2).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.TmaxTrafficStrength), True)
                    row1.Cells(3).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.StrengthTraffic), True)
                    row1.Cells(4).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.TmaxTrafficPullout), True)
                    row1.Cells(5).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.PulloutTraffic), True)
                    row1.Cells(6).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.T0Traffic), True)
                    row1.Cells(7).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.cnnBreakTraffic), True)
                    row1.Cells(8).Paragraphs(0).InsertText(String.Format("{0:0.00}", b.cnnPulloutTraffic), True)
                    count += 1
                    ' Stops after two rows, so the traffic table holds at most two appended rows,
                    ' and fewer when Internal has fewer entries.
                    If count = 2 Then Exit For
                Next
                Design.Result.Internal.Reverse()
            Else
                ' Clears the section heading and the three traffic placeholders so no template
                ' text remains when the table is removed.
                document.ReplaceText("8. 차량충돌하중 검토결과", "")
                document.ReplaceText("<<옹벽 상부 구조물 종류>>", "")
                document.ReplaceText("<<보강재 크리프 계수 적용>>", "")
                document.ReplaceText("<<보강재 추가 수평력>>", "")
                trafficTable.Remove()
            End If

10000:
            Try
                ' The suffix test is case-sensitive, so "Result.DOCX" is saved as
                ' "Result.DOCX.docx", while any name containing ".docx" anywhere is used as given.
                If name.IndexOf(".docx") > -1 Then document.SaveAs(name) Else document.SaveAs(name & ".docx")

            Catch ex As Exception
                ' A failed save is shown in a message box and not raised again, so the caller gets
                ' no exception; failures before this point still propagate.
                MsgBox(ex.Message.ToString)
            End Try

        End Using
    End Sub

End Class
