' Acts as the control panel for the Module1 routines: it loads preset digit strings into Tpm1,
' Tpm2 and related boxes, copies panel settings into shared variables such as stopreq, digl, pow,
' trace_pp, npreq and iacalc, and then calls routines such as Main_Int, Processor and Test1. On
' load it places MonitorForm to its right, calls MainPP, shows the integer and floating-point
' limits found by TestIpower and TestFPpower, and runs three rounds of the array multiply and
' divide routines. Start clears stopreq and calls Main_Int, and ButtonEnd, relabelled "Stop", sets
' stopreq to 1. Str_Enter records which box has focus, so only edits made while Tpm1 or Tpm2 has
' focus set TTprime to "1".
Imports VB2022_FindPrim_QC.Module1
Public Class ControlForm
    ''' <summary>
    ''' Name of the box that last received focus ("Tpm1", "Tpm2" or "Ttest"); the Tpm1 and Tpm2
    ''' TextChanged handlers compare against it.
    ''' </summary>
    Public Str_Enter As String
    Public Str_MouseClick As String
    Public lcnt As String
    ''' <summary>
    ''' Untyped holder for the TDtest step, read again on each Ttest click.
    ''' </summary>
    Public dtest

    ''' <summary>
    ''' The button's caption acts as its state: "End" terminates the process at once, while "Stop"
    ''' (set by ButtonStart) shows Start again, restores the "End" caption and sets stopreq to 1.
    ''' ButtonStart resets stopreq to 0.
    ''' </summary>
    Private Sub ButtonEnd_Click(sender As Object, e As EventArgs) Handles ButtonEnd.Click
        If ButtonEnd.Text = "End" Then
            End 'End the Application
        Else
            ButtonStart.Visible = True
            ButtonEnd.Text = "End"
            stopreq = 1
        End If

    End Sub
    Private Sub ButtonTest_Click(sender As Object, e As EventArgs) Handles ButtonTest.Click
        Dim sin1 As String = Tin1.Text
        Dim sout1 As String = ""                  'output Calc's sign 
        Dim lleasum As Integer                             'length
        Dim sin2 As String = Tin2.Text
        Dim sout2 As String = ""                  'output Calc's sign 

        ' Tin1 and Tin2 go in, and after the call sout1 and sout2 are copied to Tout1 and Tout2.
        Test1(sin1, sin2, sout1, sout2, lleasum)
        Tout1.Text = sout1
        Tout2.Text = sout2
        Return
    End Sub

    Private Sub ButtonStart_Click(sender As Object, e As EventArgs) Handles ButtonStart.Click

        ' Relabelling to "Stop" makes the next ButtonEnd click set stopreq instead of ending the
        ' process.
        ButtonEnd.Text = "Stop"
        stopreq = 0
        Main_Int()
    End Sub

    Private Sub ControlForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The arrays are sized by ardim, but only element 1 is seeded before the calls below, and
        ' the counts i, j, kk, l and k start at 1.
        Dim ia1(ardim) As Long
        Dim ia2(ardim) As Long
        Dim ic(ardim) As Long
        Dim id(ardim) As Long
        Dim ix(ardim) As Long
        Tpm1.Text = 3347831
        Tpm2.Text = 3674609
        Tpm1.Text = "33478079"
        Tpm2.Text = "36746063"
        Me.Visible = True
        lcnt = Tloopcnt.Text

        ' MonitorForm is shown and aligned with this form's top edge, just past its right edge.
        ' DoEvents then lets both forms paint before MainPP runs.
        MonitorForm.Visible = True
        MonitorForm.Top = Me.Top
        MonitorForm.Left = Me.Left + Me.Width

        Application.DoEvents()

        MainPP()
        ' digl and pow taken here from Tdigl are overwritten by the test loop below, so after load
        ' digl is 9 and pow is 10^9 until Tdigl changes.
        trace_pp = Val(Ttracepp.Text)
        Lmesg1.Text = ""
        digl = Tdigl.Text
        pow = 10 ^ digl
        ione(1) = 1
        itwo(1) = 2
        lone = 1
        ltwo = 1

        Dim i, k, j, l, kk, jj, kloop As Integer
        Dim a1, a2, ac, ad, aa As String
        Dim istack As String = ""
        Dim irest As Long

        ' TestIpower stops at 2^62, so Tpower1 shows " 4611686018427387904", with Str adding a
        ' leading space for the sign.
        irest = TestIpower()
        Tpower1.Text = Str(irest)

        Dim Fpower As Object
        ' TestFPpower returns 2^53, the first power of two at which adding 1 to a Double no longer
        ' changes it. USINGX formats it with the pattern in sin.
        Fpower = TestFPpower()
        Dim sin As String = "#################"
        USINGX(Fpower, sin, istack)
        Tpower2.Text = istack
        '2^63-1=9223372036854775807
        '2^31-1 = 2147483647
        digl = 6
        ' From here digl and pow are local test settings: 6 and 10^6 before the loop, one digit
        ' more on each pass.
        pow = 10 ^ digl
        jj = 0

        a1 = ""
        a2 = ""
        ad = ""
        aa = ""
        ac = ""


        ' The second assignment replaces the first, so the seed is 111111.
        ia1(1) = 123456
        ia1(1) = 111111
        ia2(1) = ia1(1)
        ' Each pass appends a 1 to the seed, so passes 1 to 3 use 1111111, 11111111 and 111111111,
        ' with digl at 7, 8 and 9 to match each seed's digit count.
        For kloop = 1 To 3
            i = 1
            j = 1
            kk = 1
            l = 1
            k = 1

            digl = digl + 1
            pow = pow * 10
            ia1(1) = ia1(1) * 10 + 1
            ia2(1) = ia1(1)

            ' Each array is converted to text in a1, a2, ac, ad and aa, using its current count in
            ' i, j, kk, l or k.
            Array_Int_Asci(ia1, i, a1, jj)
            Array_Int_Asci(ia2, j, a2, jj)

            ' The seed is squared into ic, and ic is then divided by the seed, giving id and ix
            ' with counts in l and k.
            Mul_Int_array(ia1, i, ia2, j, ic, kk)
            Array_Int_Asci(ic, kk, ac, jj)

            Div_Int_array(ic, kk, ia1, i, id, l, ix, k, jj)
            Array_Int_Asci(id, l, ad, jj)
            Array_Int_Asci(ix, k, aa, jj)

        Next
        Exit Sub

    End Sub
    ''' <summary>
    ''' Cycles the caption: "Geta_mod2_PP" and "Geta_mod2_Int_Array" swap with each other,
    ''' "Geta_mod2_Int_Array_PP" moves to "Geta_mod2_Int_Array", and any other text stays unchanged.
    ''' </summary>
    Private Sub LMod2_Click(sender As Object, e As EventArgs) Handles LMod2.Click
        If LMod2.Text = "Geta_mod2_PP" Then
            LMod2.Text = "Geta_mod2_Int_Array"
        Else
            If LMod2.Text = "Geta_mod2_Int_Array_PP" Then
                LMod2.Text = "Geta_mod2_Int_Array"
            Else
                If LMod2.Text = "Geta_mod2_Int_Array" Then
                    LMod2.Text = "Geta_mod2_PP"
                End If
            End If
        End If
    End Sub

    Private Sub Lp_Click(sender As Object, e As EventArgs) Handles Lp.Click

    End Sub

    ''' <summary>
    ''' Starts at 2^9 = 512 and doubles until a1 + 1 equals a1. For a Double this first happens at
    ''' 2^53 = 9007199254740992, because 2^53 + 1 rounds back to 2^53, while 2^52 + 1 is still
    ''' exact.
    ''' </summary>
    Function TestFPpower()
        Dim i As Integer
        Dim j As Integer = 0

        i = 9
        Dim a1 = 2 ^ i
        Do
            i = i + 1
            a1 = a1 * 2
        Loop Until a1 = a1 + 1

        TestFPpower = a1
    End Function


    ''' <summary>
    ''' Starts at 2^9 in a Long and doubles while counting i from 9. Adding 1 always changes a Long,
    ''' so the loop ends when i reaches 62 and returns 2^62, which fits in a Long. The error handler
    ''' jumps to L0 and returns the last value if an overflow is raised.
    ''' </summary>
    Function TestIpower()
        Dim i As Integer
        Dim j As Integer = 0

        i = 9
        Dim a1 As Long = 2 ^ i
        On Error GoTo L0
        Do
            i = i + 1
            a1 = a1 * 2
        Loop Until a1 = a1 + 1 Or i = 62
L0:
        TestIpower = a1
    End Function

    ''' <summary>
    ''' Only a positive Val takes effect: "12" gives digl 12 and pow 10^12, while "0", "" or letters
    ''' leave both unchanged.
    ''' </summary>
    Private Sub Tdigl_TextChanged(sender As Object, e As EventArgs) Handles Tdigl.TextChanged
        If Val(Tdigl.Text) > 0 Then
            digl = Tdigl.Text
            pow = 10 ^ digl
        End If

    End Sub

    ''' <summary>
    ''' Each click flips the sign of the step, for example "1" to "-1", which makes Ttest move
    ''' backwards through its presets.
    ''' </summary>
    Private Sub TDtest_Click(sender As Object, e As EventArgs) Handles TDtest.Click
        Dim itdtest As Integer = Val(TDtest.Text)
        itdtest = itdtest * -1
        TDtest.Text = Str(itdtest)
        Exit Sub
    End Sub
    Private Sub TDtime_TextChanged(sender As Object, e As EventArgs) Handles TDtime.TextChanged

    End Sub

    Private Sub Tin2_TextChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub Tin1_TextChanged(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Each MonitorForm size is the loop count times its load percentage. For example, Tloopcnt
    ''' 10000 with TBload2 at 25 gives 2500. The values read are whatever the TBload boxes hold when
    ''' Tloopcnt changes.
    ''' </summary>
    Private Sub Tloopcnt_TextChanged(sender As Object, e As EventArgs) Handles Tloopcnt.TextChanged
        MonitorForm.TBasize1.Text = (Val(Tloopcnt.Text) * Val(MonitorForm.TBload1.Text)) / 100
        MonitorForm.TBasize2.Text = (Val(Tloopcnt.Text) * Val(MonitorForm.TBload2.Text)) / 100
        MonitorForm.TBasize3.Text = (Val(Tloopcnt.Text) * Val(MonitorForm.TBload3.Text)) / 100
        MonitorForm.TBasize4.Text = (Val(Tloopcnt.Text) * Val(MonitorForm.TBload4.Text)) / 100
    End Sub

    Private Sub TNproc_TextChanged(sender As Object, e As EventArgs) Handles TNproc.TextChanged

    End Sub

    ''' <summary>
    ''' Cycles 1, 2, 3, 4 and wraps back to 1; empty or non-numeric text counts as 0 and becomes 1.
    ''' npreq is set before Processor is called.
    ''' </summary>
    Private Sub TNproc_Click(sender As Object, e As EventArgs) Handles TNproc.Click
        Dim inproc As Integer = Val(TNproc.Text)
        inproc = inproc + 1
        If inproc > 4 Then
            inproc = 1
        End If
        TNproc.Text = LTrim(Str(inproc))
        npreq = inproc
        Processor()
    End Sub

    Private Sub TNproc_TabIndexChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub Tout1_TextChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub Tout2_TextChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub Tpm1_Enter(sender As Object, e As EventArgs) Handles Tpm1.Enter
        Str_Enter = "Tpm1"
    End Sub


    Private Sub Tpm1_MouseClick(sender As Object, e As MouseEventArgs)
        Str_MouseClick = "Tpm1"
    End Sub

    ''' <summary>
    ''' Only edits made while Tpm1 has focus set TTprime to "1", so presets written from a Ttest
    ''' click, when Str_Enter is "Ttest", leave it alone.
    ''' </summary>
    Private Sub Tpm1_TextChanged(sender As Object, e As EventArgs) Handles Tpm1.TextChanged
        If Str_Enter = "Tpm1" Then
            TTprime.Text = "1"
        End If
    End Sub

    Private Sub Tpm2_Enter(sender As Object, e As EventArgs) Handles Tpm2.Enter
        Str_Enter = "Tpm2"

    End Sub

    Private Sub Tpm2_TextChanged(sender As Object, e As EventArgs) Handles Tpm2.TextChanged
        If Str_Enter = "Tpm2" Then
            TTprime.Text = "1"
        End If

    End Sub

    ''' <summary>
    ''' The text is read and advanced but not written back, so this handler does not fire itself.
    ''' Typing "3" picks case 4, and 10 or more wraps to case 1.
    ''' </summary>
    Private Sub Tpmtest_TextChanged(sender As Object, e As EventArgs) Handles Tpmtest.TextChanged
        Dim itpmtest As Integer = Val(Tpmtest.Text)
        itpmtest = itpmtest + 1
        If itpmtest > 10 Then
            itpmtest = 1
        End If
        Select Case itpmtest
            Case 1
                Tpm1.Text = 3674617
                Tpm2.Text = 13347833
            Case 2
                Tpm1.Text = 3347843
                Tpm2.Text = 3674639
            Case 3
                Tpm1.Text = 15538213
                Tpm2.Text = 16860433

            Case 4
                Tpm1.Text = 63478117
                Tpm2.Text = 66746083
            Case 5
                Tpm1.Text = 136746133
                Tpm2.Text = 133478123
            Case 6
                Tpm1.Text = 36746137
                Tpm2.Text = 133478123
            Case 7
                Tpm1.Text = 36746137
                Tpm2.Text = 9478123
            ' Every assignment here fires the Tpm TextChanged handlers, but only the last pair,
            ' 36746137 and 85478221, stays in the boxes.
            Case 8
                Tpm1.Text = 36746137
                Tpm2.Text = 10478161

                Tpm1.Text = 36746137
                Tpm2.Text = 15478171

                Tpm1.Text = 36746137
                Tpm2.Text = 35478197

                Tpm1.Text = 36746137
                Tpm2.Text = 65478221

                Tpm1.Text = 36746137
                Tpm2.Text = 85478221

            Case 9
                Tpm1.Text = 36746137
                Tpm2.Text = 105478221
            Case 10
                Tpm1.Text = 36746137
                Tpm2.Text = 125478253
        End Select
        Exit Sub
    End Sub

    Private Sub Ttest_TextChanged(sender As Object, e As EventArgs) Handles Ttest.TextChanged
    End Sub
    ''' <summary>
    ''' The next preset is the current Ttest value plus the TDtest step. Results above 8 wrap to 0
    ''' and below -6 to -1, so the stored value stays in -6..8. For example, "8" with step 1 becomes
    ''' 0, and "-6" with step -1 becomes -1.
    ''' </summary>
    Private Sub Ttest_Click(sender As Object, e As EventArgs) Handles Ttest.Click
        Dim itest As Integer = Val(Ttest.Text)
        dtest = Val(TDtest.Text)
        itest = itest + dtest
        If itest > 8 Then
            itest = 0
        End If
        If itest < -6 Then
            itest = -1
        End If

        Ttest.Text = Str(itest)
        ' TTprime is reset before the presets are written. With focus on Ttest, those writes do
        ' not set it back to "1".
        TTprime.Text = "0"
        Select Case itest
            Case 0
                Tpm1.Text = "33478079"
                Tpm2.Text = "36746063"
                Tacalc.Text = "38041"
                ' Changing Tloopcnt recomputes the MonitorForm sizes at once, using the TBload1
                ' value from before it is set to 100 below.
                Tloopcnt.Text = "10000"
                Ta0.Text = "0"
                MonitorForm.TBload1.Text = 100
            Case 1
                Tpm1.Text = "334780717"
                Tpm2.Text = "367460449"
                Tacalc.Text = "380405"
                Tloopcnt.Text = "100000"
                Ta0.Text = "0"
                MonitorForm.TBload1.Text = 100
            Case 2
                Tpm1.Text = "3347807173"
                Tpm2.Text = "3674604371"
                Tnn.Text = "12301866871170953183"
                Tacalc.Text = "3804046"
                Tloopcnt.Text = "100000"
                MonitorForm.TBload1.Text = 100
            Case 3
                Tpm1.Text = "33478071761"
                Tpm2.Text = "36746043727"
                Tnn.Text = "1230186688825349893247"
                Tacalc.Text = "38040455"
                Tloopcnt.Text = "1000000"
                MonitorForm.TBload1.Text = 100
            Case 4
                Tpm1.Text = "334780716989"
                Tpm2.Text = "367460436671"
                Tnn.Text = "123018668453808408303619"
                Tacalc.Text = "380404547"
                Tloopcnt.Text = "1000000"
                MonitorForm.TBload1.Text = 100

            Case 5
                Tpm1.Text = "3347807169919"
                Tpm2.Text = "3674604366743"
                Tnn.Text = "12301866845597881993603817"
                Tacalc.Text = "3804045461"
                Tloopcnt.Text = "10000000"
                Ta0.Text = "3804045450"
                Ta0.Text = "0"
                MonitorForm.TBload1.Text = 100

            Case 6
                Tpm1.Text = "33478071698993"
                Tpm2.Text = "36746043666811"
                Tnn.Text = "1230186684531826302376221323"
                Tacalc.Text = "38040454592"
                Tloopcnt.Text = "100000000"
                Ta0.Text = "38040454584"
                Ta0.Text = "0"
                MonitorForm.TBload1.Text = 100


            Case 7
                Tpm1.Text = "334780716989911"
                Tpm2.Text = "367460436668101"
                Tnn.Text = "123018668453172635462872529011"
                Tacalc.Text = "380404545915"
                Tloopcnt.Text = "100000000"

                ' Of the repeated Ta0 assignments, only the final "0" remains.
                Tstop.Text = "52424584213408915799818872402"
                Ta0.Text = "380404545900"
                Ta0.Text = "300000000000"
                Ta0.Text = "380000000000"
                Ta0.Text = "380400000000"
                Ta0.Text = "380404000000"
                Ta0.Text = "0"
                MonitorForm.TBload1.Text = 100

            Case 8
                Tpm1.Text = "334780716989903"
                Tpm2.Text = "367460436668111"
                Tloopcnt.Text = "100000000"
                Ta0.Text = "0"

            Case -1
                Tpm1.Text = 3
                Tpm2.Text = 73

            Case -2
                Tpm1.Text = 211
                Tpm2.Text = 8191

                Tpm1.Text = 211
                Tpm2.Text = 15121

            Case -3
                Tpm1.Text = 367
                Tpm2.Text = 4271

                Tpm1.Text = 367
                Tpm2.Text = 13177

            Case -4
                Tpm1.Text = 569
                Tpm2.Text = 5113

                Tpm1.Text = 569

            Case -5
                Tpm1.Text = 907
                Tpm2.Text = 18121
            Case -6
                Tpm1.Text = 1511
                Tpm2.Text = 13591

                Tpm1.Text = 1511
                Tpm2.Text = 18121

                Tpm1.Text = 1721
                Tpm2.Text = 49451

                Tpm1.Text = 1721
                Tpm2.Text = 54721

                Tpm1.Text = 1721
                Tpm2.Text = 55381

                Tpm1.Text = 1931
                Tpm2.Text = 30881

                Tpm1.Text = 1931
                Tpm2.Text = 49559

                Tpm1.Text = 5003
                Tpm2.Text = 120049

            Case 10
                Tpm1.Text = "133478089"
                Tpm2.Text = "136746047"

            Case 11
                Tpm1.Text = "1334780717"
                Tpm2.Text = "1367460439"
            Case 12
                Tpm1.Text = "13347807191"
                Tpm2.Text = "13674604367"
            Case 13
                Tpm1.Text = "133478071703"
                Tpm2.Text = "1367460436739"
            Case 14
                Tpm1.Text = "1334780716989"
                Tpm2.Text = "1367460436667"
            Case 15
                Tpm1.Text = "13347807169901"
                Tpm2.Text = "13674604366691"
            Case 16
                Tpm1.Text = "133478071699003"
                Tpm2.Text = "136746043666853"

            Case 21
                Tpm1.Text = "3450000017"
                Tpm2.Text = "3565758503"

            Case 22
                Tpm1.Text = "3347807173"
                Tpm2.Text = "3674604371"

            Case 23
                Tpm1.Text = "3300000001"
                Tpm2.Text = "3727838447"
            Case 24
                Tpm1.Text = "3200000087"
                Tpm2.Text = "3844333357"

            Case 25
                Tpm1.Text = "3000000019"
                Tpm2.Text = "4100622271"
            Case 26
                Tpm1.Text = "2000000011"
                Tpm2.Text = "6150933427"
            Case 27
                Tpm1.Text = "1500000001"
                Tpm2.Text = "8201244581"
            Case 28
                Tpm1.Text = "1000000007"
                Tpm2.Text = "12301866785"

            Case 100
                Tpm1.Text = "33478071698956898786044169848212690817704794983713768568912431388982883793878002287614711652531743087737814467999489"
                Tpm2.Text = "36746043666799590428244633799627952632279158164343087642676032283815739666511279233373417143396810270092798736308917"
                TN_upd.Text = "1"
            Case Else
                Tpm1.Text = "334780716989910"
                Tpm2.Text = "367460436668100"
                Ttest.Text = "7"

        End Select
        ' Cases that leave Tacalc unchanged, such as 8 and the negative cases, pass on whatever
        ' value Tacalc held before.
        iacalc = Val(Tacalc.Text)
        Processor()

        Exit Sub


    End Sub

    Private Sub Ttest_Enter(sender As Object, e As EventArgs) Handles Ttest.Enter
        Str_Enter = "Ttest"

    End Sub
    Private Sub Ttest_MouseClick(sender As Object, e As MouseEventArgs)
        Str_MouseClick = "Ttest"

    End Sub

    Private Sub Ttestpriem_TextChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub TTprime_TextChanged(sender As Object, e As EventArgs) Handles TTprime.TextChanged

    End Sub

    Private Sub Ttracepp_TextChanged(sender As Object, e As EventArgs) Handles Ttracepp.TextChanged
        ' Val turns non-numeric text into 0, so an empty box gives trace_pp 0.
        trace_pp = Val(Ttracepp.Text)
        Exit Sub
    End Sub

    Private Sub Tx_Click(sender As Object, e As EventArgs) Handles Tx.Click
        ' Text is compared as a number, so text such as " 2" also counts as 2 and switches to 10,
        ' while any other numeric text switches to "2".
        If (Tx.Text = 2) Then
            Tx.Text = 10
        Else
            Tx.Text = "2"
        End If
    End Sub

    Private Sub Tx_TextChanged(sender As Object, e As EventArgs)

    End Sub
End Class
