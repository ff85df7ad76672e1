' Compares and searches multi-digit numbers stored as 1-based arrays of base-pow digits, least
' significant digit first, each paired with a separate length. The Test_ functions return 1, -1 or
' 0, deciding by length first and then by digits from the top. The Geta_mod2_ routines start c at
' 2 and k at 1, or resume from values passed in as text. They advance k while stepping c, either
' by the doubling carry loops shown or through Mul_2_array, take n away once c outgrows it, and
' stop when c reaches xval. k is then returned in aa as one or two base-pow digits, and ierr flags
' a search that overshot or ran past its bound; pow, ardim and iacalc are shared values declared
' outside these routines.
Option Strict Off
Imports System.Math
Partial Module Module1

    ''' <summary>
    ''' Returns 1 whenever p1 has more than one digit, without reading p2, so p2 is taken to fit in
    ''' one digit. Otherwise it compares magnitudes: p1(1) = -7 and p2 = 5 give 1.
    ''' </summary>
    Public Function Test_Abs_C_Int_array(p1() As Long, lp1 As Integer, p2 As Long)
        If lp1 > 1 Then
            Test_Abs_C_Int_array = 1
        ElseIf Abs(p1(1)) > Abs(p2) Then
            Test_Abs_C_Int_array = 1
        ElseIf Abs(p1(1)) < Abs(p2) Then
            Test_Abs_C_Int_array = -1
        Else
            Test_Abs_C_Int_array = 0
        End If

    End Function
    ''' <summary>
    ''' Lengths decide first, so a length must not count leading zero digits. At equal lengths
    ''' digits are compared from index lp1 down to 1, and the first difference decides. Example: p1
    ''' = (9, 2) and p2 = (1, 3) differ at index 2, where 2 &lt; 3, giving -1. The Object values are
    ''' compared by late binding, which Option Strict Off permits.
    ''' </summary>
    Function Test_Simple_array(p1 As Object(), lp1 As Object, p2 As Object(), lp2 As Object)
        If lp1 > lp2 Then
            Test_Simple_array = 1
        ElseIf lp1 < lp2 Then
            Test_Simple_array = -1
        Else
            Test_Simple_array = 0
            For k As Object = lp1 To 1 Step -1
                If p1(k) > p2(k) Then Test_Simple_array = 1 : Exit For
                If p1(k) < p2(k) Then Test_Simple_array = -1 : Exit For
            Next
        End If
    End Function
    ''' <summary>
    ''' Long-array form of Test_Simple_array, used by Geta_mod2_Int_array2 to place c against n and
    ''' against xval.
    ''' </summary>
    Function Test_Int_array_Simple(p1() As Long, lp1 As Integer, p2() As Long, lp2 As Integer)
        If lp1 > lp2 Then
            Test_Int_array_Simple = 1
        ElseIf lp1 < lp2 Then
            Test_Int_array_Simple = -1
        Else
            Test_Int_array_Simple = 0
            For k As Integer = lp1 To 1 Step -1
                If p1(k) > p2(k) Then Test_Int_array_Simple = 1 : Exit For
                If p1(k) < p2(k) Then Test_Int_array_Simple = -1 : Exit For
            Next
        End If
    End Function
    ''' <summary>
    ''' Returns the same result as Test_Int_array_Simple for the same arrays and lengths.
    ''' </summary>
    Function Test_Int_array_Simple_trace(p1() As Long, lp1 As Integer, p2() As Long, lp2 As Integer, trace As Integer)
        If lp1 > lp2 Then
            Test_Int_array_Simple_trace = 1
        ElseIf lp1 < lp2 Then
            Test_Int_array_Simple_trace = -1
        Else
            Test_Int_array_Simple_trace = 0
            For k As Integer = lp1 To 1 Step -1
                If p1(k) > p2(k) Then Test_Int_array_Simple_trace = 1 : Exit For
                If p1(k) < p2(k) Then Test_Int_array_Simple_trace = -1 : Exit For
            Next
        End If
    End Function
    ''' <summary>
    ''' Each step raises k and updates c through Mul_2_array. It takes n from c once when c is
    ''' longer than n, or when Test_array rates it above n at equal length, and stops once
    ''' Test_array no longer rates c below xval.
    ''' </summary>
    Public Sub Geta_mod2_Array(xval As Object(), lxval As Object, aa As Object(), ByRef laa As Object, n As Object(), ln As Object, ByRef ierr As Object)

        ' c uses indices 1 to ardim, so the working value can hold at most ardim digits.
        Dim c(ardim) As Object
        Dim x As Object

        ' trace is 0 here, so the Print_array calls below run only if this value is changed.
        Dim trace As Integer = 0
        Dim trace1 As Integer = 0
        Dim j As Integer
        Dim k As Integer

        Dim str_xval As String = ""
        Dim Str_a As String = ""
        Dim str_n As String = ""

        Call Array_Asci(xval, lxval, str_xval)
        If trace = 1 Then Call Print_array("Geta_mod2_array Start " & Str(trace1) & " xval ", xval, lxval)
        If trace = 1 Then Call Print_array("Geta_mod2_array Start " & Str(trace1) & " n ", n, ln)

        'double number

        c(1) = 2
        x = 1

        k = 1
        Do
            k = k + 1
            Call Mul_2_array(c, x, c, x)
            If trace = 1 And k > iacalc - 10 Then Call Print_array("Geta_mod2_array " & Str(k) & " xn ", c, x)

            Select Case x
                Case ln
                    j = Test_array(c, x, n, ln)
                    'subtract here
                    If j > 0 Then
                        Call Sub_array(c, x, n, ln, c, x)
                    End If
                Case Is > ln
                    Call Sub_array(c, x, n, ln, c, x)
            End Select
            j = Test_array(c, x, xval, lxval)
        Loop Until j >= 0

        ' At equal lengths the stopping result is rechecked with Test_Simple_array, and that j
        ' decides whether ierr is raised below.
        If x = lxval Then
            Call Array_Asci(xval, lxval, str_xval)
            j = Test_Simple_array(c, x, xval, lxval)
            If trace = 2 Then

                If k > iacalc - 3 And k < iacalc + 3 Then
                    Call Array_Asci(c, x, Str_a)
                End If
            End If
        End If


        ' ierr is set to 1 when the final c lies above xval; otherwise it keeps the value passed
        ' in.
        If j > 0 Then
            ierr = 1

        End If

        ' Splits k into base-pow digits. With pow = 1000 and k = 1234, aa(2) = 1, aa(1) = 234 and
        ' laa = 2.
        aa(1) = k
        laa = 1
        If aa(1) >= pow Then
            aa(2) = Int(k / pow)
            aa(1) = k - aa(2) * pow
            laa = 2
        End If
    End Sub
    ''' <summary>
    ''' Same search as Geta_mod2_Array, but the final j comes straight from Test_array. Because
    ''' trace is the constant 1, the starting xval and n are always printed, and c is printed on
    ''' each step once k passes iacalc - 10.
    ''' </summary>
    Public Sub Geta_mod2_Array_old(xval As Object(), lxval As Object, aa As Object(), ByRef laa As Object, n As Object(), ln As Object, ByRef ierr As Object)

        Dim c(ardim) As Object
        Dim x, j, k As Object
        Const trace As Object = 1
        Const trace1 As Object = 0

        Dim str_xval As String = ""

        Call Array_Asci(xval, lxval, str_xval)
        If trace = 1 Then Call Print_array("Geta_mod2_array Start " & Str(trace1) & " xval ", xval, lxval)
        If trace = 1 Then Call Print_array("Geta_mod2_array Start " & Str(trace1) & " n ", n, ln)

        'double number

        c(1) = 2
        x = 1

        k = 1
        Do
            k = k + 1
            Call Mul_2_array(c, x, c, x)
            If trace = 1 And k > iacalc - 10 Then Call Print_array("Geta_mod2_array " & Str(k) & " xn ", c, x)

            Select Case x
                Case ln
                    j = Test_array(c, x, n, ln)
                    'subtract here
                    If j > 0 Then
                        Call Sub_array(c, x, n, ln, c, x)
                    End If
                Case Is > ln
                    Call Sub_array(c, x, n, ln, c, x)
            End Select
            j = Test_array(c, x, xval, lxval)
        Loop Until j >= 0

        If j > 0 Then
            ierr = 1

        End If
        aa(1) = k
        laa = 1
        If aa(1) >= pow Then
            aa(2) = Int(k / pow)
            aa(1) = k - aa(2) * pow
            laa = 2
        End If
    End Sub
    ''' <summary>
    ''' Finds the step count k at which c, doubled in base pow with one subtraction of n whenever it
    ''' exceeds n, becomes equal to xval. str_xn carries c as text in and out, and aa returns k.
    ''' </summary>
    Public Sub Geta_mod2_Int_array2(xval() As Long, lxval As Integer, aa() As Long, ByRef laa As Integer, n() As Long, ln As Integer, str_amin As String, ByRef str_xn As String, ByRef ierr As Integer)

        Dim c(ardim) As Long
        Dim d(ardim) As Long
        Dim trace As Object = 0
        Const trace1 = 0
        Dim method_reduce As Integer = 1 '0 = old else new
        Dim a, k, x, e, z, xval1, nn, mm As Object
        Dim y, j As Integer
        Dim ak As Integer
        Dim str_xval As String = ""
        Dim str_n As String = ""

        ' ak is set to 0 here, which selects the resuming branch below; amax, declared outside
        ' this routine, is cleared on every call.
        ak = 0 : str_xval = "" : str_n = "" : k = 0 : amax = 0 : x = 0 : e = 0
        nn = DateAndTime.Timer

        ' na is the number of passes for the second branch, taken from Geta_mod2_Int_array_test
        ' and raised to 1 when that is 0.
        Dim na As Integer = Geta_mod2_Int_array_test : If na = 0 Then na = 1
        If trace >= 0 Then Call Array_Int_Asci(xval, lxval, str_xval, ierr)
        If ak = 0 Then

            mm = 0
            Call Array_Int_Asci(xval, lxval, str_xval, ierr)
            If trace = 1 Then Call Array_Int_Asci(n, ln, str_n, ierr)
            ' Resumes from the value written in str_xn, parsed into c with length j, and from the
            ' exponent in str_amin, so both strings must describe the same step.
            Call Asci_Int_array(str_xn, Len(str_xn), c, j, ierr)

            k = Val(str_amin)
            aa(1) = k : laa = 1
            xval1 = xval(1) Mod 2
            If method_reduce = 1 Then xval1 = xval(1)
            ' The loop ends when c equals xval, or with ierr = 1 once k passes iacalc + 1, so a
            ' residue that 2 never reaches modulo n cannot keep it running.
            Do

                k = k + 1
                a = 0
                For y = 1 To j
                    ' Doubling with carry in base pow. Example with pow = 1000: digits 600, 3
                    ' (value 3600) become 200 with carry 1, then 7, giving 7200; a digit of 500
                    ' becomes 0 with carry 1.
                    c(y) = a + c(y) * 2
                    a = 0
                    If c(y) >= pow Then
                        c(y) = c(y) - pow
                        a = 1
                    End If
                Next
                If a = 1 Then
                    j = j + 1 : c(j) = 1
                End If
                x = Test_Int_array_Simple(c, j, n, ln)
                ' Digit-wise subtraction with borrow. With pow = 1000, c = (200, 5) and n = (700,
                ' 3), digit 1 borrows to give 500 and c(2) drops to 4. Digit 2 then gives 1, so c
                ' becomes (500, 1), which is 1500.
                If x > 0 Then
                    For y = 1 To j
                        If c(y) >= n(y) Then
                            d(y) = c(y) - n(y)
                        Else
                            c(y + 1) = c(y + 1) - 1
                            d(y) = pow + c(y) - n(y)
                        End If

                    Next
                    ' z ends as the index of the highest nonzero digit of the difference. This
                    ' branch keeps j and trims leading zeros only below.
                    z = 0
                    For y = j To 1 Step -1
                        If d(y) > 0 And z = 0 Then
                            z = y
                        End If
                        c(y) = d(y)
                    Next
                End If
                ' At most one leading zero digit is dropped per step.
                If c(j) = 0 And j > 1 Then j = j - 1
                If trace = 2 Then Call Array_Int_Asci(c, j, str_xn, ierr)

                ' e stays -1 when c and xval differ in length, so the loop continues without a
                ' digit comparison.
                e = -1

                If j = lxval Then


                    e = Test_Int_array_Simple(c, j, xval, lxval)
                    If trace = 1 Or e = 0 Then
                        Call Array_Int_Asci(c, j, str_xn, ierr)
                        Call Array_Int_Asci(xval, lxval, str_xval, ierr)
                        y = y + 1
                    End If
                End If
            Loop Until e = 0 Or k > iacalc + 1
            If e <> 0 Then
                ierr = 1 : Exit Sub
            End If

            ' Splits k into two base-pow digits. Example with pow = 1000 and k = 2500: aa(2) = 2
            ' and aa(1) = 500. A k equal to pow gives aa(2) = 1 and aa(1) = 0.
            aa(1) = k
            If aa(1) >= pow Then

                aa(2) = Int(k / pow)
                aa(1) = k - aa(2) * pow
                laa = 2
                If aa(2) * pow + aa(1) <> k Then
                    ierr = 0
                    Exit Sub
                End If

            End If
        Else
            ' Each pass restarts from c = 2 and k = 1 without reading str_xn or str_amin, and
            ' overwrites aa and laa.
            For ss As Integer = 1 To na  'Changed 05/12/2023
                mm = 0
                If trace = 1 Then Call Print_Int_array("Geta_mod2_Int_array Start " & Str(mm) & " xval ", xval, lxval)
                If trace = 1 Then Call Print_Int_array("Geta_mod2_Int_array Start " & Str(mm) & " n ", n, ln)
                If trace = 1 Then Call Print_Int_array("Geta_mod2_Int_array Start " & Str(mm) & " a ", aa, laa)

                'double number

                k = 1 : c(1) = 2 : j = 1
                xval1 = xval(1) Mod 2
                If method_reduce = 1 Then xval1 = xval(1)
                Do
                    k = k + 1
                    a = 0
                    For y = 1 To j
                        c(y) = a + c(y) * 2
                        a = 0
                        If c(y) >= pow Then
                            c(y) = c(y) - pow
                            a = 1
                        End If
                    Next

                    If a = 1 Then
                        j = j + 1 : c(j) = 1
                    End If
                    ' Every 20 steps c is written to str_xn, which the caller receives ByRef.
                    If k Mod 20 = 0 Then Call Array_Int_Asci(c, j, str_xn, ierr)
                    x = Test_Int_array_Simple(c, j, n, ln)
                    If x > 0 Then
                        For y = 1 To j
                            If c(y) >= n(y) Then
                                d(y) = c(y) - n(y)
                            Else
                                c(y + 1) = c(y + 1) - 1
                                d(y) = pow + c(y) - n(y)
                            End If

                        Next
                        z = 0
                        For y = j To 1 Step -1
                            If d(y) > 0 And z = 0 Then
                                z = y
                            End If
                            c(y) = d(y)
                        Next

                        ' After a reduction, keeps doubling and reducing until the lowest digit of
                        ' c equals xval1, which is xval(1) because method_reduce is 1. If it
                        ' already matches, the body is skipped. Here each reduction sets j to z,
                        ' dropping every leading zero digit.
                        Do
                            If c(1) <> xval1 Then
                                k = k + 1

                                a = 0
                                For y = 1 To j
                                    c(y) = a + c(y) * 2
                                    a = 0
                                    If c(y) >= pow Then
                                        c(y) = c(y) - pow
                                        a = 1
                                    End If

                                Next


                                If a = 1 Then
                                    j = j + 1 : c(j) = 1

                                End If
                                x = Test_Int_array_Simple(c, j, n, ln)
                                If x > 0 Then
                                    For y = 1 To j
                                        If c(y) >= n(y) Then
                                            d(y) = c(y) - n(y)
                                        Else
                                            c(y + 1) = c(y + 1) - 1
                                            d(y) = pow + c(y) - n(y)
                                        End If

                                    Next
                                    z = 0
                                    For y = j To 1 Step -1
                                        If d(y) > 0 And z = 0 Then
                                            z = y
                                        End If
                                        c(y) = d(y)
                                    Next

                                    j = z
                                End If

                            End If

                        Loop Until c(1) = xval1
                    End If

                    x = Test_Int_array_Simple(c, j, xval, lxval)
                    ' Writes c and xval to text when tracing, on every 10000th step, and on a
                    ' match.
                    If trace = 1 Or (k Mod 10000 = 0) Or x = 0 Then

                        Call Array_Int_Asci(c, j, str_xn, ierr)
                        Call Array_Int_Asci(xval, lxval, str_xval, ierr)
                    End If
                Loop Until x = 0 Or k > xval(1) + 1

                ' In this branch the step bound is xval(1) + 1, the lowest digit of the target,
                ' not iacalc.
                If k > xval(1) + 1 Then

                    ierr = 1 : Exit Sub
                End If
                aa(1) = k : laa = 1
                If aa(1) >= pow Then

                    aa(2) = Int(k / pow)
                    aa(1) = k - aa(2) * pow
                    laa = 2
                    If aa(2) * pow + aa(1) <> k Then
                        ierr = 1
                    End If
                End If
            Next ss
            ' When the test count is set, ierr becomes 99 after the last pass, whatever the search
            ' found.
            If Geta_mod2_Int_array_test > 0 Then
                ierr = 99 : GoTo 2
            End If
        End If
2:
    End Sub

End Module
