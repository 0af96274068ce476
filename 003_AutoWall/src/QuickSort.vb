''' <summary>
''' Sorts arrays in place, ascending, using a recursive quicksort that partitions around the middle
''' element's key and then recurses into both sides. The copies differ only in the key they compare
''' and how much of each row they move: dhQuickSortBr orders BRICK items by x1, while the others
''' order two-dimensional arrays by column 0, 3 or 1. Each public sort fills omitted bounds from the
''' array's first dimension and calls a private swap helper, so the swapped fields of an item or row
''' travel together with its key. The sorts are not stable, so items with equal keys may change
''' relative order.
''' </summary>
Public Module QuickSort
    ''' <summary>
    ''' Marks an omitted bound; a bound of -2 passed on purpose would be replaced by LBound or
    ''' UBound.
    ''' </summary>
    Const dhcMissing As Short = -2

    ''' <summary>
    ''' Sorts by x1, converted to Decimal so comparison is numeric; SwapBr moves x1, x2, y1 and y2
    ''' of the two items.
    ''' </summary>
    Public Sub dhQuickSortBr(ByRef varArray() As BRICK, _
  Optional ByRef intLeft As Integer = dhcMissing, _
  Optional ByRef intRight As Integer = dhcMissing)

        Dim varMid As Object
        Dim lngMid As Integer

        Dim lngLo As Integer
        Dim lngHi As Integer

        ' Omitted bounds default to the whole array, so callers usually pass only the array.
        If intLeft = dhcMissing Then intLeft = LBound(varArray)
        If intRight = dhcMissing Then intRight = UBound(varArray)

        ' A range of zero or one element is already sorted and ends the recursion; an empty array
        ' (UBound -1, LBound 0) also stops here.
        If intLeft < intRight Then
            ' Integer division picks the middle index, e.g. left 0 and right 5 give 2.
            lngMid = (intLeft + intRight) \ 2
            ' The pivot value is copied rather than kept as an index, because swaps below can move
            ' the pivot element to another slot.
            varMid = CDec(varArray(lngMid).x1)
            lngLo = intLeft
            lngHi = intRight
            Do
                ' Both scans stop on a key equal to the pivot, so on the first pass the pivot
                ' itself halts them inside the range; equal keys are then swapped, which keeps the
                ' partitions balanced when many keys repeat.
                While CDec(varArray(lngLo).x1) < varMid
                    lngLo = lngLo + 1
                End While
                While CDec(varArray(lngHi).x1) > varMid
                    lngHi = lngHi - 1
                End While
                ' Once the scans have crossed, nothing is swapped and the loop ends with lngHi
                ' below lngLo.
                If lngLo <= lngHi Then
                    SwapBr(varArray, lngLo, lngHi)
                    lngLo = lngLo + 1
                    lngHi = lngHi - 1
                End If
            Loop While lngLo <= lngHi
            ' After partitioning, intLeft..lngHi holds keys no greater than the pivot and
            ' lngLo..intRight keys no smaller; both sides are always sorted, only the order of the
            ' calls depends on where lngHi ended. Trace for keys 3,1,2: the pivot is 1, the first
            ' pass swaps 3 and 1, giving lngLo 1 and lngHi 0. The call on 0..0 returns at once,
            ' and the call on 1..2 swaps 3 and 2.
            If lngHi <= lngMid Then
                dhQuickSortBr(varArray, intLeft, lngHi)
                dhQuickSortBr(varArray, lngLo, intRight)
            Else
                dhQuickSortBr(varArray, lngLo, intRight)
                dhQuickSortBr(varArray, intLeft, lngHi)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Exchanges the four coordinate fields of two items through a temporary array.
    ''' </summary>
    Private Sub SwapBr(ByRef varItems() As BRICK, _
    ByRef intItem1 As Integer, _
    ByRef intItem2 As Integer)
        'This routine swaps two elements.
        Dim varTemp(3)
        varTemp(0) = varItems(intItem2).x1
        varTemp(1) = varItems(intItem2).x2
        varTemp(2) = varItems(intItem2).y1
        varTemp(3) = varItems(intItem2).y2


        varItems(intItem2).x1 = varItems(intItem1).x1
        varItems(intItem2).x2 = varItems(intItem1).x2
        varItems(intItem2).y1 = varItems(intItem1).y1
        varItems(intItem2).y2 = varItems(intItem1).y2


        varItems(intItem1).x1 = varTemp(0)
        varItems(intItem1).x2 = varTemp(1)
        varItems(intItem1).y1 = varTemp(2)
        varItems(intItem1).y2 = varTemp(3)

    End Sub

    ''' <summary>
    ''' Expects a two-dimensional array whose rows are the first dimension, since LBound and UBound
    ''' without a dimension argument read it. Column 0 is the key; SwapElements moves columns 0 to
    ''' 2.
    ''' </summary>
    Public Sub dhQuickSortX(ByRef varArray As Object, _
  Optional ByRef intLeft As Integer = dhcMissing, _
  Optional ByRef intRight As Integer = dhcMissing)
        Dim varMid As Object
        Dim lngMid As Integer

        Dim lngLo As Integer
        Dim lngHi As Integer

        If intLeft = dhcMissing Then intLeft = LBound(varArray)
        If intRight = dhcMissing Then intRight = UBound(varArray)

        If intLeft < intRight Then
            lngMid = (intLeft + intRight) \ 2
            ' CDec compares keys as numbers even when they are stored as strings, so "10" sorts
            ' after "9"; a key CDec cannot convert raises an exception.
            varMid = CDec(varArray(lngMid, 0))
            lngLo = intLeft
            lngHi = intRight
            Do
                While CDec(varArray(lngLo, 0)) < varMid
                    lngLo = lngLo + 1
                End While
                While CDec(varArray(lngHi, 0)) > varMid
                    lngHi = lngHi - 1
                End While
                If lngLo <= lngHi Then
                    SwapElements(varArray, lngLo, lngHi)
                    lngLo = lngLo + 1
                    lngHi = lngHi - 1
                End If
            Loop While lngLo <= lngHi
            If lngHi <= lngMid Then
                dhQuickSortX(varArray, intLeft, lngHi)
                dhQuickSortX(varArray, lngLo, intRight)
            Else
                dhQuickSortX(varArray, lngLo, intRight)
                dhQuickSortX(varArray, intLeft, lngHi)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Exchanges columns 0, 1 and 2 of two rows, so those columns must exist in the array.
    ''' </summary>
    Private Sub SwapElements(ByRef varItems As Object, _
   ByRef intItem1 As Integer, _
   ByRef intItem2 As Integer)
        'This routine swaps two elements.
        Dim varTemp(2)
        ' Do the actual swap.
        varTemp(0) = varItems(intItem2, 0)
        varTemp(1) = varItems(intItem2, 1)
        varTemp(2) = varItems(intItem2, 2)


        varItems(intItem2, 0) = varItems(intItem1, 0)
        varItems(intItem2, 1) = varItems(intItem1, 1)
        varItems(intItem2, 2) = varItems(intItem1, 2)

        varItems(intItem1, 0) = varTemp(0)
        varItems(intItem1, 1) = varTemp(1)
        varItems(intItem1, 2) = varTemp(2)


    End Sub

    ''' <summary>
    ''' Same algorithm as dhQuickSortX, keyed on column 0 through CDec, but each swap moves seven
    ''' columns.
    ''' </summary>
    Public Sub dhQuickSort(ByRef varArray As Object, _
Optional ByRef intLeft As Integer = dhcMissing, _
Optional ByRef intRight As Integer = dhcMissing)
        Dim varMid As Object
        Dim lngMid As Integer

        Dim lngLo As Integer
        Dim lngHi As Integer

        If intLeft = dhcMissing Then intLeft = LBound(varArray)
        If intRight = dhcMissing Then intRight = UBound(varArray)

        If intLeft < intRight Then
            lngMid = (intLeft + intRight) \ 2
            ' Pivot is the Decimal value of column 0 in the middle row.
            varMid = CDec(varArray(lngMid, 0))
            lngLo = intLeft
            lngHi = intRight
            Do
                While CDec(varArray(lngLo, 0)) < varMid
                    lngLo = lngLo + 1
                End While
                While CDec(varArray(lngHi, 0)) > varMid
                    lngHi = lngHi - 1
                End While
                If lngLo <= lngHi Then
                    SwapElements6(varArray, lngLo, lngHi)
                    lngLo = lngLo + 1
                    lngHi = lngHi - 1
                End If
            Loop While lngLo <= lngHi
            If lngHi <= lngMid Then
                dhQuickSort(varArray, intLeft, lngHi)
                dhQuickSort(varArray, lngLo, intRight)
            Else
                dhQuickSort(varArray, lngLo, intRight)
                dhQuickSort(varArray, intLeft, lngHi)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Exchanges columns 0 through 6 of two rows, so the array needs at least seven columns.
    ''' </summary>
    Private Sub SwapElements6(ByRef varItems As Object, _
ByRef intItem1 As Integer, _
ByRef intItem2 As Integer)
        'This routine swaps two elements.
        Dim varTemp(6)
        ' Do the actual swap.
        varTemp(0) = varItems(intItem2, 0)
        varTemp(1) = varItems(intItem2, 1)
        varTemp(2) = varItems(intItem2, 2)
        varTemp(3) = varItems(intItem2, 3)
        varTemp(4) = varItems(intItem2, 4)
        varTemp(5) = varItems(intItem2, 5)
        varTemp(6) = varItems(intItem2, 6)

        varItems(intItem2, 0) = varItems(intItem1, 0)
        varItems(intItem2, 1) = varItems(intItem1, 1)
        varItems(intItem2, 2) = varItems(intItem1, 2)
        varItems(intItem2, 3) = varItems(intItem1, 3)
        varItems(intItem2, 4) = varItems(intItem1, 4)
        varItems(intItem2, 5) = varItems(intItem1, 5)
        varItems(intItem2, 6) = varItems(intItem1, 6)

        varItems(intItem1, 0) = varTemp(0)
        varItems(intItem1, 1) = varTemp(1)
        varItems(intItem1, 2) = varTemp(2)
        varItems(intItem1, 3) = varTemp(3)
        varItems(intItem1, 4) = varTemp(4)
        varItems(intItem1, 5) = varTemp(5)
        varItems(intItem1, 6) = varTemp(6)
    End Sub

    ''' <summary>
    ''' Keyed on column 0 with Long bounds, and SwapElementsGrid moves five columns per row. Keys
    ''' are compared as stored, without CDec, so two string keys compare as text and "10" sorts
    ''' before "9".
    ''' </summary>
    Public Sub dhQuickSortGridX(ByRef varArray As Object, _
    Optional ByRef intLeft As Long = dhcMissing, _
    Optional ByRef intRight As Long = dhcMissing)

        Dim varMid As Object
        Dim lngMid As Long

        Dim lngLo As Long
        Dim lngHi As Long

        If intLeft = dhcMissing Then intLeft = LBound(varArray)
        If intRight = dhcMissing Then intRight = UBound(varArray)

        If intLeft < intRight Then
            lngMid = (intLeft + intRight) \ 2
            ' Pivot taken straight from column 0 of the middle row, with no conversion.
            varMid = varArray(lngMid, 0)
            lngLo = intLeft
            lngHi = intRight
            Do
                While varArray(lngLo, 0) < varMid
                    lngLo = lngLo + 1
                End While
                While varArray(lngHi, 0) > varMid
                    lngHi = lngHi - 1
                End While
                If lngLo <= lngHi Then
                    SwapElementsGrid(varArray, lngLo, lngHi)
                    lngLo = lngLo + 1
                    lngHi = lngHi - 1
                End If
            Loop While lngLo <= lngHi
            If lngHi <= lngMid Then
                dhQuickSortGridX(varArray, intLeft, lngHi)
                dhQuickSortGridX(varArray, lngLo, intRight)
            Else
                dhQuickSortGridX(varArray, lngLo, intRight)
                dhQuickSortGridX(varArray, intLeft, lngHi)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Same scheme as dhQuickSortGridX, keyed on column 3 instead of column 0.
    ''' </summary>
    Public Sub dhQuickSortGridH(ByRef varArray As Object, _
Optional ByRef intLeft As Long = dhcMissing, _
Optional ByRef intRight As Long = dhcMissing)

        Dim varMid As Object
        Dim lngMid As Long

        Dim lngLo As Long
        Dim lngHi As Long

        If intLeft = dhcMissing Then intLeft = LBound(varArray)
        If intRight = dhcMissing Then intRight = UBound(varArray)

        If intLeft < intRight Then
            lngMid = (intLeft + intRight) \ 2
            ' Pivot comes from column 3, which every comparison in this routine uses.
            varMid = varArray(lngMid, 3)
            lngLo = intLeft
            lngHi = intRight
            Do
                While varArray(lngLo, 3) < varMid
                    lngLo = lngLo + 1
                End While
                While varArray(lngHi, 3) > varMid
                    lngHi = lngHi - 1
                End While
                If lngLo <= lngHi Then
                    SwapElementsGrid(varArray, lngLo, lngHi)
                    lngLo = lngLo + 1
                    lngHi = lngHi - 1
                End If
            Loop While lngLo <= lngHi
            If lngHi <= lngMid Then
                dhQuickSortGridH(varArray, intLeft, lngHi)
                dhQuickSortGridH(varArray, lngLo, intRight)
            Else
                dhQuickSortGridH(varArray, lngLo, intRight)
                dhQuickSortGridH(varArray, intLeft, lngHi)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shared by all three grid sorts; exchanges columns 0 through 4 of two rows, so the array
    ''' needs at least five columns.
    ''' </summary>
    Private Sub SwapElementsGrid(ByRef varItems As Object, _
  ByRef intItem1 As Long, _
  ByRef intItem2 As Long)
        'This routine swaps two elements.
        Dim varTemp(4)
        ' Do the actual swap.
        varTemp(0) = varItems(intItem2, 0)
        varTemp(1) = varItems(intItem2, 1)
        varTemp(2) = varItems(intItem2, 2)
        varTemp(3) = varItems(intItem2, 3)
        varTemp(4) = varItems(intItem2, 4)

        varItems(intItem2, 0) = varItems(intItem1, 0)
        varItems(intItem2, 1) = varItems(intItem1, 1)
        varItems(intItem2, 2) = varItems(intItem1, 2)
        varItems(intItem2, 3) = varItems(intItem1, 3)
        varItems(intItem2, 4) = varItems(intItem1, 4)

        varItems(intItem1, 0) = varTemp(0)
        varItems(intItem1, 1) = varTemp(1)
        varItems(intItem1, 2) = varTemp(2)
        varItems(intItem1, 3) = varTemp(3)
        varItems(intItem1, 4) = varTemp(4)
    End Sub

    ''' <summary>
    ''' Same scheme as dhQuickSortGridX, keyed on column 1.
    ''' </summary>
    Public Sub dhQuickSortGridT(ByRef varArray As Object, _
Optional ByRef intLeft As Long = dhcMissing, _
Optional ByRef intRight As Long = dhcMissing)

        Dim varMid As Object
        Dim lngMid As Long

        Dim lngLo As Long
        Dim lngHi As Long

        If intLeft = dhcMissing Then intLeft = LBound(varArray)
        If intRight = dhcMissing Then intRight = UBound(varArray)

        If intLeft < intRight Then
            lngMid = (intLeft + intRight) \ 2
            ' Pivot comes from column 1; keys are compared as stored, without conversion.
            varMid = varArray(lngMid, 1)
            lngLo = intLeft
            lngHi = intRight
            Do
                While varArray(lngLo, 1) < varMid
                    lngLo = lngLo + 1
                End While
                While varArray(lngHi, 1) > varMid
                    lngHi = lngHi - 1
                End While
                If lngLo <= lngHi Then
                    SwapElementsGrid(varArray, lngLo, lngHi)
                    lngLo = lngLo + 1
                    lngHi = lngHi - 1
                End If
            Loop While lngLo <= lngHi
            If lngHi <= lngMid Then
                dhQuickSortGridT(varArray, intLeft, lngHi)
                dhQuickSortGridT(varArray, lngLo, intRight)
            Else
                dhQuickSortGridT(varArray, lngLo, intRight)
                dhQuickSortGridT(varArray, intLeft, lngHi)
            End If
        End If
    End Sub
End Module
