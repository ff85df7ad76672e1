' Runs and times Euclid-style greatest-common-divisor steps on numbers held in arrays, in an
' Object-typed form and a Long-typed form, plus a square-and-multiply modular power. Both GCD
' routines copy their inputs into ardim-sized work arrays and may swap them after a Test
' comparison. Under the ETRY label they then run a division step and a multiply-subtract step
' 10000 times each, timed with DateAndTime.Timer. Results come back through ByRef lres, lc and
' ierr, where ierr values 1, 2 and 99 mark the pass cap, the divisor-search cap and a return after
' the first timed pass.
Partial Module Module1
    ''' <summary>
    ''' Works on copies a and c of the inputs, so a1 and b1 are not written to, and carries their
    ''' lengths in the Object variables b and d. res(1..lres) is filled only when the divisor's
    ''' first element is 0.
    ''' </summary>
    Public Sub GCD_array_Tests(ByVal a1() As Object, ByVal la1 As Object, ByVal b1() As Object, ByVal lb1 As Object, ByVal res() As Object, ByRef lres As Object, ByRef lc As Object, ByRef ierr As Object)
        Dim a(ardim) As Object
        Dim b As Object
        Dim c(ardim) As Object
        Dim d As Object
        Dim e(ardim) As Object
        Dim f As Object
        Dim g(ardim) As Object
        Dim h As Object
        Dim i(ardim) As Object
        Dim j(ardim) As Object
        Dim k As Object
        Dim l As Object
        Dim m As Object
        Dim n As Object
        Dim o As Object
        Dim p As Integer
        Dim q As Integer
        Dim r As Integer
        Dim s As Integer
        Dim t As String = ""
        p = 0
        Dim time1 As Object
        Dim time2 As Object
        Dim timeit As Object
        timeit = 0
        ' A testCount of 0 is raised to 1 so the test body runs at least once; timeit is not reset
        ' between outer passes.
        Dim testCount As Integer = GCD_array_test2
        If testCount = 0 Then testCount = 1
        For In1 = 1 To testCount
            Select Case 1
                Case 1
                    ierr = 0
                    lc = 0
                    For v = 1 To la1
                        a(v) = a1(v)
                    Next
                    For v = 1 To lb1
                        c(v) = b1(v)
                    Next
                    b = la1
                    d = lb1
                    ' When Test_array returns a positive value for (c, a), elements 1 To d are
                    ' exchanged and the two lengths are then swapped through m.
                    If Test_array(c, d, a, b) > 0 Then
                        For v = 1 To d
                            m = a(v)
                            a(v) = c(v)
                            c(v) = m
                        Next
                        m = b
                        b = d
                        d = m
                    End If
ETRY:
                    timeit = timeit + 1
                    time1 = DateAndTime.Timer
                    ' Every one of the 10000 passes repeats the same step on unchanged inputs, so
                    ' the elapsed time divided out below is a per-call average.
                    For test = 1 To 10000
                        Array_Asci(a, b, t)
                        Array_Asci(c, d, t)
                        ' A zero first element in the divisor ends this pass: a is copied to res,
                        ' and Exit Select moves on to the next outer test.
                        If c(1) = 0 Then
                            For v = 1 To b
                                res(v) = a(v)
                            Next
                            lres = b
                            Exit Select
                        End If
                        Div_array(a, b, c, d, j, r, i, q)
                        Array_Asci(j, r, t)
                        Array_Asci(i, q, t)
                    Next
                    ' Timer counts seconds since midnight, so multiplying by 1000 and dividing by
                    ' 10000 gives milliseconds per pass; for example, 2.5 s elapsed becomes 0.25
                    ' ms.
                    time2 = ((DateAndTime.Timer - time1) * 1000) / 10000
                    lc = lc + 1
                    h = 0
                    f = 0
                    time1 = DateAndTime.Timer
                    For v = 1 To 10000
                        ' Mul_array combines j from Div_array with the divisor c, and Sub_array
                        ' takes that product from a into e with length f; h and f start at 0
                        ' before this loop.
                        Mul_array(j, r, c, d, g, h)
                        Sub_array(a, b, g, h, e, f)
                        Array_Asci(e, f, t)
                    Next
                    time2 = ((DateAndTime.Timer - time1) * 1000) / 10000
                    ' timeit is 1 on the first pass, so unless the zero-divisor exit has fired,
                    ' the sub returns here with ierr 99.
                    If timeit = 1 Then
                        ierr = 99
                        Exit Sub
                    End If
                    ' The divisor becomes the dividend and e moves into c, with e cleared so its
                    ' old elements do not carry into the next subtraction.
                    For v = 1 To d
                        a(v) = c(v)
                    Next
                    b = d
                    For v = 1 To f
                        c(v) = e(v)
                        e(v) = 0
                    Next
                    d = f
                    ' lc counts ETRY passes, and past 1000 the sub stops with ierr 1.
                    If lc > 1000 Then
                        ierr = 1
                        Exit Sub
                    End If
                    GoTo ETRY
                Case 2
                    k = a1
                    l = b1
                    o = 1
                    s = 0
                    ' The trial divisor o climbs from 2. When o divides k, s takes o if o divides
                    ' l, then the cofactor n = k / o if n divides l. For k = 12 and l = 18: o = 2
                    ' and n = 6 both divide 18, so s ends as 6. The search stops when s > 0, once
                    ' o squared passes both values, or with ierr 2 past o = 1000.
                    Do
                        o = o + 1
                        n = k / o
                        If Int(n) * o = k Then
                            If Int(l / o) * o = l Then s = o
                            If Int(l / n) * n = l Then s = n
                        End If
                        If o > 1000 Then
                            ierr = 2
                            Exit Sub
                        End If
                    Loop Until s > 0 Or (o * o > k And o * o > l)
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Follows the same steps with Long arrays: a and b hold the operands with lengths e and f, and
    ''' c receives the difference with length g. Each Array_Int_Asci, Div_Int_array and
    ''' Sub_Int_array call may set ierr.
    ''' </summary>
    Public Sub GCD_Int_array_Tests(ByVal a1() As Long, ByVal la1 As Integer, ByVal b1() As Long, ByVal lb1 As Integer, ByVal res() As Long, ByRef lres As Integer, ByRef lc As Integer, ByRef ierr As Integer)
        Dim a(ardim) As Long
        Dim b(ardim) As Long
        Dim c(ardim) As Long
        Dim d(ardim) As Long
        Dim e As Object
        Dim f As Object
        Dim g As Object
        Dim h As Object
        Dim i(ardim) As Long
        Dim j(ardim) As Long
        Dim k As Object
        Dim l As Object
        Dim m As Object
        Dim n As Object
        Dim o As Object
        Dim p As Integer
        Dim q As Integer
        Dim r As Integer
        Dim s As Integer
        Dim t As String = ""
        p = 0
        Dim time1 As Object
        Dim time2 As Object
        Dim timeit As Object
        timeit = 0
        Dim testCount As Integer = GCD_array_test2
        If testCount = 0 Then testCount = 1
        For In1 = 1 To testCount
            Select Case 1
                Case 1
                    ierr = 0
                    lc = 0
                    For v = 1 To la1
                        a(v) = a1(v)
                    Next
                    For v = 1 To lb1
                        b(v) = b1(v)
                    Next
                    e = la1
                    f = lb1
                    If Test_Int_array(b, f, a, e) > 0 Then
                        For v = 1 To f
                            m = a(v)
                            a(v) = b(v)
                            b(v) = m
                        Next
                        m = e
                        e = f
                        f = m
                    End If
ETRY:
                    timeit = timeit + 1
                    time1 = DateAndTime.Timer
                    For test = 1 To 10000
                        Array_Int_Asci(a, e, t, ierr)
                        Array_Int_Asci(b, f, t, ierr)
                        If b(1) = 0 Then
                            For v = 1 To e
                                res(v) = a(v)
                            Next
                            lres = e
                            Exit Select
                        End If
                        Div_Int_array(a, e, b, f, j, r, i, q, ierr)
                        Array_Int_Asci(j, r, t, ierr)
                        Array_Int_Asci(i, q, t, ierr)
                    Next
                    time2 = ((DateAndTime.Timer - time1) * 1000) / 10000
                    lc = lc + 1
                    h = 0
                    time1 = DateAndTime.Timer
                    For v = 1 To 10000
                        Mul_Int_array(j, r, b, f, d, h)
                        ' g is cleared before every Sub_Int_array call, so each of the 10000
                        ' passes starts the difference length from 0.
                        g = 0
                        Sub_Int_array(a, e, d, h, c, g, ierr)
                        Array_Int_Asci(c, g, t, ierr)
                    Next
                    time2 = ((DateAndTime.Timer - time1) * 1000) / 10000
                    ' As in the Object version, the first pass returns here with ierr 99 unless
                    ' the zero-divisor exit has fired.
                    If timeit = 1 Then
                        ierr = 99
                        Exit Sub
                    End If
                    ' Moves b into a, then copies the first f elements of c into b and clears
                    ' those elements in c.
                    For v = 1 To f
                        a(v) = b(v)
                    Next
                    e = f
                    g = f
                    For v = 1 To g
                        b(v) = c(v)
                        c(v) = 0
                    Next
                    f = g
                    If lc > 1000 Then
                        ierr = 1
                        Exit Sub
                    End If
                    GoTo ETRY
                Case 2
                    k = a1
                    l = b1
                    o = 1
                    s = 0
                    Do
                        o = o + 1
                        n = k / o
                        If Int(n) * o = k Then
                            If Int(l / o) * o = l Then s = o
                            If Int(l / n) * n = l Then s = n
                        End If
                        If o > 1000 Then
                            ierr = 2
                            Exit Sub
                        End If
                    Loop Until s > 0 Or (o * o > k And o * o > l)
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Each pass replaces z with MODDP(z, z, n). Whenever the low bit of y is 1, it also replaces
    ''' result with MODDP(result, z, n), the right-to-left square-and-multiply pattern, and lc
    ''' counts the passes. For a = 5: pass 1 takes in z (y goes 5 to 2), pass 2 skips (y goes 2 to
    ''' 1), pass 3 takes in z (y goes 1 to 0), so lc = 3. The Do loop runs once even for a = 0,
    ''' leaving result 1 and lc 1.
    ''' </summary>
    Public Sub modular_pow(ByVal x As Object, ByVal a As Object, ByVal n As Object, ByRef result As Object, ByRef lc As Object, ByRef ierr As Object)
        result = 1
        Dim y As Object
        Dim ab As Object
        Dim z As Object
        y = a
        z = x
        ierr = 0
        lc = 0
        Do
            ab = Int(y / 2)
            ' y minus twice Int(y / 2) is the low bit; subtracting 1 first keeps the halving below
            ' exact.
            If y - 2 * ab = 1 Then
                result = MODDP(result, z, n, ierr)
                y = y - 1
            End If
            y = y / 2
            ' ierr keeps whatever the most recent MODDP call set.
            z = MODDP(z, z, n, ierr)
            lc = lc + 1
        Loop Until y = 0
    End Sub
End Module
