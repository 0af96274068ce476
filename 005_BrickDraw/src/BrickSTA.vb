''' <summary>
''' 측점 자료: one station row of the wall (chainage LENGTH, levels FH/GH/BH/ROAD/EL in mm) and the
''' heights found for it. Value type: assignment copies every field.
''' </summary>
Public Structure STATION
    Dim STA1 As String
    Dim STA2 As String
    Dim EL As Double
    Dim FH As Double
    Dim GH As Double
    Dim BH As Double
    Dim LENGTH As Double
    Dim L1 As Double
    Dim L2 As Double
    Dim ROAD As Double
    Dim EMBED As Double
    Dim DIS As Double
    Dim HTOP As Double
    Dim HLOW As Double

    Dim LeftTOP As Double
    Dim LeftBottom As Double

    Dim RightTOP As Double
    Dim RightBottom As Double
End Structure

''' <summary>
''' 상단/하단 선분: a level piece of the wall's top or bottom line.
''' </summary>
Public Structure BRICK
    Dim x1 As Double
    Dim x2 As Double
    Dim y1 As Double
End Structure

''' <summary>
''' 좌표점. A Structure: points set field by field after "= Nothing" and passed ByVal as copies.
''' </summary>
Public Structure P3
    Dim X As Double
    Dim Y As Double
    Dim Z As Double
End Structure

''' <summary>
''' 전개도 타입: 0 벽돌쌓기, 1 판넬쌓기.
''' </summary>
Public Enum FACIA
    BRICK = 0
    PANEL = 1
End Enum

''' <summary>
''' 근입깊이 산정 방법 (Cal_Embed).
''' </summary>
Public Enum Embed
    BY_PERCENT = 0
    BY_SEPARATE = 1
    PERCENT_OR_SEPARATE = 2
    BY_LAYER = 3
    Library = 4
End Enum

''' <summary>
''' 판넬 윗면: LEVEL 수평, LEFT2 왼쪽이 낮은 경사, RIGHT2 오른쪽이 낮은 경사.
''' </summary>
Public Enum emCutSlope
    LEVEL = 0
    LEFT2 = 1
    RIGHT2 = 2
End Enum

Partial Public Class clsWallDraw
    ''' <summary>
    ''' 판넬 자르기 (PanelDivid): LEFT1 keeps what lies below the cut line, RIGHT1 what lies above,
    ''' TOP1 what lies left of it, BOT1 what lies right of it. LEFT cuts off the left side and UP
    ''' the upper side.
    ''' </summary>
    Public Enum emCut
        LEFT1 = 0
        RIGHT1 = 1
        TOP1 = 2
        BOT1 = 3
        LEFT = BOT1
        UP = LEFT1
    End Enum
End Class
