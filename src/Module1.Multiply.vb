' Multiplies signed multi-group numbers stored in arrays. Index 1 holds the lowest group in base
' pow, the element at the length index carries the sign, and the length is passed as a separate
' argument. Each full multiply records the operand signs and multiplies magnitudes group by group
' into a fresh scratch array sized ardim. Every overflow is pushed upward by dividing by pow, then
' the top is trimmed to set the result length and groups 0 through that length are copied out.
' Doubling routines handle magnitudes only and take no sign into account.
Partial Module Module1

    ''' <summary>
    ''' The top groups of p1 and p2 are changed during the call and restored before return. out1
    ''' receives indices 0 through the result length, which can reach lp1 + lp2 + 1, so it must be
    ''' at least that large.
    ''' </summary>
    Sub Mul_array(p1() As Object, ByVal lp1 As Object, p2() As Object, lp2 As Object, out1() As Object, ByRef lout1 As Object)
        'copes p1() * p2() -> out1()
        Dim sign As Integer
        Dim i, j As Object
        Dim k As Integer
        Dim temp, carry, offset As Long
        Dim tmp_array(ardim) As Object
        Dim a, b As Object
        Dim sf As Integer = 0
        ' do_sign flips once for each negative operand, so it ends at -1 only when exactly one
        ' operand was negative.
        Dim do_sign As Integer = +1
        a = p1(lp1)
        b = p2(lp2)

        ' The caller's top groups are made positive in place here from the saved values, so the
        ' same array may be passed twice, and they are put back after the loop.
        If (a < 0) Then
            p1(lp1) = -a
            do_sign = -1
        End If
        If (b < 0) Then
            p2(lp2) = -b
            do_sign = do_sign * -1
        End If
        ' sf is fixed at 0, so these tracing calls run only if it is edited.
        If (sf = 1) Then
            Print_array("Mul_array p1", p1, lp1)
        End If
        If (sf = 1) Then
            Print_array("Mul_array p2", p2, lp2)
        End If

        sign = 1

        ' One group beyond lp1 + lp2 is cleared because the second carry step below can reach
        ' index k + 2.
        For i = 1 To lp1 + lp2 + 1
            tmp_array(i) = 0
        Next i

        For i = 1 To lp1
            For j = 1 To lp2
                ' Both operands start at index 1, so group i times group j lands at i + j - 1; for
                ' example, i = 2 and j = 3 go to group 4.
                k = i + j - 1
                temp = p1(i) * p2(j)
                tmp_array(k) = tmp_array(k) + temp

                temp = tmp_array(k)
                ' This splits the running sum by pow into a remainder and a quotient. A sum of
                ' 3*pow + 7 leaves 7 in group k and adds 3 to group k + 1.
                offset = CLng(Int(temp / pow)) * pow
                carry = temp - offset
                offset = Int(temp / pow)
                tmp_array(k) = carry
                tmp_array(k + 1) = tmp_array(k + 1) + offset

                ' Group k + 1 may now reach pow, so it is split the same way and its overflow is
                ' added to k + 2.
                temp = tmp_array(k + 1)
                offset = CLng(Int(temp / pow)) * pow
                carry = temp - offset
                offset = Int(temp / pow)
                tmp_array(k + 1) = carry
                tmp_array(k + 2) = tmp_array(k + 2) + offset
            Next j
        Next i

        ' find sign
        For i = lp1 + lp2 + 1 To 1 Step -1
            ' The scan runs downward for the first nonzero group. sign starts at 1, so a zero
            ' product reports length 1.
            If (tmp_array(i) > 0) Then
                sign = i
                Exit For
            End If
        Next i

        p1(lp1) = a
        p2(lp2) = b
        For k = 0 To sign
            out1(k) = tmp_array(k)
        Next k
        lout1 = sign
        ' A negative result is stored by negating only the top group; for example, -5 times 3
        ' gives a top group of 15 that becomes -15.
        If (do_sign < 1) Then
            out1(lout1) = out1(lout1) * -1
        End If
        If (sf = 1) Then
            Print_array("Mul_array p3", tmp_array, sign)
        End If
    End Sub

    ''' <summary>
    ''' This has the same contract as Mul_array but uses Long groups. The product, the existing
    ''' group and the carry are summed before splitting, so in1(i) * in2(j) plus a group must fit in
    ''' a Long.
    ''' </summary>
    Sub Mul_Int_array(in1() As Long, lin1 As Integer, in2() As Long, lin2 As Integer, out1() As Long, ByRef lout1 As Integer)
        'copes in1() * in2() -> out1()
        Dim sign As Integer
        Dim i, j, k As Integer
        Dim temp, carry, offset As Long
        Dim tmp_array(ardim) As Long
        Dim a, b As Long
        Dim sf As Integer = 0
        Dim do_sign As Integer = +1
        a = in1(lin1)
        b = in2(lin2)

        If (a < 0) Then
            in1(lin1) = -a
            do_sign = -1
        End If
        If (b < 0) Then
            in2(lin2) = -b
            do_sign = do_sign * -1
        End If

        If (sf = 1) Then
            Print_Int_array("Mul_Int_array in1", in1, lin1)
        End If
        If (sf = 1) Then
            Print_Int_array("Mul_Int_array in2", in2, lin2)
        End If

        ' The length starts at the largest possible size, lin1 + lin2, and is trimmed afterwards.
        sign = lin1 + lin2
        For i = 1 To sign
            tmp_array(i) = 0
        Next i

        For i = 1 To lin1
            For j = 1 To lin2
                k = i + j - 1
                temp = in1(i) * in2(j) + tmp_array(k)
                ' The \ operator truncates, but magnitudes are nonnegative here, so it matches the
                ' floor that Int gives in the other routines.
                offset = temp \ pow
                carry = temp - offset * pow
                tmp_array(k) = carry
                temp = tmp_array(k + 1) + offset
                offset = temp \ pow
                carry = temp - offset * pow
                tmp_array(k + 1) = carry
                tmp_array(k + 2) = tmp_array(k + 2) + offset
            Next j
        Next i

        ' Only one zero top group is dropped. For example, two single groups whose product is
        ' below pow leave group 2 at 0, so the length becomes 1.
        If (tmp_array(sign) = 0) Then sign = sign - 1
        '' find sign
        If (do_sign < 1) Then
            ' The sign is applied in the scratch array, so out1 receives it as part of the copy.
            tmp_array(sign) = tmp_array(sign) * -1
        End If
        in1(lin1) = a
        in2(lin2) = b
        For i = 0 To sign
            out1(i) = tmp_array(i)
        Next i
        lout1 = sign
        If (sf = 1) Then
            Print_Int_array("Mul_Int_array in1", in1, lin1)
        End If
        If (sf = 1) Then
            Print_Int_array("Mul_Int_array in2", in2, lin2)
        End If
        If (sf = 1) Then
            Print_Int_array("Mul_Int_array out1", out1, lout1)
        End If
    End Sub

    ''' <summary>
    ''' This uses the same two-step carry and downward scan as Mul_array, over Long groups.
    ''' </summary>
    Sub Mul_Int_array_old(p1() As Long, lp1 As Integer, p2() As Long, lp2 As Integer, out1() As Long, ByRef lout1 As Integer)
        'copes p1() * p2() -> out1()
        Dim sign As Integer
        Dim i, j, k As Integer
        Dim temp, carry, offset As Long
        Dim tmp_array(ardim) As Long
        Dim a, b As Object
        Dim sf As Integer = 0
        Dim do_sign As Integer = +1
        a = p1(lp1)
        b = p2(lp2)

        If (a < 0) Then
            p1(lp1) = -a
            do_sign = -1
        End If
        If (b < 0) Then
            p2(lp2) = -b
            do_sign = do_sign * -1
        End If
        If (sf = 1) Then
            Print_Int_array("Mul_Int_array p1", p1, lp1)
        End If
        If (sf = 1) Then
            Print_Int_array("Mul_Int_array p2", p2, lp2)
        End If

        sign = 1
        For i = 1 To lp1 + lp2 + 1
            tmp_array(i) = 0
        Next i

        For i = 1 To lp1
            For j = 1 To lp2
                k = i + j - 1
                temp = p1(i) * p2(j)
                tmp_array(k) = tmp_array(k) + temp

                temp = tmp_array(k)
                offset = CLng(Int(temp / pow)) * pow
                carry = temp - offset
                offset = Int(temp / pow)
                tmp_array(k) = carry
                tmp_array(k + 1) = tmp_array(k + 1) + offset

                temp = tmp_array(k + 1)
                offset = CLng(Int(temp / pow)) * pow
                carry = temp - offset
                offset = Int(temp / pow)
                tmp_array(k + 1) = carry
                tmp_array(k + 2) = tmp_array(k + 2) + offset
            Next j
        Next i

        '' find sign
        For i = lp1 + lp2 + 1 To 1 Step -1
            If (tmp_array(i) > 0) Then
                sign = i
                Exit For
            End If
        Next i
        p1(lp1) = a
        p2(lp2) = b
        For i = 0 To sign
            out1(i) = tmp_array(i)
        Next i
        lout1 = sign
        If (do_sign < 1) Then
            out1(lout1) = out1(lout1) * -1
        End If
        If sf = 1 Then
            Print_Int_array("Mul_Int_array p3", tmp_array, sign)
        End If
    End Sub

    ''' <summary>
    ''' Multiplies p1 by the single value p2. p2 is negated only in the local b. out1 is passed
    ''' ByVal but still refers to the caller's array, so its elements are written back. The result
    ''' length is at most lp1 + 2.
    ''' </summary>
    Sub Mul_C_Int_array(p1() As Long, lp1 As Integer, ByVal p2 As Long, ByVal out1() As Long, ByRef lout1 As Integer)
        'copes p1() * p2   -> out1()
        Dim sign As Integer
        Dim i, j As Integer
        Dim temp, carry, offset As Long
        Dim tmp_array(ardim) As Long
        Dim a, b As Long
        Dim sf As Integer = 0
        Dim do_sign As Integer = +1
        a = p1(lp1)
        b = p2

        If (a < 0) Then
            p1(lp1) = -p1(lp1)
            do_sign = -1
        End If
        If (b < 0) Then
            b = -b
            do_sign = do_sign * -1
        End If
        If (sf = 1) Then
            Print_Int_array("Mul_C_Int_array p1", p1, lp1)
        End If

        sign = 1
        For i = 1 To lp1 + 1 + 1
            tmp_array(i) = 0
        Next i

        For i = 1 To lp1
            ' With a one-group multiplier, each product stays at its own index, and its carries
            ' move up by one or two groups.
            j = i
            temp = p1(i) * b
            tmp_array(j) = tmp_array(j) + temp

            temp = tmp_array(j)
            offset = CLng(Int(temp / pow)) * pow
            carry = temp - offset
            offset = Int(temp / pow)
            tmp_array(j) = carry
            tmp_array(j + 1) = tmp_array(j + 1) + offset

            temp = tmp_array(j + 1)
            offset = CLng(Int(temp / pow)) * pow
            carry = temp - offset
            offset = Int(temp / pow)
            tmp_array(j + 1) = carry
            tmp_array(j + 2) = tmp_array(j + 2) + offset
        Next i

        '' find sign
        For i = lp1 + 1 + 1 To 1 Step -1
            ' The scan starts at lp1 + 2, the highest index that a carry can reach.
            If (tmp_array(i) > 0) Then
                sign = i
                Exit For
            End If
        Next i
        ' Only p1 was altered, so only its top group is restored.
        p1(lp1) = a
        For i = 0 To sign
            out1(i) = tmp_array(i)
        Next i
        lout1 = sign
        If (do_sign < 1) Then
            out1(lout1) = out1(lout1) * -1
        End If
        If (sf = 1) Then
            Print_Int_array("Mul_C_Int_array " + Str(sign) + " p3 ", tmp_array, sign)
        End If
        If (sf = 1) Then
            Print_Int_array("Mul_C_Int_array " + Str(lout1) + " out1 ", out1, lout1)
        End If
    End Sub

    ''' <summary>
    ''' Doubles p1 into p2 with no sign handling. The loop reads p1(lp1 + 1), so that group must be
    ''' 0 or it joins the result.
    ''' </summary>
    Sub Mul_2_array(p1() As Object, ByVal lp1 As Object, p2() As Object, ByRef lp2 As Object)
        'copes p1() with p1 * 2 -> p2()
        Dim i, j, carry, offset, temp, sign, sf As Object
        Dim tmp(ardim) As Object

        sf = 0
        j = lp1
        For i = 1 To lp1 + 1
            tmp(i) = 0
        Next i

        ' Running to lp1 + 1 lets the carry out of the top group become its own group; for
        ' example, a top group of pow - 1 doubles to pow + (pow - 2) and leaves 1 above it.
        For i = 1 To lp1 + 1
            temp = 0
            tmp(i) = tmp(i) + p1(i) * 2
            temp = tmp(i)
            offset = Int(temp / pow)
            carry = temp - (offset * pow)
            offset = Int(temp / pow)
            tmp(i) = carry
            tmp(i + 1) = tmp(i + 1) + offset
        Next i

        sign = 0
        For i = lp1 + 1 To 1 Step -1
            ' lp2 is the first nonzero group from the top, so a zero input gives length 0, unlike
            ' the 1 reported by Mul_array.
            If ((tmp(i) > 0) And (sign = 0)) Then sign = i
            p2(i) = tmp(i)
        Next i
        lp2 = sign
        If (sf = 1) Then
            Print_array("Mul_2_array " + Str(lp2) + " p2", p2, lp2)
        End If
    End Sub

    ''' <summary>
    ''' This is the Long counterpart of Mul_2_array. The carry arithmetic runs in Object
    ''' temporaries, and it has the same requirement that p1(lp1 + 1) be 0.
    ''' </summary>
    Sub Mul_2_Int_array(p1() As Long, lp1 As Integer, p2() As Long, ByRef lp2 As Integer)
        'copes p1() with p1 * 2 -> p2()
        Dim i As Integer
        Dim j, carry, offset, temp, sign, sf As Object
        Dim tmp(ardim) As Long

        sf = 0
        j = lp1
        For i = 1 To lp1 + 1
            tmp(i) = 0
        Next i

        For i = 1 To lp1 + 1
            temp = 0
            tmp(i) = tmp(i) + p1(i) * 2
            temp = tmp(i)
            offset = Int(temp / pow)
            carry = temp - (offset * pow)
            offset = Int(temp / pow)
            tmp(i) = carry
            tmp(i + 1) = tmp(i + 1) + offset
        Next i

        sign = 0
        For i = lp1 + 1 To 1 Step -1
            If ((tmp(i) > 0) And (sign = 0)) Then sign = i
            p2(i) = tmp(i)
        Next i
        lp2 = sign
        If (sf = 1) Then
            Print_Int_array("Mul_2_Int_array " + Str(lp2) + " p2", p2, lp2)
        End If
    End Sub


End Module
