' Computes the greatest common divisor of two numbers held as 1-based element arrays, with one
' routine for untyped elements and one for Int64 elements. Each runs Euclid's algorithm. It copies
' the inputs into work arrays and orders them with a comparison helper. It then repeatedly
' divides, multiplies back and subtracts to get the next remainder until the second operand's
' first element is 0. Module-level settings either hand the call to a test routine or repeat the
' whole run GCD_array_test times for timing, and in the timing case ierr ends as 99.
Partial Module Module1


    ''' <summary>
    ''' The result comes back in res(1..lres) and lc counts division steps. ierr is 0 on success and
    ''' 1 after more than 1000 steps, and 99 overwrites either when GCD_array_test is positive.
    ''' </summary>
    Public Sub GCD_array(a1(), la1, b1(), lb1, res(), ByRef lres, ByRef lc, ByRef ierr)
        Dim Works(ardim)
        Dim aw
        Dim Workb(ardim)
        Dim bw
        Dim Workres(ardim)
        Dim bwork(ardim)
        Dim bworka(ardim)
        Dim worka(ardim)
        Dim awork
        Dim numa As Integer, numb As Integer

        Dim i As Integer, k As Integer
        Dim j
        Dim dn1, dn2, idn, rem1
        Dim be As Integer, bd As Integer
        Dim bra, bca
        Dim est As String = ""


        ' When GCD_array_test2 is positive, GCD_array_Tests gets the arguments and none of the
        ' code below runs.
        If GCD_array_test2 > 0 Then
            GCD_array_Tests(a1, la1, b1, lb1, res, lres, lc, ierr)

            Exit Sub
        End If

        bd = 0
        Dim Timerstart
        Timerstart = DateAndTime.Timer
        Dim ntest As Integer = GCD_array_test
        Dim restime

        ' A GCD_array_test of 0 still gives one pass, and larger values repeat the same
        ' computation so the elapsed time can be averaged per pass.
        If ntest = 0 Then ntest = 1


        For i = 1 To ntest

            'sub section
            k = 1
            ' lc and ierr are reset at the start of every pass, so each repetition reports its own
            ' values.
            ierr = 0
            lc = 0
            ' k is always 1 here, so this branch is the one that runs.
            If k = 1 Then
                For j = 1 To la1
                    Works(j) = a1(j)
                Next j
                For j = 1 To lb1
                    Workb(j) = b1(j)
                Next j
                aw = la1
                bw = lb1

                ' When Test_array, given Workb first, returns a positive value, the two operand
                ' arrays and their lengths are swapped before the loop.
                If Test_array(Workb, bw, Works, aw) > 0 Then
                    For j = 1 To bw
                        awork = Works(j)
                        Works(j) = Workb(j)
                        Workb(j) = awork
                    Next j
                    awork = aw
                    aw = bw
                    bw = awork
                End If

                Do
                    Array_Asci(Works, aw, est)
                    Array_Asci(Workb, bw, est)


                    ' Only the first element of Workb is tested for zero. Works then holds the
                    ' result, is copied to res with its length, and GoTo 10 ends this pass.
                    If Workb(1) = 0 Then

                        For j = 1 To aw
                            res(j) = Works(j)
                        Next j
                        lres = aw
                        GoTo 10
                    End If

                    lc = lc + 1
                    ' Of the Div_array outputs, only worka with length numa is used to build the
                    ' remainder below.
                    Div_array(Works, aw, Workb, bw, worka, numa, bwork, numb)

                    Array_Asci(worka, numa, est)
                    Array_Asci(bwork, numb, est)

                    bra = 0
                    ' The remainder is Works minus worka times Workb, built as a product in bworka
                    ' and then a difference in Workres with length bca. With single elements 48
                    ' and 18 and worka 2, the product is 36 and the remainder 12, so the next pass
                    ' uses 18 and 12.
                    Mul_array(worka, numa, Workb, bw, bworka, bra)

                    bca = 0
                    Sub_array(Works, aw, bworka, bra, Workres, bca)

                    Array_Asci(Workres, bca, est)

                    ' This shift makes Works take the old Workb and Workb take the remainder, with
                    ' aw and bw updated to match.
                    For j = 1 To bw
                        Works(j) = Workb(j)
                    Next j

                    aw = bw

                    For j = 1 To bca
                        Workb(j) = Workres(j)
                        ' Zeroing each copied entry leaves Workres clear up to bca for the next
                        ' pass.
                        Workres(j) = 0

                    Next j


                    bw = bca

                    ' After more than 1000 steps, ierr becomes 1 and the pass ends without writing
                    ' res or lres.
                    If lc > 1000 Then
                        ierr = 1
                        Exit Do
                    End If
                Loop

            Else 'use trad method

                dn1 = a1
                dn2 = b1
                idn = 1
                be = 0


                Do

                    idn = idn + 1
                    rem1 = dn1 / idn
                    If Int(rem1) * idn = dn1 Then
                        If Int(dn2 / idn) * idn = dn2 Then
                            be = idn
                        End If
                        If Int(dn2 / rem1) * rem1 = dn2 Then
                            be = rem1
                        End If

                    End If

                    If idn > 1000 Then
                        ierr = 2
                        Exit Sub
                    End If
                Loop Until be > 0 Or (idn * idn > dn1 And idn * idn > dn2)
                GoTo 10

            End If
10:     Next
        ' With timing on, restime is the average milliseconds per pass and ierr is forced to 99,
        ' replacing a 1 from the last pass.
        If GCD_array_test > 0 Then
            restime = (DateAndTime.Timer - Timerstart) * 1000 / GCD_array_test

            ierr = 99
        End If

    End Sub
    ''' <summary>
    ''' This is the Int64 form of GCD_array with typed lengths, and ierr is also passed to the
    ''' conversion, division and subtraction helpers.
    ''' </summary>
    Public Sub GCD_Int_array(a1() As Int64, la1 As Integer, b1() As Int64, lb1 As Integer,
                 res() As Int64, ByRef lres As Integer, ByRef lc As Integer, ByRef ierr As Integer)

        Dim Works(ardim) As Int64
        Dim aw
        Dim Workb(ardim) As Int64
        Dim bw
        Dim Workres(ardim) As Int64
        Dim bwork(ardim) As Int64
        Dim bworka(ardim) As Int64
        Dim worka(ardim) As Int64
        Dim awork
        Dim numa As Integer, numb As Integer

        Dim i As Integer, k As Integer, ij As Integer
        Dim j
        Dim bd As Integer
        Dim bra, bca
        Dim est As String = ""
        Dim BTimerstart
        Dim restime


        ' When GCD_array_test2 is positive, GCD_Int_array_Tests takes over and nothing below runs.
        If GCD_array_test2 > 0 Then
            GCD_Int_array_Tests(a1, la1, b1, lb1, res, lres, lc, ierr)

            Exit Sub
        End If


        bd = 0
        BTimerstart = DateAndTime.Timer
        Dim ntest As Integer = GCD_array_test

        If ntest = 0 Then ntest = 1


        For i = 1 To ntest

            'sub section
            k = 1
            ierr = 0
            lc = 0
            If k = 1 Then
                For ij = 1 To la1
                    Works(ij) = a1(ij)
                Next ij
                For ij = 1 To lb1
                    Workb(ij) = b1(ij)
                Next ij
                aw = la1
                bw = lb1

                ' The same swap rule applies here, using Test_Int_array.
                If Test_Int_array(Workb, bw, Works, aw) > 0 Then
                    For j = 1 To bw
                        awork = Works(j)
                        Works(j) = Workb(j)
                        Workb(j) = awork
                    Next j
                    awork = aw
                    aw = bw
                    bw = awork
                End If

                Do
                    Array_Int_Asci(Works, aw, est, ierr)
                    Array_Int_Asci(Workb, bw, est, ierr)

                    ' The same stopping rule applies: a zero first element of Workb makes Works
                    ' the result.
                    If Workb(1) = 0 Then

                        For j = 1 To aw
                            res(j) = Works(j)
                        Next j
                        lres = aw
                        GoTo 10
                    End If

                    lc = lc + 1
                    Div_Int_array(Works, aw, Workb, bw, worka, numa, bwork, numb, ierr)

                    Array_Int_Asci(worka, numa, est, ierr)
                    Array_Int_Asci(bwork, numb, est, ierr)

                    bra = 0
                    Mul_Int_array(worka, numa, Workb, bw, bworka, bra)

                    bca = 0
                    ' As above, the remainder is Works minus worka times Workb.
                    Sub_Int_array(Works, aw, bworka, bra, Workres, bca, ierr)

                    Array_Int_Asci(Workres, bca, est, ierr)

                    For j = 1 To bw
                        Works(j) = Workb(j)
                    Next j

                    aw = bw

                    For j = 1 To bca
                        Workb(j) = Workres(j)
                        Workres(j) = 0

                    Next j


                    bw = bca

                    ' The same 1000-step cap sets ierr to 1 and leaves res untouched.
                    If lc > 1000 Then
                        ierr = 1
                        Exit Do
                    End If
                Loop

            End If
10:     Next
        ' The same timing rule applies, so ierr ends as 99 whenever GCD_array_test is positive.
        If GCD_array_test > 0 Then
            restime = (DateAndTime.Timer - BTimerstart) * 1000 / GCD_array_test

            ierr = 99
        End If

    End Sub


End Module
