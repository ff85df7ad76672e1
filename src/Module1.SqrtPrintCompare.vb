Imports System.Math

Partial Module Module1

    Sub Sqr_array(pin() As Object, lin As Object, rem2() As Object, ByRef lrem2 As Object, prest() As Object, ByRef lrest As Object)

        Dim i As Integer, j As Integer
        Dim p5(ardim) As Object, rem1(ardim) As Object
        Dim p6(ardim) As Object, p7(ardim) As Object
        Dim adeg As Integer, pval As Object
        Dim atemp3 As Object, auxlen As Integer
        Dim p5len As Integer, p6len As Integer, p7len As Integer

        '   perform rem2(i) = sqrt (pin%(i))  for lrem2 integers for pin%() for
        '   i = lin1 to 1 by -1

        ' vb definitions:
        '    type inum     'type for number as integer array
        '    len as integer       'of length len
        '    val(0 to ardim) as integer   'val(i) is ith coeff of lim times pow^(i) in number
        '    end type

        ' vb inputs:
        '   dim pin as inum, lin1 as integer    'input integer array and length
        '      pow^lin1  -1 < pin%(i) < pow  for all i <= lin1
        '   dim rem2 as inum, lrem2 as integer  'output as sqrt of fractional part of pin%
        '      pow^lrem1  < rem2(i) <  pow^(lrem1+1)
        '      pow^lrem2  < rem2(i) <  pow^(lrem2+1)
        '   dim Prest as inum, lrest as integer   'remainder after division
        '      resulting  pin%-(rem2%)^2 of length lrest
        '      quot =  0 where lrest < lin1
        '      or     pow^(lin1-1) < rem =  pin% - rem2%^2 <  pow          for lin1 even
        '         or  pow^(lin1-1) < rem =  pin% - rem2%^2 <  pow^(lin1-1) for lin1 odd or = 0

        ' vb subroutines called:
        '   Abs_Comp_array (Comp1%, Comp2%, Cond%)        'tests if abs(comp1) > abs(comp2), cond%=1
        '                                       ' < , cond%=-1 or if = then cond%=0
        '   Add_array (in1%, lin1, in2%, lin2, out2%, lout2)        for lout2 = max(lin1,lin2)  or
        '      lout2 = lin1  if lin1 = lin2.

        '      in1% + in2% =  out2%                'integer addition
        '   Div_array (in1%, lin1, in2%, lin2, quot%, lquot, rem%, lrem)
        '      in1% = m2% * quot% + rem% for  m2%(lin2) = pow^lin2
        '      where remainder rem% satisfies pow^lin2 <= rem% < 0   if lin1 >= lin2 or
        '               = in1%      if lin1 < lin2

        ' Local variables:
        '   dim rem1(0 to ardim) as inum   temp arry
        '   dim p5(0 to ardim) as inum  temp arry
        '   dim p6(0 to ardim) as inum  temp arry
        '   dim p7(0 to ardim) as inum  temp arry
        '   dim pval as object            ' pin%(lin1)*pow^(lin1-1) for  lin1 > 1
        '                                           ' pin%(1)*pow        for  lin1 = 1
        '   dim atemp3 as object, adeg as integer  ' temporary workspace calculated in real with adeg degree of
        '                                           '   rem1=SQR(pin%(lin1)*pow^(lin1-1)+pin%(lin1-1)*pow^(lin1-2))
        '   dim ltemp3 as integer                 ' length of sqrt of pin%(lin1)*pow^(lin1-1)
        '   dim lp5len as integer             'length of p5 array (nonzero values);
        '   dim lp6len as integer             'length of p6 array (nonzero values);

        'initializations
        adeg = 0
        atemp3 = 0
        ' two must already be sized to hold index 1, and pow must hold the radix before any call,
        ' since both are module-level.
        two(1) = 2
        ltwo = 1
        ' This is half of lin rounded up, the digit count of the root: lin = 5 gives Int(3.0) = 3,
        ' and lin = 4 gives Int(2.5) = 2.
        auxlen = CInt(Int(lin / 2 + 0.5))
        For i = 0 To ardim
            rem1(i) = 0
            p5(i) = 0
        Next i
        ' adeg is set to 0 above, so every trace call here runs only if that assignment is changed
        ' to 1.
        If (adeg = 1) Then Print_array("Sqr_array " & Str(j) & " pin", pin, lin)

        If (lin = 1) Then
            ' Only the top two or three digits enter the double estimate, and lower digits are
            ' dropped. With lin = 1 the third term would read index -1, so it is left out.
            pval = pin(lin) * pow ^ (lin - 1) + pin(lin - 1) * pow ^ (lin - 2)
        Else
            pval = pin(lin) * pow ^ (lin - 1) + pin(lin - 1) * pow ^ (lin - 2) + pin(lin - 2) * pow ^ (lin - 3)
        End If

        ' A zero leading value returns root 0 and remainder 0, each of length 1, without
        ' iterating.
        If (pval = 0) Then
            rem2(1) = 0
            lrem2 = 1
            prest(1) = 0
            lrest = 1
            Exit Sub
        End If

        For i = 1 To auxlen
            ' The first step scales the root so its integer part is the top digit, and each later
            ' step multiplies the fraction by pow to peel off the next digit. With pow = 10 and a
            ' value of 12345, auxlen is 3: sqrt is 111.1, /100 gives 1.111, so the digits are 1,
            ' 1, 1.
            If (i = 1) Then atemp3 = Sqrt(pval) / pow ^ (auxlen - 1) : rem1(auxlen) = Int(atemp3)
            If (i > 1) Then atemp3 = (atemp3 - Int(atemp3)) * pow : rem1(auxlen - i + 1) = Int(atemp3)
        Next i
        ' Adding one to the lowest digit keeps the start at or above the true root when double
        ' rounding left the float digits short, so the Heron steps that follow come down toward
        ' the root from above.
        rem1(1) = rem1(1) + 1

        j = 0
        ' This is a Heron step, rem1 = (rem1 + pin / rem1) / 2. j runs 1 to 5, so it is always
        ' five passes whether or not the estimate settled.
        Do
            j = j + 1
            If (adeg = 1) Then Print_array("Sqr_array " & Str(j) & " rem1", rem1, auxlen)
            Call Mul_array(rem1, auxlen, rem1, auxlen, p5, p5len)
            If (adeg = 1) Then Print_array("Sqr_array " & Str(j) & " pin ", pin, lin)
            If (adeg = 1) Then Print_array("Sqr_array " & Str(j) & " p5  ", p5, p5len)
            ' prest is taken against the estimate before this pass updates it, so after the last
            ' pass it belongs to the previous estimate, not to the rem2 returned.
            Call Sub_array(pin, lin, p5, p5len, prest, lrest)
            If (adeg = 1) Then Print_array("Sqr_array " & Str(j) & " prest", prest, lrest + 1)

            ' don't really need total remainder prest

            Call Div_array(pin, lin, rem1, auxlen, p6, p6len, p7, p7len)
            If (adeg = 1) Then Print_array("Sqr_array " & Str(j) & " p6  ", p6, p6len)
            ' Div_array must run first, since this adds rem1 into p6 in place.
            Call Add_array(rem1, auxlen, p6, p6len, p6, p6len)

            If (adeg = 1) Then Print_array("Sqr_array " & Str(j) & " p6  ", p6, p6len)
            Call Div_2_array(p6, p6len, rem1, auxlen, p7, p7len)
            If (adeg = 1) Then Print_array("Sqr_array " & Str(j) & " rem1  ", rem1, auxlen)
        Loop While (j <= 4)

        If (adeg = 1) Then Print_array("Sqr_array " & Str(auxlen) & " rem1 ", rem1, auxlen)

        If (adeg = 1) Then Print_array("Sqr_array " & Str(lrest) & " prest ", prest, lrest)

        ' Index 0 is copied too, and lrem2 is the fixed root length from the start, not a count of
        ' nonzero digits.
        For i = 0 To auxlen
            rem2(i) = rem1(i)
        Next i
        lrem2 = auxlen

    End Sub

    Public Sub Sqr_Int_array( _
                  in1() As Int64, lin1 As Integer,
                  out2() As Int64, ByRef lout2 As Integer,
                  prest() As Int64, ByRef lrest As Integer,
                  ByRef ierr As Integer)
        'perform temp = sqrt (in1(i))  for lin1 integers for in1() for
        '   i = lin1 to 1 by -1

        ' vb definitions:
        '    type Int64_num     'type for number as integer array
        '    len as integer       'of length len
        '    val(0 to ardim) as Int64   'val(i) is ith coeff of lim times pow^(i) in number
        '    end type

        ' vb inputs:
        '   dim in1 as inum, lin1 as integer    'input integer array and length
        '      pow^lin1  -1 < in1(i) < pow  for all i <= lin1
        '   dim out2(ardim) as inum, lout2 as integer  'output as sqrt of fractional part of in1
        '      pow^lrem1  < temp(i) <  pow^(lrem1+1)
        '      pow^lrem2  < temp(i) <  pow^(lrem2+1)
        '   dim Prest as inum, lrest as integer   'remainder after division
        '      resulting  in1-(out2)^2 of length lrest
        '      quot =  0 where pow^lrest < pow^a_lin1
        '      or     pow^lin1 < rem =  in1% - rem1%^2 <  pow                  for lin1 even
        '         or  pow^(lin1-1) <= rem =  in1% - rem1%^2 <  2*rem1% for lin1 odd or = 0

        ' vb subroutines called:
        '   Add_array (in1%, lin1, in2%, lin2, out2%, lout2)        for lout2 = max(lin1,lin2)  or
        '      lout2 = lin1  if lin1 = lin2.

        '      in1% + in2% =  out2%                'integer addition
        '   Div_array (in1%, lin1, in2%, lin2, quot%, lquot, rem%, lrem)
        '      in1% = m2% * quot% + rem% for  m2%(lin2) = pow^lin2
        '      where remainder rem% satisfies pow^lin2 <= rem% < 0   if lin1 >= lin2 or
        '               = in1%      if lin1 < lin2

        ' Local variables:
        '   dim rem1(0 to ardim) as inum   temp arry
        '   dim p5(0 to ardim) as inum  temp arry
        '   dim lp5 as integer             'length of p5 array (nonzero values);
        '   dim p6(0 to ardim) as inum  temp arry
        '   dim p6 as integer             'length of p6 array (nonzero values);

        Dim i%, j%, cond%, lp5%, lquot%, lrem%
        Dim p5(ardim) As Int64, quot(ardim) As Int64, [rem](ardim) As Int64
        Dim rem1(ardim) As Int64


        Dim disperr As Integer
        Dim deg1 As Integer, deg2 As Integer, deg3 As Integer
        Dim pval As Double, strti As String, strto As String, xb$, xb2$, xb3$, xb4$, xb5$
        Dim aval As Double, temp As Double

        ' ierr = 1 on entry asks for tracing and is cleared to 0 here, so afterwards it carries
        ' only error codes.
        disperr% = 0
        If (ierr = 1) Then
            disperr% = 1
            ierr = 0
        End If
        strti = ""
        strto = ""
        xb$ = ""
        xb2$ = ""
        xb3$ = ""
        xb4$ = ""
        xb5$ = ""
        ' With deg1 fixed at 1, the deg1 = 2 block never runs and the first branch of the later If
        ' is taken.
        deg1 = 1
        temp = 0
        i = 0
        itwo(1) = 2
        ltwo = 1

        ' perform rem1(j) = sqrt (in1%(j))  for lin1 integers for in1%() for
        '   i = lin1 to 1 by -1
        '
        ' get square root of fractional part of in1
        ' initialize variables
        deg2 = CInt(Int(lin1 / 2 + 0.5))
        ' Only indexes 1 to deg2 get digits below, so index 0 and everything above must read as
        ' zero.
        For i = 0 To ardim
            rem1(i) = 0
            p5(i) = 0
        Next i

        ' Print initial array only if disp is called and disperr = 1)
        If (disperr% = 1) Then
            Print_Int_array("Sqr_Int_array " & Str(i) & " in", in1, lin1)
        End If

        ' The sign is carried by the top digit. On a negative input ierr becomes -1 and out2,
        ' lout2, prest and lrest are left as the caller passed them.
        If (in1(lin1) < 0) Then
            ierr = -1
            Print_Int_array("Sqr_Int_array negative error  ierr " & Str(ierr) & " in", in1, lin1)
            Exit Sub
        End If

        If (deg1 = 2) Then
            i = 0

            'On deg1 = 1 just take Sqr_root of number to fractional radix power
            'deg1 = 1 is default deg1 = 2 does by partial quotient algorithm
            Array_Int_Asci(in1, lin1, strti, ierr)
            Asci_Int_array(strti, lp5, rem1, deg2, ierr)

            Array_Int_Asci(rem1, deg2, xb2, ierr)

            'rem1(0... deg2) contains integer part of the sqrt of in1
            'see if there is a remainder
            Sub_Int_array(in1, lin1, rem1, deg2, prest, lrest, ierr)
            Array_Int_Asci(prest, lrest, xb3, ierr)

            '
            ' Now take square root of remainder prest(0...lrest) by partial quotient
            ' algorithm
            ' Get starting value using sqr_root floating point
            Array_Int_Asci(in1, lin1, strti, ierr)
            Convert_Int_Array_FP(in1, lin1, pval)
            Array_Int_Asci(in1, lin1, strti, ierr)
            temp = Sqrt(pval)
            ierr = 0
            Convert_FP_Int_Array_Simple(temp, out2, lout2, ierr)
            Array_Int_Asci(out2, lout2, xb$, ierr)
            Array_Int_Asci(in1, lin1, strti, ierr)


            Array_Int_Asci(out2, lout2, xb$, ierr)


            'partial quotient algorithm loop

            ' first get square
            Mul_Int_array(out2, lout2, out2, lout2, rem1, deg2)
            Array_Int_Asci(out2, lout2, xb4, ierr)
            Array_Int_Asci(rem1, deg2, xb2, ierr)

            Array_Int_Asci(in1, lin1, strti, ierr)
            '
            prest(1) = 0
            Sub_Int_array(in1, lin1, rem1, deg2, prest, lrest, ierr)
            'total remainder
            Array_Int_Asci(prest, lrest, xb3, ierr)

            If (in1(lin1) < 0) Then
                ierr = 1
            End If

            Do
                i = i + 1
                'rem1 (sub j) <- out2 (sub j)
                For j = 0 To lout2
                    rem1(j) = out2(j)
                Next j
                deg2 = lout2

                ' get remainder
                Div_Int_array(in1, lin1, rem1, deg2, quot, lquot, prest, lrest, ierr)

                Add_Int_array(rem1, deg2, quot, lquot, quot, lquot)
                'get remainder (truncate at degree of squareroot)
                ' get 1/2 of full quotient
                Div_2_Int_array(quot, lquot, out2, lout2, prest, lrest)

                Array_Int_Asci(quot, lquot, xb5, ierr)
                Array_Int_Asci(out2, lout2, xb$, ierr)
                Array_Int_Asci(prest, lrest, xb3, ierr)

            Loop Until (i = 6)
        End If

        If (deg1 = 1) Then
            'find sqrt of integer using base ten value
            If (lin1 = 1) Then
                aval = in1(lin1) * pow ^ (lin1 - 1) + in1(lin1 - 1) * pow ^ (lin1 - 2)
            Else
                aval = in1(lin1) * pow ^ (lin1 - 1) + in1(lin1 - 1) * pow ^ (lin1 - 2) + in1(lin1 - 2) * pow ^ (lin1 - 3)
            End If

            If (aval = 0) Then
                out2(1) = 0
                lout2 = 1
                prest(1) = 0
                lrest = 1
                Exit Sub
            End If

            ' deg2 is lin1 / 2 rounded up: 5 digits give 3 and 4 digits give 2.
            For i = 1 To deg2
                If (i = 1) Then temp = Sqrt(aval) / pow ^ (deg2 - 1) : rem1(deg2) = Int(temp)
                If (i > 1) Then temp = (temp - Int(temp)) * pow : rem1(deg2 - i + 1) = Int(temp)
            Next i

            rem1(1) = rem1(1) + 1
        Else
            Convert_Int_Array_FP(in1, lin1, aval)
            'convert aval to fractional part of square root
            Convert_FP_Int_Array(Sqrt(aval), rem1, deg2, ierr)
            If (disperr% = 1) Then Print_Int_array("Sqr_Int_array " & Str(i) & " temp3 ", rem1, deg2)
        End If

        If (disperr = 1) Then Print_Int_array("Sqr_Int_array " & Str(i) & " rem1", rem1, deg2)

        'square
        Mul_Int_array(rem1, deg2, rem1, deg2, p5, deg3)
        If (disperr = 1) Then Print_Int_array("Sqr_Int_array " & Str(i) & " p5  ", p5, deg3)

        'get remainder
        Sub_Int_array(in1, lin1, p5, deg3, prest, lrest, ierr)
        If (disperr = 1) Then Print_Int_array("Sqr_Int_array " & Str(i) & " prest", prest, lrest + 1)
        '
        Dim istart As Integer = i
        Do
            i = i + 1
            Div_Int_array(in1, lin1, rem1, deg2, quot, lquot, prest, lrest, ierr)
            If ((disperr = 1) Or (ierr > 0)) Then Print_Int_array("Sqr_Int_array " & Str(i) & " quot  ", quot, lquot)
            If ((disperr = 1) Or (ierr > 0)) Then Print_Int_array("Sqr_Int_array " & Str(i) & " rem  ", prest, lrest)
            ' A division error exits with out2 and lout2 unwritten, and prest holds whatever the
            ' division left.
            If (ierr > 0) Then Exit Sub

            ' quot becomes rem1 + in1 / rem1 in place, the sum that Heron halves next.
            Add_Int_array(rem1, deg2, quot, lquot, quot, lquot)
            If (disperr = 1) Then Print_Int_array("Sqr_Int_array " & Str(i) & " p6  ", quot, lquot)

            ' The halving writes its own remainder into prest, so inside this loop prest is no
            ' longer in1 minus a square.
            Div_2_Int_array(quot, lquot, [rem], lrem, prest, lrest)
            If (disperr = 1) Then Print_Int_array("Sqr_Int_array " & Str(i) & " rem2 ", [rem], lrem)

            Array_Int_Asci(quot, lquot, xb5, ierr)
            Array_Int_Asci([rem], lrem, strto, ierr)
            Array_Int_Asci(prest, lrest, xb3, ierr)


            ' The comparison must run before the copy below overwrites rem1. A result of 1 means
            ' the new estimate is smaller than the old one. After the first pass the estimate is at
            ' or above the root, so a new one that is no smaller ends the descent and the old one
            ' is kept.
            cond% = Test_Abs_Int_array(rem1, deg2, [rem], lrem)
            If (cond > 0) Or (i = istart + 1) Then
                For j = 0 To lrem
                    rem1(j) = [rem](j)
                Next j
                deg2 = lrem
            End If
            If (disperr = 1) Then Print_Int_array("Sqr_Int_array " & Str(i) & " cond " & Str(cond) & " rem1  ", rem1, deg2)

        Loop Until ((cond <= 0) And (i > istart + 1)) Or (i = 10)

        'get remainder
        Mul_Int_array(rem1, deg2, rem1, deg2, p5, deg3)
        ' p5 holds the square of the final root, and the next call resets prest to in1 minus it,
        ' replacing the halving remainder left by the loop.
        If (disperr = 1) Then Print_Int_array("Sqr_Int_array " & Str(i) & " p5 ", p5, deg3)

        'get remainder
        Sub_Int_array(in1, lin1, p5, deg3, prest, lrest, ierr)
        If (disperr = 1) Then Print_Int_array("Sqr_Int_array " & Str(i) & " prest", prest, lrest)

        If (disperr = 1) Then Print_Int_array("Sqr_Int_array " & Str(deg2) & " rem1/out1 ", rem1, deg2)

        For j = 0 To deg2
            out2(j) = rem1(j)
        Next j
        lout2 = deg2

    End Sub

    Sub Print_array(a As Object, p1() As Object, lp1 As Object)
        ' Printing nad checking of integer arrays
        ' vb definitions:
        '    type anum     'type for number as integer array
        '    len as integer       'of length len
        '    val(-1 to ardim) as integer   'val(i) is ith coeff of base pow number (index and
        '       value are integer)
        '    end type

        ' vb inputs:
        '   dim p1 as anum, lp1 as integer    'input array to be printed

        ' vb outputs:
        '    strings print1 and print2

        ' vb subroutines:
        '   none

        ' Local variables:
        '   dim i as integer     'pointer
        '   print1 = string to hold printed array values (index and value)

        Dim stri As String, istart As Object, i As Object

        ' This clears index 0 of the caller's array, so whatever was stored there is lost.
        p1(0) = 0
        stri = a + " "
        istart = 0
        For i = lp1 To 0 Step -1
            If (p1(i) <> 0 Or istart = 1) Then
                istart = 1
                stri = stri & Str(i) & Str(p1(i))
            End If
        Next i
    End Sub

    Sub Print_Int_array(a As String, p1() As Int64, lp1 As Integer)
        ' Printing and checking of integer arrays
        ' vb definitions:
        '    type Int64_num     'type for number as integer array
        '    len as integer       'of length len
        '    val(0 to ardim) as int64   'val(i) is ith coeff of base pow number (index and
        '       value are integer)
        '    end type

        ' vb inputs:
        '   dim p1 as Int64_num, lp1 as integer    'input array to be printed

        ' vb outputs:
        '    char strings print1 and print2

        ' vb subroutines:
        '   none

        ' Local variables:
        '   dim i as integer     'pointer
        '   print1 = string to hold printed array values (index and value)

        Dim i As Object, xb, sign, print1 As String, istart As Object
        Dim j As Integer

        i = 0

        ' A length of zero or less prints nothing and leaves p1 untouched.
        If (lp1 > 0) Then

            ' mess with format so computes as a-1.a1a2a3...x 10^deg
            i = p1(lp1)
            If (i < 0) Then
                p1(lp1) = -p1(lp1)
                sign$ = "-"
            Else
                sign$ = ""
            End If

            print1 = a & " " & sign

            istart = 0
            For j = lp1 To 0 Step -1
                ' Leading zero digits are skipped, and once the first nonzero digit is seen every
                ' lower digit prints, zeros included.
                If ((p1(j) <> 0) Or (istart = 1)) Then
                    istart = 1
                    xb$ = Str(p1(j))
                    print1 = print1 & Str(j) & xb$
                End If
            Next j

            p1(lp1) = i
        End If
    End Sub


    Function Test_array(p1() As Object, lp1 As Object, p2() As Object, lp2 As Object)

        ' test abs(p1%) > abs(p2%)
        ' vb definitions:
        '    type anum     'type for number as integer array
        '    len as integer       'of length len
        '    val(-1 to ardim) as integer   'val(i) is ith coeff of base pow number (index and
        '       value are integer)
        '    end type

        ' vb inputs:
        '   dim p1 as anum, lp1 as integer    'input arrays to be compared
        '   dim p2 as anum, lp2 as integer
        ' vb outputs:
        '   integer cond     =  1 if p1(i) > p2(i)
        '      = -1 if p1(i) < p2(i)
        '      =  0 if p1(i) = p2(i) for all i from lp1 or lp2 through 1

        ' vb subroutines:
        '   none

        ' Local variables:
        Dim cond_sign1 As Object, cond_sign2 As Object

        Dim i As Object

        cond_sign1 = 1
        cond_sign2 = 1

        i = 1
        ' A zero top digit counts as positive. Lengths must stop at the top nonzero digit, because
        ' the length test below decides before any digit is read.
        If (p1(lp1) < 0) Then cond_sign1 = -1
        If (p2(lp2) < 0) Then cond_sign2 = -1

        If ((cond_sign1 = 1) And (cond_sign2 = -1)) Then Test_array = 1 : Exit Function
        If ((cond_sign1 = -1) And (cond_sign2 = 1)) Then Test_array = -1 : Exit Function

        If (lp1 > lp2) Then Test_array = 1 * cond_sign1 : Exit Function
        If (lp1 < lp2) Then Test_array = -1 * cond_sign1 : Exit Function

        ' Digits are compared by magnitude from the top down to index 1, and index 0 never takes
        ' part. When both are negative the result flips: -5 against -3 gives 1 * -1 = -1.
        For i = lp1 To 1 Step -1
            If (Math.Abs(p1(i)) > Math.Abs(p2(i))) Then Test_array = 1 * cond_sign1 : Exit Function
            If (Math.Abs(p1(i)) < Math.Abs(p2(i))) Then Test_array = -1 * cond_sign1 : Exit Function
        Next i

        ' equality
        Test_array = 0
    End Function

    Function Test_Int_array(p1() As Int64, lp1 As Integer, p2() As Int64, lp2 As Integer)

        ' test abs(p1%) > abs(p2%)
        ' vb definitions:
        '    type Int64_num     'type for number as integer array
        '    len as integer       'of length len
        '    val(0 to ardim) as integer   'val(i) is ith coeff of base pow number (index and
        '       value are integer)
        '    end type

        ' vb inputs:
        '   dim p1 as Int64_num, lp1 as integer    'input arrays to be compared
        '   dim p2 as Int64_num, lp2 as integer
        ' vb outputs:
        '   integer cond     =  1 if p1(i) > p2(i)
        '      = -1 if p1(i) < p2(i)
        '      =  0 if p1(i) = p2(i) for all i from lp1 or lp2 through 1

        ' vb subroutines:
        '   none

        ' Local variables:
        Dim cond_sign1 As Object, cond_sign2 As Object

        Dim i As Integer

        cond_sign1 = 1
        cond_sign2 = 1

        i = 1
        If (p1(lp1) < 0) Then cond_sign1 = -1
        If (p2(lp2) < 0) Then cond_sign2 = -1

        If ((cond_sign1 = 1) And (cond_sign2 = -1)) Then Test_Int_array = 1 : Exit Function
        If ((cond_sign1 = -1) And (cond_sign2 = 1)) Then Test_Int_array = -1 : Exit Function

        If (lp1 > lp2) Then Test_Int_array = 1 * cond_sign1 : Exit Function
        If (lp1 < lp2) Then Test_Int_array = -1 * cond_sign1 : Exit Function

        For i = lp1 To 1 Step -1
            If (Math.Abs(p1(i)) > Math.Abs(p2(i))) Then Test_Int_array = 1 * cond_sign1 : Exit Function
            If (Math.Abs(p1(i)) < Math.Abs(p2(i))) Then Test_Int_array = -1 * cond_sign1 : Exit Function
        Next i

        ' equality
        Test_Int_array = 0
    End Function

    Function Test_Abs_array( _
             p1() As Object, lp1 As Object,
             p2() As Object, lp2 As Object)


        ' test abs(p1%) > abs(p2%)
        ' vb definitions:
        '    type anum     'type for number as integer array
        '    len as integer       'of length len
        '    val(-1 to ardim) as integer   'val(i) is ith coeff of base pow number (index and
        '       value are integer)
        '    end type

        ' vb inputs:
        '   dim p1 as anum, lp1 as integer    'input arrays to be compared
        '   dim p2 as anum, lp2 as integer
        ' vb outputs:
        '   integer cond     =  1 if abs(p1(i)) > abs(p2(i))
        '      = -1 if abs(p1(i)) < abs(p2(i))
        '      =  0 if p1(i) = p2(i) for all i from lp1 or lp2 through 1

        ' vb subroutines:
        '   none

        ' Local variables:
        Dim i As Object

        'check simple numerical length condition

        If (lp1 <> lp2) Then
            ' Signs are ignored here. Length alone decides, so a number stored with a leading zero
            ' digit counts as larger.
            If (lp1 > lp2) Then Test_Abs_array = 1 : Exit Function
            Test_Abs_array = -1
            Exit Function
        Else
            For i = lp1 To 1 Step -1
                If (Math.Abs(p1(i)) > Math.Abs(p2(i))) Then Test_Abs_array = 1 : Exit Function
                If (Math.Abs(p1(i)) < Math.Abs(p2(i))) Then Test_Abs_array = -1 : Exit Function
            Next i
        End If

        ' equality
        Test_Abs_array = 0
    End Function

    Function Test_Abs_Int_array(p1() As Int64, lp1 As Integer, p2() As Int64, lp2 As Integer)


        ' test abs(p1%) > abs(p2%)
        ' vb definitions:
        '    type Int64_num     'type for number as integer array
        '    len as integer       'of length len
        '    val(0 to ardim) as int64   'val(i) is ith coeff of base pow number (index and
        '       value are integer)
        '    end type

        ' vb inputs:
        '   dim p1 as Int64_num, lp1 as integer    'input arrays to be compared
        '   dim p2 as Int64_num, lp2 as integer
        ' vb outputs:
        '   integer cond     =  1 if abs(p1(i)) > abs(p2(i))
        '      = -1 if abs(p1(i)) < abs(p2(i))
        '      =  0 if p1(i) = p2(i) for all i from lp1 or lp2 through 1

        ' vb subroutines:
        '   none

        ' Local variables:
        Dim i As Integer

        'check simple numerical length condition

        If (lp1 <> lp2) Then
            ' Signs are ignored and length alone decides. The digit loop stops at index 1, so two
            ' numbers differing only at index 0 compare equal.
            If (lp1 > lp2) Then Test_Abs_Int_array = 1 : Exit Function
            Test_Abs_Int_array = -1
            Exit Function
        Else
            For i = lp1 To 1 Step -1
                If (Math.Abs(p1(i)) > Math.Abs(p2(i))) Then Test_Abs_Int_array = 1 : Exit Function
                If (Math.Abs(p1(i)) < Math.Abs(p2(i))) Then Test_Abs_Int_array = -1 : Exit Function
            Next i
        End If

        ' equality
        Test_Abs_Int_array = 0
    End Function

End Module
