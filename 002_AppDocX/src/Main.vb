' Holds shared constants and helpers: degree-radian conversion, line geometry on point pairs, and
' file dialogs that return a chosen path or an empty string. LineGet_y evaluates the line through
' two points at a given x, and Line_Intersection crosses two infinite lines. bConnectDesign and
' InDesigns are public module state open to any code in the project.
Imports System.Windows.Forms
Imports System.Windows.Forms.Control

Module Main

    Public Const pi As Double = 3.141592653589793
    Public Const En As Double = 2.718281828459045
    Public Const TYPE_GRID As Integer = 0
    Public Const TYPE_STRIP As Integer = 1 ' 띠형

    Public Const TYPE_Extend As Integer = 0 ' 연장형
    Public Const TYPE_Inextend As Integer = 1 '비연장형

    Public Const TYPE_ConnetRUB As Integer = 0 ' 체결식
    Public Const TYPE_ConnetPIN As Integer = 1 ' 체결 핀

    Public Const Tmax4PulloutStrengthConnection As Integer = 0
    Public Const TmaxIgnored As Integer = 1
    Public Const Tmax4StrengthConnection As Integer = 2

    Public bConnectDesign As Boolean = True
    Public InDesigns As New AutoWallLib.Design


    ''' <summary>
    ''' Builds slope i = (ay-By)/(ax-Bx) and intercept a = By - Bx*i, then returns dx*i + a; for
    ''' points (0,0) and (2,4) with dx 1 this gives i 2, a 0 and a result of 2.
    ''' </summary>
    Public Function LineGet_y(ByVal ax As Double, ByVal ay As Double, ByVal Bx As Double, ByVal By As Double, ByVal dx As Double) As Double
        On Error Resume Next
        Dim idx As Double
        Dim a As Double, b As Double, c As Double
        Dim i As Double, j As Double, dy As Double
        c = ax - Bx
        j = By - ay
        b = ay - By
        idx = Bx * j / c
        a = By + idx
        i = b / c
        dy = dx * i
        LineGet_y = dy + a
    End Function

    ''' <summary>
    ''' Returns True only when the lines are parallel (both vertical, or equal slopes), leaving xi
    ''' and yi unchanged; otherwise it returns False with the crossing point in xi and yi.
    ''' </summary>
    Public Function Line_Intersection(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double, ByVal x4 As Double, ByVal y4 As Double, ByRef xi As Double, ByRef yi As Double) As Boolean
        Dim slope_a As Double
        Dim slope_b As Double
        Dim const_a As Double
        Dim const_b As Double
        Line_Intersection = False
        If x1 = x2 Then
            If x3 = x4 Then
                Line_Intersection = True
            Else
                xi = x1
                yi = (y4 - y3) * (xi - x3) / (x4 - x3) + y3
            End If
        Else
            If x3 = x4 Then
                xi = x3
                yi = (y2 - y1) * (xi - x1) / (x2 - x1) + y1
            Else
                slope_a = (y2 - y1) / (x2 - x1)
                const_a = y1 - x1 * slope_a
                slope_b = (y4 - y3) / (x4 - x3)
                const_b = y3 - x3 * slope_b
                If slope_a = slope_b Then
                    Line_Intersection = True
                Else
                    ' Equates the two line equations; for (0,0)-(2,2) and (0,2)-(2,0), slopes 1
                    ' and -1 with constants 0 and 2 give xi 1 and yi 1.
                    xi = (const_b - const_a) / (slope_a - slope_b)
                    yi = xi * slope_a + const_a
                End If
            End If
        End If
    End Function

    Public Function Rad(ByVal Angle As Double) As Double
        Rad = Angle * pi / 180.0
    End Function

    Public Function Degrees(ByVal Angle As Double) As Double
        Degrees = Angle * 180.0 / pi
    End Function

    ''' <summary>
    ''' Returns the path chosen in a save dialog, or an empty string when the user cancels or the
    ''' dialog throws.
    ''' </summary>
    Public Function SaveFileName(ByVal Filter As String) As String
        Try
            Dim f As New SaveFileDialog
            f.Filter = Filter
            If f.ShowDialog = DialogResult.OK Then
                Return f.FileName
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function

    Public Function OpenFileName(ByVal Filter As String) As String
        Try
            Dim f As New OpenFileDialog
            f.Filter = Filter
            If f.ShowDialog = DialogResult.OK Then
                Return f.FileName
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function


End Module
