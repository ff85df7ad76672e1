' Divides one multi-digit number by another, each held as an array of base-pow digits with the
' least significant digit at index 1 and its length passed alongside. A floating-point ratio of
' the leading digits gives a first quotient estimate. Each pass then multiplies the divisor by the
' current quotient (Mul_array), subtracts that from the dividend (Sub_array), and turns the
' remainder's leading digits into a correction one position lower. A remaining negative remainder
' is removed by decrementing the quotient, and with frontback_test set the result is checked by
' rebuilding the dividend.
Partial Module Module1

Public Sub Div_array(in1() As Object, ByVal lin1 As Object, div1() As Object, ByVal ldiv1 As Object, quot() As Object, ByRef lquot As Object, rest() As Object, ByRef lrest As Object)


   Dim pr1 As Object = 0
   Dim exit1 As Object = 0

    Dim lin As Object
    Dim lrest1 As Object
    Dim lpoint As Object
    Dim num As Object = 0
    Dim g As Object
    Dim lp5 As Object = 0

    ' A negative leading dividend digit switches on the trace printing for the whole call.
    If in1(lin1) < 0 Then
        pr1 = 1
        exit1 = 1

    End If

    ' The shared one array holds the number 1 and is used to step the quotient down.
    one(1) = 1
    lone = 1

    Dim i As Object
    Dim j As Object
    Dim k As Object
    Dim l As Object
    Dim m As Object
    Dim n As Object


    Dim p5(ardim) As Object
    Dim out1(ardim) As Object
    Dim [in](ardim) As Object

    Dim ind As Object

    For ind = 0 To lin1
        [in](ind) = in1(ind)
    Next


    lin = lin1

    '       Begin code

    lrest1 = lin - ldiv1 + 1
    ' The quotient can have at most lin - ldiv1 + 1 digits, so the work starts at that top
    ' position; for example, 3 digits over 2 digits starts at position 2.
    lpoint = lrest1


    If pr1 = 1 Then Print_array("Div_array Start " & Str(num) & " p1 ", [in], lin)
    If pr1 = 1 Then Print_array("Div_array Start " & Str(num) & " div1 ", div1, ldiv1)

    ' A leading divisor digit of pow or more is not a valid digit, so the call reports it and
    ' returns without setting any outputs.
    If frontback_test = 1 Then
        If div1(1) >= pow Then
            Print_array("Div_array Err" & Str(num) & " div1 ", div1, ldiv1)
            Exit Sub
        End If
    End If

    ' A dividend with fewer digits than the divisor gives quotient 0 and returns the dividend as
    ' the remainder.
    If lin < ldiv1 Then        ' if n < m then result is 0
        For ind = 1 To lin
            rest(ind) = [in](ind)
        Next
        lrest = lin
        out1(1) = 0
        lrest1 = 1
        quot(1) = 0
        lquot = 1
        Exit Sub

    End If

    If lin = 1 Then
        ' Only the top digits are weighted by their place values; for example, with pow = 10 and
        ' digits 7, 2, 4 from the top, n is 724.
        n = [in](lin) * pow ^ (lin - 1) + [in](lin - 1) * pow ^ (lin - 2)
    Else
        n = [in](lin) * pow ^ (lin - 1) + [in](lin - 1) * pow ^ (lin - 2) + [in](lin - 2) * pow ^ (lin - 3)
    End If


    If ldiv1 = 1 Then
        m = div1(ldiv1) * pow ^ (ldiv1 - 1) + div1(ldiv1 - 1) * pow ^ (ldiv1 - 2)
    Else
        m = div1(ldiv1) * pow ^ (ldiv1 - 1) + div1(ldiv1 - 1) * pow ^ (ldiv1 - 2) _
        + div1(ldiv1 - 2) * pow ^ (ldiv1 - 3)
    End If

    l = n / m           ' length of result


    If l = 0 Then
        out1(1) = 0
        lrest1 = 1
        rest(1) = 0
        lrest = 0
    End If

    If l < 0 Then
        g = -1
    Else
        g = 1
    End If

    l = Math.Abs(l)

    ' Scaling the ratio down to the current position gives the leading quotient digit with its
    ' fraction; for example, 724 / 12 ≈ 60.33 and lpoint = 2 give k ≈ 6.03.
    k = l / pow ^ (lpoint - 1)


    ' A leading digit below 1 means the quotient is one digit shorter, so the start moves down one
    ' place.
    If k < 1 And lpoint > 2 Then
        lpoint = lpoint - 1
        k = l / pow ^ (lpoint - 1)
    End If

    ' The fractional part of k, scaled by pow, becomes the estimate for the next lower digit.
    j = (k - Int(k)) * pow


    out1(lpoint) = Int(k + 0.001)
    If lpoint <> 1 Then
        out1(lpoint - 1) = Int(j)

        num = 0
        Do
            ' Begin loop

            num = num + 1
            If pr1 = 1 Then Print_array("Div_array " & Str(num) & " out1", out1, lrest1)

            Call Mul_array(div1, ldiv1, out1, lrest1, p5, lp5)
            If pr1 = 1 Then Print_array("Div_array " & Str(num) & " in1 ", [in], lin)

            If pr1 = 1 Then Print_array("Div_array " & Str(num) & " p5 ", p5, lp5)

            Call Sub_array([in], lin, p5, lp5, rest, lrest)

            If pr1 = 1 Then Print_array("Div_array " & Str(num) & " rest ", rest, lrest + 1)

            ' The remainder's top two digits, signed by the leading one, measure how far the
            ' current quotient is off.
            n = rest(lrest) * pow ^ (lrest - 1) + Math.Sign(rest(lrest)) * rest(lrest - 1) * pow ^ (lrest - 2)

            l = n / m          ' length of result
            lpoint = lpoint - 1


            If l < 0 Then
                g = -1
            Else
                g = 1

            End If
            l = Math.Abs(l)


            k = l / pow ^ (lpoint - 1)

            j = (k - Int(k)) * pow


            If g = 1 Then
                out1(lpoint) = out1(lpoint) + Int(k + 0.001)
                ' The small offset stops values such as 3.9999 truncating one too low; a quotient
                ' one too high is lowered after the loop, one too low would stay.
                If lpoint > 1 Then out1(lpoint - 1) = Int(j + 0.001)
            Else
                If lpoint > 1 Then
                    ' A negative correction is applied as a borrow: the lower digit becomes pow
                    ' minus the estimate, and one extra unit is taken from the upper digit.
                    out1(lpoint - 1) = pow - Int(j)

                End If
                out1(lpoint) = out1(lpoint) - Int(k - 0.001) - 1

            End If

        Loop Until Math.Abs(l) < 1 Or lpoint = 1
        '          Loop
    End If

    Call Mul_array(div1, ldiv1, out1, lrest1, p5, lp5)

    Call Sub_array([in], lin, p5, lp5, rest, lrest)

    ' A negative remainder means the quotient is too large; lower it by one per pass until the
    ' remainder is no longer negative, at most 30 times.
    If rest(lrest) < 0 Then
        i = 0
        Do

            If pr1 = 1 Then Print_array("Div_array " & Str(lrest1) & " out1 ", out1, lrest1)
            If pr1 = 1 Then Print_array("Div_array " & Str(lrest) & " rest ", rest, lrest)

            ' Subtracts one from the quotient in place, then recomputes the product and remainder.
            Call Sub_array(out1, lrest1, one, lone, out1, lrest1)

            Call Mul_array(div1, ldiv1, out1, lrest1, p5, lp5)

            Call Sub_array([in], lin, p5, lp5, rest, lrest)

            i = i + 1

            ' After four decrements, tracing is switched on for the rest of the call.
            If i = 4 Then pr1 = 1
        Loop Until rest(lrest) >= 0 Or i = 30
    End If


    If pr1 = 1 Then Print_array("Div_array " & Str(lrest1) & " out1 ", out1, lrest1)
    If pr1 = 1 Then Print_array("Div_array " & Str(lrest) & " rest ", rest, lrest)


    ' Copies the quotient from index 0 through its length into the caller's array.
    For ind = 0 To lrest1

        quot(ind) = out1(ind)

    Next
    lquot = lrest1


    ' Checks that quotient times divisor plus remainder reproduces the dividend. On any mismatch
    ' it prints the operands and stops the whole program with End.
    If frontback_test = 1 Then
        Mul_array(out1, lrest1, div1, ldiv1, p5, lp5)
        If pr1 = 1 Then Print_array("Div_array FBT mul" & Str(lp5) & " p5 ", p5, lp5)
        Add_array(p5, lp5, rest, lrest, p5, lp5)
        If pr1 = 1 Then Print_array("Div_array FBT add" & Str(lp5) & " p5 ", p5, lp5)

        For ind = 0 To lp5
            If [in](ind) <> p5(ind) Then
                Print_array("Div_array Err" & Str(num) & " p1 ", [in], lin)
                Print_array("Div_array Err" & Str(num) & " div1 ", div1, ldiv1)
                Print_array("Div_array Err" & Str(num) & " p5 ", p5, lp5)
                Print_array("Div_array Err" & Str(num) & " rest ", rest, lrest)
                Print_array("Div_array Err" & Str(num) & " out1 ", out1, lrest1)
                End
            End If
        Next
    End If

End Sub

End Module
