''' <summary>
''' Module1's multi-limb routines that the runs rest on, on values of more than one limb with the
''' program's own limb size (9 digits, set by the main form's Load). Expected values were worked out
''' apart from the program.
''' </summary>
Public Class ArithmeticTests

    Private Shared Function Limbs(text As String, ByRef count As Integer) As Long()
        Dim a(ardim) As Long
        Dim ierr As Integer
        Asci_Int_array(text, Len(text), a, count, ierr)
        Assert.Equal(0, ierr)
        Return a
    End Function

    Private Shared Function AsText(a() As Long, count As Integer) As String
        Dim s As String = ""
        Array_Int_Asci(a, count, s, 0)
        Return s.Trim()
    End Function

    <Fact>
    Sub TextToLimbsAndBackKeepsInnerZeros()
        OnUi(Sub()
                 Dim l As Integer
                 Dim a = Limbs("5000000000000000007", l)
                 Assert.Equal(3, l)
                 Assert.Equal({7L, 0L, 5L}, {a(1), a(2), a(3)})
                 Assert.Equal("5000000000000000007", AsText(a, l))
             End Sub)
    End Sub

    <Fact>
    Sub MultiplyCarriesFullLimbs()
        OnUi(Sub()
                 Dim la, lb, lc As Integer
                 Dim c(ardim) As Long
                 Mul_Int_array(Limbs("999999999999999999999999999999", la), la, Limbs("53390744", lb), lb, c, lc)
                 Assert.Equal("53390743999999999999999999999946609256", AsText(c, lc))
             End Sub)
    End Sub

    <Fact>
    Sub DivideWithRemainderRefinesOrStepsBackTheEstimate()
        OnUi(Sub()
                 Dim la, lb, lq, lr As Integer
                 Dim ierr As Integer
                 Dim q(ardim), r(ardim) As Long
                 Div_Int_array(Limbs("123456789012345678901234567890", la), la, Limbs("9876543210987", lb), lb, q, lq, r, lr, ierr)
                 Assert.Equal("12499999886094578", AsText(q, lq))
                 Assert.Equal("1249943839404", AsText(r, lr))

                 Div_Int_array(Limbs("999999999999999999", la), la, Limbs("1000000000", lb), lb, q, lq, r, lr, ierr)
                 Assert.Equal("999999999", AsText(q, lq))
                 Assert.Equal("999999999", AsText(r, lr))
             End Sub)
    End Sub

    <Fact>
    Sub SquareRootOfOneBelowASquare()
        OnUi(Sub()
                 Dim ln, ls, lr As Integer
                 Dim ierr As Integer
                 Dim s(ardim), r(ardim) As Long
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
                 Modular_2_exp_Int_array(Limbs("12345678901", le), le, Limbs("123018668453808408303619", ln), ln, r, lr, lc, ierr)
                 Assert.Equal(0, ierr)
                 Assert.Equal("42379270484748089295925", AsText(r, lr))
             End Sub)
    End Sub

    <Fact>
    Sub NextPrimeOfAnOddNumber()
        OnUi(Sub()
                 Dim l As Integer
                 Dim lp As Long
                 Dim p(ardim) As Long
                 GETPRIME_Int_array(Limbs("10000000001", l), l, p, lp)
                 Assert.Equal("10000000019", AsText(p, lp))
             End Sub)
    End Sub
End Class
