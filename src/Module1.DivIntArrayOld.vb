Partial Module Module1

    'array with one digit, the digit is 1
    ''' <summary>
    ''' Digits sit at indices 1 to the length, with the most significant at the length index. The
    ''' sign is read from that top digit, and in1_copy holds indices 0 to 100 only.
    ''' </summary>
    Public Sub Div_Int_array_old(in1() As Long, lin1 As Integer,
                             div1() As Long, ldiv1 As Integer,
                             quot() As Long, ByRef lquot As Integer,
                             rest() As Long, ByRef lrest As Integer)
        'divide in1 by div1 and return quot and rest
        'Integer variables
        Dim msg As Integer = 0
        Dim problem As Integer = 0
        Dim negativ As Integer = 0
        Dim xbit As Integer
        Dim number As Integer = 0
        Dim sign As Integer


        Dim apa1, apa2, apa3, apa4, ifila, itemp As Object

        Dim p5() As Long            'preparing the array for printing the results
        Dim out1() As Long             'quotient

        'if in1 is a negative number, note it
        If in1(lin1) < 0 Then     'save mult sign in negativ
            msg = 1
            negativ = 1
        End If
        ione(1) = 1
        lone = 1
        Dim mult As Integer
        'The part of in1 used for division
        Dim length1 As Integer
        'the length of the quotient
        Dim diff1 As Integer
        ReDim out1(ardim)
        ReDim p5(ardim)

        'make a copy of in1 to be the rest of division and 
        'length of in1 to be the possible length of the rest
        Dim in1_copy(ardim) As Long
        For k = 0 To lin1
            in1_copy(k) = in1(k)
        Next k

        length1 = lin1
        ' Length of the quotient: with lin1 = 5 and ldiv1 = 2 it has 4 digits.
        diff1 = length1 - ldiv1 + 1      'the difference between in1 and div1
        mult = diff1        'mult is the multiplication number of div1
        'print in1 and div1
        If msg = 1 Then Print_Int_array("Div_Int_array Start " & Str(number) & " p1 ", in1_copy, length1)
        If msg = 1 Then Print_Int_array("Div_Int_array Start " & Str(number) & " div1 ", div1, ldiv1)
        'frontback_test
        If frontback_test = 1 Then
            If div1(1) >= pow Then
                Print_Int_array("Div_Int_array Err" & Str(number) & " div1 ", div1, ldiv1)
                Exit Sub
            End If
        End If

        'If in1 shorter than div1, then it is the rest of division
        'and the quotient is zero.
        If length1 < ldiv1 Then
            'length1 is less than ldiv1, quotient is zero
            For i = 1 To length1
                rest(i) = in1_copy(i)
            Next i
            lrest = length1
            out1(1) = 0
            diff1 = 1
            quot(1) = 0
            lquot = 1

            Exit Sub
        End If

        'verify the size div the rest
        '1) put together the first 2 numbers from in1 {a1 pow^1 + a2 pow^0}
        'same size as div1 {b2 pow^1 + b3 pow^0}
        If length1 = 1 Then
            ' Builds a Double from the leading digits of in1, each scaled by its power of pow, so
            ' apa1 / apa2 approximates the quotient.
            apa1 = in1_copy(length1) * Math.Pow(pow, length1 - 1) + in1_copy(length1 - 1) * Math.Pow(pow, length1 - 2)
        Else 'length1 > 1
            apa1 = in1_copy(length1) * Math.Pow(pow, length1 - 1) + in1_copy(length1 - 1) * Math.Pow(pow, length1 - 2) + in1_copy(length1 - 2) * Math.Pow(pow, length1 - 3)
        End If
        If ldiv1 = 1 Then
            apa2 = div1(ldiv1) * Math.Pow(pow, ldiv1 - 1) + div1(ldiv1 - 1) * Math.Pow(pow, ldiv1 - 2)
        Else 'ldiv1 > 1
            apa2 = div1(ldiv1) * Math.Pow(pow, ldiv1 - 1) + div1(ldiv1 - 1) * Math.Pow(pow, ldiv1 - 2) + div1(ldiv1 - 2) * Math.Pow(pow, ldiv1 - 3)
        End If
        apa3 = apa1 / apa2  'the result of the division

        If apa3 = 0 Then
            out1(1) = 0
            diff1 = 1
            rest(1) = 0
            lrest = 0
        End If

        If apa3 < 0 Then
            sign = -1
        Else
            sign = 1
        End If

        apa3 = Math.Abs(apa3)
        ' Scales the estimate down to the top quotient digit. With pow = 10, apa3 = 3660 and mult
        ' = 4, apa4 = 3.66, so out1(4) = 3 and ifila = 6.6 gives out1(3) = 6.
        apa4 = apa3 / Math.Pow(pow, mult - 1)  'the result of the division * pow ^ mult
        ' An estimate below 1 means the quotient has one digit fewer. This is only applied when
        ' mult > 2.
        If apa4 < 1 And mult > 2 Then
            mult = mult - 1
            apa4 = apa3 / Math.Pow(pow, mult - 1) 'going back to the previous values
        End If
        '{apa4 = xxxxx.yyyyyyyy; int(apa4)= xxxxx ; (apa4-int(apa4))*pow = yyyyyyyy }
        ifila = (apa4 - Int(apa4)) * pow


        'put the number in out1(i)
        out1(mult) = Int(apa4 + 0.001)
        If mult <> 1 Then 'the last value
            out1(mult - 1) = Int(ifila)
            number = 0
            ' Each pass forms the remainder of the current quotient, estimates the correction from
            ' its two leading digits and adds it one digit lower. A negative remainder borrows:
            ' the lower digit becomes pow minus the fraction and the upper digit drops by the
            ' estimate plus the one borrowed.
            Do
                number = number + 1
                If msg = 1 Then Print_Int_array("Div_Int_array " & Str(number) & " out1", out1, diff1)
                Mul_Int_array(div1, ldiv1, out1, diff1, p5, problem) 'p5= div1 * out1
                If msg = 1 Then Print_Int_array("Div_Int_array " & Str(number) & " in1 ", in1_copy, length1) 'remainder of the division
                If msg = 1 Then Print_Int_array("Div_Int_array " & Str(number) & " p5 ", p5, problem)
                Sub_Int_array(in1_copy, length1, p5, problem, rest, lrest, xbit)

                If msg = 1 Then Print_Int_array("Div_Int_array " & Str(number) & " rest ", rest, lrest + 1)

                'verify the new rest, that must be smaller than div1
                'also compare the first digits of the rest

                apa1 = rest(lrest) * Math.Pow(pow, lrest - 1) + Math.Sign(rest(lrest)) * rest(lrest - 1) * Math.Pow(pow, lrest - 2)
                apa3 = apa1 / apa2  'the result of the division
                mult = mult - 1
                If apa3 < 0 Then
                    sign = -1
                Else
                    sign = 1
                End If

                apa3 = Math.Abs(apa3)
                apa4 = apa3 / Math.Pow(pow, mult - 1)  'actual result of the division * pow ^ mult
                ifila = (apa4 - Int(apa4)) * pow

                If sign = 1 Then
                    out1(mult) = out1(mult) + Int(apa4 + 0.001)
                    If mult > 1 Then
                        ' The 0.001 keeps a Double such as 5.9999999, which stands for 6, from
                        ' truncating to 5.
                        out1(mult - 1) = Int(ifila + 0.001)
                    End If
                Else
                    If mult > 1 Then
                        out1(mult - 1) = pow - Int(ifila)
                    End If
                    out1(mult) = out1(mult) - Int(apa4 - 0.001) - 1
                End If

            Loop Until Math.Abs(apa3) < 1 Or mult = 1
        End If

        ' The final remainder is recomputed from the finished quotient.
        Mul_Int_array(div1, ldiv1, out1, diff1, p5, problem)
        Sub_Int_array(in1_copy, length1, p5, problem, rest, lrest, xbit)
        If rest(lrest) < 0 Then 'the residual must be always positive
            'cannot be negative

            itemp = 0
            ' While the remainder's top digit is negative, the quotient is lowered by one and the
            ' remainder recomputed. Stops once that digit is not negative or after 30 passes, and
            ' message printing switches on from the fourth pass.
            Do
                If msg = 1 Then Print_Int_array("Div_Int_array " & Str(diff1) & " out1 ", out1, diff1)
                If msg = 1 Then Print_Int_array("Div_Int_array " & Str(lrest) & " rest ", rest, lrest)
                Sub_Int_array(out1, diff1, ione, lone, out1, diff1, xbit)
                Mul_Int_array(div1, ldiv1, out1, diff1, p5, problem)
                Sub_Int_array(in1_copy, length1, p5, problem, rest, lrest, xbit)
                itemp = itemp + 1
                If itemp = 4 Then
                    msg = 1
                End If
            Loop Until rest(lrest) >= 0 Or itemp = 30
        End If

        'final print of out1 and rest with the appropriate number of digits
        If msg = 1 Then Print_Int_array("Div_Int_array " & Str(diff1) & " out1 ", out1, diff1)
        If msg = 1 Then Print_Int_array("Div_Int_array " & Str(lrest) & " rest ", rest, lrest)

        For i = 0 To diff1
            quot(i) = out1(i)
        Next i
        lquot = diff1

        'frontback_test
        If frontback_test = 1 Then
            ' Self-check: out1 * div1 + rest must equal in1 digit by digit over indices 0 to
            ' problem. On the first mismatch, End stops the whole application after printing the
            ' operands.
            Mul_Int_array(out1, diff1, div1, ldiv1, p5, problem)
            If msg = 1 Then Print_Int_array("Div_Int_array FBT mul" & Str(problem) & " p5 ", p5, problem)
            Add_Int_array(p5, problem, rest, lrest, p5, problem)
            If msg = 1 Then Print_Int_array("Div_Int_array FBT add" & Str(problem) & " p5 ", p5, problem)
            For i = 0 To problem
                If in1_copy(i) <> p5(i) Then
                    Print_Int_array("Div_Int_array Err" & Str(number) & " p1 ", in1_copy, length1)
                    Print_Int_array("Div_Int_array Err" & Str(number) & " div1 ", div1, ldiv1)
                    Print_Int_array("Div_Int_array Err" & Str(number) & " p5 ", p5, problem)
                    Print_Int_array("Div_Int_array Err" & Str(number) & " rest ", rest, lrest)
                    Print_Int_array("Div_Int_array Err" & Str(number) & " REM ", out1, diff1)
                    End
                End If
            Next i
        End If

    End Sub

End Module
