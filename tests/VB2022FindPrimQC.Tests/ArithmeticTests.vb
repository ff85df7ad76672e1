''' <summary>
''' Module1's multi-limb routines that the runs rest on, on values of more than one limb with the
''' program's own limb size (9 digits, set by the main form's Load). Expected values were worked out
''' apart from the program.
''' </summary>
Public Class ArithmeticTests

    ''' <summary>
    ''' Parses decimal text into 9-digit limbs, with limb 1 the lowest. A nonzero ierr fails the
    ''' test at once, so a bad literal is never passed on to the routine being tested.
    ''' </summary>
    Private Shared Function Limbs(text As String, ByRef count As Integer) As Long()
        Dim a(ardim) As Long
        Dim ierr As Integer
        Asci_Int_array(text, Len(text), a, count, ierr)
        Assert.Equal(0, ierr)
        Return a
    End Function

    ''' <summary>
    ''' Array_Int_Asci puts a space in front of a positive result where a negative one gets "-", so
    ''' Trim makes both signs compare against plain text. Its ierr argument is a literal, so any
    ''' error it reports is dropped.
    ''' </summary>
    Private Shared Function AsText(a() As Long, count As Integer) As String
        Dim s As String = ""
        Array_Int_Asci(a, count, s, 0)
        Return s.Trim()
    End Function

    ''' <summary>
    ''' The last argument is a literal 0, so nothing it reports back reaches the test.
    ''' </summary>
    Private Shared Function ObjectLimbs(text As String, ByRef count As Object) As Object()
        Dim a(ardim) As Object
        Asci_array(text, Len(text), a, count, 0)
        Return a
    End Function

    ''' <summary>
    ''' Array_Asci also writes 0 into a(0) of the caller's array. The top limb is restored before
    ''' the call returns.
    ''' </summary>
    Private Shared Function AsText(a() As Object, count As Object) As String
        Dim s As Object = ""
        Array_Asci(a, count, s)
        Return CStr(s).Trim()
    End Function

    <Fact>
    Sub TextToLimbsAndBackKeepsInnerZeros()
        OnUi(Sub()
                 Dim l As Integer
                 Dim a = Limbs("5000000000000000007", l)
                 Assert.Equal(3, l)
                 ' Text of 19 digits splits from the right into 000000007, 000000000 and 5. The
                 ' middle limb is zero and must be padded back to nine zeros on output.
                 Assert.Equal({7L, 0L, 5L}, {a(1), a(2), a(3)})
                 Assert.Equal("5000000000000000007", AsText(a, l))
             End Sub)
    End Sub

    <Fact>
    Sub MultiplyCarriesFullLimbs()
        OnUi(Sub()
                 Dim la, lb, lc As Integer
                 Dim c(ardim) As Long
                 ' (10^30 − 1) × 53390744 equals 53390744·10^30 − 53390744, so the low 30 digits
                 ' are 22 nines followed by 10^8 − 53390744 = 46609256. Every partial product
                 ' carries into the next limb.
                 Mul_Int_array(Limbs("999999999999999999999999999999", la), la, Limbs("53390744", lb), lb, c, lc)
                 Assert.Equal("53390743999999999999999999999946609256", AsText(c, lc))

                 ' A negative number squared by passing the same array twice.
                 Dim x = Limbs("-2000000003", la)
                 ' 2000000003² = 4·10^18 + 2·2·10^9·3 + 9, and the two minus signs cancel.
                 Mul_Int_array(x, la, x, la, c, lc)
                 Assert.Equal("4000000012000000009", AsText(c, lc))
                 ' Passing one array as both factors must leave it unchanged, including the
                 ' negative sign on its top limb.
                 Assert.Equal("-2000000003", AsText(x, la))
                 Dim lo, lco As Object
                 Dim co(ardim) As Object
                 Dim xo = ObjectLimbs("-2000000003", lo)
                 Mul_array(xo, lo, xo, lo, co, lco)
                 Assert.Equal("4000000012000000009", AsText(co, lco))
             End Sub)
    End Sub

    <Fact>
    Sub DivideWithRemainderRefinesOrStepsBackTheEstimate()
        OnUi(Sub()
                 Dim la, lb, lq, lr As Integer
                 Dim ierr As Integer
                 Dim q(ardim), r(ardim) As Long
                 ' The check is 12499999886094578 × 9876543210987 + 1249943839404 = the dividend.
                 Div_Int_array(Limbs("123456789012345678901234567890", la), la, Limbs("9876543210987", lb), lb, q, lq, r, lr, ierr)
                 Assert.Equal("12499999886094578", AsText(q, lq))
                 Assert.Equal("1249943839404", AsText(r, lr))

                 ' Both numbers are whole limbs: 999999999,999999999 divided by 0,1, a divisor
                 ' whose low limb is zero. Quotient and remainder are both 999999999.
                 Div_Int_array(Limbs("999999999999999999", la), la, Limbs("1000000000", lb), lb, q, lq, r, lr, ierr)
                 Assert.Equal("999999999", AsText(q, lq))
                 Assert.Equal("999999999", AsText(r, lr))

                 ' The remainder keeps the dividend's sign.
                 Div_Int_array(Limbs("123456789012345678901234567890", la), la, Limbs("-9876543210987", lb), lb, q, lq, r, lr, ierr)
                 Assert.Equal("-12499999886094578", AsText(q, lq))
                 Assert.Equal("1249943839404", AsText(r, lr))

                 ' A dividend shorter than the divisor gives 0, not the previous quotient.
                 Div_Int_array(Limbs("-598610", la), la, Limbs("975812879586163", lb), lb, q, lq, r, lr, ierr)
                 Assert.Equal("0", AsText(q, lq))
                 ' The remainder is the whole dividend, sign included.
                 Assert.Equal("-598610", AsText(r, lr))
             End Sub)
    End Sub

    ''' <summary>The earlier division routines, the single-limb one behind Mod_C_Int_array, and the short modulus.</summary>
    <Fact>
    Sub OtherDivisionsAndModuliGiveQuotientAndRemainder()
        OnUi(Sub()
                 Dim la, lb, lq, lr As Integer
                 Dim ierr As Integer
                 Dim q(ardim), r(ardim) As Long
                 ' The quotient is primed with 77 so that the next assertion shows the old value
                 ' was replaced, because 8 is shorter than the divisor.
                 q(1) = 77 : lq = 1
                 Div_Int_array_old(Limbs("8", la), la, Limbs("56592554229", lb), lb, q, lq, r, lr)
                 Assert.Equal("0", AsText(q, lq))
                 Div_Int_array_old(Limbs("74563805107397138106437578101010577038", la), la, Limbs("8319", lb), lb, q, lq, r, lr)
                 Assert.Equal("8963073098617278291433775465922656/1774", AsText(q, lq) & "/" & AsText(r, lr))
                 Div_Int_array_old(Limbs("5184880906221429600", la), la, Limbs("20", lb), lb, q, lq, r, lr)
                 Assert.Equal("259244045311071480/0", AsText(q, lq) & "/" & AsText(r, lr))

                 ' Division truncates toward zero: -31 × -91 = 2821, and 2821 + 67 = 2888.
                 Div_Int_array_old4(Limbs("2888", la), la, Limbs("-91", lb), lb, q, lq, r, lr, ierr)
                 Assert.Equal("-31/67", AsText(q, lq) & "/" & AsText(r, lr))
                 ' 9059 × -98 = -887782, and -887782 − 46 = -887828. The remainder takes the
                 ' dividend's sign.
                 Div_Int_array_old1(Limbs("-887828", la), la, Limbs("-98", lb), lb, q, lq, r, lr, ierr)
                 Assert.Equal("9059/-46", AsText(q, lq) & "/" & AsText(r, lr))

                 Dim rest As Long
                 ' Each row is dividend, single-limb divisor, quotient and remainder. -59/2 gives
                 ' -29 and -1, which is truncation. 5/9 gives 0 and 5, where the dividend is
                 ' smaller than the divisor.
                 For Each c In {({"54686776823", "7", "7812396689", "0"}), ({"42", "9", "4", "6"}), ({"-59", "2", "-29", "-1"}),
                                ({"65393751616200722463", "673", "97167535833879231", "0"}),
                                ({"84076279025040174175668254", "8", "10509534878130021771958531", "6"}), ({"5", "9", "0", "5"}), ({"9", "9", "1", "0"}),
                                ({"123456789012345678901234567890123456789012345678901234567890", "7", "17636684144620811271604938270017636684144620811271604938270", "0"})}
                     Dim a = Limbs(c(0), la)
                     Div_C_Int_array(a, la, CLng(c(1)), q, lq, rest)
                     Assert.Equal(c(2) & "/" & c(3), AsText(q, lq) & "/" & rest)
                     ' The dividend array must survive the division unchanged.
                     Assert.Equal(c(0), AsText(a, la))
                 Next
                 ' The expected remainder is 1638042746652785 mod 97 = 43.
                 Mod_C_Int_array(Limbs("1638042746652785", la), la, 97, rest)
                 Assert.Equal(43L, rest)

                 ' The expected result is 0 because the second number divides the first exactly.
                 Mod_Simple_Int_array(Limbs("765899983280317377386", la), la, Limbs("7246596051511646", lb), lb, r, lr)
                 Assert.Equal("0", AsText(r, lr))

                 Dim lo, lbo, lro As Object
                 Dim lqo As Object = 1
                 Dim qo(ardim), ro(ardim) As Object
                 qo(1) = 77
                 Div_array(ObjectLimbs("547553094491591", lo), lo, ObjectLimbs("145813454801779129655", lbo), lbo, qo, lqo, ro, lro)
                 Assert.Equal("0", AsText(qo, lqo))
                 ' 17593534823444954 × 4 = 70374139293779816, with no remainder.
                 Div_array(ObjectLimbs("70374139293779816", lo), lo, ObjectLimbs("4", lbo), lbo, qo, lqo, ro, lro)
                 Assert.Equal("17593534823444954/0", AsText(qo, lqo) & "/" & AsText(ro, lro))
             End Sub)
    End Sub

    <Fact>
    Sub SquareRootOfOneBelowASquare()
        OnUi(Sub()
                 Dim ln, ls, lr As Integer
                 Dim ierr As Integer
                 Dim s(ardim), r(ardim) As Long
                 ' The input is 153246119² − 1. Its integer root is s = 153246118, and the
                 ' leftover (s+1)² − 1 − s² is 2s = 306492236.
                 Sqr_Int_array(Limbs("23484372988562160", ln), ln, s, ls, r, lr, ierr)
                 Assert.Equal("153246118", AsText(s, ls))
                 Assert.Equal("306492236", AsText(r, lr))
             End Sub)
    End Sub

    <Fact>
    Sub PowerOfTwoModuloN()
        OnUi(Sub()
                 Dim le, ln, lr, lc As Integer
                 Dim ierr As Integer
                 Dim r(ardim) As Long
                 ' The exponent 12345678901 spans two limbs, 345678901 and 12.
                 Modular_2_exp_Int_array(Limbs("12345678901", le), le, Limbs("123018668453808408303619", ln), ln, r, lr, lc, ierr)
                 Assert.Equal(0, ierr)
                 Assert.Equal("42379270484748089295925", AsText(r, lr))

                 ' Exponents whose lowest limb is 0 run on to their higher limbs.
                 Modular_10_exp_Int_array(Limbs("2000000000", le), le, Limbs("123018668453808408303619", ln), ln, r, lr, lc, ierr)
                 Assert.Equal("68357447084730210865177", AsText(r, lr))
                 Dim lb As Integer
                 ' The exponent's limbs are 0 and 2, as in the power-of-ten case above.
                 Modular_exp_Int_array(Limbs("7", lb), lb, Limbs("2000000000", le), le, Limbs("123018668453808408303619", ln), ln, r, lr, lc, ierr)
                 Assert.Equal("20511576084331817360765", AsText(r, lr))
                 Dim lbo, leo, lno, lro, lco, ierro As Object
                 Dim ro(ardim) As Object
                 ' The Object-array form works on a small modulus of 1000003.
                 Modular_exp_array(ObjectLimbs("3", lbo), lbo, ObjectLimbs("2000000000", leo), leo, ObjectLimbs("1000003", lno), lno, ro, lro, lco, ierro)
                 Assert.Equal("43513", AsText(ro, lro))
             End Sub)
    End Sub

    <Fact>
    Sub NextPrimeOfAnOddNumber()
        OnUi(Sub()
                 Dim l As Integer
                 Dim lp As Long
                 Dim p(ardim) As Long
                 ' 10000000001 is odd, as GETPRIME_Int_array needs, and is stored as limbs 1 and
                 ' 10. Candidates step by 2 from 10000000001 up to 10000000019. Each candidate is
                 ' tried against odd divisors from 3 until the divisor's square passes the
                 ' candidate. lp is Long because the length parameter is Int64.
                 GETPRIME_Int_array(Limbs("10000000001", l), l, p, lp)
                 Assert.Equal("10000000019", AsText(p, lp))
             End Sub)
    End Sub

    <Fact>
    Sub AddingASmallValueKeepsTheSignAndConversionsKeepPowersOfTen()
        OnUi(Sub()
                 Dim l, lc, ierr As Integer
                 Dim c(ardim) As Long
                 ' Add_C_Int_array sees top limb -1 and a positive addend, so it takes the
                 ' mixed-sign path. Limb 1 gives 1 − 2 = -1, which Int turns into 999999999 with a
                 ' carry of -1. Limb 2 gives 1 − 1 = 0 and is trimmed. Then cterm puts the minus
                 ' back.
                 Add_C_Int_array(Limbs("-1000000001", l), l, 2, c, lc)
                 Assert.Equal("-999999999", AsText(c, lc))

                 ' 1000.0 must keep its trailing zeros when turned into limbs.
                 Convert_FP_Int_Array(1000.0, c, lc, ierr)
                 Assert.Equal("1000", AsText(c, lc))
                 Dim co(ardim) As Object
                 Dim lco As Object = 0
                 ' lco starts at 0 because it is an Object passed ByRef.
                 Convert_FP_Array(1000.0, co, lco)
                 Assert.Equal("1000", AsText(co, lco))

                 Dim s As String = ""
                 ' The "#.##" pattern must pad 2.3 out to two decimals.
                 USINGX(2.3, "#.##", s)
                 Assert.Equal("2.30", s.Trim())
                 USINGX(-2.25, "#.##", s)
                 Assert.Equal("-2.25", s.Trim())
                 ' The value is below 2^53, so the Double holds it exactly, and all 16 digits must
                 ' come out unchanged.
                 USINGX(1234567000000123.0, "#################", s)
                 Assert.Equal("1234567000000123", s.Trim())
             End Sub)
    End Sub

    ''' <summary>2^31 mod 1647483648 is 500000000, and doubling it reaches the limb base itself.</summary>
    <Fact>
    Sub DoublingSearchesCarryALimbThatReachesTheBase()
        OnUi(Sub()
                 ' iacalc is module state, so each search test sets it itself rather than relying
                 ' on an earlier test.
                 iacalc = 1000
                 Dim lx, ln, laa, ierr As Integer
                 Dim aa(ardim) As Long
                 Dim xval = Limbs("1000000000", lx), n = Limbs("1647483648", ln)
                 ' 2^31 − 1647483648 = 500000000, and doubling that gives 1000000000 ≡ x, so the
                 ' answer is 32. That value fills a second limb as 0,1.
                 Geta_mod2_Int_array(xval, lx, aa, laa, n, ln, ierr)
                 Assert.Equal("32", AsText(aa, laa))

                 ' The two strings are an exponent and 2 to that power mod n: 2^31 ≡ 500000000.
                 Geta_mod2_Int_array2(xval, lx, aa, laa, n, ln, "31", "500000000", ierr)
                 Assert.Equal("32", AsText(aa, laa))

                 Dim lxo, lno, laao, ierro As Object
                 Dim aao(ardim) As Object
                 Geta_mod2_Int_Simple_Array(ObjectLimbs("1000000000", lxo), lxo, aao, laao, ObjectLimbs("1647483648", lno), lno, ierro)
                 ' 32 fits in one limb, so limb 1 is read directly.
                 Assert.Equal(32L, CLng(aao(1)))

                 Geta_mod2_PP(xval, lx, aa, laa, n, ln, "0", "", ierr)
                 Assert.Equal("32", AsText(aa, laa))
             End Sub)
    End Sub

    ''' <summary>Modulo 7 the powers of 2 are 1, 2 and 4 only.</summary>
    <Fact>
    Sub SearchesEndWithAnErrorWhenTwoNeverReachesTheTarget()
        OnUi(Sub()
                 iacalc = 1000
                 Dim lx, ln, laa, ierr As Integer
                 Dim aa(ardim) As Long
                 Geta_mod2_Int_array(Limbs("3", lx), lx, aa, laa, Limbs("7", ln), ln, ierr)
                 Assert.Equal(1, ierr)
                 ' ierr is reset so that a 1 left by the previous call cannot satisfy the next
                 ' assertion.
                 ierr = 0
                 ' The starting pair here is 2^0 ≡ 1.
                 Geta_mod2_Int_array2(Limbs("3", lx), lx, aa, laa, Limbs("7", ln), ln, "0", "1", ierr)
                 Assert.Equal(1, ierr)

                 Dim lxo, lno, laao As Object
                 Dim ierro As Object = 0
                 Dim aao(ardim) As Object
                 Geta_mod2_Int_Simple_Array(ObjectLimbs("3", lxo), lxo, aao, laao, ObjectLimbs("7", lno), lno, ierro)
                 Assert.Equal(1, CInt(ierro))
                 ' ierro is reset for the same reason as ierr above.
                 ierro = 0
                 Geta_mod2_Array(ObjectLimbs("3", lxo), lxo, aao, laao, ObjectLimbs("7", lno), lno, ierro)
                 Assert.Equal(1, CInt(ierro))

                 ' 2 itself is 2 to the power 1.
                 Geta_mod2_Int_Simple_Array(ObjectLimbs("2", lxo), lxo, aao, laao, ObjectLimbs("7", lno), lno, ierro)
                 ' Limb 1 holds the exponent 1.
                 Assert.Equal(1L, CLng(aao(1)))
             End Sub)
    End Sub
End Class
