''' <summary>
''' Sorts sections in place over indices intLeft to intRight inclusive; -2 stands for the array's
''' own bound.
''' </summary>
Public Class clsQuickSort
    Const dhcMissing As Short = -2

    ''' <summary>
    ''' Ascending by Distance.
    ''' </summary>
    Public Sub dhQuickSortSec(ByRef varArray() As SECCHAIN, ByVal intLeft As Integer, ByVal intRight As Integer)
        dhQuickSort(varArray, intLeft, intRight, False)
    End Sub

    ''' <summary>
    ''' Ascending by OutDist.
    ''' </summary>
    Public Sub dhQuickSortSecOutdis(ByRef varArray() As SECCHAIN, ByVal intLeft As Integer, ByVal intRight As Integer)
        dhQuickSort(varArray, intLeft, intRight, True)
    End Sub

    ''' <summary>
    ''' Hoare-style partition around the key of the middle entry, then recursion on each side; e.g.
    ''' keys 3,1,2 over 0..2 take pivot 1, swap entries 0 and 1 to give 1,3,2, and the right part
    ''' 1..2 then swaps to 1,2,3. Equal keys may change order.
    ''' </summary>
    Private Sub dhQuickSort(ByRef varArray() As SECCHAIN, ByVal intLeft As Integer, ByVal intRight As Integer, ByVal bOutDist As Boolean)
        Dim varMid As Double
        Dim lngLo As Integer
        Dim lngHi As Integer
        Dim temp As SECCHAIN

        ' Only exactly -2 is replaced, so a caller can give one bound and leave the other to the
        ' array.
        If intLeft = dhcMissing Then intLeft = LBound(varArray)
        If intRight = dhcMissing Then intRight = UBound(varArray)
        If intLeft < intRight Then
            ' The pivot is held as a Double, so the swaps below cannot move it.
            varMid = Key(varArray((intLeft + intRight) \ 2), bOutDist)
            lngLo = intLeft
            lngHi = intRight
            Do
                ' Entries equal to the pivot stop both scans and are swapped, so a run of equal
                ' keys still splits and the scans stay inside the range.
                While Key(varArray(lngLo), bOutDist) < varMid
                    lngLo = lngLo + 1
                End While
                While Key(varArray(lngHi), bOutDist) > varMid
                    lngHi = lngHi - 1
                End While
                If lngLo <= lngHi Then
                    temp = varArray(lngLo)
                    varArray(lngLo) = varArray(lngHi)
                    varArray(lngHi) = temp
                    lngLo = lngLo + 1
                    lngHi = lngHi - 1
                End If
            Loop While lngLo <= lngHi
            ' After the loop lngHi < lngLo: keys up to lngHi are at most the pivot and keys from
            ' lngLo on are at least it.
            dhQuickSort(varArray, intLeft, lngHi, bOutDist)
            dhQuickSort(varArray, lngLo, intRight, bOutDist)
        End If
    End Sub

    Private Function Key(ByVal sec As SECCHAIN, ByVal bOutDist As Boolean) As Double
        If bOutDist Then Return sec.OutDist
        Return sec.Distance
    End Function
End Class
