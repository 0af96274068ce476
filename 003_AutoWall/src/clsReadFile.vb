' Reads reinforced-wall structural calculation results from several file formats, or from an
' in-memory design, into shared wall geometry values and into the per-wall layer arrays Typ, Bel
' and bl, with the layer count in mx(nn). The geometry values cover heights, batter, backslope
' angle and rise, embedment, surcharge and offsets. ReadStc is the entry point: iConWall selects
' both the reader and the file extension, and the wall number nn is passed through so each reader
' writes that wall's layers at indices 1 upward. Readers zero the geometry values before reading
' and scale lengths given in metres to millimetres, while GridPhaser splits space-separated table
' rows into tokens for the MSEW, strip and RTF readers. A False result marks a missing file,
' absent layer rows or a parse error, usually after a message box.
Imports ezLib.ezFunction

''' <summary>
''' All members are Shared and the class keeps no state of its own. Readers report through their
''' Boolean result and the shared wall variables and arrays, so a later read for the same nn
''' overwrites mx(nn) and every layer index it reaches.
''' </summary>
Public Class clsReadFile
    ''' <summary>
    ''' 구조계산 읽기
    ''' </summary>
    ''' <param name="nn">보강토 번호</param>
    ''' <param name="FileName">파일명</param>
    ''' <returns>결과반환</returns>
    Public Shared Function ReadStc(nn As Integer, FileName As String) As Boolean
        ' The full path is OptDir, a backslash, the name with only leading spaces removed, and an
        ' extension chosen by iConWall. For example " W1 " with iConWall 1 becomes "W1 .dat", and
        ' the result is whatever the chosen reader returns.
        Dim f_MagNo As String
        Dim fName As String
        Try
            ' Set before the Select, so an iConWall value outside 0 to 5 reads nothing and still
            ' returns True.
            ReadStc = True
            Select Case iConWall
                Case 1 'sr-wall style(dat파일 읽기)
                    f_MagNo = LTrim(FileName) & ".dat"
                    fName = OptDir & "\" & f_MagNo
                    ReadStc = ReadSRwall(nn, fName)

                Case 2 '미국식 ME방식
                    f_MagNo = LTrim(FileName) & ".txt"
                    fName = OptDir & "\" & f_MagNo
                    ReadStc = ReadMSEW(nn, fName)

                ' Case 0 hands the .xls path to ReadReco, which does not check that the file
                ' exists before passing it on.
                Case 0
                    f_MagNo = LTrim(FileName) & ".xls"
                    fName = OptDir & "\" & f_MagNo
                    '벽체해석 엑셀파일 읽기
                    ReadStc = ReadReco(nn, fName)
                Case 3
                    f_MagNo = LTrim(FileName) & ".rtf"
                    fName = OptDir & "\" & f_MagNo
                    ReadStc = ReadRTF(nn, fName)
                Case 4
                    f_MagNo = LTrim(FileName) & ".txt"
                    fName = OptDir & "\" & f_MagNo
                    ReadStc = ReadStrip(nn, fName)
                Case 5
                    ' Case 5 reads no file: FileName is ignored and the data come from the design
                    ' list entry for nn.
                    ReadStc = Read_AutoWallGrid(nn)
            End Select
        Catch ex As Exception
            ' Exceptions from a reader without its own handler, such as ReadMSEW, land here; the
            ' message names the wall number and file, and the result becomes False.
            MsgBox("구조계산 읽기에서 " & nn & "번" & FileName & "에서 " & ex.Message.ToString)
            ReadStc = False
        End Try
    End Function

    ''' <summary>
    ''' Reads a plain text layout of six numeric header lines (height, batter, backslope angle,
    ''' rise, slope offset, dead load). These are followed by repeating groups of three lines for
    ''' type, depth and length, ended by a line that is exactly "END".
    ''' </summary>
    Private Shared Function ReadGDT(nn As Integer, mg As String) As Boolean
        Dim fName As String
        Dim t_no As Integer
        Dim k As Integer
        Dim linX As String
        Try
            ReadGDT = False
            ' Every geometry value is zeroed before the existence check, so nothing from a
            ' previous wall survives a missing or short file.
            dWallH1 = 0
            dWallBatter1 = 0
            dWallSlope1 = 0
            dWallS1 = 0

            dWallH2 = 0
            dWallBatter2 = 0
            dWallSlope2 = 0
            dWallS2 = 0
            offsetSlope = 0
            deadLoadQ = 0
            ReadGDT = True
            fName = mg
            ReadGDT = True
            If Not IO.File.Exists(fName) Then
                MsgBox(fName & "파일이 없습니다")
                ReadGDT = False
                Exit Function
            End If
            Dim srf As IO.StreamReader = New IO.StreamReader(fName)
            Using (srf)
                t_no = 0
                ' Val keeps only the leading numeric part of a line, so a text line yields 0
                ' instead of raising an error.
                dWallH1 = Val(srf.ReadLine)
                dWallBatter1 = Val(srf.ReadLine)
                dWallSlope1 = Val(srf.ReadLine)
                dWallS1 = Val(srf.ReadLine)
                offsetSlope = Val(srf.ReadLine)
                deadLoadQ = Val(srf.ReadLine)

                k = 1
                ' The END test sits before each of the three reads, so a group cut off after its
                ' type or depth line leaves those entries written at index k. Such an incomplete
                ' group is not counted in t_no, and so not in mx(nn).
                Do
                    linX = srf.ReadLine
                    If linX = "END" Then Exit Do
                    Typ(nn, k) = linX

                    linX = srf.ReadLine
                    If linX = "END" Then Exit Do
                    Bel(nn, k) = linX

                    linX = srf.ReadLine
                    If linX = "END" Then Exit Do
                    bl(nn, k) = linX

                    t_no = t_no + 1
                    k = k + 1
                Loop
                ' Layers occupy indices 1 to mx(nn); only complete groups are counted.
                mx(nn) = t_no
                ' A file with headers but no group is reported and returns False, while the header
                ' values stay set.
                If t_no = 0 Then
                    MsgBox(fName & "그리드데이타가 없습니다")
                    ReadGDT = False
                End If
                srf.Close()
            End Using
        Catch ex As Exception
            MsgBox("구조계산 읽기에서 " & nn & "번" & mg & "에서 " & ex.Message.ToString)
            ReadGDT = False
        End Try
    End Function

    ''' <summary>
    ''' Clears the geometry values, then passes the path and wall number to clsJExcel and lets
    ''' Do_ReadExcelReco do the reading. The result is True unless that call throws.
    ''' </summary>
    Public Shared Function ReadReco(nn As Integer, file_name As String) As Boolean
        Try
            dWallH1 = 0
            dWallBatter1 = 0
            dWallSlope1 = 0
            dWallS1 = 0
            offsetSlope = 0
            deadLoadQ = 0
            ReadReco = True

            Dim jxl As New clsJExcel
            jxl.input = file_name
            jxl.station = nn
            jxl.Do_ReadExcelReco()

            ReadReco = True
        Catch ex As Exception
            MsgBox("구조계산 읽기에서 " & nn & "번" & file_name & "에서 " & ex.Message.ToString)
            ReadReco = False
        End Try
    End Function
    ''' <summary>sr-wall style(dat파일 읽기)
    ''' </summary>
    Public Shared Function ReadSRwall(nn As Integer, file_name As String) As Boolean
        ' SR-wall .dat files are read by position: temp holds the number of the record about to be
        ' read, and values come from fixed record numbers, so the file must keep that exact
        ' layout.
        Dim cat As String
        Dim temp As Integer
        Dim temp1 As String
        Dim temp2 As String
        Dim tempa As String
        Dim m1001 As Integer
        Dim row As Integer
        Dim huno As String
        Try
            dWallH1 = 0
            dWallBatter1 = 0
            dWallSlope1 = 0
            dWallS1 = 0
            offsetSlope = 0
            deadLoadQ = 0
            Err.Clear()
            ReadSRwall = True

            '파일의 유무를 점검
            Dim titleWall(2, 1) As Object
            If Not IO.File.Exists(file_name) Then
                MsgBox(file_name & "파일이 없습니다")
                ReadSRwall = False
                Exit Function
            End If
            Dim vb1 As Object
            Dim sr As IO.StreamReader = New IO.StreamReader(file_name)
            Using (sr)
                temp = 1
                ' Records 1 to 32 form the project header, and only record 17 is checked. It must
                ' end with a double quote; otherwise the note is taken to contain a line break and
                ' reading stops with False.
                Do While temp <= 32
                    If temp = 17 Then
                        'Project Data Sheet Note 확인항목1
                        '엔터값이 들어있는지 확인한다
                        cat = sr.ReadLine
                        cat = Right(cat, 1)
                        If InStr(1, cat, Chr(34)) = 0 Then
                            MsgBox(tempa & " Project Data Sheet Note에 엔터가 있습니다")
                            sr.Close()
                            ReadSRwall = False
                            Exit Function
                        End If
                    ElseIf temp = 28 Then
                        'Project Name to ID 
                        cat = sr.ReadLine
                        vb1 = Split(cat, ",")
                    ElseIf temp = 29 Then
                        'Design Option
                        cat = sr.ReadLine
                        vb1 = Split(cat, ",")
                    ElseIf temp = 30 Then
                        'Design Section Geometry
                        cat = sr.ReadLine
                        vb1 = Split(cat, ",")
                    Else
                        cat = sr.ReadLine
                        ' A record that is a lone double quote is followed by one extra read
                        ' without advancing temp, so such a quote line does not count as a record.
                        If cat = Chr(34) Then cat = sr.ReadLine
                    End If
                    temp = temp + 1
                Loop
                ' Records 33 to 59 are skipped; the next read is record 60.
                Do While temp <= 59
                    cat = sr.ReadLine
                    temp = temp + 1
                Loop
                '제품설정
                '첫줄에 엔터갑 확인1
                cat = sr.ReadLine
                ' Product name records are quoted text without spaces, and a space rejects the
                ' file before the quotes are trimmed.
                If InStr(1, cat, " ") > 0 Then
                    MsgBox(tempa & " " & cat & " " & "제품명에 공백이 있습니다")
                    sr.Close()
                    ReadSRwall = False
                    Exit Function
                End If
                ' Mid drops the first and last character, so a quoted ABC becomes ABC. A line
                ' shorter than two characters gives Mid a negative length, which raises an error
                ' caught by the handler.
                cat = Mid(cat, 2, Len(cat) - 2)
                vb1 = Split(cat, " ")
                ' With spaces already rejected the split yields one element, so the last element
                ' is the whole name.
                cat = vb1(UBound(vb1))
                titleWall(0, 0) = cat
                temp = temp + 1
                cat = sr.ReadLine
                ' The record after each product name holds its numeric value; the three name and
                ' value pairs sit at records 60–61, 130–131 and 200–201.
                titleWall(0, 1) = Val(cat)
                temp = temp + 1
                ' Skips records 62 to 129, so the next read is record 130.
                Do While Not temp = 130
                    cat = sr.ReadLine
                    temp = temp + 1
                Loop
                '첫줄에 엔터값 확인2
                cat = sr.ReadLine
                If InStr(1, cat, " ") > 0 Then
                    MsgBox(tempa & " " & cat & " " & "제품명에 공백이 있습니다")
                    sr.Close()
                    ReadSRwall = False
                    Exit Function
                End If
                cat = Mid(cat, 2, Len(cat) - 2)
                vb1 = Split(cat, " ")
                cat = vb1(UBound(vb1))
                titleWall(1, 0) = cat
                temp = temp + 1
                cat = sr.ReadLine
                titleWall(1, 1) = Val(cat)
                temp = temp + 1
                Do While Not temp = 200
                    cat = sr.ReadLine
                    temp = temp + 1
                Loop
                '첫줄에 엔터값
                cat = sr.ReadLine
                If InStr(1, cat, " ") > 0 Then
                    MsgBox(tempa & " " & cat & " " & "제품명에 공백이 있습니다")
                    sr.Close()
                    ReadSRwall = False
                    Exit Function
                End If
                cat = Mid(cat, 2, Len(cat) - 2)
                vb1 = Split(cat, " ")
                cat = vb1(UBound(vb1))
                titleWall(2, 0) = cat
                temp = temp + 1
                cat = sr.ReadLine
                titleWall(2, 1) = Val(cat)

                ' After this increment temp is 202, and the loop below reads records 202 to 329,
                ' picking geometry out by record number.
                temp = temp + 1
                '312:Design wall height
                '313:Minimum wall embedment depth
                '316:Backslope
                '318:Batter
                '319:Backslope rise
                Do While Not temp = 330
                    cat = sr.ReadLine
                    If temp = 312 Then             '높이
                        dWallH1 = Val(cat)
                        dWallH1 = dWallH1 * 1000
                    End If
                    '최소근입깊이
                    If temp = 313 Then
                        ' The wall height becomes the larger of the design height (record 312) and
                        ' the embedment depth (record 313), both converted from metres to
                        ' millimetres.
                        If dWallH1 < Val(cat) * 1000 Then
                            dWallH1 = Val(cat)
                            dWallH1 = dWallH1 * 1000
                        End If
                    End If

                    If temp = 316 Then              '배면경사
                        ' The backslope angle is the second comma field of record 317. This branch
                        ' reads that record now and advances temp so the count stays aligned.
                        temp = temp + 1
                        cat = sr.ReadLine
                        vb1 = Split(cat, ",")
                        dWallSlope1 = Val(vb1(1))
                    End If
                    If temp = 318 Then
                        ' Record 318 is stored in dWallE1, scaled to millimetres.
                        dWallE1 = Val(cat)
                        dWallE1 = dWallE1 * 1000
                    End If
                    If temp = 319 Then              '경사높이
                        ' The rise is the record value times Math.Tan(BTA), rounded to three
                        ' decimals and scaled to millimetres; Math.Tan takes radians, and BTA goes
                        ' through DTR first. If the record is 2 and Math.Tan(BTA) is 0.5, this
                        ' gives Int(1000.5)/1000 = 1, stored as 1000.
                        dWallS1 = Val(cat)
                        BTA = dWallSlope1
                        DTR(BTA)
                        dWallS1 = Int(dWallS1 * Math.Tan(BTA) * 1000 + 0.5) / 1000
                        dWallS1 = dWallS1 * 1000
                    End If
                    If temp = 323 Then              '벽체경사
                        ' Rounds the batter to one decimal, halves up: 8.46 gives Int(85.1)/10 =
                        ' 8.5, and 8.44 gives Int(84.9)/10 = 8.4.
                        dWallBatter1 = Int((Val(cat) + 0.05) * 10) / 10
                    End If
                    temp = temp + 1
                Loop

                '벽체해석페이지
                row = 0
                m1001 = 1
                temp = 330
                ' From record 330 each layer is a group of four records: a leading value (0 ends
                ' the list), depth, length and type. CDbl raises on non-numeric text, which ends
                ' the read through the handler with False.
                Do
                    cat = sr.ReadLine
                    If CDbl(cat) = 0 Then Exit Do

                    temp1 = sr.ReadLine
                    temp2 = sr.ReadLine

                    cat = sr.ReadLine
                    huno = cat
                    ' Groups with zero length are skipped without using an index, so Typ, Bel and
                    ' bl stay packed from 1 upward; depth and length are scaled from metres to
                    ' millimetres.
                    If Not CDbl(temp2) = 0 Then

                        Typ(nn, m1001) = Val(cat)
                        Bel(nn, m1001) = Val(temp1) * 1000
                        bl(nn, m1001) = Val(temp2) * 1000
                        row = row + 1
                        m1001 = m1001 + 1
                    End If
                    'none ...
                    temp2 = sr.ReadLine
                    If InStr(1, temp2, "none ...") > 0 Then
                        row = CInt(Val(huno))
                        If row + 1 > m1001 Then Exit Do
                        Exit Do
                    Else
                        cat = sr.ReadLine
                        If cat = "none ..." Then
                            Exit Do
                        End If
                        If Val(cat) > 0 Then Exit Do

                    End If

                    ' Six records are read per pass, four for the group plus two checks. Starting
                    ' at 330, the limit of 1000 allows at most 112 passes, since 330 + 6 × 112 =
                    ' 1002.
                    temp = temp + 6
                Loop While temp <= 1000
                mx(nn) = row
                If row = 0 Then
                    MsgBox(file_name & "그리드데이타가 없습니다")
                    ReadSRwall = False

                End If
                sr.Close()
            End Using
        Catch ex As Exception
            MsgBox("구조계산 읽기에서 " & nn & "번" & file_name & "에서 " & ex.Message.ToString)
            ReadSRwall = False
        End Try
    End Function

    '미국식 ME방식
    Public Shared Function ReadMSEW(nn As Integer, file_name As String) As Boolean
        'file Reading for MSEW Style
        ReadMSEW = False

        '제품정보에 해당하는 변수 초기화
        '첫번째 옹벽 높이 및 경사
        dWallH1 = 0
        ' ReadMSEW has no Try block, so a parse error here propagates to the caller, where
        ' ReadStc's handler shows it and returns False. The second wall, the embedment depths and
        ' offsetWall are zeroed because the offset case below fills them.
        dWallBatter1 = 0         ' 벽체 배면 경사 ex. 8:1(V:H) 이면 8
        dWallSlope1 = 0          ' 평지의 배면 경사각
        dWallS1 = 0
        dWallE1 = 0              '근입깊이
        '2번째 옹벽 높이 및 경사
        dWallH2 = 0
        dWallBatter2 = 0         ' 벽체 배면 경사 ex. 8:1(V:H) 이면 8
        dWallSlope2 = 0          ' 평지의 배면 경사각
        dWallS2 = 0
        dWallE2 = 0              '근입깊이

        '성토정보
        offsetSlope = 0          '절단면부터 성토까지 옵셋 거리
        '옹벽정보
        offsetWall = 0
        deadLoadQ = 0            ' 등분포 하중

        Dim i As Integer
        Dim GridData(5)
        Dim j As Integer
        Dim row As Integer
        Dim lin As String
        Dim fg As Boolean
        ReadMSEW = True

        'wall data file check
        If Not IO.File.Exists(file_name) Then
            MsgBox(file_name & "파일이 없습니다")
            ReadMSEW = False
            Exit Function
        End If

        '파일 읽어드리기
        Dim sr As IO.StreamReader = New IO.StreamReader(file_name, System.Text.Encoding.Default)
        Using (sr)
            Dim temp1
            Dim Typedata As Object
            row = 0
            j = 1

            ' Every line is tested against each marker in turn, and several blocks edit lin in
            ' place, so a later test in the same pass sees the edited text.
            Do While sr.EndOfStream <> True
                lin = sr.ReadLine
                '보강재 사양
                If lin.IndexOf("Tult  [kN/m]") > -1 _
                Or lin.IndexOf("Tavailable  [kN/m]") > -1 Then
                    ReDim Typedata(5)
                    lin = Mid(lin, 13, Len(lin) - 13)
                    TypePhaser(lin, Typedata, fg)
                    temp1 = Typedata
                End If
                '보강재 배치
                If lin.IndexOf("DIRECT SLIDING for") > -1 Then
                    '첫줄 제목
                    For i = 1 To 7
                        lin = sr.ReadLine
                    Next
                    Do
                        lin = sr.ReadLine
                        ' A dashed separator line is replaced by the line after it.
                        If InStr(1, lin, "-------------------------------------------") > 0 Then
                            lin = sr.ReadLine
                        End If
                        ' At end of file ReadLine returns Nothing, which VB's = treats as equal to
                        ' "", so an empty line or the end of the file ends the table.
                        If lin = "" Then Exit Do
                        If GridPhaser(lin, GridData) = 0 Then
                            Exit Do
                        Else
                            ' Fields are positional after GridPhaser collapses repeated spaces:
                            ' index 1 is depth, 2 is length and 5 is type. Tokens "a 0.4 5.0 x y
                            ' 3" store Bel 400, bl 5000 and Typ 3, and a row with fewer than six
                            ' tokens raises an index error.
                            Typedata = GridData
                            Typ(nn, j) = Val(Typedata(5))
                            Bel(nn, j) = Val(Typedata(1)) * 1000 ' 깊이
                            bl(nn, j) = Val(Typedata(2)) * 1000 ' 길이
                            row = row + 1
                            j = j + 1
                        End If
                    Loop

                End If

                'Design height, Hd
                If (lin.IndexOf("Design height, Hd") > -1) Then
                    Dim templin As String
                    ' Drops the label, everything from "[" on, and all spaces: "Design height, Hd
                    ' 4.50 [m]" yields 4.50, stored as 4500. A line without "[" makes Remove
                    ' throw.
                    templin = lin.Replace("Design height, Hd", "")
                    templin = templin.Remove(templin.IndexOf("["))
                    templin = templin.Replace(" ", "")

                    dWallH1 = Val(Trim(templin))
                    dWallH1 = dWallH1 * 1000
                End If

                'Embedded depth is E
                If (lin.IndexOf("Embedded depth is E =") > -1) Then
                    ' Keeps the text between "=" and the first "m" after it: "Embedded depth is E
                    ' = 0.60 m" gives 0.60, stored as 600.
                    lin = lin.Remove(0, lin.IndexOf("=") + 1)
                    lin = lin.Remove(lin.IndexOf("m"))
                    lin = lin.Replace(" ", "")

                    dWallE1 = Val(Trim(lin))

                    dWallE1 = dWallE1 * 1000
                End If

                'Offset Case : Graped at H1
                If (lin.IndexOf("bottom grade is H") > -1 And lin.IndexOf("H1") > 1) Then
                    Dim templin As String
                    'offset 시 E 및 H1, H2값 정리
                    dWallE2 = dWallE1
                    dWallE1 = 0
                    'Bi - Component 일 경우
                    templin = lin.Substring(lin.IndexOf("H1") + 2)
                    templin = templin.Replace("and H2", ",")
                    templin = templin.Replace("}", "")
                    templin = templin.Replace("=", "")
                    templin = templin.Replace(" ", "")

                    dWallH1 = Val(templin.Split(",")(0)) * 1000
                    dWallH2 = Val(templin.Split(",")(1)) * 1000 + dWallE2
                End If

                'Batter, omega, backfill batter angle
                If (lin.IndexOf("Batter, omega") > -1) Then
                    lin = lin.Replace("Batter, omega", "")
                    lin = lin.Replace("[deg]", "")
                    lin = lin.Replace(" ", "")

                    dWallBatter1 = Val(Trim(lin))
                End If

                'Backslope,  beta
                If (lin.IndexOf("Backslope,  beta") > -1) Then
                    ' The label has two spaces after the comma and must match the report exactly.
                    lin = lin.Replace("Backslope,  beta", "")
                    lin = lin.Replace("[deg]", "")
                    lin = lin.Replace(" ", "")

                    dWallSlope1 = Val(Trim(lin))
                End If

                'Wall Type..broken back
                If (lin.IndexOf("Broken back") > -1) Then
                    ' Keeps the text after "Backslope rise" up to and including "[". Val stops at
                    ' the bracket, so " 1.20 [m]" gives 1.2, stored as 1200.
                    If lin.IndexOf("Backslope rise") > -1 Then lin = lin.Remove(0, lin.IndexOf("Backslope rise"))
                    lin = lin.Replace("Backslope rise", "")
                    lin = lin.Remove(lin.IndexOf("[") + 1)
                    lin = lin.Replace(" ", "")

                    dWallS1 = Val(Trim(lin))
                    dWallS1 = dWallS1 * 1000
                End If

                'Wall Offset거리 산정
                If (lin.IndexOf("Offset of upper") > -1) Then
                    Dim templin As String  'Offset of upper
                    ' One line carries three values read in sequence: the offset between "=" and
                    ' "m", the angle from 13 characters after "Blackslope2" up to "deg", and S2
                    ' from 4 characters after "S2" up to "m". Each Substring shortens lin, so the
                    ' searches only work in this order; the offset and S2 are scaled to
                    ' millimetres, while the angle stays in degrees.
                    lin = lin.Substring(lin.IndexOf("=") + 1)
                    templin = lin.Substring(0, lin.IndexOf("m"))
                    templin = templin.Replace(" ", "")

                    offsetWall = Val(templin) * 1000

                    lin = lin.Substring(lin.IndexOf("Blackslope2") + 13)
                    templin = lin.Substring(0, lin.IndexOf("deg"))
                    templin = templin.Replace(" ", "")

                    dWallSlope2 = Val(templin)

                    lin = lin.Substring(lin.IndexOf("S2") + 4)
                    templin = lin.Substring(0, lin.IndexOf("m"))
                    templin = templin.Replace(" ", "")

                    dWallS2 = Val(templin) * 1000

                End If

                'Surcharge 가 있는 경우 Q값 산정
                '등분포하중(LIVE LOAD) [kPa] = 1.8
                '등분포하중(DEAD LOAD) [kPa] = 0
                If (lin.IndexOf("Uniformly ") > -1) Then
                    ' Live and dead surcharge both land in deadLoadQ, and the last "Uniformly"
                    ' line read wins; one naming neither load resets it to 0. For example "...
                    ' live load is 10 [kPa]" reduces to "10".
                    If (lin.IndexOf("live") > -1) Then  'Live Load
                        lin = lin.Remove(0, lin.IndexOf("live"))
                        lin = lin.Replace("live", "")
                        lin = lin.Replace("load", "")
                        lin = lin.Replace("is", "")
                        lin = lin.Replace("[kPa]", "")
                        lin = lin.Replace(" ", "")

                        deadLoadQ = Val(Trim(lin))
                    ElseIf (lin.IndexOf("dead") > -1) Then 'Dead Load
                        lin = lin.Remove(lin.IndexOf("[kPa]"))
                        lin = lin.Remove(0, lin.IndexOf("dead"))
                        lin = lin.Replace("dead", "")
                        lin = lin.Replace("load", "")
                        lin = lin.Replace("is", "")
                        lin = lin.Replace("[kPa]", "")
                        lin = lin.Replace(" ", "")

                        deadLoadQ = Val(Trim(lin))
                    Else
                        deadLoadQ = 0
                    End If

                End If
            Loop
            ' Rows from every DIRECT SLIDING table are appended, so mx(nn) is their total.
            mx(nn) = row

            If row = 0 Then
                MsgBox(file_name & "그리드데이타가 없습니다")
                ReadMSEW = False
            End If
            '파일 닫기
            sr.Close()
        End Using
    End Function

    ''' <summary>
    ''' 띠형 그리드 읽기
    ''' </summary>
    ''' <param name="nn">보강토 번호</param>
    ''' <param name="FileName">파일명</param>
    ''' <returns>true</returns>
    Public Shared Function ReadStrip(nn As Integer, FileName As String) As Boolean
        ' Strip-reinforcement text reports come in Korean or English, and each marker test accepts
        ' either label; layer rows come from the reinforcement position section.
        Dim cat As String
        Dim temp2 As String
        Dim f2 As Boolean
        Try
            dWallH1 = 0
            dWallBatter1 = 0
            dWallSlope1 = 0
            dWallS1 = 0
            offsetSlope = 0
            deadLoadQ = 0
            offsetWall = 0
            Err.Clear()
            ReadStrip = True
            Dim n As Integer
            Dim Data(10)
            '파일의 유무를 점검
            If Not IO.File.Exists(FileName) Then
                MsgBox(FileName & "파일이 없습니다")
                ReadStrip = False
                Exit Function
            End If

            Dim sr As IO.StreamReader = New IO.StreamReader(FileName, System.Text.Encoding.Default)
            Using (sr)
                Dim row As Integer
                Dim m As Integer

                row = 0
                m = 1

                Do While sr.EndOfStream <> True
                    cat = sr.ReadLine
                    If cat.IndexOf("보강재 배치") > -1 Or cat.IndexOf("Reinforcement Position") > -1 Then
                        ' The four lines after the section heading are column headers and are
                        ' skipped.
                        For n = 1 To 4
                            cat = sr.ReadLine
                        Next n
                        Do
                            cat = sr.ReadLine
                            ' A box-drawing rule line is replaced by the line after it.
                            If cat.IndexOf("─────────") > -1 Then
                                cat = sr.ReadLine
                            End If
                            If cat = "" Then Exit Do
                            If GridPhaser(cat, Data) = 0 Then
                                Exit Do
                            Else
                                'grid 제품명에 공백이 있는지 확인
                                Dim dccs
                                dccs = Data
                                ' The last token, with "kN" removed, is the product name. A
                                ' one-letter name or a bare "T" is taken as a name split by a
                                ' space and rejects the file.
                                cat = dccs(dccs.Length - 1)
                                cat = cat.Replace("kN", "")
                                If cat.Length = 1 Or cat = "T" Then
                                    MsgBox("그리드 제품명에 공백이 있거나 길이가 짧습니다")
                                    sr.Close()
                                    ReadStrip = False
                                    Exit Function

                                End If
                                f2 = False
                                ' The type is the first index 1 to 6 whose GridProName entry
                                ' contains the name as a substring, so a short name can match an
                                ' earlier, longer entry.
                                For n = 1 To 6
                                    If GridProName(n).IndexOf(cat) > -1 Then
                                        Typ(nn, m) = n       ' 제품타입
                                        f2 = True
                                        Exit For
                                    End If
                                Next n
                                If Not f2 Then
                                    MsgBox("제품명과 구조계산 제품명이 다릅니다.")
                                    sr.Close()
                                    ReadStrip = False
                                    Exit Function
                                End If

                                ' Token 1 is depth and token 3 is length, both in metres. Token 6
                                ' fills sp only when the row has at least seven tokens.
                                Bel(nn, m) = Val(dccs(1)) * 1000 ' 깊이
                                If dccs.Length > 6 Then sp(nn, m) = Val(dccs(6)) * 1000

                                bl(nn, m) = Val(dccs(3)) * 1000 ' 길이
                                row = row + 1
                                m = m + 1
                            End If
                        Loop
                    End If
                    '전체높이(H = H' + Hemb)
                    If cat.IndexOf("전체높이") > -1 Or cat.IndexOf("total Design wall height") > -1 Then
                        cat = cat.Replace("전체높이(H = H' + Hemb)", "")
                        cat = cat.Remove(0, cat.IndexOf("H") + 1)
                        cat = cat.Replace(" ", "")
                        cat = cat.Replace("H", "")
                        cat = cat.Replace("m", "")
                        ' Assigning the text directly uses an implicit conversion, which throws on
                        ' non-numeric text where Val would give 0; the handler then returns False.
                        dWallH1 = Trim(cat)
                        dWallH1 = dWallH1 * 1000
                    End If
                    '블록의 연직면으로부터 경사높이
                    If cat.IndexOf("블록의 연직면으로부터") > -1 Or cat.IndexOf("Unit inclimation due to segmental unit setback") > -1 Then
                        cat = cat.Remove(0, cat.IndexOf(":") + 1)
                        ' Because cat is rewritten in place, a line handled here no longer
                        ' contains 경사높이 when the rise test below runs in the same pass.
                        cat = cat.Replace("경사높이", "")
                        cat = cat.Replace(" ", "")
                        cat = cat.Replace("Deg", "")

                        dWallBatter1 = Val(Trim(cat)) ' 벽체 배면 경사 ex. 8:1(V:H) 이면 8
                    End If
                    '배면경사각
                    If cat.IndexOf("배면경사각") > -1 Or cat.IndexOf("Backfill slope angle, from horizontal at top of wall") > -1 Then
                        ' The angle follows the β symbol; the label text and "Deg" are stripped
                        ' before Val.
                        cat = cat.Remove(0, cat.IndexOf("β") + 1)
                        cat = cat.Replace("옹벽최상부에서 수평지반에 대한 배면경사각", "")
                        cat = cat.Replace(" ", "")
                        cat = cat.Replace("β", "")
                        cat = cat.Replace("Deg", "")
                        dWallSlope1 = Val(Trim(cat)) ' 평지의 배면 경사각
                    End If
                    If cat.IndexOf("경사높이") > -1 Or cat.IndexOf("Backfill Slope Rise Height") > -1 Then
                        cat = cat.Remove(0, cat.IndexOf("R") + 1)
                        cat = cat.Replace("경사높이", "")
                        cat = cat.Replace(" ", "")
                        cat = cat.Replace("R", "")
                        cat = cat.Replace("m", "")

                        dWallS1 = Val(Trim(cat))
                        dWallS1 = dWallS1 * 1000
                    End If
                    If cat.IndexOf("근입깊이") > -1 Or cat.IndexOf("Minimum wall embedment depth") > -1 Then
                        ' Lines containing 그리고 are left alone, so only lines without it set
                        ' dWallE1 from the text after Hemb.
                        If cat.IndexOf("그리고") = -1 Then '근입깊이(Hemb), 0.4m 이상의 근입깊이가 계산됨에 따라, 근입깊이(Hemb)  =
                            cat = cat.Remove(0, cat.IndexOf("Hemb") + 4)
                            cat = cat.Replace("근입깊이", "")
                            cat = cat.Replace("Hemb", "")
                            cat = cat.Replace("m", "")
                            cat = cat.Replace(" ", "")
                            dWallE1 = Val(Trim(cat))
                            dWallE1 = dWallE1 * 1000
                        End If
                    End If
                    If cat.IndexOf("등분포 하중 ") > -1 Or cat.IndexOf("Uniformly Distributed Surcharges") > -1 Then
                        ' The next 20 lines are consumed here and are not tested against any other
                        ' marker. A Dead Load Surcharge line among them sets deadLoadQ from the
                        ' text after "]". With fewer than 20 lines left, ReadLine gives Nothing
                        ' and IndexOf on it throws.
                        For n = 1 To 20
                            cat = sr.ReadLine
                            If cat.IndexOf("Dead Load Surcharge") > -1 Then

                                cat = cat.Remove(0, cat.IndexOf("]") + 1)
                                cat = cat.Replace("qd", "")
                                cat = cat.Replace("kPa", "")
                                cat = cat.Replace("tonf/㎡", "")
                                cat = cat.Replace(" ", "")
                                deadLoadQ = Val(Trim(cat))

                            End If
                        Next
                    End If


                Loop
                mx(nn) = row

                ' With no stored rows the result is False, although the geometry values already
                ' read stay set.
                If row = 0 Then
                    MsgBox(temp2 & "그리드데이타가 없습니다")
                    ReadStrip = False
                End If
                sr.Close()
            End Using
        Catch ex As Exception
            MsgBox("띠형 그리드 읽기에서 " & ex.Message.ToString)
            ReadStrip = False
        End Try
    End Function
    ''' <summary>
    ''' Converts an RTF report to plain text, splits it on carriage returns and checks each trimmed
    ''' line for labels. Reinforcement rows come from the connector table.
    ''' </summary>
    Public Shared Function ReadRTF(nn As Integer, mg As String) As Boolean
        Dim lines As String
        Dim f_MagNo As String
        Dim fName As String
        Dim Data(5)
        Dim lin As String
        Dim v2() As String
        Dim HWerror As Double
        Dim list() As String
        Dim i1001 As Integer
        Dim sl As Integer
        Dim cat As Object
        Dim row As Integer
        Dim j As Integer
        Dim sortedList As System.Collections.Generic.SortedList(Of Double, Object)
        Try
            dWallH1 = 0
            dWallBatter1 = 0
            dWallSlope1 = 0
            dWallS1 = 0
            offsetSlope = 0
            deadLoadQ = 0
            Err.Clear()
            ReadRTF = True
            fName = mg
            '파일의 유무를 점검
            If Not IO.File.Exists(fName) Then
                MsgBox(fName & "파일이 없습니다")
                ReadRTF = False
                Exit Function
            End If

            '줄 단위로 읽기
            lines = ConvertRTF.ConvertRTF.RTF2Text(fName)
            ' An empty conversion result returns False without a message.
            If lines = "" Then ReadRTF = False : Exit Function

            Dim lineO As Integer
            Dim vin() As String
            vin = lines.Split(Chr(&HD))
            row = 0
            j = 1
            Do While lineO < vin.Length
                lin = Trim(vin(lineO))
                If lin.IndexOf("옹벽높이(H)") > -1 Then
                    lin = lin.Remove(0, lin.IndexOf(":") + 1)
                    lin = lin.Replace(" ", "")
                    lin = lin.Replace("m", "")

                    dWallH1 = Trim(lin)
                    dWallH1 = dWallH1 * 1000
                End If
                If lin.IndexOf("벽체기울기(a) :") > -1 Then
                    lin = lin.Remove(0, lin.IndexOf(":") + 1)
                    ' The batter value ends at the degree sign; a line without one makes Substring
                    ' throw.
                    lin = lin.Substring(0, lin.IndexOf("˚"))
                    dWallBatter1 = Val(lin)
                End If
                If lin.IndexOf("근입깊이(Df)") > -1 Then
                    lin = lin.Remove(0, lin.IndexOf(":") + 1)
                    lin = lin.Replace("m", "")
                    lin = lin.Replace(" ", "")
                    dWallE1 = Val(Trim(lin))
                    dWallE1 = dWallE1 * 1000
                End If
                If lin.IndexOf("성토높이(He)") > -1 Then
                    lin = lin.Remove(0, lin.IndexOf(":") + 1)
                    Dim lin_a As String
                    lin_a = lin
                    ' The part before the first "m" is the fill height. The text after the next
                    ' two colons is read as a gradient and turned into an angle: 0.5 gives
                    ' Math.Atan of about 0.4636 radians before Degrees.
                    lin = lin.Substring(0, lin.IndexOf("m"))
                    dWallS1 = Val(Trim(lin))
                    dWallS1 = dWallS1 * 1000
                    lin_a = lin_a.Remove(0, lin_a.IndexOf(":") + 1)
                    lin = lin_a.Remove(0, lin_a.IndexOf(":") + 1)
                    dWallSlope1 = (Degrees(Math.Atan(Val(lin))))
                End If
                If lin.IndexOf("작용하중크기") > -1 Then
                    lin = lin.Remove(0, lin.IndexOf(":") + 1)
                    ' The load is the text between the colon and the first "k" of its unit.
                    lin = lin.Substring(0, lin.IndexOf("k"))
                    deadLoadQ = Val(Trim(lin))
                End If
                If lin.IndexOf("무게중심") > -1 Then
                    lin = lin.Remove(0, lin.IndexOf("높") + 1)
                    lin = lin.Remove(0, lin.IndexOf(":") + 1)
                    lin = lin.Substring(0, lin.IndexOf("m"))
                    ' HWerror must come from an earlier line than the connector table, which uses
                    ' it at once; until then it is 0.
                    HWerror = Val(Trim(lin))
                End If ' 무게중심까지의높이
                If lin.IndexOf("연결재 (옹벽상단 기준)") > -1 Then
                    Dim HWerror1 As Double
                    ' HWerror1 is what remains of dWallH1 after whole steps of HWerror. With
                    ' dWallH1 4500 and HWerror 400, Int(11.25) is 11 and 11 × 400 = 4400, so
                    ' HWerror1 is 100.
                    HWerror1 = dWallH1 - Int(dWallH1 / HWerror) * HWerror '최상부 그리드 거리
                    '계산상 높이에 따라 HWerror1이 변화되도록 설정
                    If lin.IndexOf("No.") = -1 Then
                        lineO = lineO + 1
                        lin = vin(lineO)
                    End If
                    If lin.IndexOf("No.") > -1 Then
                        ' Only the text after "(kN)" and before the first "-" holds the layer
                        ' values.
                        lin = lin.Remove(0, lin.IndexOf("(kN)") + 4)
                        lin = lin.Remove(lin.IndexOf("-"))
                    End If
                    lin = Trim(lin)
                    ' A table with no tokens ends the whole scan, not only this table.
                    If GridPhaser(lin, v2) = 0 Then Exit Do
                    sortedList = New System.Collections.Generic.SortedList(Of Double, Object)

                    ' Values come in groups of five: +1 is depth from the top in metres, +2 is
                    ' length and +3 is type. The stored level is dWallH1 minus the depth in
                    ' millimetres minus HWerror1, so 4500, 0.4 and 100 give 4000. A token count
                    ' that is not a multiple of five raises an index error.
                    For i1001 = 0 To v2.Length - 1 Step 5
                        ReDim list(5)
                        list(3) = Val(v2(i1001 + 3))
                        list(1) = dWallH1 - Val(v2(i1001 + 1)) * 1000 - HWerror1
                        list(2) = Val(v2(i1001 + 2)) * 1000
                        ' The SortedList orders layers by level, lowest first. Two layers at the
                        ' same level make Add throw, which the handler turns into False.
                        sortedList.Add(Val(list(1)), list)
                    Next
                    ' Sorted layers are appended after those of earlier tables, continuing at j.
                    For sl = 0 To sortedList.Count - 1
                        cat = sortedList.Values(sl)
                        Typ(nn, j) = Val(cat(3))
                        Bel(nn, j) = cat(1)
                        bl(nn, j) = cat(2)

                        row = row + 1
                        j = j + 1
                    Next sl
                End If
                lineO = lineO + 1
            Loop
            mx(nn) = row
            If row = 0 Then
                MsgBox(fName & "그리드데이타가 없습니다")
                ReadRTF = False
            End If
        Catch ex As Exception
            MsgBox("rtf읽기 " & ex.Message.ToString)
            ReadRTF = False
        End Try
    End Function
    ''' <summary>
    ''' Splits on single spaces and copies non-empty parts into Typedata from index 1, skipping the
    ''' first split part: " A  B C" puts A, B and C in 1 to 3. Typedata is an array reference, so
    ''' the writes reach the caller's array, and On Error Resume Next drops tokens past its bounds.
    ''' </summary>
    Public Shared Sub TypePhaser(l As String, Typedata As Object, fg As Boolean)
        On Error Resume Next
        Dim i, j As Integer
        Dim v1

        fg = False
        v1 = Split(l, " ")
        j = 1
        For i = 1 To UBound(v1)
            If Not v1(i) = "" Then
                Typedata(j) = v1(i)
                j = j + 1
                fg = True
            End If
        Next i
    End Sub
    '만약 Gridphaser이 값을 가져 오지 못하면 반환값
    Public Shared Function GridPhaser(l As String, ByRef Griddata() As Object) As Integer
        Dim i, j As Integer
        Dim crr(300) As String
        Dim v1
        GridPhaser = 0
        v1 = Split(l, " ")
        j = 0
        For i = 0 To UBound(v1)
            '값이 있으면 입력
            If Not v1(i) = "" Then
                crr(j) = v1(i)
                j = j + 1
                GridPhaser = 1
            End If
        Next i
        '배열에 값을 입력후 배열의 크기를 다시 설정
        ReDim Preserve crr(j - 1)
        Griddata = crr
    End Function
    ''' <summary>
    ''' The Case 5 reader takes the design at zero-based position nn − 1 of AutoWallXML.Designs and
    ''' copies its input values, with lengths ×1000 and angles and loads unchanged. It then lists
    ''' the design's internal results as layers. It returns False without reading when iConWall is
    ''' not 5, and Return Nothing gives False when there are no internal results, after the geometry
    ''' is already set.
    ''' </summary>
    Private Shared Function Read_AutoWallGrid(nn As Integer) As Boolean
        dWallH1 = 0
        dWallBatter1 = 0
        dWallSlope1 = 0
        dWallS1 = 0

        dWallH2 = 0
        dWallBatter2 = 0
        dWallSlope2 = 0
        dWallS2 = 0
        offsetSlope = 0
        deadLoadQ = 0
        If Not iConWall = 5 Then Exit Function
        Dim Design As AppDocX.AutoWallLib.Design = AutoWallXML.Designs(nn - 1)
        With Design.InputData
            dWallH1 = .H1 * 1000
            dWallH2 = .H2 * 1000
            offsetWall = .OffSetWall * 1000
            dWallSlope1 = .oBta1
            dWallSlope2 = .oBta2
            offsetSlope = .OffsetSlope * 1000
            dWallBatter1 = .oTha
            dWallS1 = .S1 * 1000
            dWallE1 = .E1 * 1000
            dWallS2 = .S2 * 1000
            dWallE2 = .E2 * 1000
            deadLoadQ = .DeadLoad
            liveLoadQ = .LiveLoad

            ' DLoffset and LLoffset both take OffsetSlope unscaled, in metres, while offsetSlope
            ' above holds it in millimetres.
            DLoffset = .OffsetSlope
            LLoffset = .OffsetSlope

            Dim row = Design.Result.Internal.Count

            If row = 0 Then Return Nothing
            iReinforcement = Design.InputData.ReinforcementType
            dHorizentalSpace = Design.InputData.HorizentalSpace
        End With

        Dim H1 As Double = Design.InputData.H1
        Dim jj As Integer = 0
        For i = 1 To Design.Result.Internal.Count
            Dim Internal = Design.Result.Internal(i - 1)
            ' GridH is rounded to three decimals before comparing with H1. So 2.9996 becomes 3.0
            ' and, with H1 at 3.0, is kept by neither the lower nor the upper filter.
            Internal.GridH = Math.Round(Internal.GridH, 3)
            ' iLayLocation 1 keeps layers below H1, and 0 keeps all. Value 2 keeps layers above H1
            ' with heights measured from H1, so GridH 3.6 with H1 3.0 gives Bel 600. Any other
            ' value keeps none, and mx(nn) becomes 0.
            If iLayLocation = 1 AndAlso Internal.GridH < H1 Then
                jj = jj + 1
                Typ(nn, jj) = Internal.GridNo
                Bel(nn, jj) = Internal.GridH * 1000
                bl(nn, jj) = Internal.Length * 1000
            ElseIf iLayLocation = 2 AndAlso Internal.GridH > H1 Then
                jj = jj + 1
                Typ(nn, jj) = Internal.GridNo
                Bel(nn, jj) = (Internal.GridH - H1) * 1000
                bl(nn, jj) = Internal.Length * 1000
            ElseIf iLayLocation = 0 Then
                jj = jj + 1
                Typ(nn, jj) = Internal.GridNo
                Bel(nn, jj) = Internal.GridH * 1000
                bl(nn, jj) = Internal.Length * 1000
            End If
        Next
        mx(nn) = jj

        Return True
    End Function

    ''' <summary>
    ''' Works like the private version but on a Design passed in, so nn only selects where in Typ,
    ''' Bel, bl and mx the layers go.
    ''' </summary>
    Public Shared Function Read_AutoWallGrid(Design As AppDocX.AutoWallLib.Design, nn As Integer) As Boolean
        dWallH1 = 0
        dWallBatter1 = 0
        dWallSlope1 = 0
        dWallS1 = 0

        dWallH2 = 0
        dWallBatter2 = 0
        dWallSlope2 = 0
        dWallS2 = 0
        offsetSlope = 0
        deadLoadQ = 0
        If Not iConWall = 5 Then Exit Function
        With Design.InputData
            dWallH1 = .H1 * 1000
            dWallH2 = .H2 * 1000
            offsetWall = .OffSetWall * 1000
            dWallSlope1 = .oBta1
            dWallSlope2 = .oBta2
            offsetSlope = .OffsetSlope * 1000
            dWallBatter1 = .oTha
            dWallS1 = .S1 * 1000
            dWallE1 = .E1 * 1000
            dWallS2 = .S2 * 1000
            dWallE2 = .E2 * 1000
            deadLoadQ = .DeadLoad
            liveLoadQ = .LiveLoad

            DLoffset = .OffsetSlope
            LLoffset = .OffsetSlope

            Dim row = Design.Result.Internal.Count

            If row = 0 Then Return Nothing
            iReinforcement = Design.InputData.ReinforcementType
            dHorizentalSpace = Design.InputData.HorizentalSpace
        End With

        Dim H1 As Double = Design.InputData.H1
        Dim jj As Integer = 0
        For i = 1 To Design.Result.Internal.Count
            Dim Internal = Design.Result.Internal(i - 1)
            ' This version rounds to two decimals, so a level of 2.996 becomes 3.0 here but stays
            ' 2.996 in the private version.
            Internal.GridH = Math.Round(Internal.GridH, 2)
            If iLayLocation = 1 AndAlso Internal.GridH < H1 Then
                jj = jj + 1
                Typ(nn, jj) = Internal.GridNo
                Bel(nn, jj) = Internal.GridH * 1000
                bl(nn, jj) = Internal.Length * 1000
            ElseIf iLayLocation = 2 AndAlso Internal.GridH > H1 Then
                jj = jj + 1
                Typ(nn, jj) = Internal.GridNo
                Bel(nn, jj) = (Internal.GridH - H1) * 1000
                bl(nn, jj) = Internal.Length * 1000
            ElseIf iLayLocation = 0 Then
                jj = jj + 1
                Typ(nn, jj) = Internal.GridNo
                Bel(nn, jj) = Internal.GridH * 1000
                bl(nn, jj) = Internal.Length * 1000
            End If
        Next
        mx(nn) = jj

        Return True
    End Function
End Class
