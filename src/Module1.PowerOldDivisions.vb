Partial Module Module1

    ''' <summary>
    ''' Computes x^a mod n into xsave by repeated squaring. For a=13 it keeps x, x^2, x^4, x^8,
    ''' starts with x^8, then multiplies in x^4 and x, giving x^13 with lc=5.
    ''' </summary>
    Public Sub XAMODN(x, a, n, ByRef xsave, ByRef lc, ByRef ierr)

        'x^a mod n returning in xsave

        'This procedure lacks x=0, or x defined from DU(1)
        Dim b, c, dcc

        'This procedure lacks x=0, or x defined from DU(1)
        Dim dd(52), dc(52), ic As Object
        ic = 0
        Dim sta
        lc = 0 'counter of mulriples = number of multiplications
        c = x 'x to be raised to the power a
        Dim ac = a
        ' what is a changes, makes counting ic tricky.
        ierr = 0
        Dim jh As Object = 0
        Dim an
        'find the binary decomposition first
        Dim ic2pow As Object = 0
        Do
            If ic = 0 Then ' least significant bit
                b = c
                dcc = Int(c / n)
                c = c - (dcc * n) : ' bug here last 2-3 weeks if kills idea of A:B format.
                If (dcc <> Int((b - c) / n)) Then
                    ierr = 1
                End If
                ic2pow = 1
            Else
                c = MODDP(c, c, n, jh) 'find c*c mod n
                If (jh > 0) Then sta = 4
                sta = c * c
                lc = lc + 1
                ic2pow = ic2pow * 2
            End If
            ' dd(k) holds x^(2^k) mod n and dc(k) holds 2^k. Both arrays have 53 slots, and ierr=3
            ' marks the 50th entry.
            dd(ic) = c : 'Save result b in array
            dc(ic) = ic2pow

            an = ac - ic2pow

            ic = ic + 1
            If ic = 50 Then
                ierr = 3
            End If

        Loop While an >= ic2pow
        xsave = c

        'Now multiply it together using the bits in a (note a is a double word)   
        If (an > 0) Then
            Do
                ' Each pass rescans from bit 0 to find the largest stored power not above the
                ' remaining exponent, then multiplies that term into xsave.
                ic = 0
                ac = an
                Do
                    c = dd(ic)
                    ic2pow = dc(ic)
                    an = ac - ic2pow
                    ic = ic + 1
                Loop While an >= ic2pow
                xsave = MODDP(xsave, c, n, jh) : ' find xsave*c mod n
                If (jh > 0) Then
                    sta = 4
                End If

                lc = lc + 1
                ' ardim (100) limits the multiplication count. Going past it sets ierr=5 but does
                ' not stop the loop.
                If (lc > ardim) Then ierr = 5
            Loop While an <> 0
        Else
        End If

    End Sub


    ''' <summary>
    ''' Divides div1 by div2, both given as text. out1 receives the quotient and out2 the remainder,
    ''' both as text.
    ''' </summary>
    Sub Test1(div1, div2, ByRef out1, ByRef out2, ByRef ierr)
        Dim a(ardim), b(ardim), d1(ardim), d2(ardim) As Int64
        Dim out0
        out0 = 0

        Dim ia, ib, ic, id As Integer
        Dim div1_s As String = "13"

        Dim out2_s = ""
        Dim out1_s = ""

        div1_s = div1
        Dim div2_s As String = div2


        ic = Len(div2_s)
        id = Len(div1_s)

        ic = Len(div2)
        id = Len(div1)

        ' Note the swap: a holds the divisor (div2) and b holds the dividend (div1).
        Asci_Int_array(div2_s, ic, a, ia, ierr)
        Asci_Int_array(div1_s, id, b, ib, ierr)


        If out0 = 1 Then
        End If
        Dim ipc, ipd As Integer
        ipc = 0
        ipd = 0
        Div_Int_array(b, ib, a, ia, d1, ipc, d2, ipd, ierr)

        Array_Int_Asci(d1, ipc, out1_s, ierr)
        Array_Int_Asci(d2, ipd, out2_s, ierr)


        out1 = out1_s
        out2 = out2_s
        If out0 = 1 Then
        End If

    End Sub
    ''' <summary>
    ''' Limbs in base pow, index 1 least significant, top index most significant. The sign is
    ''' carried on the top limb only.
    ''' </summary>
    Sub Div_Int_array_old4(in1() As Int64, lin1 As Integer, div1() As Int64, ldiv1 As Integer, quot() As Int64, ByRef lquot As Integer, rest() As Int64, ByRef lrest As Integer, ByRef ierr As Integer)
        ' divides the large integer in_1 by the large integer div1, both entented in array format right to left
        ' overflow occurs around in out1(54+)
        Dim out1(ardim), in11(ardim), prod(ardim) As Int64, lprod As Integer
        Dim out0 As Integer
        out0 = 0 : ierr = 0
        Dim d1, d2, d3, lp1, lp0, g1, ld, lm As Integer
        Dim num, den, dqa, ad_1 As Object
        Dim s0, sd_1, sd_2, sd_3, sin_1, sin_2 As String, sin As String = ""
        Dim ssin1 As String
        Dim squot As String = ""
        s0 = "" : sd_1 = "" : sd_2 = "" : sd_3 = ""
        sin_1 = ""
        Dim deno As String = ""
        d1 = 0 : lprod = 0
        Dim sg1 = 1
        Dim sd1 = 1
        If (out0 = 1) Then
            Print_Int_array("Div_Int_array lin1 " & Str(lin1) & " lp3 " & Str(g1) & " in1 ", in1, lin1)
        End If
        If (out0 = 1) Then Print_Int_array("Div_Int_array ldiv1 " & Str(ldiv1) & " lp3 " & Str(g1) & " div1 ", div1, ldiv1)

        Array_Int_Asci(in1, lin1, sin, ierr)
        Array_Int_Asci(div1, ldiv1, sin_1, ierr)

        ' The top limbs are made positive in place in the caller's arrays. write_rest_quot
        ' restores them from dpin and dpdiv.
        Dim dpin As Int64 = in1(lin1) : Dim dpdiv As Int64 = div1(ldiv1)
        If dpin < 0 Then
            in1(lin1) = -in1(lin1)
            sg1 = -1
        End If
        If dpdiv < 0 Then
            div1(ldiv1) = -div1(ldiv1)
            sg1 = -1 * sg1
        End If
        Dim in11_s, div1_s As String
        For ip = 0 To lin1
            in11(ip) = in1(ip)
        Next
        lp1 = lin1 : lp0 = lin1 - ldiv1
        g1 = lp0
        If (out0 = 1) Then
            Print_Int_array("Div_Int_array" & Str(d1) & " lp3 " & Str(g1) & " div1 ", div1, ldiv1)
        End If

        ' Only when frontback_test is 1: a lowest divisor limb at or above pow is rejected with
        ' ierr=1, the top limbs are put back and no division is done.
        If ((frontback_test = 1) AndAlso (div1(1) >= pow)) Then
            ierr = 1
            Print_Int_array("Div_Int_array" & Str(d1) & " lp3 " & Str(g1) & " div1 " & " ierr " & Str(ierr),
                div1, ldiv1)
            in1(lin1) = dpin
            div1(ldiv1) = dpdiv
            Exit Sub
        End If

        ' A shorter dividend gives quotient 0 and remainder equal to the dividend.
        If (lin1 < ldiv1) Then
            For ip = 1 To lin1
                rest(ip) = in1(ip)
            Next
            lrest = lin1
            out1(1) = 0
            lp0 = 1
            GoTo write_rest_quot
        Else
            ' The divisor is approximated from its top three limbs as a Double. With pow=1000 and
            ' limbs 1,2,3 (top first), den = 1002003.
            If (ldiv1 = 1) Then den = div1(ldiv1) Else den = div1(ldiv1) * pow ^ (ldiv1 - 1) + div1(ldiv1 - 1) * pow ^ (ldiv1 - 2) + div1(ldiv1 - 2) * pow ^ (ldiv1 - 3)
        End If
start:
        d1 = d1 + 1
        If lp1 = 1 Then
            num = in11(lp1)
        Else
            num = in11(lp1) * pow ^ (lp1 - 1) + in11(lp1 - 1) * pow ^ (lp1 - 2) + in11(lp1 - 2) * pow ^ (lp1 - 3)
        End If
        ' This is a floating-point estimate of the remaining quotient. The exact correction comes
        ' from the product and subtraction below.
        dqa = num / den
        If dqa < 0 Then
            sd1 = -1
            GoTo aa1
        End If
        sd1 = 1
aa1:
        If (dqa = 0) Then GoTo write_rest_quot

aa:

        dqa = Math.Abs(dqa)
        ' !!! what is ac number of digit method (g1,dqa) is invalid when dqa >pow*pow ***
        ad_1 = dqa / pow ^ (g1 - 1) : ad_1 = ad_1 + 0.000001
        ' Only the first pass may move g1 up or down one place, to fit the estimate into a single
        ' limb.
        If (d1 = 1) Then
            If (ad_1 >= pow) Then
                ad_1 = ad_1 / pow : g1 = g1 + 1 : lp0 = g1
            End If
            If (g1 > 1) And (ad_1 < 1) Then
                ad_1 = ad_1 * pow : g1 = g1 - 1 : lp0 = g1
            End If
        End If
        If g1 = 1 Then ad_1 = ad_1 + 0.0001
        If (sd1 = 1) Then out1(g1) = out1(g1) + Int(ad_1)
        If (out0 = 1) Then Array_Int_Asci(out1, lp0, s0, ierr)
        Mul_Int_array(div1, ldiv1, out1, lp0, prod, lprod)
        If (out0 = 1) Then
            Array_Int_Asci(in1, lin1, s0, ierr)
            Array_Int_Asci(prod, lprod, s0, ierr)
        End If

        ' The remainder is always recomputed from the original dividend minus divisor*(whole
        ' quotient so far), not from the previous remainder.
        Sub_Int_array(in1, lin1, prod, lprod, in11, lp1, ierr)
        If (out0 = 1) Then Array_Int_Asci(in11, lp1, s0, ierr)
        g1 = g1 - 1
aa2:
        ' Division ends when less than one divisor remains or the lowest quotient limb is done.
        If (Math.Abs(dqa) < 1) Or (g1 = 0) Then GoTo write_rest_quot
        GoTo start
write_rest_quot:
        ' An estimate that overshot leaves a negative remainder; the quotient is lowered by one
        ' and the divisor added back until it is not.
        Do While in11(lp1) < 0
            Sub_Int_array(out1, lp0, ione, lone, out1, lp0, ierr)
            Add_Int_array(in11, lp1, div1, ldiv1, in11, lp1)
        Loop
        in1(lin1) = dpin
        div1(ldiv1) = dpdiv
        For ip = 0 To lp0
            quot(ip) = out1(ip)
        Next
        lquot = lp0
        For ip = 0 To lp1

            rest(ip) = in11(ip)
        Next
        lrest = lp1

        If (rest(lrest) < 0) Then ierr = 1
        ' The combined sign is applied to the top limb of the quotient, and the dividend's sign to
        ' the remainder.
        quot(lquot) = quot(lquot) * sg1
        If dpin < 0 Then rest(lrest) = -rest(lrest) 'if div > 1 rest sign = in1 sign
        If (out0 = 1) Then Print_Int_array("Div_Int_array End " & Str(lp0) & " out1 ", out1, lp0)
        If (out0 = 1) Then Print_Int_array("Div_Int_array End " & Str(lrest) & " rest ", rest, lrest)
    End Sub

    ''' <summary>
    ''' Same algorithm as Div_Int_array_old4.
    ''' </summary>
    Sub Div_Int_array_old1(in1() As Int64, lin1 As Integer, div1() As Int64, ldiv1 As Integer, quot() As Int64, ByRef lquot As Integer, rest() As Int64, ByRef lrest As Integer, ByRef ierr As Integer)
        ' divides the large integer in_1 by the large integer div1, both entented in array format right to left
        ' overflow occurs around in out1(54+)
        Dim out1(ardim), in11(ardim), prod(ardim) As Int64, lprod As Integer
        Dim out0 As Integer
        out0 = 0 : ierr = 0
        Dim d1, d2, d3, lp1, lp0, g1, ld, lm As Integer
        Dim num, den, dqa, ad_1 As Object
        Dim s0, sd_1, sd_2, sd_3, sin_1, sin_2, sin As String
        Dim ssin1 As String
        Dim squot As String
        s0 = ""
        Dim deno As String
        d1 = 0 : lprod = 0
        Dim sg1 = 1
        Dim sd1 = 1
        If (out0 = 1) Then
            Print_Int_array("Div_Int_array lin1 " & Str(lin1) & " lp3 " & Str(g1) & " in1 ", in1, lin1)
        End If
        If (out0 = 1) Then Print_Int_array("Div_Int_array ldiv1 " & Str(ldiv1) & " lp3 " & Str(g1) & " div1 ", div1, ldiv1)

        If (out0 = 1) Then
            Array_Int_Asci(in1, lin1, s0, ierr)
            Array_Int_Asci(div1, ldiv1, s0, ierr)
        End If

        Dim dpin As Int64 = in1(lin1) : Dim dpdiv As Int64 = div1(ldiv1)
        If dpin < 0 Then
            in1(lin1) = -in1(lin1)
            sg1 = -1
        End If
        If dpdiv < 0 Then
            div1(ldiv1) = -div1(ldiv1)
            sg1 = -1 * sg1
        End If
        Dim in11_s, div1_s As String
        For ip = 0 To lin1
            in11(ip) = in1(ip)
        Next
        lp1 = lin1 : lp0 = lin1 - ldiv1
        g1 = lp0
        If (out0 = 1) Then
            Print_Int_array("Div_Int_array" & Str(d1) & " lp3 " & Str(g1) & " div1 ", div1, ldiv1)
        End If

        If ((frontback_test = 1) AndAlso (div1(1) >= pow)) Then
            ierr = 1
            Print_Int_array("Div_Int_array" & Str(d1) & " lp3 " & Str(g1) & " div1 ",
                div1, ldiv1)
            in1(lin1) = dpin
            div1(ldiv1) = dpdiv
            Exit Sub
        End If

        If (lin1 < ldiv1) Then
            For ip = 1 To lin1
                rest(ip) = in1(ip)
            Next
            lrest = lin1
            out1(1) = 0
            lp0 = 1
            GoTo write_rest_quot
        Else
            If (ldiv1 = 1) Then den = div1(ldiv1) Else den = div1(ldiv1) * pow ^ (ldiv1 - 1) + div1(ldiv1 - 1) * pow ^ (ldiv1 - 2) + div1(ldiv1 - 2) * pow ^ (ldiv1 - 3)
        End If
start:
        d1 = d1 + 1
        If lp1 = 1 Then
            num = in11(lp1)
        Else
            num = in11(lp1) * pow ^ (lp1 - 1) + in11(lp1 - 1) * pow ^ (lp1 - 2) + in11(lp1 - 2) * pow ^ (lp1 - 3)
        End If
        dqa = num / den
        If dqa < 0 Then
            sd1 = -1
            GoTo aa1
        End If
        sd1 = 1
aa1:
        If (dqa = 0) Then GoTo write_rest_quot

aa:

        dqa = Math.Abs(dqa)

        ad_1 = dqa / pow ^ (g1 - 1) : ad_1 = ad_1 + 0.000001
        If (d1 = 1) Then
            If (ad_1 >= pow) Then
                ad_1 = ad_1 / pow : g1 = g1 + 1 : lp0 = g1
            End If
            If (g1 > 1) And (ad_1 < 1) Then
                ad_1 = ad_1 * pow : g1 = g1 - 1 : lp0 = g1
            End If
        End If
        If g1 = 1 Then ad_1 = ad_1 + 0.0001
        If (sd1 = 1) Then out1(g1) = out1(g1) + Int(ad_1)
        If (out0 = 1) Then Array_Int_Asci(out1, lp0, s0, ierr)
        Mul_Int_array(div1, ldiv1, out1, lp0, prod, lprod)
        If (out0 = 1) Then
            Array_Int_Asci(in1, lin1, s0, ierr)
            Array_Int_Asci(prod, lprod, s0, ierr)
        End If
        ' reverse add if PBF
        Sub_Int_array(in1, lin1, prod, lprod, in11, lp1, ierr)
        If (out0 = 1) Then Array_Int_Asci(in11, lp1, s0, ierr)
        g1 = g1 - 1
aa2:
        If (Math.Abs(dqa) < 1) Or (g1 = 0) Then GoTo write_rest_quot
        GoTo start
write_rest_quot:
        Do While in11(lp1) < 0
            Sub_Int_array(out1, lp0, ione, lone, out1, lp0, ierr)
            Add_Int_array(in11, lp1, div1, ldiv1, in11, lp1)
        Loop
        in1(lin1) = dpin
        div1(ldiv1) = dpdiv
        For ip = 0 To lp0
            quot(ip) = out1(ip)
        Next
        lquot = lp0
        For ip = 0 To lp1

            rest(ip) = in11(ip)
        Next
        lrest = lp1

        quot(lquot) = quot(lquot) * sg1
        If dpin < 0 Then rest(lrest) = -rest(lrest) 'if div > 1 rest sign = in1 sign
        ' Prints the results when out0 is 1 or the signed top limb came out negative.
        If ((out0 = 1) Or (quot(lquot) < 0)) Then Print_Int_array("Div_Int_array End " & Str(lp0) & " out1 ", out1, lp0)
        If ((out0 = 1) Or (rest(lrest) < 0)) Then Print_Int_array("Div_Int_array End " & Str(lrest) & " rest ", rest, lrest)
    End Sub


End Module
