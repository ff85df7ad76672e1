' Runs a factoring experiment iloop times. Each pass reads two numbers from ControlForm,
' optionally advances them to primes, and multiplies them into n (long_pm1). It then derives
' bounds from (p1+p2)/2, the square root of n and (n+1)/2. Next it raises a base, 2 when tx is 2
' and otherwise the base-10 routine, to amax modulo n, and hands the result to a Geta routine
' chosen by the text of ControlForm.LMod2, inside a loop that rebuilds a trial factor pair from
' each result. Large numbers travel as a word array plus a length variable, converted to and from
' decimal text with Asci_Int_array and Array_Int_Asci, and results, a type tag and timing go to
' ControlForm and MonitorForm.Monitor().
Partial Module Module1

    Sub Main_Int()

        Dim itraces As Integer
        Dim jerr As Integer
        Dim ichange As Integer

        Dim sng_Array(10) As Single
        Dim lng_Array(ardim) As Long

        Dim iswilson As Integer
        Dim jflag As Integer
        Dim jloop As Integer

        ' Declared As Object, so x2 later holds type tags such as "T3" while sx, y, etime and x4
        ' hold numbers; arithmetic on them is resolved at run time.
        Dim x2, x4 As Object
        Dim sx, y As Object
        Dim j10 As Object
        Dim etime, lstartp As Object
        Dim s5 As Object

        Dim lret As String

        ' In VB.NET the type at the end of a Dim list applies to every name in it, so all of these
        ' are String, and each array list below declares only Long arrays sized ardim.
        Dim str1, str2, str3, str4, str5 As String
        Dim str6, str7, str8, str9, str10 As String
        Dim str11, str12, str13, str14, str15 As String
        Dim str16, str17, str18, str19, str20 As String
        Dim str21, str29, str30, str31, str32, str33 As String

        Dim long_p0(ardim), long_p1(ardim), long_p2(ardim) As Long
        Dim long_pm1(ardim) As Long
        Dim long_pm12(ardim) As Long

        Dim long_n(ardim), long_nn(ardim) As Long

        Dim long_sq(ardim), long_rest(ardim) As Long
        Dim long_x(ardim), long_y(ardim), long_z(ardim), long_w(ardim) As Long

        Dim long_n2(ardim), long_n3(ardim), long_n4(ardim) As Long
        Dim long_xh(ardim) As Long
        Dim long_xd(ardim) As Long

        Dim long_amax(ardim) As Long

        Dim long_xcalc(ardim) As Long

        Dim long_temp(ardim), long_template(ardim) As Long

        Dim long_a1(ardim), long_a2(ardim) As Long

        Dim long_c(ardim) As Long
        Dim long_d(ardim) As Long
        Dim long_e(ardim), long_g(ardim) As Long
        Dim long_0(ardim) As Long

        Dim long_p0a(ardim) As Long
        Dim long_p2a(ardim) As Long

        Dim l0, lj1, lj2a, lj1p, lj3, lj4, lj5, lj12 As Integer
        Dim nx0, nxh, nxd, lz6, lz7, lx8, lx9, lx10 As Integer
        Dim lxn, lxx, lp0a, lp2a, lxw, lxa1, lxd, lxe As Integer
        Dim j0, lxg, lxa2 As Integer

        Dim tn As Integer
        Dim tx, lscale As Long
        Dim sq2 As Long
        Dim isec As Integer
        Dim iloop As Integer
        Dim iiloop As Integer

        Dim nxx As Integer

        Dim str_cA As String
        Dim str_rm1 As String
        Dim str_stop As String
        Dim str_tstart As String
        Dim str_istart As String
        Dim str_stuff As String
        Dim str_amin As String

        Dim idelay As Integer
        Dim lsumtime As Integer

        itraces = 0
        iswilson = 1
        trace_pp = 0

        ' trace_pp is module-level; it is zeroed and then replaced by the number in Ttracepp, with
        ' Val giving 0 for non-numeric text.
        trace_pp = Val(ControlForm.Ttracepp.Text)

        str30 = ""
        str31 = ""

        lsumtime = 0
        jerr = 0
        ControlForm.Lmesg1.Text = ""
        jflag = 0
        jloop = 0

        lscale = 123
        str_stuff = ""

        Asci_Int_array(Str(lscale), l0, long_xcalc, nx0, jerr)

        Array_Int_Asci(long_xcalc, nx0, str_stuff, jerr)

        lscale = pow ^ 2
        str_stuff = ""

        Asci_Int_array(Str(lscale), l0, long_xcalc, nx0, jerr)

        Array_Int_Asci(long_xcalc, nx0, str_stuff, jerr)


        x4 = 4.813969579908143E+32

        str_stuff = ""

        Asci_Int_array(Str(x4), l0, long_xcalc, nx0, jerr)

        Array_Int_Asci(long_xcalc, nx0, str_stuff, jerr)

        ' iloop is read once as the run count; VB evaluates a For loop's upper bound only on
        ' entry, so reusing iloop as the Geta pass counter later does not change how many runs
        ' execute.
        iloop = Val(ControlForm.Tiloop.Text)

        For iiloop = 1 To iloop

            ' Per-run state is cleared so that values from the previous run cannot leak into lret
            ' or the form.
            lxg = 0
            lxx = 0
            lp0a = 0
            lp2a = 0
            nxx = 0
            y = 0
            lxn = 0
            sx = 0

            str10 = ""
            str15 = ""
            str16 = ""
            str3 = ""
            str32 = ""
            str5 = ""
            str4 = ""
            str17 = ""
            str_amin = ""
            str13 = ""
            str_tstart = ""
            str6 = ""
            str8 = ""
            str18 = ""
            str9 = ""
            str_amax = ""
            str19 = ""
            str_cA = ""
            str20 = ""
            str_rm1 = ""
            str_stop = ""
            str_istart = ""
            str21 = ""
            str11 = ""
            str14 = ""
            str7 = ""
            str29 = ""
            str33 = ""
            str12 = ""
            str2 = ""
            lret = ""

            ' tn = 1 passes each input through GETPRIME_Int_array; tx = 2 selects the base-2
            ' exponent routines, and any other value selects the base-10 ones.
            tn = Val(ControlForm.TTprime.Text)

            tx = Val(ControlForm.Tx.Text)

            MonitorForm.Visible = True
            MonitorForm.Location = New Point(ControlForm.Location.X + ControlForm.Width, ControlForm.Location.Y)
            Application.DoEvents()
            ControlForm.ButtonStart.Visible = False

            ' MainPP runs before the numbers are read, and it runs again at the start of every
            ' later pass of the Geta loop.
            MainPP()     '  NR >1 to use 2nd number tested

            MonitorForm.Visible = True

            ' ione and itwo are one-word constants; ione, with length lone, is added to n below to
            ' form n+1.
            ione(1) = 1
            itwo(1) = 2

            GCD_array_test = 0
            GCD_array_test2 = 0
            Geta_mod2_Int_array_test = 0

            ControlForm.Tamax.Text = ""
            ControlForm.Tamin.Text = ""
            ControlForm.Tacalc.Text = ""
            ControlForm.Tstop.Text = ""
            ControlForm.Tnn.Text = ""
            ControlForm.Tn12.Text = ""
            ControlForm.Tsqrn.Text = ""
            ControlForm.Tpm.Text = ""
            ControlForm.Tstop.Text = ""
            ControlForm.Tper.Text = ""

            ControlForm.Tp.Text = ""
            ControlForm.Tq.Text = ""

            etime = 0
            x4 = 0
            j10 = 0

            str1 = ControlForm.Tpm1.Text

            ' Each array has a length variable returned beside it, and that length must travel
            ' with the array into every later call.
            l0 = 0
            lj1 = 0

            Asci_Int_array(str1, l0, long_p1, lj1, jerr)

            ' Element 1 is the lowest word, since the square-root step below combines element 2
            ' times pow with element 1. An even low word is bumped up by one before any prime
            ' search, e.g. 100 becomes 101.
            If (long_p1(1) Mod 2) = 0 Then
                long_p1(1) = long_p1(1) + 1
            End If

            If tn = 1 Then
                ControlForm.Lmesg1.Text = "Prime #1"
                Application.DoEvents()
                GETPRIME_Int_array(long_p1, lj1, long_p1, lj1)
                ControlForm.Lmesg1.Text = ""
            End If
            Array_Int_Asci(long_p1, lj1, str1, jerr)

            ControlForm.Tpm1.Text = str1
            Application.DoEvents()

            lret = "pm1 " + str1

            str2 = ControlForm.Tpm2.Text
            Asci_Int_array(str2, l0, long_p2, lj2a, jerr)

            ' A zero low word, such as from blank Tpm2 text, makes the second factor the quotient
            ' of the fixed number in str3 divided by p1; that quotient is then shown in Tpm2.
            If long_p2(1) = 0 Then
                str3 = "12301866871170953183"

                Asci_Int_array(str3, l0, long_pm1, lj1p, jerr)

                Div_Int_array(long_pm1, lj1p, long_p1, lj1, long_p2, lj2a, long_xcalc, nx0, jerr)

                Array_Int_Asci(long_p2, lj2a, str2, jerr)

                ControlForm.Tpm2.Text = str2
            End If

            If (long_p2(1) Mod 2) = 0 Then
                long_p2(1) = long_p2(1) + 1
            End If

            If tn = 1 Then
                ControlForm.Lmesg1.Text = "Prime #2"
                Application.DoEvents()
                GETPRIME_Int_array(long_p2, lj2a, long_p2, lj2a)
                ControlForm.Lmesg1.Text = ""
            End If

            Array_Int_Asci(long_p2, lj2a, str2, jerr)
            Application.DoEvents()

            ControlForm.Tpm2.Text = str2
            Application.DoEvents()
            lret = lret + " pm2 " + str2


            ' n = p1 * p2 goes into long_pm1, which is the modulus for every exponent, square root
            ' and exit test below.
            Mul_Int_array(long_p1, lj1, long_p2, lj2a, long_pm1, lj1p)

            Array_Int_Asci(long_pm1, lj1p, str3, jerr)
            ControlForm.Tnn.Text = str3
            lret = lret + " n " + str3         '  nn

            Application.DoEvents()

            ' c = (p1+p2)/2 and xh = c/2 are each formed by Div_2_Int_array, with long_xcalc
            ' receiving the part that is not kept; str5 later seeds amax.
            Add_Int_array(long_p1, lj1, long_p2, lj2a, long_c, lj3)
            Div_2_Int_array(long_c, lj3, long_c, lj3, long_xcalc, nx0)
            Div_2_Int_array(long_c, lj3, long_xh, nxh, long_xcalc, nx0)

            Array_Int_Asci(long_c, lj3, str5, jerr)
            Array_Int_Asci(long_xh, nxh, str4, jerr)

            ControlForm.Tpm.Text = str5
            Application.DoEvents()

            Dim s1, s2, s3 As String

            s1 = ""
            s2 = ""
            s3 = ""

            s1 = s1 + "Main (pm1+pm2)/2 " + str5
            s2 = s2 + "Main (pm1+pm2)/4 " + str4
            Application.DoEvents()

            ' long_sq gets the integer square root of n and long_rest what is left over; both are
            ' displayed.
            Sqr_Int_array(long_pm1, lj1p, long_sq, lj4, long_rest, lj5, jerr)

            Array_Int_Asci(long_sq, lj4, str6, jerr)
            Array_Int_Asci(long_rest, lj5, str7, jerr)

            ControlForm.Tsqrn.Text = str6
            ControlForm.Trest.Text = str7

            ' Rebuilds the two lowest words of the root as one number, using pow as the word base,
            ' and then takes its square root. This gives roughly the fourth root of n when the
            ' root fits in two words.
            sq2 = CLng(Math.Sqrt(long_sq(2) * pow + long_sq(1)))
            sq2 = CLng(Math.Sqrt(sq2))


            s1 = s1 + "   sqr(n) " + str6

            Div_2_Int_array(long_sq, lj4, long_xd, nxd, long_xcalc, nx0)
            Array_Int_Asci(long_xd, nxd, str8, jerr)

            s2 = s2 + " sqr(n)/2 " + str8       ' notice str8 saved

            Application.DoEvents()

            isec = DateAndTime.Timer
            lstartp = DateAndTime.Timer

            x2 = "?"
            lret = ""

            lz6 = 0

            ' acalc = (p1+p2)/2 - sqrt(n), held in long_n and as str9; for p1 3 and p2 5 that is 4
            ' - 3 = 1.
            Asci_Int_array(str5, l0, long_amax, lz6, jerr)

            lz7 = 0

            Sub_Int_array(long_amax, lz6, long_sq, lj4, long_n, lz7, jerr)

            Array_Int_Asci(long_n, lz7, str9, jerr)
            ControlForm.Tacalc.Text = str9

            ' iacalc is module-level and is set from the text before Processor() is called.
            iacalc = Val(str9)

            Processor()


            s1 = s1 + "   acalc " + str9

            ' (n+1)/2 goes into long_pm12, with the remainder in long_n2.
            Add_Int_array(long_pm1, lj1p, ione, lone, long_c, lj3)

            Div_2_Int_array(long_c, lj3, long_pm12, lj12, long_n2, lx8)

            Array_Int_Asci(long_pm12, lj12, str10, jerr)

            ControlForm.Tn12.Text = str10

            Application.DoEvents()

            ' amax = (n+1)/2 - sqrt(n), e.g. n 15 gives 8 - 3 = 5.
            Sub_Int_array(long_pm12, lj12, long_sq, lj4, long_amax, lz6, jerr)

            Array_Int_Asci(long_amax, lz6, str_amax, jerr)

            s1 = s1 + " (n+1)/2 " + str10 + "   amax " + str_amax

            ' This assignment replaces the s1 built so far.
            s1 = "Main_int   amax " + str_amax + " = (n+1)/2 " + str10 + " -  sqr(n) " + str6

            ControlForm.Tamax.Text = str_amax

            ' amin = amax - acalc; with n 15 built from 3 and 5 that is 5 - 1 = 4.
            Sub_Int_array(long_amax, lz6, long_n, lz7, long_n3, lx9, jerr)


            Array_Int_Asci(long_n3, lx9, str32, jerr)       ' str32 is amin
            str_amin = str32

            Modular_2_exp_Int_array(long_n3, lx9, long_pm1, lj1p, long_e, lxe, j10, jerr)
            Array_Int_Asci(long_e, lxe, str14, jerr)


            Select Case str14

                Case "1"          '  5 to a power is 1
                Case Else   '  5 to a power is NOT 1

            End Select
            ' amin is halved twice in place, with the remainders going to long_n2, before another
            ' base-2 power mod n is taken.
            Div_2_Int_array(long_n3, lx9, long_n3, lx9, long_n2, lx8)

            Array_Int_Asci(long_n3, lx9, str32, jerr)


            Div_2_Int_array(long_n3, lx9, long_n3, lx9, long_n2, lx8)

            Array_Int_Asci(long_n3, lx9, str32, jerr)


            Modular_2_exp_Int_array(long_n3, lx9, long_pm1, lj1p, long_e, lxe, j10, jerr)

            Application.DoEvents()
            ControlForm.TDtime.Text = ""

            ControlForm.Tp.Text = ""
            ControlForm.Tq.Text = ""


            Application.DoEvents()

            ' Timing restarts here, so the displayed time covers the exponent and Geta work but
            ' not the setup above.
            lstartp = DateAndTime.Timer

            ' long_amax is rebuilt from the str_amax text; long_d = base^amax mod n is the
            ' starting value handed to every Geta routine.
            Asci_Int_array(str_amax, l0, long_amax, lz6, jerr)

            jerr = 0

            If tx = 2 Then
                Modular_2_exp_Int_array(long_amax, lz6, long_pm1, lj1p, long_d, lxd, j10, jerr)
            Else

                '  tx is not 2
                Modular_10_exp_Int_array(long_amax, lz6, long_pm1, lj1p, long_d, lxd, j10, jerr)
            End If

            Array_Int_Asci(long_d, lxd, str_rm1, jerr)
            ' long_n is reloaded from str9 (acalc) and used as an exponent of 2 mod n; the result
            ' is shown in Tstopcalc.
            Asci_Int_array(str9, l0, long_n, lz7, jerr)

            Modular_2_exp_Int_array(long_n, lz7, long_pm1, lj1p, long_w, lxw, j10, jerr)

            Array_Int_Asci(long_w, lxw, str_stop, jerr)

            ControlForm.Tstopcalc.Text = str_stop

            ' The next steps compute 2*amin, 2*amin + acalc and amin/2 as exponents of 2 mod n;
            ' each result overwrites str_stop.
            Asci_Int_array(str_amin, l0, long_c, lj3, jerr)

            Mul_2_Int_array(long_c, lj3, long_g, lxg)
            Array_Int_Asci(long_g, lxg, str_tstart, jerr)

            Modular_2_exp_Int_array(long_g, lxg, long_pm1, lj1p, long_w, lxw, j10, jerr)

            Array_Int_Asci(long_w, lxw, str_stop, jerr)         '  2y

            Add_Int_array(long_g, lxg, long_n, lz7, long_w, lxw)

            Array_Int_Asci(long_w, lxw, str_stop, jerr)

            Modular_2_exp_Int_array(long_w, lxw, long_pm1, lj1p, long_a1, lxa1, j10, jerr)       ' a1

            Array_Int_Asci(long_a1, lxa1, str_istart, jerr)

            Asci_Int_array(str_amin, l0, long_c, lj3, jerr)        'debug for x=2

            Div_2_Int_array(long_c, lj3, long_g, lxg, long_n2, lx8)      '  y/2

            Array_Int_Asci(long_g, lxg, str_tstart, jerr)

            Modular_2_exp_Int_array(long_g, lxg, long_pm1, lj1p, long_w, lxw, j10, jerr)  '  y/2

            Array_Int_Asci(long_w, lxw, str_stop, jerr)

            '  GETA  -------------------------------

            ' step  1

            jloop += 1

            ' Tstop shows the text of long_d before str_rm1 is reset to "1" for the Geta routines.
            ControlForm.Tstop.Text = str_rm1

            Application.DoEvents()

            iloop = 0

            ControlForm.TGetaLoop0.Text = Str(iloop)

            str_cA = "0"
            str_rm1 = "1"
            jerr = 0

            ' A nonzero a0 in Ta0 replaces str_rm1 with 2^a0 mod n; that last conversion reports
            ' into ichange rather than jerr.
            str_cA = ControlForm.Ta0.Text

            If (str_cA <> "0") Then

                Asci_Int_array(str_cA, l0, long_0, j0, jerr)

                Modular_2_exp_Int_array(long_0, j0, long_pm1, lj1p, long_e, lxe, j10, jerr)

                Array_Int_Asci(long_e, lxe, str_rm1, ichange)

            End If

            Do

                If iloop > 0 Then
                    MainPP()     '  NR >1 to use 2nd number tested
                End If

                iloop += 1

                ControlForm.TGetaLoop0.Text = Str(iloop)

                ' The routine is chosen by an exact match on the LMod2 label text; long_xcalc
                ' comes back as the Geta result in every branch.
                If (ControlForm.LMod2.Text = "Geta_mod2_Int_Array") Then

                    '  set up input array for Geta

                    Array_Int_Asci(long_d, lxd, str11, jerr)        '  preset y

                    Array_Int_Asci(long_pm1, lj1p, str3, jerr)

                    Geta_mod2_Int_array2(long_d, lxd, long_xcalc, nx0, long_pm1, lj1p, str_cA, str_rm1, jerr)


                    Array_Int_Asci(long_xcalc, nx0, str_cA, jerr)


                    Application.DoEvents()

                    Sub_Int_array(long_amax, lz6, long_xcalc, nx0, long_a2, lxa2, jerr)

                    Array_Int_Asci(long_a2, lxa2, str_amin, jerr)

                    Application.DoEvents()
                Else

                    If (tx = 2) Then

                        If (ControlForm.LMod2.Text = "Geta_mod2_PP") Then

                            Array_Int_Asci(long_d, lxd, str11, jerr)        '  preset y

                            Array_Int_Asci(long_pm1, lj1p, str3, jerr)

                            Geta_mod2_PP(long_d, lxd, long_xcalc, nx0, long_pm1, lj1p, str_cA, str_rm1, jerr)

                            lret = "Main_Int Geta_mod2_PP ierr"

                            Array_Int_Asci(long_xcalc, nx0, str_cA, jerr)


                        Else
                            Geta_mod2_Int_Array_PP(long_d, lxd, long_xcalc, nx0, long_pm1, lj1p, jerr)

                            lret = "Main_Int Geta_mod2_Int_array_PP ierr"

                        End If

                    Else

                        '  tx= 10

                        Geta_mod10_PP(long_d, lxd, long_xcalc, nx0, long_pm1, lj1p, jerr)

                    End If

                End If

                ' A positive jerr ends the loop; in the branches that convert text after the Geta
                ' call, it is the jerr from that conversion that is tested here.
                If (jerr > 0) Then
                    Exit Do
                End If

                Array_Int_Asci(long_xcalc, nx0, str_cA, jerr)
                If iswilson = 1 Then
                    ControlForm.Lmesg1.Text = "20"
                End If

                ' a2 = amax - xcalc; str_amin holds its text and is shown in Tper after the loop.
                Sub_Int_array(long_amax, lz6, long_xcalc, nx0, long_a2, lxa2, jerr)

                Array_Int_Asci(long_a2, lxa2, str_amin, jerr)


                ' jflag is set to 0 at the top and is not changed in this routine; a value of 1
                ' would send control to label 40.
                Select Case jflag

                    Case 0

                    Case 1
                        GoTo 40

                End Select


                ' Builds a trial factor pair from a2: n2 = (n+1-2*a2)/2, s = sqrt(n2*n2 - n), c =
                ' n2+s, n4 = n2-s and nn = c*n4. For n 15 and a2 4 this gives n2 4, then 16-15 =
                ' 1, s 1, c 5, n4 3 and nn 15.
                Add_Int_array(long_pm1, lj1p, ione, lone, long_c, lj3)
                Array_Int_Asci(long_c, lj3, str30, jerr)

                Mul_2_Int_array(long_a2, lxa2, long_n2, lx8)
                Array_Int_Asci(long_n2, lx8, str31, jerr)

                Sub_Int_array(long_c, lj3, long_n2, lx8, long_n2, lx8, jerr)
                Array_Int_Asci(long_n2, lx8, str31, jerr)

                Div_2_Int_array(long_n2, lx8, long_n2, lx8, long_rest, lj5)
                Array_Int_Asci(long_n2, lx8, str31, jerr)

                Mul_Int_array(long_n2, lx8, long_n2, lx8, long_n3, lx9)
                Array_Int_Asci(long_n3, lx9, str32, jerr)

                Sub_Int_array(long_n3, lx9, long_pm1, lj1p, long_n3, lx9, jerr)
                Array_Int_Asci(long_n3, lx9, str32, jerr)

                Sqr_Int_array(long_n3, lx9, long_n3, lx9, long_rest, lj5, jerr)


                ' Tracing is printed when itraces is 1, which is set to 0 at the top, or when the
                ' square root reported jerr 1.
                If itraces = 1 Or jerr = 1 Then
                    Print_Int_array("Main_Int sq root  p7 In" & str32 + " p7 out", long_n3, lx9)
                End If

                If itraces = 1 Then
                    Print_Int_array("Main_Int rest", long_rest, lj5)
                End If

                Array_Int_Asci(long_n3, lx9, str32, jerr)


                Add_Int_array(long_n2, lx8, long_n3, lx9, long_c, lj3)

                Array_Int_Asci(long_n3, lx9, str32, jerr)


                ' str29 and str33 hold c and n4 and are shown in Tp and Tq after the loop.
                Array_Int_Asci(long_c, lj3, str29, jerr)


                Sub_Int_array(long_n2, lx8, long_n3, lx9, long_n4, lx10, jerr)
                Array_Int_Asci(long_n4, lx10, str33, jerr)

                Mul_Int_array(long_c, lj3, long_n4, lx10, long_nn, lxn)

                Application.DoEvents()

                ' The loop ends when nn's lowest word equals n's, or when the pass count reaches
                ' TGetaLoop. If TGetaLoop is 0 or below, only the word match ends it, because
                ' iloop starts at 1.
                If long_nn(1) = long_pm1(1) Or (iloop = Val(ControlForm.TGetaLoop.Text)) Then


                    Exit Do

                End If

            Loop     '  iloop loop end

            ' A normal exit skips labels 40 and 45 and goes straight to reporting.
            GoTo 60

40:             Div_2_Int_array(long_a2, lxa2, long_x, lxx, long_amax, lz6)
            ' Label 40 halves a2 into long_x, with the remainder in long_amax's low word. An even
            ' a2 starts a chain that keeps halving the exponent while base^exponent mod n is 1, at
            ' most three times. An odd exponent at any step goes to 45 (type T3), and a result of
            ' 1 after every halving gives type T1?.
            If long_amax(1) = 0 Then

                Array_Int_Asci(long_a2, lxa2, str13, jerr)

                x2 = "T11"

                y = long_x(1)


                ' The base is a one-word array holding x4, and y keeps long_x's low word.
                long_p0a(1) = x4
                lp0a = 1
                str29 = ""
                str33 = ""
                str12 = ""

                long_x(1) = y


                lp2a = 0
                Modular_exp_Int_array(long_p0a, lp0a, long_x, lxx, long_pm1, lj1p, long_p2a, lp2a, j10, jerr)


                Array_Int_Asci(long_p2a, lp2a, str12, jerr)

                If jerr <= 0 Then
                    sx = Val(str12)

                    If sx = 1 Then
                        Array_Int_Asci(long_x, lxx, str13, jerr)
                        Div_2_Int_array(long_x, lxx, long_a2, lxa2, long_amax, lz6)

                        If long_amax(1) = 1 Then
                            GoTo 45
                        End If

                        Modular_exp_Int_array(long_p0a, lp0a, long_a2, lxa2, long_pm1, lj1p, long_p2a, lp2a, j10, jerr)

                        Array_Int_Asci(long_p2a, lp2a, str12, jerr)

                        If jerr > 0 Then
                            GoTo 45
                        End If

                        sx = Val(str12)
                        If sx = 1 Then
                            Array_Int_Asci(long_a2, lxa2, str13, jerr)
                            Div_2_Int_array(long_a2, lxa2, long_x, lxx, long_amax, lz6)

                            If long_amax(1) = 1 Then
                                GoTo 45
                            End If

                            Modular_exp_Int_array(long_p0a, lp0a, long_x, lxx, long_pm1, lj1p, long_p2a, lp2a, j10, jerr)

                            Array_Int_Asci(long_p2a, lp2a, str12, jerr)

                            If jerr > 0 Then
                                GoTo 45
                            End If

                            sx = Val(str12)
                            If sx = 1 Then
                                Array_Int_Asci(long_x, lxx, str13, jerr)
                                Div_2_Int_array(long_x, lxx, long_a2, lxa2, long_amax, lz6)

                                If long_amax(1) = 1 Then
                                    GoTo 45
                                End If

                                Modular_exp_Int_array(long_p0a, lp0a, long_a2, lxa2, long_pm1, lj1p, long_p2a, lp2a, j10, jerr)

                                Array_Int_Asci(long_p2a, lp2a, str12, jerr)

                                If jerr > 0 Then
                                    GoTo 45
                                End If

                                sx = Val(str12)
                                If sx = 1 Then
                                    x2 = "T1?"

                                    GoTo 60
                                End If
                            End If
                        End If
                    End If
                    ' y is the last power that was not 1; y+1 and y-1 are formed by changing only
                    ' the low word. If y*y is 1 mod n, then n divides (y-1)(y+1). A GCD with n
                    ' other than y+1 gives p in str29 and GCD(y-1, n) gives q in str33, tagged T1;
                    ' otherwise the tag is T4.
                    sx = long_p2a(1)

                    long_p2a(1) = sx + 1
                    GCD_Int_array(long_p2a, lp2a, long_pm1, lj1p, long_n4, lx10, j10, jerr)
                    ' A positive jerr from GCD jumps to label 50 at the end of Main_Int, skipping
                    ' this run's report, the remaining runs and the button restore after the For
                    ' loop.
                    If jerr > 0 Then
                        GoTo 50
                    End If

                    Array_Int_Asci(long_n4, lx10, str29, jerr)


                    If long_n4(1) <> long_p2a(1) And jerr = 0 Then         ' y and p are co-prime

                        x2 = "T1"

                        long_p2a(1) = sx - 1
                        GCD_Int_array(long_p2a, lp2a, long_pm1, lj1p, long_n4, lx10, j10, jerr)

                        Array_Int_Asci(long_n4, lx10, str33, jerr)

                        GoTo 60

                    Else

                        x2 = "T4"



                        GoTo 60
                    End If

                End If
            End If
45:             x2 = "T3"
60:
            ' Label 60 gathers the result: the tag in x2, y, p and q go into lret, and TType shows
            ' the pass count.
            lret = lret + "  " + str13 + " "
            lret = lret + "type " + x2
            lret = lret + " y " + str12 + " p " + str29 + " q " + str33


            ControlForm.TType.Text = "T" & LTrim(Str(iloop))
            etime = DateAndTime.Timer - lstartp
            ' DateAndTime.Timer counts seconds since midnight, so a negative difference means
            ' midnight passed, and a day's 86400 seconds is added.
            If (etime < 0) Then
                etime = etime + 60.0 * 60.0 * 24.0
            End If
            lret = lret + " Dtime" + Str(etime)
            ControlForm.Tper.Text = str_amin
            ControlForm.Tamin.Text = str_cA

            ControlForm.Tp.Text = str29
            ControlForm.Tq.Text = str33

            ' ------------------------------------

            If (etime < ardim) Then
                ' Runs shorter than ardim seconds are shown in milliseconds and longer ones in
                ' whole seconds; e.g. 0.25 s gives 250 msec.
                idelay = etime * 1000
                ControlForm.Lsec.Text = "msec"
            Else

                idelay = etime
                ControlForm.Lsec.Text = "sec"
            End If

            s5 = Str(idelay)

            lret = lret + s5 + " " + ControlForm.Lsec.Text
            Application.DoEvents()


            ' update graphics
            MonitorForm.Monitor()


            ' lsumtime adds every run in milliseconds, whatever unit was shown for it.
            lsumtime = lsumtime + etime * 1000
            ' In Visual Basic, / divides as floating point, so this is the mean time in
            ' milliseconds over the runs so far, shown in the last run's unit. Example: 30 and
            ' 50 give 40.
            s5 = Str(lsumtime / iiloop)
            ' When the last run took ardim seconds or longer, the mean is divided by 1000 to match
            ' the sec label.
            If (etime >= ardim) Then s5 = Str(lsumtime / iiloop / 1000)
            ControlForm.TDtime.Text = s5


        Next


        ' The Start button hidden at the start of each run is shown again only after all runs
        ' finish.
        ControlForm.ButtonStart.Visible = True
        ControlForm.ButtonEnd.Text = "End"


50:

    End Sub


End Module
