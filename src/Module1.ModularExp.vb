' Computes modular powers of multi-element integers stored as arrays paired with a separate
' length, using right-to-left square-and-multiply. There are variants for Object arrays and Long
' arrays, and variants with the base fixed at 2 or 10. Each pass does the same steps in order: if
' the exponent is odd, multiply the result by the running base and reduce it by the modulus; then
' halve the exponent; then square the base and reduce it. The code treats element 1 as the
' lowest-order element, reads the exponent's parity from it, and reads the sign from the element
' at the length index. Scalar helpers MODDP and MODL reduce single products, and Mod_array keeps
' only the remainder of a division.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel.Design
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar

Partial Module Module1

    ''' <summary>
    ''' Sets result to baseo^expo mod n33, with lresult as its length. lc returns the number of loop
    ''' passes, which is one per exponent bit processed. ierr is only ever set to 0 here. Arrays
    ''' passed ByVal still share their elements with the caller, so result is filled in place.
    ''' </summary>
    Public Sub Modular_exp_array(ByVal baseo() As Object, ByVal lbaseo As Object, ByVal expo() As Object, ByVal lexpo As Object,
                ByVal n33() As Object, ByVal ln3 As Object, ByVal result() As Object, ByRef lresult As Object,
                ByRef lc As Object, ByRef ierr As Object)

        '   expo to base base is an array
        '   mod(x**(2**k),n)
        '    P. 42 MENEZES

        Dim one(ardim), t33(ardim), two(ardim), temp322(ardim), j, base As Object
        ' x and xsave are working copies, so squaring the base and halving the exponent never
        ' change the caller's baseo and expo.
        Dim x(ardim), xsave(ardim) As Object
        Dim temp32, trace1, ldiv As Single
        Dim Asci1, res_asci As String

        Asci1 = ""
        res_asci = ""

        trace1 = 0
        one(1) = 1
        lone = 1
        two(1) = 2
        ltwo = 1

        ' The copy indexes from 0 to ardim, so baseo and expo must each hold at least ardim+1
        ' elements.
        For i As Integer = 0 To ardim
            xsave(i) = expo(i)
            x(i) = baseo(i)
        Next i

        Dim ltemp = lexpo
        Dim lbase = lbaseo
        ' Result starts as the one-element value 1. A zero exponent leaves it at 1, because the
        ' odd branch never runs before the loop test ends the loop.
        result(1) = 1

        lresult = 1
        lc = 0

        If trace1 = 2 Then Call Print_array("Modular_exp_array " & Str(lc) & " expo= a ", expo, lexpo) '  1022-4 a
        If trace1 = 1 Then Call Print_array("Modular_exp_array " & Str(lc) & " base=x ", x, lbase)
        If trace1 = 1 Then Call Print_array("Modular_exp_array " & Str(lc) & " n ", n33, ln3)

        ierr = 0
        lc = 0
        ' Example with base 3, exponent 5 and n 7. Pass 0: the exponent is odd, so result = 3 and
        ' the exponent becomes 4, halves to 2, and x = 9 mod 7 = 2. Pass 1: the exponent halves to
        ' 1 and x = 4. Pass 2: result = 12 mod 7 = 5, the exponent goes to 0, and the loop stops
        ' with lc = 3, which matches 243 mod 7 = 5.
        Do ' 1022-40

            ' Element 1 is the lowest-order element, so its parity is the parity of the whole
            ' exponent.
            If xsave(1) Mod 2 = 1 Then ' 1022-6   If a1=1 Then

                If trace1 = 2 Then Call Print_array("Modular_exp_array " & Str(lc) & " base ", x, lbase)

                ' The product goes into t33 and is then reduced back into result, so the reduction
                ' reads its input from a buffer separate from its output.
                Call Mul_array(result, lresult, x, lbase, t33, temp32)

                '       Note that result and x can be the same
                '       which is why we didn't let xsave go 1022-81

                If trace1 = 2 Then Call Print_array("Modular_exp_array " & Str(lc) & " result*base ", t33, temp32) '  1022-8
                If trace1 = 2 Then Array_Asci(t33, temp32, Asci1)

                Call Mod_array(t33, temp32, n33, ln3, result, lresult) '  1022-9

                If trace1 = 1 Then Array_Asci(result, lresult, res_asci)

                ' Subtracting 1 from an odd lowest element cannot borrow, and it leaves the
                ' exponent even, so Div_2_array halves it exactly.
                xsave(1) = xsave(1) - 1 '  1022-10  expp=a1-1  1022-30
            End If  '  1022-6   If a1=1 Then

            If trace1 = 2 Then Call Print_array("Modular_exp_array " & Str(lc) & " expp1 ", xsave, ltemp) '  1022-11  expp1
            ' Halving moves to the next exponent bit. temp322 and ldiv receive outputs that this
            ' routine does not read.
            Call Div_2_array(xsave, ltemp, xsave, ltemp, temp322, ldiv)
            If trace1 = 2 Then Call Print_array("Modular_exp_array " & Str(lc) & " expp2 ", xsave, ltemp) '  1022-11  expp1

            ' Squaring and reducing x turns base^(2^k) into base^(2^(k+1)) for the next bit. This
            ' still runs on the last pass, where the new value is no longer used.
            Call Mul_array(x, lbase, x, lbase, t33, temp32)
            Call Mod_array(t33, temp32, n33, ln3, x, lbase)
            If trace1 = 1 Then Call Print_array("Modular_exp_array " & Str(lc) & " result ", result, lresult) '  1022-4 a
            If trace1 = 1 Then Call Print_array("Modular_exp_array " & Str(lc) & " expp3 ", xsave, ltemp) '  1022-11  expp1

            ' This is a Do ... Loop Until, so the body runs at least once. Here the loop stops
            ' once the whole exponent, not only element 1, reaches zero.
            lc = lc + 1

        Loop Until xsave(1) = 0 And ltemp = 1 '  1023-20

        If trace1 = 1 Then Call Print_array("Modular_exp_array " & Str(lc) & " result ", result, lresult)
        If trace1 = 1 Then Call Print_array("Modular_exp_array " & Str(lc) & " n ", n33, ln3)

        ' The sign is read from the top element. Each block raises a negative result by n once,
        ' and at most three such additions are made.
        If result(lresult) < 0 Then
            Call Add_array(result, lresult, n33, ln3, result, lresult)
            If trace1 = 1 Then Call Print_array("Modular_exp_array " & Str(lc) & " result ", result, lresult)
        End If
        If result(lresult) < 0 Then
            Call Add_array(result, lresult, n33, ln3, result, lresult)
            If trace1 = 1 Then Call Print_array("Modular_exp_array " & Str(lc) & " result ", result, lresult)
        End If
        If result(lresult) < 0 Then
            Call Add_array(result, lresult, n33, ln3, result, lresult)
            If trace1 = 1 Then Call Print_array("Modular_exp_array " & Str(lc) & " result ", result, lresult)
        End If

    End Sub
    ''' <summary>
    ''' Long-array form of Modular_exp_array. It differs in that Mod_Int_array reports errors
    ''' through ierr, and ierr = 1 ends the loop at its test; the sign fix-ups after the loop still
    ''' run.
    ''' </summary>
    Public Sub Modular_exp_Int_array(ByVal baseo() As Long, ByVal lbaseo As Integer, ByVal expo() As Long, ByVal lexpo As Integer,
            ByVal n33() As Long, ByVal ln3 As Integer, ByVal result() As Long, ByRef lresult As Integer, ByRef lc As Integer, ByRef ierr As Integer)

        '   base^exponent=result

        '   mod(x**(2**k),n)
        '    P. 42 MENEZES

        Dim t33(ardim), temp322(ardim), j, base As Long
        Dim x(ardim), xsave(ardim) As Long
        Dim temp32, trace1, ldiv As Integer
        Dim Asci1, res_asci As String

        Asci1 = ""
        res_asci = ""

        trace1 = 0
        ione(1) = 1
        lone = 1
        itwo(1) = 2
        ltwo = 1

        For i As Integer = 0 To ardim
            xsave(i) = expo(i)
            x(i) = baseo(i)
        Next i

        Dim ltemp = lexpo
        Dim lbase = lbaseo
        result(1) = 1

        lresult = 1
        lc = 0

        If trace1 = 2 Then Call Print_Int_array("Modular_exp_Int_array " & Str(lc) & " expo=a ", expo, lexpo) '  1022-4 a
        If trace1 = 1 Then Call Print_Int_array("Modular_exp_Int_array " & Str(lc) & " base=x ", x, lbase)

        ierr = 0 : lc = 0
        Do ' 1022-40

            ' The same parity test applies: element 1 is the lowest-order element.
            If xsave(1) Mod 2 = 1 Then ' 1022-6   If a1=1 Then

                If trace1 = 2 Then Call Print_Int_array("Modular_exp_Int_array " & Str(lc) & " base ", x, lbase)

                Call Mul_Int_array(result, lresult, x, lbase, t33, temp32)

                '       Note that result and x can be the same
                '       which is why we didn't let xsave go 1022-81

                If trace1 = 2 Then Call Print_Int_array("Modular_exp_Int_array " & Str(lc) & " result*base ", t33, temp32) '  1022-8
                If trace1 = 2 Then Call Array_Int_Asci(t33, temp32, Asci1, ierr)

                ' With tracing off, the ierr seen by the Loop Until test comes from this reduction
                ' or from the reduction of x later in the same pass.
                Call Mod_Int_array(t33, temp32, n33, ln3, result, lresult, ierr) '  1022-9

                ' This print runs whenever the reduction reports ierr = 1, even when tracing is
                ' off.
                If (trace1 = 1) Or (ierr = 1) Then Call Print_Int_array("Modular_exp_Int_array " & Str(lc) & " ierr " & Str(ierr) & " Mod n ", result, lresult)
                If trace1 = 1 Then Call Array_Int_Asci(result, lresult, res_asci, ierr)

                xsave(1) = xsave(1) - 1 '  1022-10  expp=a1-1  1022-30
            End If  '  1022-6   If a1=1 Then

            If trace1 = 2 Then Call Print_Int_array("Modular_exp_Int_array " & Str(lc) & " expp1 ", xsave, ltemp) '  1022-11  expp1
            Call Div_2_Int_array(xsave, ltemp, xsave, ltemp, temp322, ldiv)
            If trace1 = 2 Then Call Print_Int_array("Modular_exp_Int_array " & Str(lc) & " expp2 ", xsave, ltemp) '  1022-11  expp1

            Call Mul_Int_array(x, lbase, x, lbase, t33, temp32)
            Call Mod_Int_array(t33, temp32, n33, ln3, x, lbase, ierr)
            If trace1 = 1 Then Call Print_Int_array("Modular_exp_Int_array " & Str(lc) & " result ", result, lresult) '  1022-4 a
            If trace1 = 1 Then Call Print_Int_array("Modular_exp_Int_array " & Str(lc) & " expp3 ", xsave, ltemp) '  1022-11  expp1

            lc = lc + 1

        Loop Until (xsave(1) = 0 And ltemp = 1) Or (ierr = 1)

        If trace1 = 1 Then Call Print_Int_array("Modular_exp_Int_array " & Str(lc) & " result ", result, lresult)
        If trace1 = 1 Then Call Print_Int_array("Modular_exp_Int_array " & Str(lc) & " n ", n33, ln3)

        ' These are the same three sign fix-ups as in the Object version, each adding n once to a
        ' negative result.
        If result(lresult) < 0 Then
            Call Add_Int_array(result, lresult, n33, ln3, result, lresult)
            If trace1 = 1 Then Call Print_Int_array("Modular_exp_Int_array " & Str(lc) & " result ", result, lresult)
        End If
        If result(lresult) < 0 Then
            Call Add_Int_array(result, lresult, n33, ln3, result, lresult)
            If trace1 = 1 Then Call Print_Int_array("Modular_exp_Int_array " & Str(lc) & " result ", result, lresult)
        End If
        If result(lresult) < 0 Then
            Call Add_Int_array(result, lresult, n33, ln3, result, lresult)
            If trace1 = 1 Then Call Print_Int_array("Modular_exp_Int_array " & Str(lc) & " result ", result, lresult)
        End If

    End Sub

    ''' <summary>
    ''' NoInlining keeps this routine in its own stack frame, and NoOptimization stops the JIT from
    ''' optimizing its body.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
    Public Sub Modular_2_exp_Int_array(ByVal expo() As Long, ByVal lexpo As Integer,
        ByVal n33() As Long, ByVal ln3 As Integer, ByVal result() As Long, ByRef lresult As Integer, ByRef lc As Integer, ByRef ierr As Integer)

        'Basecase is 2 in this routine

        Dim t33(ardim), temp322(ardim), j As Long
        Dim xsave(ardim), a(ardim) As Long
        Dim temp32, ldiv, ArrayOverflowTest As Integer
        Dim Asci1, Asci2, xsave_ascii, res_asci, n_asci, expo_ascii As String
        Dim lybase, lxsave As Integer

        ArrayOverflowTest = 0
        ' An incoming ierr of 1 is taken as a request for the ArrayOverflowTest diagnostics. It is
        ' then cleared, so it is not read as an error later.
        If ierr = 1 Then : ArrayOverflowTest = 1 : ierr = 0 : End If

        Asci1 = ""
        Asci2 = ""
        xsave_ascii = ""
        res_asci = ""
        n_asci = ""
        expo_ascii = ""

        For i As Integer = 0 To ardim
            xsave(i) = expo(i)
        Next i

        lxsave = lexpo
        lybase = 1

        ' temp322 holds the running base, starting at 2 with length lybase = 1; it is squared and
        ' reduced on every pass.
        temp322(1) = 2
        result(1) = 1
        lresult = 1
        lc = 0

        ' Both operands are converted to text first. If the conversion leaves ierr = 1, the
        ' routine leaves through label 200 with that value.
        Call Array_Int_Asci(expo, lexpo, expo_ascii, ierr)
        Call Array_Int_Asci(n33, ln3, n_asci, ierr)

        If ierr = 1 Then : GoTo 200 : End If

        ' The top elements must be at least 1, so a zero exponent or a non-positive modulus
        ' returns ierr = 1 before the loop, with result already set to 1. For example, a
        ' one-element exponent of 0 is rejected here.
        If expo(lexpo) < 1 Then : ierr = 1 : Exit Sub : End If
        If n33(ln3) < 1 Then : ierr = 1 : Exit Sub : End If

        If ArrayOverflowTest = 1 Then Call Print_Int_array("Modular_2_exp_Int_array " & Str(lc) & " expo= a ", expo, lexpo) '  1022-4 a
        If ArrayOverflowTest = 1 Then Call Print_Int_array("Modular_2_exp_Int_array " & Str(lc) & " base=x ", temp322, lybase)

        ierr = 0
        lc = 0
        Do ' 1022-40

            ' Example with exponent 10 and n 1000. Pass 0: the exponent is even, halves to 5, and
            ' the base becomes 4. Pass 1: result = 4, the exponent becomes 4 then 2, and the base
            ' becomes 16. Pass 2: the exponent halves to 1 and the base becomes 256. Pass 3:
            ' result = 1024 mod 1000 = 24 and the exponent reaches 0, giving 2^10 mod 1000 = 24
            ' with lc = 4.
            If xsave(1) Mod 2 = 1 Then ' 1022-6   If a1=1 Then
                Call Mul_Int_array(result, lresult, temp322, lybase, t33, temp32)
                If ArrayOverflowTest = 1 Then Call Array_Int_Asci(temp322, lybase, Asci2, ierr)
                '       Note that result and y can be the same
                '       which is why we didn't let xsave go 1022-81
                If ArrayOverflowTest = 1 Then Call Array_Int_Asci(result, lresult, res_asci, ierr)                '  1022-8
                If ArrayOverflowTest = 1 Then Call Array_Int_Asci(t33, temp32, n_asci, ierr)                '  1022-8
                Call Mod_Int_array(t33, temp32, n33, ln3, result, lresult, ierr) '  1022-9
                ' After a failed reduction, the result is converted to text. If that conversion
                ' also leaves ierr = 1, the routine exits through label 200.
                If (ArrayOverflowTest = 1) Or (ierr = 1) Then
                    Call Array_Int_Asci(result, lresult, res_asci, ierr)
                    If ierr = 1 Then GoTo 200
                End If
                If ArrayOverflowTest = 1 Then Call Array_Int_Asci(result, lresult, res_asci, ierr)                '  1022-8

                '   That done, now initialize and go on

                xsave(1) = xsave(1) - 1 '  1022-10  expp=a1-1  1022-30
            End If  '  1022-6   If a1=1 Then

            ' The exponent is converted to text before and after halving on every pass, whether or
            ' not the diagnostic flag is set.
            Call Array_Int_Asci(xsave, lxsave, xsave_ascii, ierr)
            Call Div_2_Int_array(xsave, lxsave, xsave, lxsave, a, ldiv)
            Call Array_Int_Asci(xsave, lxsave, xsave_ascii, ierr)

            ' Squaring 2^(2^k) gives the base for the next exponent bit, and the reduction keeps
            ' it below n.
            Call Mul_Int_array(temp322, lybase, temp322, lybase, t33, temp32)
            If ArrayOverflowTest = 1 Then Call Array_Int_Asci(t33, temp32, Asci1, ierr)                '  1022-8
            Call Mod_Int_array(t33, temp32, n33, ln3, temp322, lybase, ierr)
            If ArrayOverflowTest = 1 Then : Call Array_Int_Asci(temp322, lybase, Asci1, ierr) : End If
            lc = lc + 1

        Loop Until (xsave(1) = 0 And lxsave = 1) Or (ierr = 1)

        ' The flag is cleared before the final conversion, so that conversion and the print
        ' guarded below it do not depend on the caller's request.
        ArrayOverflowTest = 0
        Call Array_Int_Asci(result, lresult, res_asci, ierr)                '  1022-8

        If ArrayOverflowTest = 1 Then Call Print_Int_array("Modular_2_exp_Int_array " & Str(lc) & " n ", n33, ln3)

        ' An error at the final conversion returns ierr = 1 to the caller.
        If ierr = 1 Then GoTo 100

        ' A negative top element means a negative result. Each block adds n once, and the result
        ' is converted to text again afterwards.
        If result(lresult) < 0 Then
            Call Add_Int_array(result, lresult, n33, ln3, result, lresult)
            Call Array_Int_Asci(result, lresult, res_asci, ierr)
        End If
        If result(lresult) < 0 Then
            Call Add_Int_array(result, lresult, n33, ln3, result, lresult)
            Call Array_Int_Asci(result, lresult, res_asci, ierr)
        End If
        If result(lresult) < 0 Then
            Call Add_Int_array(result, lresult, n33, ln3, result, lresult)
            Call Array_Int_Asci(result, lresult, res_asci, ierr)
        End If

        ' A normal finish skips label 100, so ierr keeps the value left by the last conversion.
        Exit Sub
100:    ierr = 1
200:
    End Sub

    ''' <summary>
    ''' Runs the same copy, text conversion, input check and setup as Modular_2_exp_Int_array, then
    ''' returns without entering the exponent loop.
    ''' </summary>
    Public Sub Modular_2_exp_Int_array_test(ByVal expo() As Long, ByVal lexpo As Integer,
            ByVal n33() As Long, ByVal ln3 As Integer, ByVal result() As Long, ByRef lresult As Integer, ByRef lc As Integer, ByRef ierr As Integer)

        Dim t33(ardim), temp322(ardim), j As Long
        Dim xsave(ardim), a(ardim) As Long
        Dim temp32, trace1 As Integer
        Dim Asci1, xsave_ascii, res_asci As String
        Dim lybase, lxsave As Integer

        Asci1 = ""
        xsave_ascii = ""
        res_asci = ""

        trace1 = 0

        For i As Integer = 0 To ardim
            xsave(i) = expo(i)
        Next i

        lxsave = lexpo

        Call Array_Int_Asci(expo, lexpo, xsave_ascii, ierr)

        If ierr = 1 Then Exit Sub

        If expo(lexpo) < 1 Then : ierr = 1 : Exit Sub : End If

        lybase = 1

        temp322(1) = 2
        result(1) = 1
        lresult = 1
        lc = 0
        ' Every path out of this routine leaves ierr = 1: a failed conversion, a top exponent
        ' element below 1, or this assignment after setup.
        ierr = 1

    End Sub

    ''' <summary>
    ''' Square-and-multiply with the base fixed at 10 in temp322. There is no input check, so a zero
    ''' exponent returns 1.
    ''' </summary>
    Public Sub Modular_10_exp_Int_array(ByVal expo() As Long, ByVal lexpo As Integer, ByVal n33() As Long, ByVal ln3 As Integer,
                ByVal result() As Long, ByRef lresult As Integer, ByRef lc As Integer, ByRef ierr As Integer)

        Dim t33(ardim), temp322(ardim), j As Long
        Dim xsave(ardim), a(ardim) As Long
        Dim temp32, trace1, ldiv As Integer
        Dim Asci1, res_asci As String
        Dim lybase, lxsave As Integer

        Asci1 = ""
        res_asci = ""

        trace1 = 0

        For i As Integer = 0 To ardim
            xsave(i) = expo(i)
        Next i

        lxsave = lexpo
        lybase = 1

        temp322(1) = 10
        result(1) = 1

        lresult = 1
        lc = 0

        If trace1 = 2 Then Call Print_Int_array("Modular_10_exp_Int_array " & Str(lc) & " expo=a ", expo, lexpo) '  1022-4 a
        If trace1 = 1 Then Call Print_Int_array("Modular_10_exp_Int_array " & Str(lc) & " base=x ", temp322, lybase)
        If trace1 = 1 Then Call Print_Int_array("Modular_10_exp_Int_array " & Str(lc) & " n ", n33, ln3)

        ierr = 0
        lc = 0
        Do ' 1022-40

            If xsave(1) Mod 2 = 1 Then ' 1022-6   If a1=1 Then
                Call Mul_Int_array(result, lresult, temp322, lybase, t33, temp32)
                If trace1 = 2 Then Call Print_Int_array("Modular_10_exp_Int_array " & Str(lc) & " base ", temp322, lybase)

                If trace1 = 2 Then Call Print_Int_array("Modular_10_exp_Int_array " & Str(lc) & " result ", result, lresult)
                If trace1 = 2 Then Call Array_Int_Asci(t33, temp32, Asci1, ierr)                '  1022-8
                Call Mod_Int_array(t33, temp32, n33, ln3, result, lresult, ierr) '  1022-9
                If trace1 = 1 Then Call Array_Int_Asci(result, lresult, res_asci, ierr)
                xsave(1) = xsave(1) - 1 '  1022-10  expp=a1-1  1022-30
            End If  '  1022-6   If a1=1 Then

            Call Div_2_Int_array(xsave, lxsave, xsave, lxsave, a, ldiv)
            If trace1 = 1 Then Call Print_Int_array("Modular_10_exp_Int_array " & Str(lc) & " expp2 ", xsave, lxsave)

            Call Mul_Int_array(temp322, lybase, temp322, lybase, t33, temp32)
            If trace1 = 1 Then Call Print_Int_array("Modular_10_exp_Int_array " & Str(lc) & " base*base ", t33, temp32)

            Call Mod_Int_array(t33, temp32, n33, ln3, temp322, lybase, ierr)
            If trace1 = 1 Then Call Print_Int_array("Modular_10_exp_Int_array " & Str(lc) & " base ", temp322, lybase)
            lc = lc + 1

        Loop Until ((xsave(1) = 0 And lxsave = 1) Or ierr = 1)

        If trace1 = 1 Then Call Print_Int_array("Modular_10_exp_Int_array " & Str(lc) & " result ", result, lresult)
        If trace1 = 1 Then Call Print_Int_array("Modular_10_exp_Int_array " & Str(lc) & " n ", n33, ln3)

        ' Here an error returns before the sign fix-ups, leaving result as it was after its last
        ' reduction.
        If ierr = 1 Then Exit Sub

        If result(lresult) < 0 Then
            Call Add_Int_array(result, lresult, n33, ln3, result, lresult)
            If trace1 = 1 Then Call Print_Int_array("Modular_10_exp_Int_array " & Str(lc) & " result ", result, lresult)
        End If
        If result(lresult) < 0 Then
            Call Add_Int_array(result, lresult, n33, ln3, result, lresult)
            If trace1 = 1 Then Call Print_Int_array("Modular_10_exp_Int_array " & Str(lc) & " result ", result, lresult)
        End If
        If result(lresult) < 0 Then
            Call Add_Int_array(result, lresult, n33, ln3, result, lresult)
            If trace1 = 1 Then Call Print_Int_array("Modular_10_exp_Int_array " & Str(lc) & " result ", result, lresult)
        End If

    End Sub
    ''' <summary>
    ''' Returns b1*b2 mod nn for single numbers using late-bound Object arithmetic. Large products
    ''' are split so that no single intermediate product becomes as large as the full product.
    ''' </summary>
    Public Function MODDP(ByVal b1 As Object, ByVal b2 As Object, ByVal nn As Object, ByVal ierr As Object) As Object

        Dim iop, trace11, x, xi, y, yi, cc As Object
        Dim t1, t2, t3 As Object
        Dim c1, z, cmod As Object

        trace11 = 0

        ' The threshold 4.503599627370496E+15 is 2^52. When the operands are Doubles, products
        ' near this size approach the 2^53 limit for exact integers.
        If b1 * b2 >= 4.503599627370496E+15 Then
            iop = 10000
            ' Each operand is split into a high part and a low part at 10000. For example,
            ' 30001*20002 is 3*2*10^8 + (3*2+1*2)*10^4 + 1*2 = 600080002.
            x = Int(b1 / iop)
            xi = b1 Mod iop
            y = Int(b2 / iop)
            yi = b2 Mod iop
            ' The x*y term carries a factor of 10^8, which is applied as two multiplications by
            ' 10000 with a reduction after each one.
            t1 = MODL(MODL(MODL(x * y, nn) * iop, nn) * iop, nn)
            t2 = x * yi
            t2 = MODL(t2, nn)
            t2 = t2 * iop
            t2 = MODL(t2, nn)
            t3 = xi * y
            t3 = MODL(t3, nn)
            t3 = t3 * iop
            t3 = MODL(t3, nn)
            ' The three reduced terms plus xi*yi, which is below 10^8 for non-negative inputs, are
            ' reduced once more to give the result.
            cc = t1 + t2 + t3 + xi * yi

            If trace11 = 1 Then Debug.Print("MODDP fine ")

            MODDP = MODL(cc, nn)
        Else
            c1 = b1 * b2

            ' Dividing the product back by b1 checks that the multiplication was exact. ierr = 1
            ' marks a mismatch.
            If Int(c1 / b1) <> b2 Then
                ierr = 1
            End If

            z = Int(c1 / nn)
            cmod = MODL(c1, nn)

            ' ierr = 2 marks a case where the quotient and the remainder do not agree.
            If z <> Int((c1 - cmod) / nn) Then
                ierr = 2
            End If

            MODDP = cmod
        End If
    End Function
    ''' <summary>
    ''' Uses floor division through Int, so the result takes the sign of n. For example, MODL(-7, 3)
    ''' is -7 - (-3)*3 = 2, where VB Mod gives -1.
    ''' </summary>
    Public Function MODL(ByVal a As Object, ByVal n As Object) As Object

        Dim x As Object
        x = Int(a / n)
        MODL = a - x * n

    End Function

    ''' <summary>
    ''' Reduces a1 modulo n2 by running the full division and keeping only the remainder in mod3 and
    ''' dlmod3.
    ''' </summary>
    Public Sub Mod_array(ByVal a1() As Object, ByVal dla1 As Object, ByVal n2() As Object, ByVal dln2 As Object, ByVal mod3() As Object, ByRef dlmod3 As Object)

        Dim d(ardim) As Object
        Dim k1 As Object
        Dim trace1 As Object

        trace1 = 0

        If trace1 = 1 Then Call Print_array("Mod_array a", a1, dla1)
        If trace1 = 1 Then Call Print_array("Mod_array n", n2, dln2)

        k1 = 0
        ' Div_array writes the quotient into d and k1, which are local and are discarded when the
        ' routine returns.
        Call Div_array(a1, dla1, n2, dln2, d, k1, mod3, dlmod3)

    End Sub

End Module
