Option Strict Off
Option Explicit On
Imports System.Math
Partial Module Module1
    ''' <summary>
    ''' Finds the exponent i for which 2^i mod n equals xval, with all three values held as limb
    ''' arrays based at index 1, and returns i in aa and laa.
    ''' </summary>
    Public Sub Geta_mod2_Int_array(xval() As Long, lxval As Integer, aa() As Long, ByRef laa As Integer, n() As Long, ln As Integer, ByRef ierr As Integer)

        'this routine steps a power of two, held in binary form in array a(.) - long,
        'doubling it each pass and reducing it by n(.) when it is not less than n(.)
        'it stops when the remainder equals xval(.)
        'aa(.) then holds the number of passes

        Dim a(ardim) As Long, b(ardim) As Long, iac As Object, ialoop As Integer
        Dim i, iar, kk, sum, ibit, ibc As Object, iabkdm, idm, iac2 As Integer
        Dim aout As String, xval3 As String, ts As Object, iam As Integer, iprt As Integer
        Dim itm As Integer, tms As Object
        iac = 0
        iprt = 1
        ialoop = 0
        aout = ""
        xval3 = ""
        i = 0
        amax = 0
        iar = 0
        ts = DateAndTime.Timer
        ' A test count of 0 still makes one pass.
        iam = CInt(Geta_mod2_Int_array_test)
        If iam = 0 Then iam = 1

        If iac >= 0 Then
            Call Print_Int_array("Geta_mod2_Int_array Start  iacalc " & Str(iacalc) & " xval ", xval, lxval)
        End If
        If ialoop = 0 Then
            'If ialoop=0, 1 loop thru.
            kk = 0
            If iac = 1 Then
                Call Print_Int_array("Geta_mod2_Int_array Start " & Str(kk) & " xval ", xval, lxval)
            End If
            If iac = 1 Then
                Call Print_Int_array("Geta_mod2_Int_array Start " & Str(kk) & " n ", n, ln)
            End If
            If iac = 1 Then
                Call Print_Int_array("Geta_mod2_Int_array Start " & Str(kk) & " a ", aa, laa)
            End If

            i = 1
            a(1) = 2
            'iabkdm is the array size to operate on
            iabkdm = 1
            'initialize a() to 1, i. e. 00.00...001 in array elements
            i = 0
            ' Starting from 1 with i = 0 means that after i doublings a holds 2^i mod n. For
            ' example, with n = 7 and xval = 4, the loop stops at i = 2.
            a(1) = 1
            iabkdm = 1
            'aa() is what the answer is contained in
            'set the answer to 0, this is the starting position
            aa(1) = 0
            'laa the size of the array answer is one element so far
            laa = 1
            ibc = xval(1) Mod 2
            If iprt = 1 Then
                ibc = xval(1)
            End If
            Do
                i = i + 1
                sum = 0
                For iac2 = 1 To iabkdm
                    'double each element of array a()
                    a(iac2) = sum + (a(iac2) * 2)
                    'no carry over
                    sum = 0
                    ' A limb is reduced once it reaches pow, so every limb stays below pow.
                    If a(iac2) >= pow Then
                        a(iac2) = a(iac2) - pow
                        'this if a(iac2)>2^pow
                        sum = 1
                    End If
                Next
                'if there must be a carry over to the next element in a()
                If sum = 1 Then
                    iabkdm = iabkdm + 1
                    a(iabkdm) = 1
                End If
                iar = Test_Int_array_Simple(a, iabkdm, n, ln)
                'if a()>n() then subtract n() from a()
                If iar > 0 Then
                    For idm = 1 To iabkdm
                        'subtract n(.) from a(.) to see what's left
                        If a(idm) >= n(idm) Then
                            b(idm) = a(idm) - n(idm)
                        Else
                            'if n(idm) is larger
                            a(idm + 1) = a(idm + 1) - 1
                            b(idm) = pow + a(idm) - n(idm)
                        End If
                    Next
                    'this finds ibit as the highest non-zero element
                    ibit = 0
                    For idm = iabkdm To 1 Step -1
                        If b(idm) > 0 And ibit = 0 Then
                            ibit = idm
                        End If
                        a(idm) = b(idm)
                    Next
                    If ibit > 0 Then iabkdm = ibit
                Else
                    'if a()<n() nothing is subtracted
                End If
                ' A value of -1 keeps the loop going unless the limb counts match and the
                ' comparison returns zero.
                iar = -1
                'iabkdm is the last index positon in xval
                If iabkdm = lxval Then
                    'if iar=0 the remainder equals xval(.)
                    iar = Test_Int_array_Simple(a, iabkdm, xval, lxval)
                    If iac = 1 Or iar = 0 Then
                        Array_Int_Asci(a, iabkdm, aout, ierr)
                        Array_Int_Asci(xval, lxval, xval3, ierr)
                    End If
                    iac = 0
                End If
            Loop Until (iar = 0 Or i > iacalc + 1)
            ' Passing iacalc + 1 doublings counts as not found.
            If iar <> 0 Then
                ierr = 1
                Exit Sub
            End If
            'to convert the count to array elements
            aa(1) = i
            ' The count is split into two limbs. For example, with pow = 1000 and i = 2345, aa(2)
            ' = 2 and aa(1) = 345; a count equal to pow gives aa(2) = 1 and aa(1) = 0.
            If aa(1) >= pow Then
                aa(2) = Int(i / pow)
                aa(1) = i - (aa(2) * pow)
                laa = 2
                ' The split goes through floating division, so the product is rebuilt and checked
                ' against i.
                If aa(2) * pow + aa(1) <> i Then
                    ierr = 0
                    Exit Sub
                End If
            End If
        Else

            For itm = 1 To iam
                'do this loop a few times for timing purposes
                kk = 0
                If iac = 1 Then
                    Call Print_Int_array("Geta_mod2_Int_array Start " & Str(kk) & " xval ", xval, lxval)
                End If
                If iac = 1 Then
                    Call Print_Int_array("Geta_mod2_Int_array Start " & Str(kk) & " n ", n, ln)
                End If
                If iac = 1 Then
                    Call Print_Int_array("Geta_mod2_Int_array Start " & Str(kk) & " a ", aa, laa)
                End If

                ' Starting from 2 with i = 1 keeps i equal to the exponent of the power held in a.
                i = 1
                a(1) = 2
                iabkdm = 1
                ibc = xval(1) Mod 2
                If iprt = 1 Then ibc = xval(1)
                Do
                    i = i + 1
                    sum = 0
                    For iac2 = 1 To iabkdm
                        'double each element of array a()
                        a(iac2) = sum + (a(iac2) * 2)
                        'no carry over
                        sum = 0
                        If a(iac2) >= pow Then
                            a(iac2) = a(iac2) - pow
                            'this if a(iac2)>2^pow
                            sum = 1
                        End If
                    Next
                    If sum = 1 Then
                        'if there is a carry bit as a(iac2)>2^pow
                        iabkdm = iabkdm + 1
                        a(iabkdm) = 1
                    End If
                    If i < ardim Then
                        Array_Int_Asci(a, iabkdm, aout, ierr)
                    End If
                    iar = Test_Int_array_Simple(a, iabkdm, n, ln)
                    'if a()>n() then subtract n() from a()
                    If iar > 0 Then
                        For idm = 1 To iabkdm
                            'subtract n(.) from a(.) to see what's left
                            If a(idm) >= n(idm) Then
                                b(idm) = a(idm) - n(idm)
                            Else
                                'if n(idm) is larger
                                a(idm + 1) = a(idm + 1) - 1
                                b(idm) = pow + a(idm) - n(idm)
                            End If
                        Next
                        'this finds ibit as the highest non-zero element in b()
                        ibit = 0
                        For idm = iabkdm To 1 Step -1
                            If b(idm) > 0 And ibit = 0 Then
                                ibit = idm
                            End If
                            a(idm) = b(idm)
                        Next
                        If iac = 2 Then
                        End If
                        ' Exponents whose low limb differs from xval(1) cannot match, so they are
                        ' doubled and reduced here without comparing against xval.
                        Do
                            'keep doubling until a(1) matches ibc
                            If a(1) <> ibc Then
                                i = i + 1
                                sum = 0
                                For iac2 = 1 To iabkdm
                                    'double each element of array a()
                                    a(iac2) = sum + (a(iac2) * 2)
                                    'no carry over
                                    sum = 0
                                    If a(iac2) >= pow Then
                                        a(iac2) = a(iac2) - pow
                                        'this if a(iac2)>2^pow
                                        sum = 1
                                    End If
                                Next
                                If sum = 1 Then
                                    'if there is a carry bit as a(iac2)>2^pow
                                    iabkdm = iabkdm + 1
                                    a(iabkdm) = 1
                                End If
                                iar = Test_Int_array_Simple(a, iabkdm, n, ln)
                                'if a()>n() then subtract n() from a()
                                If iar > 0 Then
                                    For idm = 1 To iabkdm
                                        'subtract n(.) from a(.) to see what's left
                                        If a(idm) >= n(idm) Then
                                            b(idm) = a(idm) - n(idm)
                                        Else
                                            'if n(idm) is larger
                                            a(idm + 1) = a(idm + 1) - 1
                                            b(idm) = pow + a(idm) - n(idm)
                                        End If
                                    Next
                                    'this finds ibit as the highest non-zero element in b()
                                    ibit = 0
                                    For idm = iabkdm To 1 Step -1
                                        If b(idm) > 0 And ibit = 0 Then
                                            ibit = idm
                                        End If
                                        a(idm) = b(idm)
                                    Next
                                    iabkdm = ibit
                                End If
                            End If
                        Loop Until a(1) = ibc
                        If iac = 2 Then
                        End If
                    End If
                    iar = Test_Int_array_Simple(a, iabkdm, xval, lxval)
                    ' Every 10000 passes the current remainder is also converted to text.
                    If iac = 1 Or i Mod 10000 = 0 Or iar = 0 Then
                        Array_Int_Asci(a, iabkdm, aout, ierr)
                        Array_Int_Asci(xval, lxval, xval3, ierr)
                    End If
                Loop Until (iar = 0 Or i > xval(1) + 1)
                ' Passing xval(1) + 1 doublings counts as not found, and aa keeps whatever it held
                ' before.
                If i > xval(1) + 1 Then
                    ierr = 1
                    Exit Sub
                End If
                'to convert the count to array elements
                aa(1) = i
                laa = 1
                If aa(1) >= pow Then
                    aa(2) = Int(i / pow)
                    aa(1) = i - (aa(2) * pow)
                    laa = 2
                    If aa(2) * pow + aa(1) <> i Then
                        ierr = 1
                    End If
                End If

            Next
            'timing in milliseconds per pass
            If Geta_mod2_Int_array_test > 0 Then
                ' Timer gives seconds, so this is milliseconds per pass; ierr 99 marks a timed run
                ' and replaces any earlier ierr.
                tms = (DateAndTime.Timer - ts) * 1000 / iam
                ierr = 99
            End If
        End If

    End Sub
    ''' <summary>
    ''' Does the same search with a parity pre-filter, runs it Geta_mod2_Int_array_test times, and
    ''' gives up once i passes iacalc + 1.
    ''' </summary>
    Public Sub Geta_mod2_Int_Simple_Array(xval() As Object, lxval As Object, aa() As Object, ByRef laa As Object, n() As Object, ln As Object, ByRef ierr As Object)
        'this routine steps a power of two, held in binary form in array a(.) - long,
        'doubling it each pass and reducing it by n(.) when it is not less than n(.)
        'it stops when the remainder equals xval(.) or the count passes iacalc
        'aa(.) then holds the number of passes
        Dim a(ardim) As Long, b(ardim) As Long, xvala(ardim) As Long, na(ardim) As Long
        Dim i, kk, kn, ib, iar, sum, iar2, iprt, p2bit As Object, icdl, d, s, ja, iam As Integer
        Dim aout As String, ts As Object, tms As Object
        aout = ""
        i = 0
        ts = DateAndTime.Timer
        iam = CInt(Geta_mod2_Int_array_test)
        If iam = 0 Then iam = 1
        For s = 1 To iam
            ' xval and n are copied from index 0 into Long arrays, so lxval and ln must not exceed
            ' ardim.
            For kk = 0 To lxval
                xvala(kk) = xval(kk)
            Next
            For kn = 0 To ln
                na(kn) = n(kn)
            Next
            iprt = 0
            iar2 = 0
            If iprt = 1 Then
                Print_array("Geta_mod2_Int_Simple_array Start " & Str(iar2) & " xval ", xval, lxval)
            End If
            If iprt = 1 Then
                Print_array("Geta_mod2_Int_Simple_array Start " & Str(iar2) & " n ", n, ln)
            End If
            ' Each timed repeat restarts from 1 with i = 0, so every pass repeats the same search
            ' and the first doubling, 2 itself, is compared too.
            a(1) = 1
            ja = 1
            p2bit = (xval(1) Mod 2)
            i = 0
            Do
                i = i + 1
                sum = 0
                For icdl = 1 To ja
                    'double each element of array a()
                    a(icdl) = sum + (a(icdl) * 2)
                    'no carry over
                    sum = 0
                    If a(icdl) >= pow Then
                        a(icdl) = a(icdl) - pow
                        'this if a(icdl)>2^pow
                        sum = 1
                    End If
                Next
                If sum = 1 Then
                    'if there is a carry bit as a(icdl)>2^pow
                    ja = ja + 1
                    a(ja) = 1
                End If

                ' Because a is below n before the doubling, 2a is below 2n, so one subtraction of
                ' n is enough to bring it back below n.
                iar = Test_Int_array_Simple(a, ja, na, ln)
                'if a()>n() then subtract n() from a()
                If iar > 0 Then
                    ' The borrow is taken from the next limb of a before that limb is subtracted,
                    ' so b ends up holding a - n limb by limb.
                    For d = 1 To ja
                        'subtract n(.) from a(.) to see what's left
                        If a(d) >= na(d) Then
                            b(d) = a(d) - na(d)
                        Else
                            'if n(d) is larger
                            a(d + 1) = a(d + 1) - 1
                            b(d) = pow + a(d) - na(d)
                        End If
                    Next
                    'this finds ib as the highest non-zero element in b()
                    ib = 0
                    For d = ja To 1 Step -1
                        If b(d) > 0 And ib = 0 Then
                            ib = d
                        End If
                        a(d) = b(d)
                    Next
                    ' The working length shrinks to the highest non-zero limb after each
                    ' subtraction.
                    ja = ib
                    ' A remainder can equal xval only if its low limb has the same parity as
                    ' xval(1), so other exponents are stepped past without a full comparison.
                    Do
                        'keep doubling until a(1) mod 2 matches p2bit
                        If (a(1) Mod 2) <> p2bit Then
                            i = i + 1
                            sum = 0
                            For icdl = 1 To ja
                                'double each element of array a()
                                a(icdl) = sum + (a(icdl) * 2)
                                'no carry over
                                sum = 0
                                If a(icdl) >= pow Then
                                    a(icdl) = a(icdl) - pow
                                    'this if a(icdl)>2^pow
                                    sum = 1
                                End If
                            Next
                            If sum = 1 Then
                                'if there is a carry bit as a(icdl)>2^pow
                                ja = ja + 1
                                a(ja) = 1
                            End If
                            iar = Test_Int_array_Simple(a, ja, na, ln)
                            'if a()>n() then subtract n() from a()
                            If iar > 0 Then
                                For d = 1 To ja
                                    'subtract n(.) from a(.) to see what's left
                                    If a(d) >= na(d) Then
                                        b(d) = a(d) - na(d)
                                    Else
                                        'if n(d) is larger
                                        a(d + 1) = a(d + 1) - 1
                                        b(d) = pow + a(d) - na(d)
                                    End If
                                Next
                                'this finds ib as the highest non-zero element in b()
                                ib = 0
                                For d = ja To 1 Step -1
                                    If b(d) > 0 And ib = 0 Then
                                        ib = d
                                    End If
                                    a(d) = b(d)
                                Next
                                ja = ib
                            End If
                        End If
                    Loop Until (a(1) Mod 2) = p2bit
                Else
                    'if a()<n() nothing is subtracted
                End If
                'iar=0 when the remainder is exactly xval
                iar = Test_Int_array_Simple(a, ja, xvala, lxval)
                If iprt = 1 Then
                    Array_Int_Asci(a, ja, aout, ierr)
                End If
            Loop Until (iar = 0 Or i > iacalc + 1)
            ' When iacalc + 1 passes go by without a match, aa and laa are left unchanged and ierr is
            ' 1.
            If i > iacalc + 1 Then
                ierr = 1
                Exit Sub
            End If
            aa(1) = i
            laa = 1
            If aa(1) >= pow Then
                'to convert the count to array elements
                aa(2) = Int(i / pow)
                aa(1) = i - (aa(2) * pow)
                laa = 2
            End If
        Next
        'timing in milliseconds per pass
        If Geta_mod2_Int_array_test > 0 Then
            ' Timer gives seconds, so this is milliseconds per pass; ierr 99 overwrites any
            ' earlier ierr value.
            tms = (DateAndTime.Timer - ts) * 1000 / iam
            ierr = 99
        End If
    End Sub
    ''' <summary>
    ''' Formats inx to fit mask1; the integer part is padded on the left with spaces and the
    ''' fraction is truncated, not rounded.
    ''' </summary>
    Public Sub USINGX(inx As Double, mask1 As String, ByRef out As String)
        'converts inx to a string with the format given by mask1
        'len1=length of the number string
        'dp1 is the decimal point position from the left hand side
        Dim iprt As Integer, len1, dp1, i1, dp2, i2 As Integer
        Dim x, xl, t1 As Double, ints, deci, mask2, str1, con3 As String, str2 As Integer
        iprt = 0
        x = inx
        con3 = ""
        ints = "                    "
        deci = "000000000"
        'find the length of the number and dp
        len1 = Len(mask1)
        'dp1 is the no. of digits to the left of the decimal
        'dp2 is the no. of digits to the right of the decimal
        dp1 = len1
        ' For example, with the mask "####.##", len1 = 7, dp1 = 4 and dp2 = 2.
        dp2 = 0
        For i1 = 1 To len1
            mask2 = Mid(mask1, i1, 1)
            ' A comma is treated as the decimal point in the mask, but the output always uses a
            ' period.
            If (mask2 = ".") Or (mask2 = ",") Then
                'find out where the decimal is
                dp2 = len1 - i1
                dp1 = i1 - 1
            End If
        Next
        'the total no. of digits to the left side
        xl = 10 ^ dp1
        ' A value too wide for the mask takes over the integer width. For example, 123456.7 with
        ' "###.##" gives dp1 = 6 and dp2 = -1, so no decimals are shown.
        If inx > xl Then
            dp1 = Int(Log(inx) / Log(10)) + 1
            dp2 = len1 - dp1 - 1
        End If
        If x > 10000000000.0# Then
            'split large values so the integer part can be converted
            t1 = x / 10000000000.0#
            str1 = Str(Int(t1))
            x = x - (Int(t1) * 10000000000.0#)
            con3 = Format(Int(x), "0000000000")
            str1 = str1 + con3
            i2 = Len(str1)
            If iprt = 1 Then

            End If
        Else
            ' Str puts a leading space before a non-negative number, and that space is counted in
            ' i2.
            str1 = Str(Fix(x))
            i2 = Len(str1)
        End If
        If i2 < dp1 Then
            ' At most 20 pad spaces are available from ints.
            str1 = Mid(ints, 1, dp1 - i2) + str1
        End If
        If dp2 > 0 Then
            x = Abs(x - Fix(x))
            xl = 10 ^ (dp2)
            x = x * xl
            ' Int truncates the scaled fraction, read to the 15 digits a Double holds so that 2.3
            ' gives 30 and not 29. For example, 2.0625 with three decimals gives 62, which is
            ' padded to "062".
            con3 = Int(CDec(x))
            str2 = Len(con3)
            'pad the decimals with leading zeros
            If str2 < dp2 Then
                ' At most 9 leading zeros are available from deci.
                con3 = Mid(deci, 1, dp2 - str2) + con3
            End If
            out = str1 + "." + con3
        Else
            out = str1
        End If
        If (Len(out) < len1) Or (iprt = 1) Then

        End If
    End Sub
End Module
