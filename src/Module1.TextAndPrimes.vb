' Big integers here are arrays of groups, with the lowest group at index 1, the sign on the top
' group and the group count passed alongside; this module adds to them, prints them and searches
' them for primes. Add_C_Int_array adds one Int64 to such a number and leaves every group below
' the top one in 0..pow-1. Array_Asci and Array_Int_Asci turn a number into decimal text with
' inner groups padded to digl digits. GETPRIME_array and GETPRIME_Int_array search upward over odd
' candidates by trial division, and they use that text to detect a zero Qremp. GETPRIME runs the
' same search on a scalar, and GCD applies Euclid's algorithm with a step counter held by the
' caller.
Partial Module Module1

    ''' <summary>
    ''' Adds in2 to the lin1-group number in1 and writes the sum to padd, with its group count in
    ''' dladd. The work is done on the copy m, so in1 is only read. The signs reduce the job to a
    ''' sum or a difference of magnitudes: csign and ksign choose whether each magnitude is added or
    ''' subtracted, and cterm negates the top group at the end when the arranged result has the
    ''' opposite sign.
    ''' </summary>
    Public Sub Add_C_Int_array(in1() As Int64, lin1 As Integer, in2 As Int64, padd() As Int64, ByRef dladd As Integer)
        Dim m(ardim) As Int64
        Dim kin As Int64
        Dim term
        Dim carray(ardim) As Int64

        Dim kout, ltemp, L, kadd, p3asci, csign, ksign, cterm
        Dim itrace, kbase
        For ii As Integer = 1 To lin1
            m(ii) = in1(ii)
        Next
        kadd = 0
        kin = in2
        L = lin1
        itrace = 0
        If (global_trace = 1) Then
            itrace = 1
        End If
        csign = 1
        ksign = 1
        cterm = 1
        ' Only the top group is checked for the number's sign; every group is taken through
        ' Math.Abs in the loop, so lower groups contribute their magnitude.
        If (m(L) < 0) Then
            csign = -1
        End If
        If (kin < 0) Then
            ksign = -1
        End If
        ' The three tests pick one arrangement. If both are negative, |m| + |in2| is formed and
        ' negated. If the array is negative and the test returns 1, |m| - |in2| is formed and
        ' negated. If the array is positive and the test returns -1, |in2| - |m| is formed and
        ' negated. Any other case keeps cterm 1.
        If (csign = -1 And ksign = -1) Then
            ' both negative
            csign = 1
            ksign = 1
            cterm = -1
        End If
        If (csign = -1 And ksign = 1 And Test_Abs_C_Int_array(m, L, kin) = 1) Then
            '  carray is larger
            csign = 1
            ksign = -1
            cterm = -1
        End If
        If (csign = 1 And ksign = -1 And Test_Abs_C_Int_array(m, L, kin) = -1) Then
            '   in2 is larger
            csign = -1
            ksign = 1
            cterm = -1
        End If
        If (itrace = 1) Then
            Call Print_Int_array("Add_C_Int_array p1", m, L)
        End If

        ' kadd is still 0 here, so K equals L, and carray is cleared up to K+1 to leave room for a
        ' final carry.
        Dim K
        K = L
        If (kadd > K) Then
            K = kadd
        End If
        For ii As Object = 1 To K + 1
            carray(ii) = 0
        Next
        kbase = 0
        For ii As Object = 1 To K

            If (ii = 1) Then
                term = csign * Math.Abs(m(ii)) + ksign * Math.Abs(kin) + carray(ii)
            Else
                term = csign * Math.Abs(m(ii)) + carray(ii)
            End If
            ' Int floors, so a negative term gives a negative carry and still leaves the group in
            ' 0..pow-1. With pow 1000, a term of -1 gives kout -1 and group 999, and -1 is taken
            ' from the next group.
            kout = Int(term / pow)
            p3asci = term - kout * pow
            ' kbase is the same carry as kout; its value after the last pass decides below whether
            ' the top group grows.
            kbase = Int(term / pow)
            carray(ii) = p3asci
            carray(ii + 1) = carray(ii + 1) + kbase
            If (itrace = 1) Then
                Call Print_Int_array("Add_C_Int_array p3", carray, K + 1)
            End If
            '  need to carry
        Next
        ' Only a positive final carry adds a group. With pow 1000, groups 999,1 plus 5 give 4,2.
        ' Zero top groups left by a subtraction are dropped, then the sign is written on group K
        ' alone.
        If (kbase > 0) Then
            K = K + 1
        End If
        Do While (K > 1) And (carray(K) = 0)
            K = K - 1
        Loop
        '   correct the sign
        carray(K) = Math.Abs(carray(K)) * cterm
        If (itrace = 1) Then
            Call Print_Int_array("Add_C_Int_array p3", carray, K + 1)
        End If
        ' The whole working array from 0 to ardim is copied, so padd must hold at least ardim+1
        ' elements.
        For i As Integer = 0 To ardim
            padd(i) = carray(i)
        Next
        dladd = K
        Return

    End Sub
    ''' <summary>
    ''' Writes the decimal text of the lp3-group number p into a3, most significant group first. The
    ''' array is shared with the caller even though p is ByVal: p(0) is set to 0, and the top group
    ''' is negated for the conversion and restored from temp1 at the end.
    ''' </summary>
    Public Sub Array_Asci(ByVal p() As Object, ByVal lp3 As Object, ByRef a3 As Object)
        '
        '     array to string representation
        '
        '   use  global variable digl to control led zeroes
        '
        Dim p2() As Object
        Dim tmp As Object
        Dim sdig As String
        Dim tempz As String
        Dim ninside As Integer

        Dim jl As Object
        Dim neg, s1, string1 As String, kprt, slash1 As Integer, sdiv As String
        Dim temp1 As Double

        p(0) = 0
        kprt = 0
        neg = ""
        If (kprt = 1) Then
            Call Print_array("Array_Asci " + Str(lp3) + " p ", p, lp3)
        End If
        temp1 = p(lp3)
        If (temp1 < 0) Then
            p(lp3) = -p(lp3)
            neg = "-"
        End If
        sdig = "0000000000000"
        a3 = ""
        sdiv = "0"
        ninside = 0

        ' Leading zero groups are skipped until ninside becomes 1. The first nonzero group is
        ' written unpadded, and every later group, zero ones included, is left-padded from sdig to
        ' digl digits. With digl 3 and groups 5,12 (lowest first), the result is 12005.
        For ii As Object = lp3 To 1 Step -1
            If (p(ii) <> 0 Or ninside = 1) Then
                ' Str puts a space before a non-negative number; LTrim removes it, so Len counts
                ' only digits.
                sdiv = LTrim(Str(p(ii)))
                If (ninside = 1) Then
                    slash1 = Len(sdiv)
                    If (digl <> slash1) Then
                        sdiv = Mid(sdig, 1, digl - slash1) + sdiv
                    End If

                End If
                ninside = 1
                a3 = a3 + sdiv
            End If
        Next
        ' If every group is zero, the text is "0"; after that the sign prefix, "-" or empty, is
        ' added.
        If (ninside = 0) Then
            a3 = "0"
        End If
        a3 = neg + a3
        p(lp3) = temp1

    End Sub
    ''' <summary>
    ''' Works like Array_Asci on Int64 groups, with the same temporary change to p. A non-negative
    ''' number gets a leading space, because neg starts as " ". A group already as wide as digl is
    ''' appended unpadded, and sdig supplies at most 13 zeros. ierr is always returned as 0.
    ''' </summary>
    Public Sub Array_Int_Asci(ByVal p() As Int64, ByVal lp3 As Integer,
                          ByRef a3 As String, ByRef ierr As Integer)
        '
        '     array to string representation
        '
        '  this version selects led zeroes yes or no
        '   use  global variable digl to control it - value of 12 usually
        '
        Dim p2() As Int64
        Dim tmp As Int64
        Dim sdig As String
        Dim tempz As String
        Dim ninside As Integer

        Dim jl As Integer
        Dim c6 As String
        Dim neg As String
        Dim string1 As String
        Dim kprt, slash1 As Integer, sdiv As String, temp1 As Int64

        kprt = 0
        c6 = "Array_Int_Asci"
        neg = " "
        ierr = 0
        If (kprt = 1) Then
            Call Print_Int_array("Array_Int_Asci p", p, lp3)
        End If
        temp1 = p(lp3)
        If (temp1 < 0) Then
            p(lp3) = -p(lp3)
            neg = "-"
        End If
        sdig = "0000000000000"
        a3 = ""
        sdiv = "0"
        ninside = 0
        For ii As Integer = lp3 To 1 Step -1
            If (p(ii) <> 0 Or ninside = 1) Then
                sdiv = LTrim(Str(p(ii)))
                If (ninside = 1) Then
                    slash1 = Len(sdiv)
                    If (digl > slash1) Then
                        sdiv = Mid(sdig, 1, digl - slash1) + sdiv
                    End If
                End If
                ninside = 1
                a3 = a3 + sdiv
            End If
        Next
        If (ninside = 0) Then
            a3 = "0"
        End If
        a3 = neg + a3
        p(lp3) = temp1

    End Sub
    ''' <summary>
    ''' Starting from a1, a is stepped by 2 until trial division by 3, 5, 7, ... finds no divisor
    ''' before n*n exceeds a. That a is returned in a2, and n holds the last odd value tried.
    ''' Divisor 2 is never tried, so an odd start of 3 or more gives the next prime at or above a1.
    ''' An even start such as 8 comes back unchanged, because 3 fails and 3*3 &gt; 8.
    ''' </summary>
    Public Sub GETPRIME(a1 As Object, ByRef a2 As Object, ByRef n As Object)
        Dim a As Object = a1
        Dim p, q
        Dim i, j, k, L, g
        n = 1
        a2 = 0
        Do
            n = 1
            q = 0
            Do
                n = n + 2
                q = Int(a / n)
            Loop Until n * q = a Or n * n > a
            If (n * n > a) Then
                a2 = a
                Return
            End If
            a = a + 2
            q = Int(a / ardim)
        Loop
    End Sub
    ''' <summary>
    ''' Takes a as a copy of in1 and tries the odd values held in Quotient (3, 5, ...) against it.
    ''' When a trial run ends without a prime, a is raised by 2 and the trials restart at 3. On
    ''' success a(0..L) is copied into out1 and lout1 gets L. The module-level two and ltwo are set
    ''' to the one-group number 2 for the Add_array calls.
    ''' </summary>
    Public Sub GETPRIME_array(in1() As Object, lin1 As Object,
                          ByRef out1() As Object, ByRef lout1 As Object)
        Dim p(ardim) As Object
        Dim a(ardim) As Object
        Dim Remp(ardim) As Object
        Dim Qremp(ardim) As Object
        Dim Quotient(ardim) As Object
        Dim Temp1(ardim) As Object

        Dim I, J, L, itemp, ltemp, Ldif As Integer, sdig, tempa As String
        Dim Remp1, Quo, sdig2, Remp2, sdig3, sdiv1, sdiv2, sdiv3 As String, kprt, ierr As Integer, tempb, tempa1, Testt
        sdig = ""
        sdig2 = ""
        sdig3 = ""

        sdiv1 = ""
        sdiv2 = ""
        sdiv3 = ""

        Remp1 = ""
        Quo = ""
        Remp2 = ""
        a(0) = 0
        p(0) = 0
        Remp(0) = 0
        Temp1(0) = 0
        Quotient(0) = 0
        Qremp(0) = 0

        ' kprt is fixed at 0, so every printing branch below is skipped.
        kprt = 0

        For ii As Object = 1 To lin1
            a(ii) = in1(ii)
        Next
        L = lin1
        '  main loop

        If (kprt = 1) Then
            tempa = "GETPRIME_array pin "
            tempa1 = lin1
            Call Array_Asci(a, L, sdig)
        End If


        Quotient(1) = 1
        I = 1
        p(1) = 0
        two(1) = 2
        ltwo = 1
        Do

            ' reset the q array

            For i3 As Integer = 0 To ardim
                ' Clearing every group and restarting at 1 means the first Add_array makes the
                ' trial value 3 for each new candidate.
                Quotient(i3) = 0
            Next
            Quotient(1) = 1
            i = 1
            '  set up the contents of p to test for i^2*n = lcounter

            Do
                Call Add_array(Quotient, i, two, ltwo, Quotient, i)
                If (kprt = 2) Then
                    Call Array_Asci(Quotient, i, sdig2)
                End If

                J = 0
                ltemp = 0
                Call Div_array(a, L, Quotient, i, Remp, J,
                           Qremp, ltemp)
                If (kprt = 2) Then
                    Call Array_Asci(Remp, J, sdig3)
                End If
                ' Qremp is rendered on every trial, even with kprt 0, because its string sdig
                ' drives the loop exit: Val(sdig) = 0 ends the trials without Testt being 1.
                Call Array_Asci(Qremp, ltemp, sdig)

                Ldif = 0
                ' Temp1 is Quotient squared, and Testt compares it with a through Test_array; a
                ' result of 1 is the only exit that returns a.
                Call Mul_array(Quotient, i, Quotient, i, Temp1, Ldif)
                Testt = Test_array(Temp1, Ldif, a, L)
                If (kprt = 2) Then

                    Call Array_Asci(Temp1, Ldif, sdiv2)

                End If


            Loop Until Val(sdig) = 0 Or Testt = 1 '   found a prime
            If (kprt = 1) Then
                Call Array_Asci(Quotient, i, sdiv3)

            End If
            If (kprt = 1) Then
                Call Array_Asci(Temp1, Ldif, sdiv2)


            End If
            If (kprt = 1) Then
                Call Array_Asci(Remp, J, sdig3)


            End If
            If (kprt = 1) Then
                Call Array_Asci(Qremp, ltemp, sdig)


            End If


            If (Testt = 1) Then
                '  found last prime
                If (kprt = 1) Then
                    Call Array_Asci(a, L, sdiv1)


                End If


                For ii As Integer = 0 To L

                    '
                    out1(ii) = a(ii)

                Next


                lout1 = L
                Exit Sub

            End If
            ' When no prime exit was taken, the next odd candidate a + 2 is tried; a is passed as
            ' both input and output.
            Call Add_array(a, L, two, ltwo, a, L)
            If (kprt = 1) Then
                Call Array_Asci(a, L, sdig)


            End If
        Loop

    End Sub
    ''' <summary>
    ''' Follows GETPRIME_array step for step, using the Int64 routines and itwo in place of two; it
    ''' also sets the module-level itwo and ltwo.
    ''' </summary>
    Public Sub GETPRIME_Int_array(in1() As Int64, lin1 As Integer,
                          ByRef out1() As Int64, ByRef lout1 As Int64)

        Dim Quotient(ardim) As Int64
        Dim a(ardim) As Int64
        Dim Remp(ardim) As Int64
        Dim Qremp(ardim) As Int64
        Dim temp1(ardim) As Int64
        Dim temp2(ardim) As Int64

        Dim I, J, L As Integer, sdig As String
        Dim Remp1, Quo, sdig2, Remp2, sdig3, sdiv1, sdiv2 As String, ltemp, itemp As Integer
        Dim sdiv3 As String, kprt, ierr As Integer, Testt
        '
        '  main reformulation

        sdig = ""
        sdig2 = ""
        sdig3 = ""

        sdiv1 = ""
        sdiv2 = ""
        sdiv3 = ""

        Remp1 = ""
        Quo = ""
        Remp2 = ""
        a(0) = 0
        temp2(0) = 0
        Remp(0) = 0
        temp1(0) = 0
        Quotient(0) = 0
        Qremp(0) = 0
        '
        '    values for kprt
        ' 0 - no printing
        ' 1 - final results
        ' 2 - complete trace
        '
        kprt = 0

        For ii As Integer = 1 To lin1
            a(ii) = in1(ii)
        Next
        L = lin1
        '  main loop

        If (kprt = 1) Then
            Call Array_Int_Asci(a, L, sdig, ierr)


        End If


        Quotient(1) = 1
        I = 1
        temp2(1) = 0
        itwo(1) = 2
        ltwo = 1

        Do
            For i3 As Integer = 0 To ardim
                Quotient(i3) = 0
            Next
            Quotient(1) = 1
            I = 1
            ' DoEvents lets the Windows Forms message loop run once per candidate, so other event
            ' handlers can run in the middle of this search.
            Application.DoEvents()
            Do
                Call Add_Int_array(Quotient, I, itwo, ltwo, Quotient, I)
                If (kprt = 2) Then
                    Call Array_Int_Asci(Quotient, I, sdig2, ierr)
                End If
                '
                '   note that array a is not changed by array Div_Int_array
                '
                J = 0
                ltemp = 0
                Call Div_Int_array(a, L, Quotient, I, Remp, J,
                           Qremp, ltemp, ierr)
                If (kprt = 2) Then
                    Call Array_Int_Asci(Remp, J, sdig3, ierr)
                End If
                ' Val(sdig) = 0 on this rendered Qremp is one of the two loop exits; the ierr it
                ' returns is always 0 and is not checked.
                Call Array_Int_Asci(Qremp, ltemp, sdig, ierr)

                itemp = 0
                Call Mul_Int_array(Quotient, I, Quotient, I, temp1, itemp)
                Testt = Test_Int_array(temp1, itemp, a, L)
                If (kprt = 2) Then
                    Call Array_Int_Asci(temp1, itemp, sdiv2, ierr)
                End If
            Loop Until Val(sdig) = 0 Or Testt = 1
            '  found a prime
            If (kprt = 1) Then
                Call Array_Int_Asci(Quotient, I, sdiv3, ierr)
            End If
            If (kprt = 1) Then
                Call Array_Int_Asci(temp1, itemp, sdiv2, ierr)

            End If


            If (kprt = 1) Then
                Call Array_Int_Asci(Remp, J, sdig3, ierr)


            End If

            If (kprt = 1) Then
                Call Array_Int_Asci(Qremp, ltemp, sdig, ierr)


            End If


            ' Only Testt = 1 makes a the result; a zero Qremp falls through to a + 2.
            If (Testt = 1) Then
                '  found last prime
                If (kprt = 1) Then
                    Call Array_Int_Asci(a, L, sdiv1, ierr)


                End If


                For i3 As Integer = 0 To L

                    '
                    out1(i3) = a(i3)

                Next


                lout1 = L
                Exit Sub

            End If
            Call Add_Int_array(a, L, itwo, ltwo, a, L)
            If (kprt = 1) Then
                Call Array_Int_Asci(a, L, sdig, ierr)


            End If
        Loop

    End Sub
    ''' <summary>
    ''' indic is 1, so Euclid's branch runs. c and d are ordered larger first, then replaced by d
    ''' and c - Int(c/d)*d until d is 0, and c is the result. lc is raised once per step and is not
    ''' reset here, so its starting value comes from the caller. Once lc exceeds 1000, ierr becomes
    ''' 1 and 0 is returned. For 12 and 18, the pairs go 18,12 then 12,6 then 6,0, returning 6 with
    ''' lc raised by 2.
    ''' </summary>
    Public Function GCD(a1 As Object, b1 As Object, ByRef lc As Object, ByRef ierr As Object) As Object
        Dim indic As Object = 1
        '
        '   test cases,  the gcd(m1(1)*m2(1), n1*n2) = gcd(m1(1), n1) gcd(m2(k), n2)
        Dim a As Object
        Dim e As Object
        Dim m As Object
        Dim n As Object
        Dim i As Object
        Dim g As Object
        Dim k As Object
        Dim icount As Object
        Dim c As Object
        Dim d As Object
        Dim ierror1 As Object

        ierr = 0
        If (indic = 1) Then


            '  set c to the larger number
            '
            c = a1
            d = b1
            If (d > c) Then
                g = c
                c = d
                d = g

            End If
            Do


                '   euclid's algorithm
                If (d = 0) Then
                    a = c
                    Exit Do
                End If
                lc = lc + 1

                ' a is the quotient inside the loop and e the remainder; a is only the answer on
                ' the d = 0 exit.
                a = Int(c / d)
                e = c - a * d

                ' c=d*q(1)+r

                c = d
                d = e
                k = 0
                If (lc > 1000) Then
                    ierror1 = 1

                    ierr = ierror1

                    a = 0
                End If
            Loop Until lc > 1000
        Else
            c = a1
            d = b1

            '    standard way

            '   brute force search for the largest factor
            m = 1
            e = 0

            Do
                m = m + 1

                a = c / m

                If (Int(a) * m = c) Then
                    If (Int(d / m) * m = d) Then

                        e = m
                    End If
                    If (Int(d / a) * a = d) Then

                        e = a
                    End If

                End If
                If (m > 1000) Then
                    '  too many iterations
                    ierr = 2
                    a = 0
                    Return a


                End If

            Loop Until e > 0 Or (m * m > c And m * m > d)
            a = e

        End If
        Return a
    End Function

End Module
