' Computes descriptive statistics over Byte, Integer and Double arrays through overloaded methods.
' The Max and Min overloads for one-, two- and three-dimensional arrays seed a running extreme
' from the first element and keep the larger or smaller value; the multi-dimensional ones read
' their loop bounds from the private size helper. Mean feeds Var and CoVar, and these two feed
' VarCovarMatrix and Correlation, which take a jagged array whose inner arrays are equal-length
' series. The input checks in CoVar, VarCovarMatrix and Correlation show a message box and return
' 0 or Nothing instead of throwing.
Option Explicit On

''' <summary>
''' Holds no fields, so each call depends only on its arguments; Median is the one method here that
''' changes its argument, since it sorts it in place.
''' </summary>
Public Class Statistic


    ''Give it an array, and you get the length of each dimension.
    Private Function size(ByVal Array As Array) As Integer()

        Dim r As Integer
        Dim i As Integer

        ' Uses Array.Rank as the dimension count and Array.GetLength for each dimension, so a
        ' 3-by-4 array yields {3, 4}; the two- and three-dimensional Max and Min overloads take
        ' their loop bounds from s(0), s(1) and s(2) of this result.
        r = Array.Rank
        If r = -1 Then Return Nothing

        If r = 0 Then
            Dim Value(1) As Integer
            Value(0) = Array.Length
            Value(1) = 1
            Return Value

        Else
            ' VB array bounds are inclusive upper limits, so Value(r - 1) gives exactly r slots,
            ' one per dimension.
            Dim Value(r - 1) As Integer
            For i = 0 To (r - 1)
                Value(i) = Array.GetLength(i)
            Next
            Return Value
        End If

    End Function


    '''MAXIMUM VALUES
    Public Function Max(ByVal Array() As Byte) As Byte
        Dim l1, i As Integer
        Dim Value, Temp As Byte

        l1 = Array.Length
        If l1 = -1 Then Return Nothing

        ' The first element seeds the running maximum, so the array must hold at least one element
        ' and the scan can begin at index 1.
        Temp = Array(0)
        Value = Temp


        For i = 1 To (l1 - 1)
            ' Only a strictly larger element replaces Value, so ties keep the earlier one: for {3,
            ' 7, 7, 2} Value moves 3, 7, 7, 7 and 7 is returned.
            If Array(i) > Value Then
                Value = Array(i)
                Temp = Array(i)
            Else
                Temp = Array(i)
            End If
        Next

        Return Value

    End Function

    Public Function Max(ByVal Array() As Integer) As Integer
        Dim l1, i As Integer
        Dim Value, Temp As Integer

        l1 = Array.Length
        If l1 = -1 Then Return Nothing

        ' Same scan as the Byte overload; signed comparison means {-5, -2, -9} returns -2.
        Temp = Array(0)
        Value = Temp

        For i = 1 To (l1 - 1)
            If Array(i) > Value Then
                Value = Array(i)
                Temp = Array(i)
            Else
                Temp = Array(i)
            End If
        Next

        Return Value

    End Function

    Public Function Max(ByVal Array() As Double) As Double
        Dim l1, i As Integer
        Dim Value, Temp As Double

        l1 = Array.Length
        If l1 = -1 Then Return Nothing

        Temp = Array(0)
        Value = Temp

        For i = 1 To (l1 - 1)
            ' Every comparison with NaN is False, so a NaN element never replaces Value, while a
            ' NaN at index 0 is never replaced and comes back as the result.
            If Array(i) > Value Then
                Value = Array(i)
                Temp = Array(i)
            Else
                Temp = Array(i)
            End If
        Next

        Return Value

    End Function


    Public Function Max(ByVal Array(,) As Byte) As Byte
        Dim l1, l2, l, i, j As Integer
        Dim Value, Temp As Byte
        Dim s() As Integer

        ' size supplies the row count s(0) and column count s(1) that bound the nested loops
        ' below.
        s = size(Array)
        l = Array.Length
        If l = -1 Then Return Nothing
        l1 = s(0)
        l2 = s(1)

        ' Array(0, 0) seeds the maximum, so both dimensions must be at least 1; the loops then
        ' start again at (0, 0), where the seed is only compared with itself.
        Temp = Array(0, 0)
        Value = Temp

        For i = 0 To (l1 - 1)
            For j = 0 To (l2 - 1)
                If Array(i, j) > Value Then
                    Value = Array(i, j)
                    Temp = Array(i, j)
                Else
                    Temp = Array(i, j)
                End If
            Next
        Next

        Return Value

    End Function

    Public Function Max(ByVal Array(,) As Integer) As Integer
        Dim l1, l2, l, i, j As Integer
        Dim Value, Temp As Integer
        Dim s() As Integer

        s = size(Array)
        l = Array.Length
        If l = -1 Then Return Nothing
        l1 = s(0)
        l2 = s(1)

        Temp = Array(0, 0)
        Value = Temp

        ' Rows are the outer loop and columns the inner one, so a 2-by-3 array is read (0,0),
        ' (0,1), (0,2), (1,0) and so on.
        For i = 0 To (l1 - 1)
            For j = 0 To (l2 - 1)
                If Array(i, j) > Value Then
                    Value = Array(i, j)
                    Temp = Array(i, j)
                Else
                    Temp = Array(i, j)
                End If
            Next
        Next

        Return Value

    End Function

    Public Function Max(ByVal Array(,) As Double) As Double
        Dim l1, l2, l, i, j As Integer
        Dim Value, Temp As Double
        Dim s() As Integer

        s = size(Array)
        l = Array.Length
        If l = -1 Then Return Nothing
        l1 = s(0)
        l2 = s(1)

        Temp = Array(0, 0)
        Value = Temp

        For i = 0 To (l1 - 1)
            For j = 0 To (l2 - 1)
                ' The NaN rule of the one-dimensional Double overload applies to each cell here
                ' too.
                If Array(i, j) > Value Then
                    Value = Array(i, j)
                    Temp = Array(i, j)
                Else
                    Temp = Array(i, j)
                End If
            Next
        Next

        Return Value

    End Function

    Public Function Max(ByVal Array(,,) As Byte) As Byte
        Dim l1, l2, l3, l, i, j, k As Integer
        Dim Value, Temp As Byte
        Dim s() As Integer

        s = size(Array)
        l = Array.Length
        If l = -1 Then Return Nothing
        l1 = s(0)
        l2 = s(1)
        l3 = s(2)

        Temp = Array(0, 0, 0)
        Value = Temp

        ' For a 2-by-3-by-4 array size returns {2, 3, 4}, and the three nested loops visit all 24
        ' elements with k changing fastest.
        For i = 0 To (l1 - 1)
            For j = 0 To (l2 - 1)
                For k = 0 To (l3 - 1)
                    If Array(i, j, k) > Value Then
                        Value = Array(i, j, k)
                        Temp = Array(i, j, k)
                    Else
                        Temp = Array(i, j, k)
                    End If
                Next
            Next
        Next

        Return Value

    End Function

    Public Function Max(ByVal Array(,,) As Integer) As Integer
        Dim l1, l2, l3, l, i, j, k As Integer
        Dim Value, Temp As Integer
        Dim s() As Integer

        s = size(Array)
        l = Array.Length
        If l = -1 Then Return Nothing
        l1 = s(0)
        l2 = s(1)
        l3 = s(2)

        ' Array(0, 0, 0) seeds the maximum, so no dimension may be empty.
        Temp = Array(0, 0, 0)
        Value = Temp

        For i = 0 To (l1 - 1)
            For j = 0 To (l2 - 1)
                For k = 0 To (l3 - 1)
                    If Array(i, j, k) > Value Then
                        Value = Array(i, j, k)
                        Temp = Array(i, j, k)
                    Else
                        Temp = Array(i, j, k)
                    End If
                Next
            Next
        Next

        Return Value

    End Function

    Public Function Max(ByVal Array(,,) As Double) As Double
        Dim l1, l2, l3, l, i, j, k As Integer
        Dim Value, Temp As Double
        Dim s() As Integer

        s = size(Array)
        l = Array.Length
        If l = -1 Then Return Nothing
        l1 = s(0)
        l2 = s(1)
        l3 = s(2)

        Temp = Array(0, 0, 0)
        Value = Temp

        For i = 0 To (l1 - 1)
            For j = 0 To (l2 - 1)
                For k = 0 To (l3 - 1)
                    ' As in the other Double overloads, NaN cells never win the > test.
                    If Array(i, j, k) > Value Then
                        Value = Array(i, j, k)
                        Temp = Array(i, j, k)
                    Else
                        Temp = Array(i, j, k)
                    End If
                Next
            Next
        Next

        Return Value

    End Function

    '''MINIMUM VALUES

    Public Function Min(ByVal Array() As Byte) As Byte
        Dim l1, i As Integer
        Dim Value, Temp As Byte

        l1 = Array.Length
        If l1 = -1 Then Return Nothing

        ' Min mirrors Max with the comparison reversed; the first element is again the seed, so
        ' the array may not be empty.
        Temp = Array(0)
        Value = Temp

        For i = 1 To (l1 - 1)
            ' Only a strictly smaller element replaces Value: for {4, 1, 1, 9} Value moves 4, 1,
            ' 1, 1 and the 1 from index 1 is kept.
            If Array(i) < Value Then
                Value = Array(i)
                Temp = Array(i)
            Else
                Temp = Array(i)
            End If
        Next

        Return Value
    End Function

    Public Function Min(ByVal Array() As Integer) As Integer
        Dim l1, i As Integer
        Dim Value, Temp As Integer

        l1 = Array.Length

        If l1 = -1 Then Return Nothing

        Temp = Array(0)
        Value = Temp

        For i = 1 To (l1 - 1)
            ' Signed Integer comparison, so {3, -8, 0} returns -8.
            If Array(i) < Value Then
                Value = Array(i)
                Temp = Array(i)
            Else
                Temp = Array(i)
            End If
        Next

        Return Value
    End Function

    Public Function Min(ByVal Array() As Double) As Double
        Dim l1, i As Integer
        Dim Value, Temp As Double

        l1 = Array.Length
        If l1 = -1 Then Return 0.0

        Temp = Array(0)
        Value = Temp

        For i = 1 To (l1 - 1)
            ' A NaN element fails every < test, so it never becomes the minimum unless it sits at
            ' index 0.
            If Array(i) < Value Then
                Value = Array(i)
                Temp = Array(i)
            Else
                Temp = Array(i)
            End If
        Next

        Return Value

    End Function

    Public Function Min(ByVal Array(,) As Byte) As Byte
        Dim l1, l2, l, i, j As Integer
        Dim Value, Temp As Byte
        Dim s() As Integer

        ' Reads the row and column counts from size, exactly as the matching Max overload does.
        s = size(Array)
        l = Array.Length
        If l = -1 Then Return Nothing
        l1 = s(0)
        l2 = s(1)

        Temp = Array(0, 0)
        Value = Temp

        For i = 0 To (l1 - 1)
            For j = 0 To (l2 - 1)
                If Array(i, j) < Value Then
                    Value = Array(i, j)
                    Temp = Array(i, j)
                Else
                    Temp = Array(i, j)
                End If
            Next
        Next

        Return Value

    End Function

    Public Function Min(ByVal Array(,) As Integer) As Integer
        Dim l1, l2, l, i, j As Integer
        Dim Value, Temp As Integer
        Dim s() As Integer

        s = size(Array)
        l = Array.Length
        If l = -1 Then Return Nothing
        l1 = s(0)
        l2 = s(1)

        Temp = Array(0, 0)
        Value = Temp

        For i = 0 To (l1 - 1)
            For j = 0 To (l2 - 1)
                ' For {{5, 2}, {7, 1}} Value moves 5, 2, 2, 1 and 1 is returned.
                If Array(i, j) < Value Then
                    Value = Array(i, j)
                    Temp = Array(i, j)
                Else
                    Temp = Array(i, j)
                End If
            Next
        Next

        Return Value

    End Function

    Public Function Min(ByVal Array(,) As Double) As Double
        Dim l1, l2, l, i, j As Integer
        Dim Value, Temp As Double
        Dim s() As Integer

        s = size(Array)
        l = Array.Length
        If l = -1 Then Return Nothing
        l1 = s(0)
        l2 = s(1)

        Temp = Array(0, 0)
        Value = Temp

        For i = 0 To (l1 - 1)
            For j = 0 To (l2 - 1)
                If Array(i, j) < Value Then
                    Value = Array(i, j)
                    Temp = Array(i, j)
                Else
                    Temp = Array(i, j)
                End If
            Next
        Next

        Return Value

    End Function

    Public Function Min(ByVal Array(,,) As Byte) As Byte
        Dim l1, l2, l3, l, i, j, k As Integer
        Dim Value, Temp As Byte
        Dim s() As Integer

        ' The three loop bounds come from size, so the traversal runs i outermost, then j, with k
        ' innermost.
        s = size(Array)
        l = Array.Length
        If l = -1 Then Return Nothing
        l1 = s(0)
        l2 = s(1)
        l3 = s(2)

        Temp = Array(0, 0, 0)
        Value = Temp

        For i = 0 To (l1 - 1)
            For j = 0 To (l2 - 1)
                For k = 0 To (l3 - 1)
                    If Array(i, j, k) < Value Then
                        Value = Array(i, j, k)
                        Temp = Array(i, j, k)
                    Else
                        Temp = Array(i, j, k)
                    End If
                Next
            Next
        Next

        Return Value

    End Function

    Public Function Min(ByVal Array(,,) As Integer) As Integer
        Dim l1, l2, l3, l, i, j, k As Integer
        Dim Value, Temp As Integer
        Dim s() As Integer

        s = size(Array)
        l = Array.Length
        If l = -1 Then Return Nothing
        l1 = s(0)
        l2 = s(1)
        l3 = s(2)

        ' Array(0, 0, 0) seeds the minimum, so every dimension must be at least 1.
        Temp = Array(0, 0, 0)
        Value = Temp

        For i = 0 To (l1 - 1)
            For j = 0 To (l2 - 1)
                For k = 0 To (l3 - 1)
                    If Array(i, j, k) < Value Then
                        Value = Array(i, j, k)
                        Temp = Array(i, j, k)
                    Else
                        Temp = Array(i, j, k)
                    End If
                Next
            Next
        Next

        Return Value

    End Function

    Public Function Min(ByVal Array(,,) As Double) As Double
        Dim l1, l2, l3, l, i, j, k As Integer
        Dim Value, Temp As Double
        Dim s() As Integer

        s = size(Array)
        l = Array.Length
        If l = -1 Then Return Nothing
        l1 = s(0)
        l2 = s(1)
        l3 = s(2)

        Temp = Array(0, 0, 0)
        Value = Temp

        For i = 0 To (l1 - 1)
            For j = 0 To (l2 - 1)
                For k = 0 To (l3 - 1)
                    ' NaN cells never pass the < test, as in the other Double overloads.
                    If Array(i, j, k) < Value Then
                        Value = Array(i, j, k)
                        Temp = Array(i, j, k)
                    Else
                        Temp = Array(i, j, k)
                    End If
                Next
            Next
        Next

        Return Value

    End Function


    '''Median And Mode
    Public Function Median(ByVal Array As System.Array)

        ' Median is declared without an As clause, so it returns Object: an element itself for odd
        ' lengths and a Double average for even lengths.
        Dim l, r, MedianPosition As Integer


        r = Array.Rank
        If r <> 1 Then Return Nothing ''Vectors only [0 to (l-1)]

        l = Array.Length
        ' System.Array.Sort reorders the caller's array in place, so the caller sees it sorted
        ' after the call; Sort throws if the elements cannot be compared with each other.
        System.Array.Sort(Array)
        ' MedianPosition equals l / 2 exactly only when l is even: for l = 4 it is 2, matching 4 /
        ' 2, so the average of sorted indices 1 and 2 is returned; for l = 5, Floor(2.5) = 2
        ' differs from 2.5, so the middle element at index 2 is returned.
        MedianPosition = Math.Floor(l / 2)

        If MedianPosition = (l / 2) Then
            ' The two middle values are added first and then divided with /, which yields a
            ' Double, so sorted {1, 2, 4, 9} gives (2 + 4) / 2 = 3.
            Return (Array((l / 2) - 1) + Array(l / 2)) / 2
        Else
            Return Array(MedianPosition)
        End If

    End Function

    Public Function Mode(ByVal Array As System.Array)

    End Function

    '''MEAN VALUES AND VARIANCE

    Public Function Mean(ByVal Array() As Double) As Double

        Dim l, i As Integer
        Dim m As Double = 0

        l = Array.Length

        For i = 0 To (l - 1)
            m = Array(i) + m
        Next

        ' Sums into a Double and divides by the count, so {1, 2, 6} gives 9 / 3 = 3; an empty
        ' array gives 0 / 0, which is NaN for Double.
        Mean = m / l

    End Function

    Public Function Mean(ByVal Array() As Integer) As Double

        Dim l, i As Integer
        Dim m As Double = 0

        l = Array.Length

        For i = 0 To (l - 1)
            ' Each Integer is widened to Double when added to m, so the running sum cannot
            ' overflow Integer range.
            m = Array(i) + m
        Next

        ' Only this overload guards the empty case, returning 0 where the Double and Byte
        ' overloads produce NaN.
        If l = 0 Then
            Mean = 0
        Else
            Mean = m / l
        End If

    End Function

    Public Function Mean(ByVal Array() As Byte) As Double

        Dim l, i As Integer
        Dim m As Double = 0

        l = Array.Length

        For i = 0 To (l - 1)
            ' Adding a Byte to the Double m promotes it, so the sum of many values near 255 does
            ' not wrap at the Byte limit.
            m = Array(i) + m
        Next

        Mean = m / l

    End Function


    Public Function Mean(ByVal Array()() As Double) As Double()

        Dim l, i As Integer

        ' l holds the last index rather than the count because Dim Value(l) takes an upper bound;
        ' an empty outer array gives l = -1 and an empty result array.
        l = Array.Length - 1
        Dim Value(l) As Double

        For i = 0 To l
            ' Array(i) is a Double(), so this calls the one-dimensional Mean; inner arrays may
            ' differ in length, and {{1, 3}, {2, 4, 6}} yields {2, 4}.
            Value(i) = Mean(Array(i))
        Next

        Mean = Value

    End Function

    Public Function Mean(ByVal Array()() As Integer) As Double()

        Dim l, i As Integer

        l = Array.Length - 1
        Dim Value(l) As Double

        For i = 0 To l
            ' Resolves to Mean(Integer()), so an empty inner array contributes 0 to the result.
            Value(i) = Mean(Array(i))
        Next

        Mean = Value

    End Function

    Public Function Mean(ByVal Array()() As Byte) As Double()

        Dim l, i As Integer

        l = Array.Length - 1
        Dim Value(l) As Double

        For i = 0 To l
            ' Resolves to Mean(Byte()), so an empty inner array contributes NaN to the result.
            Value(i) = Mean(Array(i))
        Next

        Mean = Value

    End Function

    Public Function Var(ByVal Array() As Double) As Double

        Dim l, i As Integer
        Dim m, s, t As Double
        t = 0

        l = Array.Length
        ' The mean comes from a first pass through Mean, so the array is read twice: once for the
        ' mean and once for the deviations.
        m = Mean(Array)
        For i = 0 To (l - 1)
            s = Math.Pow((Array(i) - m), 2)
            t = t + s
        Next

        ' Returns the square root of the average squared deviation, dividing by the count l rather
        ' than l - 1: for {2, 4, 4, 4, 5, 5, 7, 9} the mean is 5, the squared deviations sum to
        ' 32, 32 / 8 = 4 and the result is 2.
        Var = Math.Sqrt(t / l)

    End Function

    Public Function Var(ByVal Array() As Integer) As Double

        Dim l, i As Integer
        Dim m, s, t As Double
        t = 0

        l = Array.Length
        m = Mean(Array)
        For i = 0 To (l - 1)
            ' Subtracting the Double mean converts each Integer, so the deviation and its square
            ' are computed in Double.
            s = Math.Pow((Array(i) - m), 2)
            t = t + s
        Next

        Var = Math.Sqrt(t / l)

    End Function

    Public Function Var(ByVal Array() As Byte) As Double

        Dim l, i As Integer
        Dim m, s, t As Double
        t = 0

        l = Array.Length
        m = Mean(Array)
        For i = 0 To (l - 1)
            ' Because m is Double, elements below the mean give negative deviations rather than
            ' wrapping as Byte arithmetic would.
            s = Math.Pow((Array(i) - m), 2)
            t = t + s
        Next

        Var = Math.Sqrt(t / l)

    End Function


    Public Function Var(ByVal Array()() As Double) As Double()

        Dim l, i As Integer

        l = Array.Length - 1
        Dim Value(l) As Double

        For i = 0 To l
            ' Applies the one-dimensional Var to each inner array on its own; rows may differ in
            ' length here, unlike in VarCovarMatrix.
            Value(i) = Var(Array(i))
        Next

        Var = Value

    End Function

    Public Function Var(ByVal Array()() As Integer) As Double()

        Dim l, i As Integer

        l = Array.Length - 1
        Dim Value(l) As Double

        For i = 0 To l
            ' Each row resolves to Var(Integer()), so {{1, 3}, {2, 2}} gives {1, 0}.
            Value(i) = Var(Array(i))
        Next

        Var = Value

    End Function

    Public Function Var(ByVal Array()() As Byte) As Double()

        Dim l, i As Integer

        l = Array.Length - 1
        Dim Value(l) As Double

        For i = 0 To l
            Value(i) = Var(Array(i))
        Next

        Var = Value

    End Function

    Public Function CoVar(ByVal Array1() As Double, ByVal Array2() As Double) As Double

        Dim l1, i As Integer
        Dim s, t As Double
        Dim m1, m2 As Double
        t = 0

        l1 = Array1.Length

        ' Both means are computed before the lengths are compared, so each array is read once even
        ' when the check then fails.
        m1 = Mean(Array1)
        m2 = Mean(Array2)
        ' On a length mismatch a modal message box is shown and 0 is returned; the box blocks the
        ' calling thread until it is dismissed.
        If l1 <> Array2.Length Then MsgBox("Arrays must be Equal in Size") : Return 0
        For i = 0 To (l1 - 1)
            s = (Array1(i) - m1) * (Array2(i) - m2)
            t = t + s
        Next

        ' Averages the products of paired deviations over the count and takes the square root: for
        ' {1, 2, 3} and {2, 4, 6} the means are 2 and 4, the products are 2, 0 and 2, and Sqrt(4 /
        ' 3) is about 1.155.
        CoVar = Math.Sqrt(t / l1)

    End Function

    Public Function CoVar(ByVal Array1() As Integer, ByVal Array2() As Integer) As Double

        Dim l1, i As Integer
        Dim s, t As Double
        Dim m1, m2 As Double
        t = 0

        l1 = Array1.Length

        m1 = Mean(Array1)
        m2 = Mean(Array2)
        If l1 <> Array2.Length Then MsgBox("Arrays must be Equal in Size") : Return 0
        For i = 0 To (l1 - 1)
            ' The means are Double, so paired Integer deviations are multiplied in Double and
            ' cannot overflow Integer range.
            s = (Array1(i) - m1) * (Array2(i) - m2)
            t = t + s
        Next

        CoVar = Math.Sqrt(t / l1)

    End Function

    Public Function CoVar(ByVal Array1() As Byte, ByVal Array2() As Byte) As Double

        Dim l1, i As Integer
        Dim s, t As Double
        Dim m1, m2 As Double
        t = 0

        l1 = Array1.Length

        m1 = Mean(Array1)
        m2 = Mean(Array2)
        ' Two empty arrays pass this check with l1 = 0, and the division below then gives 0 / 0,
        ' which is NaN.
        If l1 <> Array2.Length Then MsgBox("Arrays must be Equal in Size") : Return 0
        For i = 0 To (l1 - 1)
            s = (Array1(i) - m1) * (Array2(i) - m2)
            t = t + s
        Next

        CoVar = Math.Sqrt(t / l1)

    End Function

    Public Function VarCovarMatrix(ByVal Array()() As Double) As Double(,)

        Dim i, j, l, l1 As Integer
        ' l is the last index of the outer array, so Value is (l + 1) by (l + 1): one row and one
        ' column per inner array.
        l = Array.Length - 1
        Dim Value(l, l) As Double
        Dim Temp(l, l) As Double

        ' An empty outer array gives l = -1, a bound VB accepts for an empty array, so the
        ' declarations above succeed and this check then shows a modal error box and returns
        ' Nothing.
        If l = -1 Then MsgBox("No Array to assosiat its ""VarCovMatrix"" ", MsgBoxStyle.Critical, "VarCovMatrix") : Return Nothing
        ' Every inner array must match the length of the first one, because CoVar pairs elements
        ' by index.
        l1 = Array(0).Length
        For i = 0 To l
            If Array(i).Length <> l1 Then MsgBox("Arrays must be equal in size", MsgBoxStyle.Critical, "VarCovMatrix") : Return Nothing
        Next

        ' Rows are filled top to bottom, so when i > j the entry Value(j, i) was already written
        ' while handling row j; that order is what lets the lower triangle be copied rather than
        ' recomputed. For three series, row 0 makes one Var and two CoVar calls, and row 1 copies
        ' (1, 0) from (0, 1).
        For i = 0 To l
            For j = 0 To l
                If i > j Then
                    Value(i, j) = Value(j, i)
                ElseIf j = i Then
                    ' CoVar of a series with itself reduces to the same square-rooted mean squared
                    ' deviation, so the diagonal matches what CoVar(Array(i), Array(i)) would
                    ' give.
                    Value(i, j) = Var(Array(i))
                Else
                    Value(i, j) = CoVar(Array(i), Array(j))
                End If
            Next
        Next

        ' Array assignment copies the reference, so Temp and Value end up naming the same array.
        Temp = Value
        Return Temp

    End Function

    Public Function VarCovarMatrix(ByVal Array()() As Integer) As Double(,)

        Dim i, j, l, l1 As Integer
        l = Array.Length - 1
        Dim Value(l, l) As Double
        Dim Temp(l, l) As Double

        If l = -1 Then MsgBox("No Array to assosiat its ""VarCovMatrix"" ", MsgBoxStyle.Critical, "VarCovMatrix") : Return Nothing
        l1 = Array(0).Length
        For i = 0 To l
            If Array(i).Length <> l1 Then MsgBox("Arrays must be equal in size", MsgBoxStyle.Critical, "VarCovMatrix") : Return Nothing
        Next

        For i = 0 To l
            For j = 0 To l
                If i > j Then
                    ' Same copy from the upper triangle as the Double overload; Var and CoVar
                    ' resolve to their Integer versions.
                    Value(i, j) = Value(j, i)
                ElseIf j = i Then
                    Value(i, j) = Var(Array(i))
                Else
                    Value(i, j) = CoVar(Array(i), Array(j))
                End If
            Next
        Next

        Temp = Value
        Return Temp

    End Function

    Public Function VarCovarMatrix(ByVal Array()() As Byte) As Double(,)

        Dim i, j, l, l1 As Integer
        l = Array.Length - 1
        Dim Value(l, l) As Double
        Dim Temp(l, l) As Double

        If l = -1 Then MsgBox("No Array to assosiat its ""VarCovMatrix"" ", MsgBoxStyle.Critical, "VarCovMatrix") : Return Nothing
        l1 = Array(0).Length
        For i = 0 To l
            If Array(i).Length <> l1 Then MsgBox("Arrays must be equal in size", MsgBoxStyle.Critical, "VarCovMatrix") : Return Nothing
        Next

        For i = 0 To l
            For j = 0 To l
                If i > j Then
                    ' Mirror copy as above, with Byte series fed to Var(Byte()) and CoVar(Byte()).
                    Value(i, j) = Value(j, i)
                ElseIf j = i Then
                    Value(i, j) = Var(Array(i))
                Else
                    Value(i, j) = CoVar(Array(i), Array(j))
                End If
            Next
        Next

        Temp = Value
        Return Temp

    End Function

    Public Function Correlation(ByVal Array()() As Double) As Double(,)

        Dim i, j, l, l1 As Integer
        l = Array.Length - 1
        Dim Value(l, l) As Double
        Dim Temp(l, l) As Double

        ' Rejects an empty outer array the same way VarCovarMatrix does, after the zero-size
        ' declarations above.
        If l = -1 Then MsgBox("No Array, to assosiat its ""Correlation"" ", MsgBoxStyle.Critical, "Correlation") : Return Nothing
        l1 = Array(0).Length
        For i = 0 To l
            If Array(i).Length <> l1 Then MsgBox("Arrays must be equal in size", MsgBoxStyle.Critical, "Correlation") : Return Nothing
        Next

        For i = 0 To l
            For j = 0 To l
                If i > j Then
                    ' Copying Value(j, i) relies on the same top-to-bottom fill order as
                    ' VarCovarMatrix.
                    Value(i, j) = Value(j, i)
                ElseIf j = i Then
                    ' The diagonal is the reciprocal of Var, so a series with Var 2 gives 0.5, and
                    ' a constant series, whose Var is 0, gives positive infinity under Double
                    ' division.
                    Value(i, j) = 1 / Var(Array(i))
                Else
                    ' Divides CoVar by the product of both Var values: for {1, 2, 3} and {2, 4,
                    ' 6}, Var gives about 0.816 and 1.633, their product is about 1.333, and 1.155
                    ' / 1.333 is about 0.866.
                    Value(i, j) = (CoVar(Array(i), Array(j))) / (Var(Array(i)) * Var(Array(j)))
                End If
            Next
        Next

        Temp = Value
        Return Temp

    End Function

    Public Function Correlation(ByVal Array()() As Integer) As Double(,)

        Dim i, j, l, l1 As Integer
        l = Array.Length - 1
        Dim Value(l, l) As Double
        Dim Temp(l, l) As Double

        If l = -1 Then MsgBox("No Array, to assosiat its ""Correlation"" ", MsgBoxStyle.Critical, "Correlation") : Return Nothing
        l1 = Array(0).Length
        For i = 0 To l
            If Array(i).Length <> l1 Then MsgBox("Arrays must be equal in size", MsgBoxStyle.Critical, "Correlation") : Return Nothing
        Next

        For i = 0 To l
            For j = 0 To l
                If i > j Then
                    Value(i, j) = Value(j, i)
                ElseIf j = i Then
                    Value(i, j) = 1 / Var(Array(i))
                Else
                    ' Var is called again for each pair, so a row's Var is recomputed once for
                    ' every column it is paired with.
                    Value(i, j) = (CoVar(Array(i), Array(j))) / (Var(Array(i)) * Var(Array(j)))
                End If
            Next
        Next

        Temp = Value
        Return Temp

    End Function

    Public Function Correlation(ByVal Array()() As Byte) As Double(,)

        Dim i, j, l, l1 As Integer
        l = Array.Length - 1
        Dim Value(l, l) As Double
        Dim Temp(l, l) As Double

        If l = -1 Then MsgBox("No Array, to assosiat its ""Correlation"" ", MsgBoxStyle.Critical, "Correlation") : Return Nothing
        l1 = Array(0).Length
        For i = 0 To l
            If Array(i).Length <> l1 Then MsgBox("Arrays must be equal in size", MsgBoxStyle.Critical, "Correlation") : Return Nothing
        Next

        For i = 0 To l
            For j = 0 To l
                If i > j Then
                    Value(i, j) = Value(j, i)
                ElseIf j = i Then
                    Value(i, j) = 1 / Var(Array(i))
                Else
                    ' Byte series go through Var(Byte()) and CoVar(Byte()), so deviations are
                    ' still taken in Double.
                    Value(i, j) = (CoVar(Array(i), Array(j))) / (Var(Array(i)) * Var(Array(j)))
                End If
            Next
        Next

        Temp = Value
        ' Returns the filled matrix through Temp, which by now refers to Value.
        Return Temp

    End Function

End Class
