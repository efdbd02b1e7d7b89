Module Sorting
    ''' <summary>
    ''' comptD is the last index compared, inclusive. Each outer pass leaves the smallest value of
    ''' Table(a..comptD) in Table(a) by swapping whenever a later element is smaller.
    ''' </summary>
    Public Sub BubbleSort(ByRef Table() As Double, ByVal comptD As Short)
        Dim a, b As Integer
        Dim exchange As Double
        Dim comptDD As Integer
        comptDD = comptD
        For a = 0 To comptDD - 1
            For b = a + 1 To comptDD
                If Table(a) > Table(b) Then
                    exchange = Table(a)
                    Table(a) = Table(b)
                    Table(b) = exchange
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' The default of -2 for either bound stands for the array's own LBound or UBound, so calling
    ''' with only the array sorts all of it. Recursive calls pass real bounds.
    ''' </summary>
    Public Sub QuickSort(ByRef Arr() As Double, Optional ByVal lngLeft As Integer = -2, Optional ByVal lngRight As Integer = -2)
        Dim X As Integer, Temp0 As Object
        Dim I, j As Object
        If lngLeft = -2 Then lngLeft = LBound(Arr)
        If lngRight = -2 Then lngRight = UBound(Arr)
        If lngLeft < lngRight Then
            ' The middle element's value is the pivot; bounds 0 and 7 give X = 3.
            X = (lngLeft + lngRight) \ 2
            Temp0 = Arr(X)
            I = lngLeft
            j = lngRight
            Do
                While Arr(I) < Temp0
                    I = I + 1
                End While
                While Arr(j) > Temp0
                    j = j - 1
                End While
                If I <= j Then
                    SwapElements(Arr, I, j)
                    I = I + 1
                    j = j - 1
                End If
            Loop Until I > j
            ' Both ranges, lngLeft..j and I..lngRight, are always recursed; this test only picks
            ' which runs first.
            If j <= X Then
                QuickSort(Arr, lngLeft, j)
                QuickSort(Arr, I, lngRight)
            Else
                QuickSort(Arr, I, lngRight)
                QuickSort(Arr, lngLeft, j)
            End If
        End If
    End Sub

    Private Sub SwapElements(ByRef vntItems() As Double, ByVal lngItem1 As Integer, ByVal lngItem2 As Integer)
        Dim vntTemp
        vntTemp = vntItems(lngItem2)
        vntItems(lngItem2) = vntItems(lngItem1)
        vntItems(lngItem1) = vntTemp
    End Sub

    Public Sub ShellSort(ByRef Arr() As Double)
        Dim serrem, sdiffere As Double, a, moitie As Integer, abais As Short
        moitie = Int(UBound(Arr) / 2)
        ' The gap halves with integer truncation: UBound 9 gives gaps 4, 2, 1.
        Do While moitie >= 1
            abais = 1
            For a = 1 To UBound(Arr) - moitie
                If Arr(a) > Arr(a + moitie) Then
                    serrem = Arr(a)
                    sdiffere = Arr(a)
                    Arr(a) = Arr(a + moitie)
                    Arr(a) = Arr(a + moitie)
                    Arr(a + moitie) = serrem
                    Arr(a + moitie) = sdiffere
                    abais = 0
                End If
            Next
            ' A pass that made any swap repeats with the same gap. Only a pass without swaps
            ' halves it, and the loop ends once the gap drops below 1.
            If abais <> 1 Then GoTo 50
            moitie = Int(moitie / 2)
50:     Loop
    End Sub

    Public Sub InsertSort(ByRef Arr() As Double, Optional ByVal LB As Integer = -2, Optional ByVal UB As Integer = -2)
        Dim k, a As Integer, elem
        If LB = -2 Then LB = LBound(Arr)
        If UB = -2 Then UB = UBound(Arr)
        For k = LB + 1 To UB
            elem = Arr(k)
            ' Larger elements shift right one slot. The loop stops at the first Arr(a) <= elem, or
            ' ends with a = LB - 1 when every element is larger.
            For a = k - 1 To LB Step -1
                If Arr(a) <= elem Then Exit For
                Arr(a + 1) = Arr(a)
            Next
            ' Inserting 2 after 3,5 with LB 0 shifts both, leaves a = -1, and puts 2 at index 0.
            ' Because <= stops the shift, equal values keep their order.
            Arr(a + 1) = elem
        Next
    End Sub
End Module
