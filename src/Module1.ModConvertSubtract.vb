Partial Module Module1


    Sub Mod_Int_array(a1() As Long, la1 As Integer, n2() As Long, ln2 As Integer, mod3() As Long, ByRef lmod3 As Integer, ByRef ierr As Integer)
        ' this calculates the modulus of a1() relative to n2() and returns it in mod3()

        Dim a(ardim) As Long
        '-------------------------------------------------------------------------------------------------------------------
        Dim iprt As Object
        '-------------------------------------------------------------------------------------------------------------------

        iprt = 0

        If iprt = 1 Then Call Print_Int_array("Mod_Int_array a", a1, la1)

        ' reset the division

        If iprt = 1 Then Call Print_Int_array("Mod_Int_array n", n2, ln2)

        Dim ldq As Object
        ldq = 0
        Call Div_Int_array(a1, la1, n2, ln2, a, ldq, mod3, lmod3, ierr)

        If mod3(lmod3) < 0 Then

            ' problem

            Call Print_Int_array("Mod_Int_array a", a1, la1)

            Call Print_Int_array("Mod_Int_array n", n2, ln2)

            Call Print_Int_array("Mod_Int_array p5", a, ldq)

            Call Print_Int_array("Mod_Int_array Mod", mod3, lmod3)

            ' On a negative remainder the same division is run a second time with ierr set to 1,
            ' and the result is checked again.
            ierr = 1

            Call Div_Int_array(a1, la1, n2, ln2, a, ldq, mod3, lmod3, ierr)

            If mod3(lmod3) < 0 Then

                ' problem

                Call Print_Int_array("Mod_Int_array a", a1, la1)

                Call Print_Int_array("Mod_Int_array n", n2, ln2)

                Call Print_Int_array("Mod_Int_array p5", a, ldq)

                Call Print_Int_array("Mod_Int_array Mod", mod3, lmod3)

                ierr = 1

            End If

        End If

        '-------------------------------------------------------------------------------------------------------------------
        Exit Sub
    End Sub

    Sub Mod_Simple_Int_array(p1() As Long, lp1 As Integer, n2() As Long, ln2 As Integer, mod3() As Long, ByRef lmod3 As Integer)
        ' simple mod  its supposed to be faster than the big mod but the estimated div is normally not capable of handling
        ' two big numbers
        Dim kpow2(ardim) As Long
        Dim np(ardim) As Long
        Dim lnp As Integer

        Dim lkpow2 As Integer
        Dim iprt As Integer
        Dim kpow As Long
        Dim temp1, temp2 As Object

        Dim ierr As Integer

        '-------------------------------------------------------------------------------------------------------------------
        iprt = 0

        If iprt = 1 Then Call Print_Int_array("Mod_Simple_Int_array Start  p1 ", p1, lp1)

        ' reset the division

        If iprt = 1 Then Call Print_Int_array("Mod_Simple_Int_array Start  n2 ", n2, ln2)


        If lp1 = 1 Then
            ' The quotient is estimated from the top groups only, as Doubles. Index 0 holds 0, so
            ' its pow^-1 term adds nothing. With pow = 1000, 7500 / 3250 gives ikpow = 2 and a
            ' remainder of 1000.
            temp1 = (p1(lp1)) * (pow ^ (lp1 - 1)) + (p1(lp1 - 1)) * (pow ^ (lp1 - 2))
        Else
            temp1 = (p1(lp1)) * (pow ^ (lp1 - 1)) + (p1(lp1 - 1)) * (pow ^ (lp1 - 2)) + (p1(lp1 - 2)) * (pow ^ (lp1 - 3))
        End If

        If ln2 = 1 Then
            temp2 = (n2(ln2)) * (pow ^ (ln2 - 1)) + (n2(ln2 - 1)) * (pow ^ (ln2 - 2))
        Else
            temp2 = (n2(ln2)) * (pow ^ (ln2 - 1)) + (n2(ln2 - 1)) * (pow ^ (ln2 - 2)) + (n2(ln2 - 2)) * (pow ^ (ln2 - 3))
        End If

        Dim ikpow As Long

        ikpow = Int(temp1 / temp2)

        ' either ikpow is good or it is too high

        Do
            'multiply  n2 by ikpow to yield kpow2
            Call Mul_C_Int_array(n2, ln2, ikpow, kpow2, lkpow2)

            Call Sub_Int_array(p1, lp1, kpow2, lkpow2, np, lnp, ierr)

            If iprt = 1 Then Call Print_Int_array(" Mod_Simple_Int_array   Mod3 ", mod3, lmod3)

            ' A negative top group means the difference is negative, so the estimate was too high;
            ' a difference that is still at least n2 means it was too low.
            If np(lnp) = 0 Or (np(lnp) > 0 And Test_Int_array(np, lnp, n2, ln2) < 0) Then Exit Do

            If np(lnp) < 0 Then ikpow = ikpow - 1 Else ikpow = ikpow + 1

        Loop

        For k = 0 To lnp

            mod3(k) = np(k)

        Next k

        lmod3 = lnp

        '-------------------------------------------------------------------------------------------------------------------
        Exit Sub
    End Sub

    Sub Mod_C_Int_array(a1() As Long, dla1 As Integer, n2 As Long, ByRef mod3 As Long)
        '-------------------------------------------------------------------------------------------------------------------
        Dim a(ardim) As Long
        Dim iprt As Integer
        Dim ldq As Integer
        '-------------------------------------------------------------------------------------------------------------------

        iprt = 0

        If iprt = 1 Then Call Print_Int_array("Mod_array a", a1, dla1)

        ' reset the division

        ldq = 0
        ' Only mod3 is kept; the quotient written to a is local and dropped.
        Call Div_C_Int_array(a1, dla1, n2, a, ldq, mod3)

        '-------------------------------------------------------------------------------------------------------------------
        Exit Sub
    End Sub

    ''' <summary>
    ''' Fermat search for n = w4^2 - a^2 = (w4 - a)(w4 + a); lc returns the number of steps. For n =
    ''' 15, w4 = 4 gives b = 1 and a = 1, so n1 = 3, n2 = 5 and lc = 1.
    ''' </summary>
    Sub FERMAT(ByVal n, ByRef lc, ByRef n1, ByRef n2)
        '       to find n1 and n2 if n is given in n = n1 * n2

        Dim w4 As Object
        Dim b As Object
        Dim a As Object
        ' The search starts at Int(Sqrt(n)) + 1, so a perfect square is never split at its root.
        ' For n = 9 the loop skips w4 = 3 and ends at w4 = 5, giving 1 and 9.
        w4 = Math.Sqrt(n)
        w4 = Int(w4)
        lc = 0

        Do

            w4 = w4 + 1

            b = (w4 * w4) - n

            a = Int(Math.Sqrt(b))

            lc = lc + 1

        Loop Until (a * a = b) Or (w4 + a > n)

        ' An odd prime stops at w4 = (n+1)/2 with n1 = 1 and n2 = n. If no square is found before
        ' w4 + a > n, n1 = 0 is returned; n = 6 ends that way at w4 = 4.
        If a * a = b Then

            n1 = w4 - a
            n2 = w4 + a

        Else

            n1 = 0
            n2 = n

        End If

    End Sub

    Function Testpower(ByVal n) As Object
        'smallest power pow2 with 2^pow2 > n

        Dim lkpow2 As Object
        Dim a As Object
        Dim pow2 As Object

        ' The count starts at 9 and is raised before the first test, so the result is never below
        ' 10. For 5000 it is 13.
        pow2 = 9
        lkpow2 = 2 ^ pow2

        Do

            pow2 = pow2 + 1

            lkpow2 = lkpow2 * 2

        Loop Until (lkpow2 > n)

        Testpower = pow2

    End Function


    Sub Mathematics()

        Dim lkpow2 As Object, pow2 As Integer

        ' Six multiplications by 10 carry 1E306 past the Double maximum of about 1.8E308, so the
        ' value becomes positive infinity.
        lkpow2 = 1.0# * 10 ^ 306

        For pow2 = 1 To 6

            lkpow2 = lkpow2 * 10
        Next pow2

        Dim lkpow1, lkpow As Object

        lkpow1 = 0
        lkpow = 1

        ' Doubling stops once adding 1 no longer changes lkpow; lkpow1 then holds the number of
        ' doublings.
        Do
            lkpow1 = lkpow1 + 1

            lkpow = lkpow * 2
            If lkpow1 Mod 5 = 0 Then


            End If
        Loop Until (lkpow + 1) = lkpow

    End Sub

    Sub Asci_array(ain As Object, l As Object, ByRef out() As Object, ByRef lout As Object, ByRef ierr As Object)
        'convert a large number to an array of integers base pow%

        '	INPUT DECLARATIONS
        '	ain$ above number in accii form to be converted
        '       l% its length
        '	OUTPUT DECLARATIONS
        '	out() new array
        '       lout% its length
        '       ierr% error indicator

        '	MAXIMUM  LENGTH FOR A$ = l% ones digits per number-1
        '	LOGIC

        '	FIND VALUE OF  l%

        '       l% is number of digits in number

        '	MAXIMUM  LENGTH FOR A = 50 ONES DIGITS - 5 HUNDREDS DIGITS 45

        '	NUMBER CONVERTED TO INTEGER ARRAY USING BASE pow%
        '       maximum array depth l%/digl =50

        Dim a(ardim) As Object
        Dim lout1, i As Integer
        Dim ain1 As String
        Dim zeros As String = "              "
        Dim ain2 As String
        Dim sign As Integer
        Dim cl As Long
        Dim dig4 As Integer
        Dim mp1 As Integer
        Dim ierr1 As Integer

        sign = 1
        dig4 = 0

        ' so now ain$ contains the unadulterated text

        ain1 = LTrim(ain)

        l = Len(ain1)

        ' check for (-) sign

        a(0) = 0

        sign = 1

        If Mid$(ain1, 1, 1) = "-" Then
            sign = -1
            ain1 = Mid$(ain1, 2, l - 1)

            l = Len(ain1)
        End If

        ' fill from left to make length a multiple of 15

        cl = l Mod digl
        ' The pad is taken from a 14-character blank string, so digl may be at most 15. Val skips
        ' the leading blanks.
        If cl <> 0 Then
            ain1 = Mid$(zeros, 1, digl - cl) + ain1
        End If

        l = Len(ain1)

        mp1 = Int(l / digl + 0.5)

        ' conversion into array

        For i = 1 To mp1

            ' Group 1 is the rightmost digl characters, so index 1 is the least significant group.
            ' For 20 digits with digl = 15, the text is padded to 30 characters and mp1 = 2.
            a(i) = Val(Mid$(ain1, l + 1 - i * digl, digl))

        Next i

        ' The sign is stored on the top group only; the lower groups stay non-negative.
        a(mp1) = sign * a(mp1)


        ' Only the lowest group is compared with pow. ierr is set but the array is still returned.
        If a(1) > pow Then
            Call Print_array("Asci_array Error " + ain + " out ", a, mp1)

            ierr = 1


        End If


        For i = 0 To mp1
            out(i) = a(i)
        Next i

        lout = mp1


    End Sub


    Sub Asci_Int_array(ain As String, l As Integer, out() As Long, ByRef lout As Integer, ByRef ierr As Integer)
        'convert a large number to an array of integers base pow%

        '	INPUT DECLARATIONS
        '	ain$ above number in accii form to be converted
        '       l% its length
        '	OUTPUT DECLARATIONS
        '	out() new array
        '       lout% its length
        '       ierr% error indicator

        '	MAXIMUM  LENGTH FOR A$ = l% ones digits per number-1
        '	LOGIC

        '	FIND VALUE OF  l%

        '       l% is number of digits in number

        '	MAXIMUM  LENGTH FOR A = 50 ONES DIGITS - 5 HUNDREDS DIGITS 45

        '	NUMBER CONVERTED TO INTEGER ARRAY USING BASE pow%
        '       maximum array depth l%/digl =50

        Dim a(ardim) As Long
        Dim lout1, i As Integer
        Dim ain1 As String
        Dim Expon As Integer

        Dim zeros As String = "              "
        Dim ain2 As String
        Dim sign As Integer
        Dim cl As Long
        Dim pos, pos1 As Integer, eposi As Long, dotpos, loopf As Integer
        Dim dig4 As Integer
        Dim mp1, Expoba, ijk1, ijk2 As Integer
        Dim ierr1 As Integer

        pos1 = 0
        loopf = 0

        sign = 1
        dig4 = 0
        pos = 0
        Expoba = 0

        ' so now ain$ contains the unadulterated text

        ain1 = LTrim(ain)

        ' The length is recomputed from the trimmed text, so the value passed in is not used.
        l = Len(ain1)

        ' check for (-) sign

        a(0) = 0

        sign = 1

        If Mid$(ain1, 1, 1) = "-" Then
            sign = -1
            ain1 = Mid$(ain1, 2, l - 1)

            l = Len(ain1)
        End If

        ' fill from left to make length a multiple of 15

        ierr = 0

        pos = 0
        eposi = 0
        dotpos = 0

        Do
            pos = pos + 1

            If Mid$(ain1, pos, 1) = "." Then
                dotpos = pos
            End If

            If Mid$(ain1, pos, 1) = "E" Then
                ' scientific notaion is in use
                eposi = pos


                If (Mid$(ain1, pos + 1, 1) = "+") Then

                    ' Only an exponent written with "+" is read; any other form leaves Expoba at
                    ' 0.
                    Expoba = Val(Mid$(ain1, pos + 2, l - (pos + 2) + 1))

                End If

                ' no decimal point is present

                If dotpos = 0 Then
                    ' Without a decimal point the result is the digits before E followed by
                    ' Expoba zeros.
                    ain2 = Mid$(ain1, 1, eposi - 1)
                    For ijk1 = 1 To Expoba
                        ain2 = ain2 & "0"
                    Next ijk1
                Else
                    ain2 = Mid$(ain1, 1, 1)
                    ain2 = ain2 & Mid$(ain1, 3, eposi - 3)
                    ' With a decimal point the mantissa is read as one digit, the point, then
                    ' eposi - 3 further digits. The zero count tops them up to Expoba digits:
                    ' "1.25E+5" gives "125" plus 3 zeros, which is 125000.
                    For ijk2 = 1 To Expoba - (eposi - 3)
                        ain2 = ain2 & "0"
                    Next ijk2
                End If

                ain1 = ain2
            End If


        Loop Until pos >= l Or loopf = 1

        l = Len(ain1)

        cl = l Mod digl

        If cl <> 0 Then
            ain1 = Mid$(zeros, 1, digl - cl) + ain1
        End If

        l = Len(ain1)

        mp1 = Int(l / digl + 0.5)

        ' conversion into array

        For pos = 1 To mp1

            a(pos) = Val(Mid$(ain1, l + 1 - pos * digl, digl))

        Next pos

        a(mp1) = sign * a(mp1)


        If a(1) > pow Then
            Call Print_Int_array("Asci_array Error " + ain + " out ", a, mp1)

            ierr = 1


        End If


        For pos = 0 To mp1
            out(pos) = a(pos)
        Next pos

        lout = mp1


    End Sub


    Sub Convert_Int_Array_FP(in1() As Long, lin1 As Integer, ByRef tempin As Double)
        Dim i, j As Integer, jp1 As Double, ii, ia As Integer
        Dim in2(ardim) As Long

        Dim iprt As Integer

        iprt = 0

        If iprt = 1 Then Call Print_Int_array("Convert_Int_Array_FP", in1, lin1)

        For i = 1 To lin1
            in2(i) = in1(i)
        Next

        ii = lin1
        jp1 = in1(lin1)

        ia = 1
        If jp1 < 0 Then
            ' The top group of the caller's array is negated during the sum and restored
            ' afterwards.
            in1(lin1) = -in1(lin1)
            ia = -1
        End If

        tempin = 0

        For i = 1 To lin1
            j = lin1 - i + 1

            ' Horner sum from the top group down: with pow = 1000, groups (3, 2) give 2*1000 + 3 =
            ' 2003. The precision is limited to that of a Double.
            tempin = pow * tempin

            tempin = tempin + in1(j)
        Next

        in1(lin1) = in1(lin1) * ia
        tempin = tempin * ia

        For i = 1 To ii
            in1(i) = in2(i)
        Next i

        lin1 = ii
        If iprt = 1 Then Call Print_Int_array("Convert_Int_Array_FP", in1, lin1)

    End Sub

    Sub Convert_FP_Int_Array(tempin As Double, ByRef out1() As Long, ByRef lout1 As Integer, ByRef ierr As Integer)
        ' This subroutine converts a floating point number into an array of digits base pow

        Dim mplt As Integer   ' an offset by a multiple of 15 to the temporary variable
        Dim power As Integer  ' number of decimal digits, found from the logarithm
        Dim sign As Integer
        Dim Antemp As Double ' temporary for tempin
        Dim jremz As Integer
        Dim frin As String
        Dim min As String
        Dim am As Double
        Dim iprt As Integer
        Dim lin As Integer
        Dim ierr1 As Integer
        Dim frin1 As String


        iprt = 0
        lin = 0

        ' An incoming ierr of 1 only requests the print at the end and is reset to 0.
        If ierr = 1 Then
            lin = 1
            ierr = 0
        End If


        frin = "000000000000000"
        frin1 = ""

        sign = 1
        Antemp = tempin

        If Antemp < 0 Then
            sign = -1
            Antemp = -Antemp
        End If

        am = Antemp

        If am >= 1 Then
            ' Counts the digits of the integer part: 12345.6 gives Int(4.09 + 1) = 5.
            power = Int(Math.Log10(am * 1.0#) + 1.0#) ' OK
            lout1 = Int(power / digl + 1.0#)
        Else
            ' Values below 1, including zero, become a single 0 group with no sign.
            lout1 = 1
            out1(1) = 0
            GoTo fpend
        End If

        ' The value is scaled down to at most 15 integer digits so that Str prints digits rather
        ' than an exponent; the cut below restores the magnitude with zeros. For 1.5E20, power =
        ' 21, mplt = 6 and Str gives "150000000000000", which is padded to 21 characters.
        mplt = power - 15

        If mplt > 0 Then
            Antemp = am / (10 ^ mplt)
        Else
            Antemp = am
        End If

        min = Str(Antemp)

        min = LTrim(min)

        ' Str can return E notation when the scaled value rounds up to a power of ten. That case
        ' is replaced by plain digits and one extra digit is counted.
        If Mid(min, 1, 3) = "1E+" Then
            min = "10000"
            power = power + 1
        End If


        Do
            min = min & frin

            jremz = Len(min)

        Loop Until jremz >= power

        ' Cutting to power characters truncates any fraction: 123.75 has power 3 and becomes
        ' "123".
        min = Mid(min, 1, power)

        Call Asci_Int_array(min, power, out1, lout1, ierr)

        out1(lout1) = out1(lout1) * sign

        Call Array_Int_Asci(out1, lout1, frin1, ierr)

fpend:

        If lin = 1 Then Call Print_Int_array("Convert_FP_Int_Array tempin " + Str(am) + " out1 ", out1, lout1)


    End Sub

    Sub Convert_FP_Int_Array_Simple(tempin As Double, ByRef out1() As Long, ByRef lout1 As Integer, ByRef ierr As Integer)
        ' This subroutine converts a floating point number into an array of digits base pow
        ' without using exponentials

        Dim longin As Object
        Dim lin As Integer

        Dim pow5 As Integer

        Dim iprt As Integer

        iprt = 0
        lin = 0

        If ierr = 1 Then
            lin = 1
            ierr = 0
        End If


        ' CLng rounds to the nearest whole number and fails outside the Long range. pow5 is passed
        ' as the length but is recomputed.
        Call Asci_Int_array(Str(CLng(tempin)), pow5, out1, lout1, ierr)

    End Sub

    Sub Convert_Array_FP(in1() As Object, lin1 As Object, ByRef tempin As Object)
        Dim i As Object
        Dim j As Integer, jp1 As Double, ia As Integer
        Dim iprt, iprt1 As Integer

        iprt = 0

        iprt1 = 0

        jp1 = in1(lin1)

        ia = 1

        If jp1 < 0 Then
            in1(lin1) = -in1(lin1)
            ia = -1
        End If

        tempin = 0

        For i = 1 To lin1
            j = lin1 - i + 1
            tempin = pow * tempin

            tempin = tempin + in1(j)
        Next

        in1(lin1) = in1(lin1) * ia
        tempin = tempin * ia

    End Sub

    Sub Convert_FP_Array(tempin As Object, ByRef in1() As Object, ByRef lin1 As Object)
        Dim ii As Integer   ' an offset by a multiple of 15 to the temporary variable
        Dim power As Integer  ' number of decimal digits, found from the logarithm
        Dim sign As Integer
        Dim Antemp As Object ' temporary for tempin
        Dim jremz As Integer
        Dim frin As String
        Dim ain As String
        Dim iprt As Integer
        Dim ierr As Integer
        Dim frin1 As String
        Dim ij As Object
        Dim copp As Object

        ' This subroutine converts a floating point number into an array of digits base pow
        ' it is limited to an array size = ardim% = 100

        ' input Object tempin
        ' output
        ' Object array in1(), Object scalar lin1

        iprt = 0

        '------------------------------------------------------------------------

        frin = "000000000000000"

        sign = 1
        Antemp = tempin

        If Antemp < 0 Then
            sign = -1
            Antemp = -Antemp
        End If

        If Antemp >= 1 Then
            power = Int(Math.Log10(Antemp) + 1) ' OK
            lin1 = Int(power / digl + 0.5)
        Else
            lin1 = 1
            in1(1) = 0
            Exit Sub
        End If


        ii = power - 15
        ' ii is negative below 15 digits, so small values are scaled up. For 123.75, copp = 1E-12
        ' and Str gives 123750000000000, which is cut back to "123".
        copp = (10.0 ^ ii)

        ain = Str(Antemp / copp)
        ain = LTrim(ain)

        Do
            ain = ain & frin

            jremz = Len(ain)

        Loop Until jremz >= power

        ain = Mid(ain, 1, power)

        ' lin1 set above is replaced by the group count that Asci_array returns; that call's ierr
        ' is local and dropped.
        Call Asci_array(ain, power, in1, lin1, ierr)

        in1(lin1) = in1(lin1) * sign


        If iprt = 1 Then Call Print_array("Convert_FP_Array tempin " + Str(Antemp) + " in1 ", in1, lin1)

    End Sub

    Sub Sub_array(p1() As Object, lp1 As Object, p2() As Object, lp2 As Object, p3() As Object, ByRef lp3 As Object)
        Dim iprt As Object
        Dim i As Integer
        Dim myform As Object
        Dim p4(ardim) As Object
        Dim j As Integer


        '-------------------------------------------------------------------------------------------------------------------
        iprt = 0
        myform = 1
        '-------------------------------------------------------------------------------------------------------------------
        For i = 0 To ardim
            p4(i) = p2(i)
        Next i
        j = lp2
        p4(j) = p2(j) * (-1)
        '-------------------------------------------------------------------------------------------------------------------
        If iprt = 1 Then Call Print_array("Sub_array p1", p1, lp1)
        If iprt = 1 Then Call Print_array("Sub_array p2", p4, j)
        Call Add_array(p1, lp1, p4, j, p3, lp3)
        '-------------------------------------------------------------------------------------------------------------------

        Exit Sub
    End Sub

    Sub Sub_Int_array(p1() As Long, lp1 As Integer, p2() As Long, lp2 As Integer, p3() As Long, ByRef lp3 As Integer, ByRef ierr As Integer)
        Dim iprt As Object
        Dim i As Integer
        Dim myform As Object
        Dim ierr1 As Integer
        ' p2 is copied in full, indexes 0 to ardim, so that negating its top group leaves the
        ' caller's array unchanged. The subtraction is then done as the addition of the negated
        ' number.
        Dim p4(ardim) As Long
        Dim j As Integer

        iprt = 0
        myform = 1
        ierr1 = 0
        '-------------------------------------------------------------------------------------------------------------------
        For i = 0 To ardim
            p4(i) = p2(i)
        Next i
        j = lp2
        p4(j) = p2(j) * (-1)
        '-------------------------------------------------------------------------------------------------------------------
        If iprt = 1 Then Call Print_Int_array("Sub_array p1", p1, lp1)
        If iprt = 1 Then Call Print_Int_array("Sub_array p2", p2, lp2)
        If iprt = 1 Then Call Print_Int_array("Sub_array p5", p4, j)
        Call Add_Int_array(p1, lp1, p4, j, p3, lp3)
        If iprt = 1 Then Call Print_Int_array("Sub_array p1", p1, lp1)
        If iprt = 1 Then Call Print_Int_array("Sub_array p2", p2, lp2)
        If iprt = 1 Then Call Print_Int_array("Sub_array p3", p3, lp3)
        '-------------------------------------------------------------------------------------------------------------------

        Exit Sub
    End Sub



End Module
