Imports VB = Microsoft.VisualBasic

Partial Module Module1


    ''' <summary>
    ''' Divides in1 by div1 so that in1 = div1*quot + rest. Elements are 1-based with element 1
    ''' least significant, and the sign is carried on the top element. Passing ierr = 1 turns on
    ''' debug printouts; ierr is then reset, and it returns 6 if refinement did not settle.
    ''' </summary>
    Sub Div_Int_array(in1() As Long, lin1 As Integer, div1() As Long, ldiv1 As Integer, quot() As Long, ByRef lquot As Integer, rest() As Long, ByRef lrest As Integer, ByRef ierr As Integer)

        Dim sp As Integer = 0
        If (ierr = 1) Then sp = 1
        ierr = 0

        'in1 array to be divided by div1, result is quot with remainder rest
        'The radix point is ignored here and all values are integers.
        'Call with unbounded integer array to avoid Overflow (with 12 digit base 10^12):

        'base 1000000000000 with Int_array
        Dim c(ardim) As Long
        Dim d(ardim) As Long
        Dim a(ardim) As Long, b(ardim) As Long
        Dim e(ardim) As Long, f(ardim) As Long
        Dim n1 As Integer
        Dim j1 As Integer
        Dim p3 As Integer
        Dim lp3 As Integer
        Dim p1r As Double = 0
        Dim p2r As Double = 0
        Dim p3r As Double
        Dim p4r As Double
        Dim p5 As Integer

        Dim a2 As String = ""
        Dim b2 As String = ""
        Dim c2 As String = ""

        Dim string_zero = "00000000000000000000000000000000"
        Dim lstring_zero = Len(string_zero)
        Dim a_scr As String = ""
        Dim b_scr As String = ""
        Dim c_scr As String = ""
        Dim d_scr As String = ""
        Dim j19 As Integer = 0
        Dim s1p As Integer = 1
        Dim j7 As Integer = 0
        Dim lf As Object = 0
        Dim len1

        If (sp = 1) Then Print_Int_array("Div_Int_array lin1 " & Str(lin1) & " lp3 " & Str(lp3) & " in1 ", in1, lin1)
        If (sp = 1) Then Print_Int_array("Div_Int_array ldiv1 " & Str(ldiv1) & " lp3 " & Str(lp3) & " div1 ", div1, ldiv1)
        ' These are working copies, so taking absolute values below never alters the caller's in1
        ' or div1.
        For j1 = 1 To lin1
            a(j1) = in1(j1)
        Next j1
        For j1 = 1 To ldiv1
            b(j1) = div1(j1)
        Next j1
        n1 = lin1
        j1 = ldiv1

        Array_Int_Asci(in1, lin1, a2, ierr)
        Array_Int_Asci(div1, ldiv1, c_scr, ierr)
        Dim ai As Long = a(n1)
        Dim bi As Long = b(j1)
        If (ai < 0) Then
            a(n1) = 0 - a(n1)
            s1p = -1
        End If
        ' s1p ends at -1 when exactly one operand is negative, and it is applied to the top
        ' element of quot on exit; rest takes the sign of in1.
        If (bi < 0) Then
            b(j1) = 0 - b(j1)
            s1p = s1p * -1
            'on exit sign is changed back
        End If

        For j19 = 0 To n1
            d(j19) = in1(j19)
        Next j19

        p3 = lin1 - ldiv1
        lp3 = p3
        If (sp = 1) Then Print_Int_array("Div_Int_array" & Str(j7) & " lp3 " & Str(lp3) & " div1 ", div1, ldiv1)
        ' With frontback_test on, a lowest divisor element above pow is rejected with ierr = 1
        ' before anything is written.
        If (frontback_test = 1) Then
            If (div1(1) >= pow) Then
                ierr = 1
                Print_Int_array("Div_Int_array" & Str(j7) & " lp3 " & Str(lp3) & " div1 " & " ierr " & Str(ierr), div1, ldiv1)
                Exit Sub
            End If
        End If

        ' When the dividend has fewer elements than the divisor, the quotient is zero and rest is
        ' a copy of in1.
        If (lin1 < ldiv1) Then
            For j1 = 1 To lin1
                rest(j1) = a(j1)
            Next j1
            lrest = lin1
            c(1) = 0
            p3 = 1
            quot(1) = 0
            lquot = 1
        Else
            j19 = 0


            Array_Int_Asci(a, n1, b2, ierr)
            ' The first estimate comes from a Double quotient, which carries only about 15 to 16
            ' significant digits.
            Convert_Int_Array_FP(a, n1, p1r)
            Convert_Int_Array_FP(b, j1, p2r)
            Convert_FP_Int_Array(p1r / p2r, quot, lquot, ierr)
            Array_Int_Asci(quot, lquot, b_scr, ierr)
            len1 = Len(b_scr)
            ' Keeping 11 leading digits and zero-filling the rest biases the estimate low, so the
            ' loop below usually only has to add. For example, 1234567890123456 (16 digits)
            ' becomes 1234567890100000.
            If len1 > 12 Then
                b_scr = Mid(b_scr, 1, 11) & Mid(string_zero, 1, len1 - 11)
                Asci_Int_array(b_scr, len1, quot, lquot, ierr)

            End If
            Mul_Int_array(quot, lquot, b, j1, e, p5)
            Array_Int_Asci(e, p5, c2, ierr)
            Sub_Int_array(a, n1, e, p5, rest, lrest, ierr)
            Array_Int_Asci(rest, lrest, a_scr, ierr)

            'Here we have
            '   in1 = div1*quot + rest
            ' thus Div_Int_array can be checked by calling Mul_Int_array and Add_Int_Array
            'with these variables as a check.
            ' In the event that quot is too large, it can be tested by computing
            '   rest = in1 - (div1*quot) < 0
            'In such a case, quot is adjusted to quot=quot-1 and rest recomputed.
            'Sometimes this can be a problem due to rounding and conversions from int-to-fp-to-int arrays.
            If (rest(lrest) < 0) Then
                ' The estimate overshot, so one is subtracted from quot, borrowing across elements,
                ' and rest is recomputed once.
                Sub_Int_array(quot, lquot, ione, lone, quot, lquot, ierr)
                Array_Int_Asci(quot, lquot, b_scr, ierr)
                Mul_Int_array(quot, lquot, b, j1, e, p5)
                Array_Int_Asci(e, p5, c2, ierr)
                Sub_Int_array(a, n1, e, p5, rest, lrest, ierr)
                Array_Int_Asci(rest, lrest, a_scr, ierr)

                If (sp = 1) Then
                End If
            Else
                j19 = 0

                ' Each pass adds rest/div1, truncated the same way, to quot and recomputes rest.
                ' It stops when that ratio drops below 1 or after 6 passes.
                Do
                    j19 = j19 + 1
                    Convert_Int_Array_FP(rest, lrest, p3r)
                    p4r = p3r / p2r
                    Convert_FP_Int_Array(p4r, f, lf, ierr)
                    Array_Int_Asci(f, lf, d_scr, ierr)
                    len1 = Len(d_scr)
                    If len1 > 12 Then
                        d_scr = Mid(d_scr, 1, 11) & Mid(string_zero, 1, len1 - 11)
                        Asci_Int_array(d_scr, len1, f, lf, ierr)
                    End If

                    If (p4r < 1) Then
                        GoTo 1
                    End If
                    Add_Int_array(quot, lquot, f, lf, quot, lquot)
                    Mul_Int_array(quot, lquot, b, j1, e, p5)
                    Array_Int_Asci(e, p5, c2, ierr)
                    Sub_Int_array(a, n1, e, p5, rest, lrest, ierr)
                    Array_Int_Asci(rest, lrest, a_scr, ierr)
                Loop Until (p4r < 1) Or (j19 = 6)

                If (j19 = 6) Then
                    ierr = 6
                End If

            End If
1:
            Array_Int_Asci(quot, lquot, b_scr, ierr)
        End If

        ' A still-negative rest costs one more unit off quot, and ierr is cleared here even if it
        ' was 6.
        If (rest(lrest) < 0) Then
            Sub_Int_array(quot, lquot, ione, lone, quot, lquot, ierr)
            Mul_Int_array(quot, lquot, b, j1, e, p5)
            Sub_Int_array(a, n1, e, p5, rest, lrest, ierr)
            Array_Int_Asci(rest, lrest, a_scr, ierr)
            ierr = 0

        End If

        quot(lquot) = quot(lquot) * s1p
        If (ai < 0) Then rest(lrest) = 0 - rest(lrest)
        If (sp = 1) Then Print_Int_array("Div_Int_array End " & Str(p3) & " out1 ", c, p3)
        If (sp = 1) Then Print_Int_array("Div_Int_array End " & Str(lrest) & " rest ", rest, lrest)

        Exit Sub

    End Sub
    ''' <summary>
    ''' Halves in1 in base pow, with the quotient in out1 and the remainder, 0 or 1, in out2(1).
    ''' </summary>
    Sub Div_2_array(in1(), lin1, out1(), ByRef lout1, out2(), ByRef lout2)
        Dim sp = 0

        'P.1 in(1) divided by 2 result is quot with remainder rest out2(1)
        'This integer version differs from the general Int_array version because it multiplies, divides, and adds single digits.
        'Using an unbounded integer array to avoid overflow: base pow
        Dim rem2, j1 As Integer, p1, p2 As Object
        Dim rest As Object = 0, quot(ardim) As Object
        If sp = 1 Then Print_array("Div_2_array Start " & Str(j1) & " in1 ", in1, lin1)

        If (lin1 = 1) Then
            p1 = in1(1)
            out1(1) = Int(p1 / 2)
            out2(1) = p1 Mod 2
            lout1 = 1
            lout2 = 1
        Else

            rest = 0
            ' Working from the top element down, the carried remainder is 0 or 1, so p1 stays
            ' below 2*pow and Int(p1 / 2) is exact in Double while pow is below 2^52. With pow =
            ' 10^12 and in1 = {0, 1}, out1 = {5*10^11} and the remainder is 0.
            For p2 = lin1 To 1 Step -1
                p1 = rest * pow + in1(p2)
                quot(p2) = Int(p1 / 2)
                rest = p1 Mod 2
            Next p2

            For p2 = 1 To lin1
                out1(p2) = quot(p2)
            Next p2
            lout1 = lin1
            ' Halving shortens the number by at most one element, so one trim of a zero top
            ' element is enough; a single element is kept for zero.
            If out1(lout1) = 0 Then
                lout1 = lout1 - 1
                If lout1 = 0 Then lout1 = 1
            End If

            out2(1) = rest
            lout2 = 1
        End If
        If sp = 1 Then Print_array("Div_2_array  rest " & Str(rest) & " out1 ", out1, lout1)

        Exit Sub

    End Sub

    ''' <summary>
    ''' Same algorithm as Div_2_array, using Long arrays.
    ''' </summary>
    Sub Div_2_Int_array(in1() As Long, lin1 As Integer, out1() As Long, ByRef lout1 As Integer, out2() As Long, ByRef lout2 As Integer)
        Dim sp = 0

        'P.1 in(1) divided by 2 result is quot with remainder rest out2(1)
        'This integer version differs from the general Int_array version because it multiplies, divides, and adds single digits.
        'Using an unbounded integer array to avoid overflow: base pow
        Dim j1 As Integer
        Dim p1 As Object
        Dim rest As Object = 0
        Dim quot(ardim) As Long
        If sp = 1 Then Print_Int_array("Div_2_Int_array Start " & Str(j1) & " in1 ", in1, lin1)

        If (lin1 = 1) Then
            p1 = in1(1)
            out1(1) = Int(p1 / 2)
            out2(1) = p1 Mod 2
            lout1 = 1
            lout2 = 1
        Else

            rest = 0
            For j1 = lin1 To 1 Step -1
                p1 = rest * pow + in1(j1)
                quot(j1) = Int(p1 / 2)
                rest = p1 Mod 2
            Next j1

            For j1 = 1 To lin1
                out1(j1) = quot(j1)
            Next j1
            lout1 = lin1
            If out1(lout1) = 0 Then
                lout1 = lout1 - 1
                If lout1 = 0 Then lout1 = 1
            End If

            out2(1) = rest
            lout2 = 1
        End If
        If sp = 1 Then Print_Int_array("Div_2_Int_array  rest " & Str(rest) & " out1 ", out1, lout1)

        Exit Sub

    End Sub
    ''' <summary>
    ''' Divides in1 by the single value div1, giving the quotient in quot and the remainder in rest.
    ''' </summary>
    Sub Div_C_Int_array(in1() As Long, lin1 As Integer, div1 As Long, quot() As Long, ByRef lquot As Integer, ByRef rest As Long)
        'in1 divided by div1 gives remainder rest and quotient quot
        'The radix point is ignored here and all values are integers.
        'Call with unbounded integer array to avoid Overflow (with 12 digit base 10^12):
        Dim ip1 As Integer = 0 'not finished test print condition value assigned 0 to avoid warning
        Dim s1p As Integer = 0
        Dim i As Integer, j As Integer, p1 As Object, p2 As Object, p3 As Object, kp As Integer, p5 As Object, i5 As Integer, j5 As Integer
        Dim cp As Integer = 0
        Dim sp As Integer
        Dim lb As Integer
        Dim j1 As Integer
        Dim ntry As Object = 0

        ' A negative top element is negated in the caller's own array until it is copied below,
        ' and debug printing is switched on; the sign goes back on quot and rest.
        If (in1(lin1) < 0) Then
            sp = -1
            ip1 = 1
            s1p = 1
            in1(lin1) = in1(lin1) * -1
        Else
            sp = 1
        End If

        ' ione and lone hold the value 1, used below to step the quotient down by one.
        ione(1) = 1
        lone = 1

        'base 1000000000000 with Int_array
        Dim c(ardim) As Long
        Dim d(ardim) As Long
        Dim a(ardim) As Long
        Dim b(ardim) As Long

        For j1 = 0 To lin1
            c(j1) = in1(j1)
        Next j1
        If (s1p = 1) Then in1(lin1) = in1(lin1) * -1
        i = lin1
        ' The quotient starts as long as the dividend and is shortened below when its top element
        ' would be 0.
        j = i
        kp = j
        If (ip1 = 1) Then Print_Int_array("Div_C_Int_array Start " & Str(cp) & " p1 ", c, i)

        'in1(lin1)*(pow^(lin1-1)) + in1(lin1-1)*(pow^(lin1-2))) / div1 = quot, rest
        If (frontback_test = 1) Then
            If (div1 >= pow) Then
                'the remainder is given by in1 - quot * div1, this could overflow depending on the size of the variable.
                Exit Sub
            End If
        End If

        If (i = 1) Then
            p1 = c(i) * (pow ^ (i - 1)) + c(i - 1) * (pow ^ (i - 2))
        Else
            p1 = c(i) * (pow ^ (i - 1)) + c(i - 1) * (pow ^ (i - 2)) + c(i - 2) * (pow ^ (i - 3))
        End If

        p2 = div1
        p3 = p1 / p2

        ' These three early exits write a one-element quotient, with sp = -1 for a negative in1.
        If (p3 = 0) Then
            d(1) = 0
            j = 1
            rest = 0
            quot(1) = d(1) : lquot = j
            Exit Sub
        End If

        If (p3 < 1) Then
            'in1(lin1) * pow^(lin1-1) < div1, then quotient is zero and the remainder is in1
            d(1) = 0
            j = 1
            rest = c(1) * sp
            quot(1) = d(1) : lquot = j
            Exit Sub
        End If

        If (p3 = 1) Then
            d(1) = 1
            j = 1
            rest = 0
            quot(1) = d(1) * sp : lquot = j
            Exit Sub
        End If

        p5 = p3 / (pow ^ (kp - 1))


        If (p5 < 1) And (kp > 1) Then
            kp = kp - 1
            j = kp
            p5 = p3 / (pow ^ (kp - 1))
        End If

        ' The fractional part scaled by pow becomes the next lower element. For example, p5 = 3.25
        ' with pow = 10^12 puts 3 in d(kp) and 2.5*10^11 in d(kp-1).
        p1 = (p5 - Int(p5)) * pow 'next term
        d(kp) = Int(p5 + 0.001)

        If (kp = 1) Then
            GoTo 2

        End If
        d(kp - 1) = Int(p1)

        cp = 0
        ' Each pass recomputes the remainder c - d*div1 and folds its estimate into the next lower
        ' element; a negative estimate is applied as a borrow from d(kp).
        Do
            cp = cp + 1

            If (ip1 = 1) Then Print_Int_array("Div_C_Int_array " & Str(cp) & " out1", d, j)
            Mul_C_Int_array(d, j, div1, a, i5)
            If (ip1 = 1) Then Print_Int_array("Div_C_Int_array " & Str(cp) & " in1 ", c, i)

            If (ip1 = 1) Then Print_Int_array("Div_C_Int_array " & Str(cp) & " p5 ", a, i5)
            Sub_Int_array(c, i, a, i5, b, lb, j5)
            If (ip1 = 1) Then Print_Int_array("Div_C_Int_array " & Str(cp) & " rest ", b, lb + 1)
            p1 = (b(lb) * (pow ^ (lb - 1))) + Math.Sign(b(lb)) * b(lb - 1) * (pow ^ (lb - 2))
            p2 = div1
            p3 = p1 / p2
            kp = kp - 1

            If (p3 < 0) Then
                sp = -1
            Else
                sp = 1
            End If
            p3 = Math.Abs(p3)

            p5 = p3 / (pow ^ (kp - 1))


            p1 = (p5 - Int(p5)) * pow 'next term
            If (sp = 1) Then
                d(kp) = d(kp) + Int(p5 + 0.001)

                If (kp > 1) Then
                    d(kp - 1) = Int(p1 + 0.001)
                End If
            Else
                If (kp > 1) Then
                    d(kp - 1) = pow - Int(p1)
                End If
                d(kp) = d(kp) - Int(p5 - 0.001) - 1
            End If

        Loop Until (Math.Abs(p3) < 1) Or (kp = 1)
2:

        Mul_C_Int_array(d, j, div1, a, i5)
        Sub_Int_array(c, i, a, i5, b, lb, j5)

        ' An overshoot is undone one unit at a time until the remainder is no longer negative, at
        ' most 30 times, and from the fourth try on debug printing is turned on.
        If (b(lb) < 0) Then
            ntry = 0
            Do

                If (ip1 = 1) Then Print_Int_array("Div_C_Int_array " & Str(j) & " out1 ", d, j)
                If (ip1 = 1) Then Print_Int_array("Div_C_Int_array " & Str(lb) & " rest ", b, lb)
                Sub_Int_array(d, j, ione, lone, d, j, j5)
                Mul_C_Int_array(d, j, div1, a, i5)
                Sub_Int_array(c, i, a, i5, b, lb, j5)
                ntry = ntry + 1
                If (ntry = 4) Then
                    ip1 = 1
                End If
            Loop Until (b(lb) >= 0) Or ntry = 30
        End If
        rest = b(1)

        If (ip1 = 1) Then Print_Int_array("Div_C_Int_array " & Str(j) & " out1 ", d, j)
        If (ip1 = 1) Then Print_Int_array("Div_C_Int_array " & Str(lb) & " rest ", b, lb)

        ' The self-check rebuilds d*div1 + rest and compares it with the dividend; on a mismatch
        ' it prints and leaves before quot is written.
        If (frontback_test = 1) Then
            Mul_C_Int_array(d, j, div1, a, i5)
            If (ip1 = 1) Then Print_Int_array("Div_C_Int_array FBT mul" & Str(i5) & " p5 ", a, i5)
            Add_C_Int_array(a, i5, rest, a, i5)
            If (ip1 = 1) Then Print_Int_array("Div_C_Int_array FBT add" & Str(i5) & " p5 ", a, i5)

            For j1 = 0 To i5
                If (c(j1) <> a(j1)) Then
                    Print_Int_array("Div_C_Int_array Err" & Str(cp) & " p1 ", c, i)
                    Print_Int_array("Div_C_Int_array Err" & Str(cp) & " p5 ", a, i5)
                    Print_Int_array("Div_C_Int_array Err" & Str(cp) & " rem ", d, j)
                    Exit Sub
                End If
            Next j1
        End If

        ' Element 0 is copied as well.
        For j1 = 0 To j
            quot(j1) = d(j1)
        Next j1
        lquot = j
        If (s1p = 1) Then quot(lquot) = quot(lquot) * -1 : rest = rest * -1

    End Sub

End Module
