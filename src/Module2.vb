''' <summary>
''' Module state is shared between worker 1 on the calling thread and workers 2 to 4 on
''' BackgroundWorker threads, with no parameters passed between them. Arrays sized (npmax) are indexed
''' by worker number 1 to 4. Multi-word numbers live in arrays of up to 100 limbs, lowest limb at
''' index 1, with limb base pow.
''' </summary>
Module Module2
    ''' <summary>
    ''' Searches for an exponent k at which the residue of 2^k modulo a multi-limb modulus n equals
    ''' a target residue xval, with one variant using powers of 10, by splitting the exponents into
    ''' slices that up to four workers scan in parallel. MainPP reads the worker count, sub-block
    ''' count and load shares from the forms, sizes each slice and starts the extra workers through
    ''' Assign; Maintenance and Processor recompute the sizes from stored values. A worker 1 routine
    ''' such as Geta_mod2_PP copies xval and n into the shared _pp fields, lays out the slice starts
    ''' in astr and scans its slice, while Geta_mod2_PP_2 to _4 scan theirs, each moving its slice
    ''' start on by totalsize every cycle. A worker that matches stores its exponent in its prn_end
    ''' and aa_pp slots, names itself in prn_endx and raises stopreq. Worker 1 then polls nnout and
    ''' state2 with DoEvents, cancels the others through Cancel and returns the smallest exponent
    ''' found.
    ''' </summary>
    Public np As Integer, npreq As Integer, updcycle As Integer, stopreq As Integer
    ''' <summary>
    ''' nnout holds each worker's latest exponent as text and is what worker 1 polls before it
    ''' finishes; state1 receives the start and cancel codes for each worker and state2 is where
    ''' worker 1 waits for FinishedSt and Endst. npl records the worker count each worker was
    ''' started with.
    ''' </summary>
    Public nnin(npmax) As Integer, nnout(npmax) As String, state1(npmax) As Integer, state2(npmax) As Integer, npl(npmax) As Integer
    ''' <summary>
    ''' Per-worker result slots: a worker writes its last exponent into element 1 of its own array,
    ''' element 2 as well in the multi-limb variants, and worker 1 copies the result from the slot
    ''' that prn_endx or prn_end names.
    ''' </summary>
    Public aa_pp1(ardim) As Long, aa_pp2(ardim) As Long, aa_pp3(ardim) As Long, aa_pp4(ardim) As Long
    ''' <summary>
    ''' n_pp and xval_pp are the shared copies of the modulus and the target residue that workers 2
    ''' to 4 read, because they get no parameters. prn_endx is 0 while no match is known and
    ''' otherwise the number of the worker that matched. N_upd0 keeps the sub-block count as typed,
    ''' so a typed 0 turns off the per-sub-block monitor refresh while N_upd itself is raised to 1.
    ''' </summary>
    Public n_pp(ardim) As Long, xval_pp(ardim) As Long, prn_endx As Long, N_upd As Integer,
        upd_p1 As Integer, N_upd0 As Integer
    ''' <summary>
    ''' loopcnt is the base slice length per worker and per cycle, rounded in MainPP to a multiple
    ''' of N_upd. totalsize is the sum of the requested workers' slice sizes and is how far each
    ''' worker's slice start moves between cycles.
    ''' </summary>
    Public loopcnt As Long, aa_pp As Long, totalsize As Long, CaTarget As Integer, OpTarget As Integer
    ''' <summary>
    ''' astr holds each worker's current slice start and asize its slice length; prn_end holds the
    ''' exponent each worker matched, 0 if none. xnpower(k) is 8 to the power k for k from 1 to 10,
    ''' so one multiplication by it equals 3k doublings.
    ''' </summary>
    Public xnstr(npmax) As Long, astr(npmax) As Long, asize(npmax) As Long, xnpower(10) As Long, pr_end(npmax) As Long, prn_end(npmax) As Long
    ''' <summary>
    ''' Bload holds the load percentages typed for each worker and totalload their sum over the
    ''' requested workers; a sum of exactly 400 leaves every slice at loopcnt instead of scaling it.
    ''' </summary>
    Public str_a(npmax) As String, totalload As Integer, Bload(npmax) As Long
    ''' <summary>
    ''' npmax fixes the worker count at four and sizes every per-worker array; cnt2_max bounds the
    ''' number of slice cycles each scan routine runs before it gives up.
    ''' </summary>
    Const npmax As Integer = 4, cnt2_max As Integer = 10000, ppp As Integer = 1
    ''' <summary>
    ''' These codes are stored in state1 and state2.
    ''' </summary>
    Public Const StartSt As Integer = 1
    Public Const ActiveSt As Integer = 2
    Public Const FinishedSt As Integer = 3
    Public Const CancelSt As Integer = 4
    Public Const Endst As Integer = 5
    ''' <summary>
    ''' laa_ppN are the limb counts of the matching aa_ppN slots, and ln_pp and lxval_pp the limb
    ''' counts of n_pp and xval_pp. trace_pp = 1 turns on trace = 1 in each scan routine.
    ''' </summary>
    Public trace_pp As Integer, laa_pp1 As Integer, laa_pp2 As Integer, laa_pp3 As Integer, laa_pp4 As Integer, ln_pp As Integer, lxval_pp As Integer

    ''' <summary>
    ''' Prepares a run from the form fields and must come before any scan routine, because N_upd,
    ''' asize and totalsize are set only here and in Maintenance. It starts the extra workers, then
    ''' sizes each slice from loopcnt and the load shares and shows the sizes on the monitor form.
    ''' </summary>
    Public Sub MainPP()
        MonitorForm.Visible = True
        Dim a As Integer
        ' np counts the workers already running; starting it at 1 lets Assign launch background
        ' workers for workers 2 up to npreq.
        np = 1
        ' Entries from 4 on are built from 4096, which is 8 to the fourth, so every entry k from 1
        ' to 10 equals 8^k, the largest being 8^10 = 2^30.
        xnpower(1) = 8
        xnpower(2) = 8 * 8
        xnpower(3) = 8 * 8 * 8
        xnpower(4) = 4096
        xnpower(5) = 8 * 4096
        xnpower(6) = 8 * 4096 * 8
        xnpower(7) = 8 * 4096 * 8 * 8
        xnpower(8) = 8 * 4096 * 8 * 8 * 8
        xnpower(9) = 8 * 4096 * 8 * 8 * 8 * 8
        xnpower(10) = 8 * 4096 * 8 * 8 * 8 * 8 * 8
        MonitorForm.TNproc.Text = ControlForm.TNproc.Text
        MonitorForm.Ttest.Text = ControlForm.Ttest.Text
        ' Val gives 0 for text that does not begin with a number, so an empty worker count field
        ' requests no workers and leaves every sum below at 0.
        npreq = Val(MonitorForm.TNproc.Text)
        N_upd = Val(ControlForm.TN_upd.Text)
        N_upd0 = N_upd
        ' N_upd divides each slice into sub-blocks and is used as a divisor, so it is raised to 1;
        ' N_upd0 keeps the typed 0 so the scans can still tell that monitor refreshes were turned
        ' off.
        If N_upd = 0 Then N_upd = 1
        loopcnt = Val(ControlForm.Tloopcnt.Text)
        ' Rounds the slice length down to a whole number of sub-blocks, so an unscaled slice
        ' splits into N_upd equal parts; for example 1005 with N_upd = 10 becomes 1000, which is
        ' written back to the form.
        loopcnt = Int(loopcnt / N_upd) * N_upd
        ControlForm.Tloopcnt.Text = Str(loopcnt)
        MonitorForm.Tnp.Text = np
        ' Starts background workers for workers 2 up to npreq when more are requested than np says
        ' are running; np equals npreq afterwards.
        Assign(npreq)

        Application.DoEvents()

        ' Every slice starts at loopcnt and is scaled by its worker's load percentage only when
        ' the requested loads do not sum to 400.
        For a = 1 To npmax
            asize(a) = loopcnt
        Next a
        Bload(1) = Val(MonitorForm.TBload1.Text)
        Bload(2) = Val(MonitorForm.TBload2.Text)
        Bload(3) = Val(MonitorForm.TBload3.Text)
        Bload(4) = Val(MonitorForm.TBload4.Text)
        totalload = 0
        If npreq > 0 Then
            For a = 1 To npreq
                totalload = totalload + Bload(a)
            Next a
        End If
        ' Each slice is scaled by its percentage: with loopcnt = 1000 and a load of 50 the slice
        ' becomes 500 exponents. Val returns a Double, so the scaled size is rounded when stored
        ' in the Long array.
        If totalload <> 400 Then
            asize(1) = Val(MonitorForm.TBload1.Text) / 100 * asize(1)
            asize(2) = Val(MonitorForm.TBload2.Text) / 100 * asize(2)
            asize(3) = Val(MonitorForm.TBload3.Text) / 100 * asize(3)
            asize(4) = Val(MonitorForm.TBload4.Text) / 100 * asize(4)
        End If
        MonitorForm.TBasize1.Text = Str(asize(1))
        MonitorForm.TBasize2.Text = Str(asize(2))
        MonitorForm.TBasize3.Text = Str(asize(3))
        MonitorForm.TBasize4.Text = Str(asize(4))
        ' totalsize sums only the requested workers and is the stride by which each slice start
        ' advances per cycle; with four slices of 1000 a worker scans 1000 exponents out of every
        ' 4000.
        totalsize = 0
        If npreq > 0 Then
            For a = 1 To npreq
                totalsize = totalsize + asize(a)
            Next a
        End If
        ' totalload is summed again here because Maintenance tests this stored value before it
        ' recomputes its own.
        totalload = 0
        If npreq > 0 Then
            For a = 1 To npreq
                totalload = totalload + Bload(a)
            Next a
        End If
        ' Clears the progress text before any scan; the scan routines reset nnout again when they
        ' start.
        nnout(1) = ""
        nnout(2) = ""
        nnout(3) = ""
        nnout(4) = "0"
    End Sub
    ''' <summary>
    ''' Recomputes the slice sizes from the stored Bload values without rereading the form. The 400
    ''' test uses totalload as left by the previous MainPP or Maintenance call, and only afterwards
    ''' is totalload summed again, so a change of loads that moves the sum to or from 400 changes
    ''' whether scaling applies one call later.
    ''' </summary>
    Public Sub Maintenance()

        Dim a As Integer
        For a = 1 To npmax
            asize(a) = loopcnt
        Next a
        If totalload <> 400 Then
            ' Bload is a Long, but the / operator divides in floating point, so the product is
            ' rounded when it is stored in asize.
            asize(1) = Bload(1) / 100 * asize(1)
            asize(2) = Bload(2) / 100 * asize(2)
            asize(3) = Bload(3) / 100 * asize(3)
            asize(4) = Bload(4) / 100 * asize(4)
        End If
        totalsize = 0
        If npreq > 0 Then
            For a = 1 To npreq
                totalsize = totalsize + asize(a)
            Next a
        End If
        totalload = 0
        If npreq > 0 Then
            For a = 1 To npreq
                totalload = totalload + Bload(a)
            Next a
        End If
    End Sub
    ''' <summary>
    ''' Finds which worker's slice holds iacalc in the current layout and shows that worker's number
    ''' in TCaTarget. iacalc is reduced modulo totalsize and compared with the running sums of the
    ''' slice sizes: a remainder up to asize(1), or 0, picks worker 1, the next asize(2) values
    ''' worker 2, and so on.
    ''' </summary>
    Public Sub Processor()
        Dim a As String
        Dim b As String
        ' Both totals are summed afresh over the requested workers, so the choice matches the
        ' current asize and Bload even if they changed since MainPP.
        totalsize = 0
        For i As Integer = 1 To npreq
            totalsize = totalsize + asize(i)
        Next i
        totalload = 0
        For i As Integer = 1 To npreq
            totalload = totalload + Bload(i)
        Next i
        ' Nothing is shown when iacalc is 0. Example: four slices of 100 give totalsize 400, and
        ' iacalc = 950 leaves 150, which is above 100 but not above 200, so worker 2 is chosen.
        If iacalc <> 0 Then
            a = iacalc Mod totalsize
            If a > asize(1) + asize(2) + asize(3) Then
                b = 4
            ElseIf a > asize(1) + asize(2) Then
                b = 3
            ElseIf a > asize(1) Then
                b = 2
            Else
                b = 1
            End If
            MonitorForm.TCaTarget.Text = Str(b)
        End If
    End Sub

    ''' <summary>
    ''' Worker 1's scan. It copies xval and n to the shared fields, lays out the slice starts from
    ''' str_amin, reseeds the residue at each cycle start and then doubles it modulo n once per
    ''' exponent until it equals xval, passes iacalc, sees stopreq after a cycle or runs out of
    ''' cycles. It then waits for the other workers, cancels them and returns in aa the smallest
    ''' exponent any worker matched, 0 when none did, with ierr set to stopreq.
    ''' </summary>
    Public Sub Geta_mod2_PP(xval() As Long, lxval As Integer, aa() As Long, ByRef laa As Integer,
                            n() As Long, ln As Integer, str_amin As String, ByRef str_xn As String, ByRef ierr As Integer)
        ' Finds multiplicative order of xval(1)**2 mod first ln elements of n 
        '     xn(i) = xn(i-1)*xval(2) + xval(1)
        ' works up by factors of pow to finf the multiplicative order
        Dim e As Integer, ib As Integer, i As Integer, jb As Integer, ilast As Integer
        Dim xnm1(ardim) As Long, b(ardim) As Long, c(ardim) As Long
        Dim trace As Integer
        trace = 0
        If trace_pp = 1 Then trace = 1
        Dim lb As Integer
        Dim xm1_Asci As String, n_Asci As String, c_Asci As String, cb_Asci As String
        xm1_Asci = "" : n_Asci = "" : cb_Asci = "" : c_Asci = ""
        Dim i1 As Long, i1m1 As Long, i1m2 As Long
        Dim jcnts As Integer, nstart As Long, nstr As Long, stnew As Long, ymin As Long
        Dim iatgt As Integer
        Dim alp As Long, iaccy As Long
        iatgt = 0

        ControlForm.Twait.Text = "0"
        OpTarget = Val(MonitorForm.TOpTarget.Text)
        alp = 0
        ' stopreq and prn_endx are the shared stop signals for every worker; clearing them first
        ' keeps a value left by an earlier run from ending this one.
        stopreq = 0
        prn_endx = 0
        If e = 1 Then ControlForm.Lmesg1.Text = "30"
        ' The target and modulus are copied from index 0 up, so element 0 travels with them to the
        ' _pp copies that workers 2 to 4 read.
        For i1 = 0 To lxval
            xval_pp(i1) = xval(i1)
        Next i1
        For i1 = 0 To ln
            n_pp(i1) = n(i1)
        Next i1
        ln_pp = ln
        lxval_pp = lxval
        e = 0
        prn_end(1) = 0
        updcycle = 0
        ' All four slots are cleared, not only the requested ones, so a prn_end left from an
        ' earlier run cannot win the minimum taken at the end.
        For i1 = 1 To npmax
            pr_end(i1) = 0
            prn_end(i1) = 0
            nnout(i1) = ""
        Next i1
        Array_Int_Asci(xval_pp, lxval_pp, xm1_Asci, ierr)
        Array_Int_Asci(n, ln, n_Asci, ierr)
        If np = 0 Then np = 1
        ' Slices are laid out back to back: in the first cycle worker k covers the exponents after
        ' astr(k) up to astr(k) + asize(k). With str_amin = 0 and slices of 1000, astr becomes 0,
        ' 1000, 2000 and 3000.
        astr(1) = Val(str_amin)
        astr(2) = astr(1) + asize(1)
        astr(3) = astr(2) + asize(2)
        astr(4) = astr(3) + asize(3)
        ' Only the first np workers are marked as starting; worker 1 then marks itself active in
        ' state2 and clears its own state1.
        For i1 = 1 To np
            state1(i1) = StartSt
            state2(i1) = 0
        Next i1
        state2(1) = ActiveSt
        state1(1) = 0

        MonitorForm.TBstate11.Text = Str(state1(1))
        ' A sub-block is nstart steps and a cycle N_upd sub-blocks, so a cycle tests nstart *
        ' N_upd exponents, which is asize(1) when the slice divides evenly by N_upd.
        nstart = Int(asize(1) / N_upd)
        xnm1(1) = 2
        jb = 1
        jcnts = Len(str_xn)
        Asci_Int_array(str_xn, jcnts, xnm1, jb, ierr)
        nstr = Val(str_amin)
        ' Three nested loops: i1m1 counts cycles, i1m2 the N_upd sub-blocks of a cycle, after each
        ' of which the stop tests and the message queue are serviced, and i1 the nstart exponents
        ' within a sub-block.
        For i1m1 = 1 To cnt2_max
            updcycle = i1m1
            i1m2 = 0
            Do
                i1m2 = i1m2 + 1
                upd_p1 = i1m2
                ' The monitor is refreshed once per sub-block unless the typed sub-block count was
                ' 0; DoEvents keeps the forms responsive while this loop holds the calling thread.
                If N_upd0 > 0 Then MonitorForm.Monitor()
                Application.DoEvents()
                i1 = 0
                Do
                    i1 = i1 + 1
                    ' The first step of each cycle jumps to a new slice: from the second cycle
                    ' astr(1) moves past the other workers' slices by totalsize, and the residue
                    ' is recomputed for exponent astr(1) + 1 by Modular_2_exp_Int_array instead of
                    ' being carried over. Example: astr(1) = 0 and totalsize = 4000 make cycle 2
                    ' start at exponent 4001.
                    If i1 = 1 And i1m2 = 1 Then
                        If i1m1 > 1 Then
                            stnew = astr(1) + totalsize
                            astr(1) = stnew
                        End If
                        nstr = astr(1)
                        nnout(1) = Str(nstr)
                        nstr = nstr + 1
                        c(1) = nstr
                        ib = 1
                        Modular_2_exp_Int_array(c, ib, n_pp, ln_pp, xnm1, jb, e, ierr)
                        If trace = 1 Or ierr = 1 Then
                            Array_Int_Asci(xnm1, jb, str_xn, ierr)
                            c_Asci = Str(nstr)
                        End If
                    Else
                        ' Every other step moves to the next exponent by doubling; the trace text
                        ' is built when trace is 2 or the exponent lies within two of iacalc.
                        nstr = nstr + 1
                        lb = 0
                        If trace = 2 Or (nstr > iacalc - 3 And nstr < iacalc + 3) Then Array_Int_Asci(xnm1, jb, str_xn, ierr)
                        ' Limbs are doubled from the low end up, and lb carries 1 into the next
                        ' limb when a doubled limb reaches pow. A carry out of the top limb adds a
                        ' new limb of value 1, so jb grows by at most one per step.
                        For i = 1 To jb
                            xnm1(i) = lb + xnm1(i) * 2
                            lb = 0
                            If (xnm1(i) >= pow) Then
                                xnm1(i) = xnm1(i) - pow
                                lb = 1
                            End If
                        Next i
                        If lb = 1 Then
                            jb = jb + 1
                            xnm1(jb) = 1
                        End If
                    End If
                    ' The residue needs reducing only when it has n's limb count and
                    ' Test_Int_array_Simple returns a positive e, or when it has more limbs than
                    ' n; e is reused for the comparison with n and then with xval.
                    e = 0
                    If (jb = ln) Then e = Test_Int_array_Simple(xnm1, jb, n, ln)
                    If trace = 2 Or (nstr > iacalc - 3 And nstr < iacalc + 3) Then
                        iaccy = iacalc - nstr
                        Array_Int_Asci(xnm1, jb, str_xn, ierr)
                    End If
                    ' As long as the residue entering a step is below n, the doubled value is
                    ' below 2n, so one subtraction of n brings it back into range. Borrows come
                    ' from the next limb up, and ilast keeps the highest non-zero limb, which
                    ' becomes the new length.
                    If ((e > 0) Or jb > ln) Then
                        If trace = 2 Then
                            Array_Int_Asci(n, ln, n_Asci, ierr)
                            Array_Int_Asci(xnm1, jb, str_xn, ierr)
                        End If
                        For i = 1 To jb
                            If xnm1(i) >= n(i) Then
                                b(i) = xnm1(i) - n(i)
                            Else
                                xnm1(i + 1) = xnm1(i + 1) - 1
                                b(i) = pow + xnm1(i) - n(i)
                            End If
                            If (b(i) > 0) Then ilast = i
                        Next i
                        For i = 1 To jb
                            xnm1(i) = b(i)
                        Next i
                        jb = ilast
                        If trace = 2 Then Array_Int_Asci(xnm1, jb, str_xn, ierr)
                    End If

                    ' A match needs equal limb counts first, so the full comparison with xval runs
                    ' only when jb equals lxval; e = 0 from it is taken as equality and ends the
                    ' scan at L1.
                    If jb = lxval Then
                        e = Test_Int_array_Simple_trace(xnm1, jb, xval, lxval, 1)
                        If e = 0 Then
                            iaccy = iacalc - nstr
                            If trace = 1 Then
                                Array_Int_Asci(xnm1, jb, str_xn, ierr)
                                Array_Int_Asci(xval, lxval, xm1_Asci, ierr)
                                c_Asci = Str(nstr)
                            End If
                        End If
                        If e = 0 Then GoTo L1
                    End If
                Loop Until i1 = nstart
                ' After each sub-block the scan gives up once the exponent has reached iacalc,
                ' which makes iacalc the upper bound of worker 1's search.
                If nstr >= iacalc Then GoTo L1
            Loop Until i1m2 = N_upd
            ' stopreq is read only once per full cycle, so after another worker signals, worker 1
            ' still finishes the cycle it is in.
            If stopreq = 1 Then GoTo L2
        Next i1m1

L1:
        ' A match records this worker's exponent in prn_end(1), names worker 1 in prn_endx and
        ' raises stopreq so workers 2 to 4 stop after their current cycle; reaching iacalc without
        ' a match raises stopreq alone. Arriving at L2 because another worker raised stopreq skips
        ' both.
        If e = 0 Then
            stopreq = 1
            prn_end(1) = nstr
            prn_endx = 1
        ElseIf nstr >= iacalc Then
            stopreq = 1
        End If
L2:
        MonitorForm.Monitor()
        ' aa_pp1 receives the last exponent reached whether or not it matched; only prn_end marks
        ' a real match.
        aa_pp1(1) = nstr
        laa_pp1 = 1
        If nstr >= pow Then
            c(2) = Int(nstr / pow)
            c(1) = nstr - c(2) * pow
            ib = 2
            Array_Int_Asci(c, ib, cb_Asci, ierr)
        End If
        nnout(1) = Str(nstr)

        ' First wait: each requested worker must have posted a positive exponent in nnout or a
        ' match in prn_end before worker 1 marks itself finished; worker 1's own nnout was filled
        ' just above.
        For i = 1 To npreq
L3WAIT:
            Application.DoEvents()
            If Not (Val(nnout(i)) > 0 Or prn_end(i) > 0) Then GoTo L3WAIT
        Next i
        ' Second wait: each requested worker's state2 must reach FinishedSt or Endst; worker 1 set
        ' its own entry just before, so it passes at once.
        state2(1) = FinishedSt
        MonitorForm.Monitor()
        For i = 1 To npreq
L5WAIT:
            Application.DoEvents()
            If Not (state2(i) = FinishedSt Or state2(i) = Endst) Then GoTo L5WAIT
        Next i
        ' Cancel(1) writes CancelSt into state1 of every running worker when more than one is
        ' running, then sets np to 1 and marks worker 1 with Endst in state2.
        If iatgt = 0 Then
            Cancel(1)
        Else
            If npreq > 1 Then
                For i = 2 To npreq
                    state1(i) = CancelSt
                Next i
            End If
            state2(1) = Endst
        End If
        MonitorForm.Tnp.Text = 1
        ' Third wait: each requested worker must reach Endst in state2 before prn_end is read for
        ' the result.
        For i = 1 To npreq
L7WAIT:
            Application.DoEvents()
            If state2(i) <> Endst Then GoTo L7WAIT
        Next i
        nstr = 0
        ymin = 0
        If prn_end(1) > 0 Then nstr = aa_pp1(1)
        If prn_end(2) > 0 Then nstr = aa_pp2(1)
        If prn_end(3) > 0 Then nstr = aa_pp3(1)
        If prn_end(4) > 0 Then nstr = aa_pp4(1)
        ' The result is the smallest positive prn_end over all four workers, since slices are
        ' scanned in parallel and a later slice can match sooner. Example: prn_end = 0, 5321, 0,
        ' 4187 gives 4187; if all are 0 the result stays 0.
        nstr = 0
        ymin = 0
        If prn_end(1) > 0 Then nstr = prn_end(1)
        If prn_end(2) > 0 Then
            ymin = prn_end(2)
            If nstr = 0 Then
                nstr = ymin
            ElseIf ymin < nstr Then
                nstr = ymin
            End If
        End If
        If prn_end(3) > 0 Then
            ymin = prn_end(3)
            If nstr = 0 Then
                nstr = ymin
            ElseIf ymin < nstr Then
                nstr = ymin
            End If
        End If
        If prn_end(4) > 0 Then
            ymin = prn_end(4)
            If nstr = 0 Then
                nstr = ymin
            ElseIf ymin < nstr Then
                nstr = ymin
            End If
        End If
        ' Results of pow or more are split into two limbs, low limb first; for instance with a
        ' limb base of 1000, 4187 would become aa(1) = 187 and aa(2) = 4.
        aa(1) = nstr
        laa = 1
        c_Asci = Str(nstr)
        If aa(1) >= pow Then
            aa(2) = Int(nstr / pow)
            aa(1) = nstr - aa(2) * pow
            laa = 2
            Array_Int_Asci(aa, laa, c_Asci, ierr)
        End If
        ' aa and laa are finally rebuilt by Asci_Int_array from the text in c_Asci, so their
        ' layout follows that routine.
        Asci_Int_array(c_Asci, Len(c_Asci), aa, laa, ierr)
        MonitorForm.Monitor()
        ' ierr ends as stopreq: 1 when any worker matched or worker 1 reached iacalc, 0 when the
        ' cycles ran out with no stop signal.
        ierr = stopreq
    End Sub

    ''' <summary>
    ''' Worker 1's scan from exponent 1 with the residue seeded as 2, which merges several doublings
    ''' into one multiplication while the residue is short. Each cycle after the first reseeds from
    ''' an exponent advanced by np*loopcnt; on a match it marks every pr_end and prn_endx = 1. It
    ''' finishes by waiting for FinishedSt in state1 and copies the result from the slot named by
    ''' prn_endx.
    ''' </summary>
    Public Sub Geta_mod2_PP_old(xval() As Long, lxval As Integer, aa() As Long, ByRef laa As Integer, n() As Long, ln As Integer, ByRef ierr As Integer)
        ' Finds multiplicative order of xval(1)**2 mod first ln elements of n 
        '     xn(i) = xn(i-1)*xval(2) + xval(1)
        ' works up by factors of pow to finf the multiplicative order
        Dim lxn As Integer, lc As Integer, ndif As Integer
        Dim e As Integer, emod As Integer, i As Integer, iatgt As Integer, lb As Integer
        Dim xnm1(ardim) As Long, b(ardim) As Long, c(ardim) As Long
        Dim trace As Integer, it As Integer, i1m2 As Integer
        Dim xm1_Asci As String, sdif As String
        trace = 0
        If trace_pp = 1 Then trace = 1
        Dim i1 As Long, jcnts As Long, nstart As Long
        xm1_Asci = "" : sdif = ""

        For i1 = 0 To lxval
            xval_pp(i1) = xval(i1)
        Next i1
        For i1 = 0 To ln
            n_pp(i1) = n(i1)
        Next i1
        ln_pp = ln
        lxval_pp = lxval
        emod = 0
        prn_endx = 0
        For i1 = 1 To npmax
            pr_end(i1) = 0
            nnout(i1) = "0"
        Next i1
        If trace = 1 Then Array_Int_Asci(xval_pp, lxval_pp, sdif, ierr)
        If trace = 1 Then Print_Int_array("Geta_mod2_PP Start " & Str(emod) & " xval ", xval, lxval)
        If trace = 1 Then Print_Int_array("Geta_mod2_PP Start " & Str(emod) & " n ", n, ln)
        If np = 0 Then np = 1
        ' Slices are laid out from exponent 1 here; there is no start parameter.
        astr(1) = 1
        astr(2) = astr(1) + asize(1)
        astr(3) = astr(2) + asize(2)
        astr(4) = astr(3) + asize(3)
        For i1 = 1 To np
            state1(i1) = StartSt
            state2(i1) = 0
        Next i1
        state1(1) = ActiveSt
        nstart = Int(asize(1) / N_upd)
        MonitorForm.TBstate11.Text = Str(state1(1))
        ' Exponent 1 has residue 2, and the first step of the first cycle only compares that
        ' residue with xval, without doubling.
        xnm1(1) = 2
        lxn = 1
        jcnts = 1
        lc = 1
        For it = 1 To cnt2_max
            For i1m2 = 1 To N_upd
                upd_p1 = i1m2
                nnout(1) = CStr(jcnts)
                If N_upd0 > 0 Then MonitorForm.Monitor()
                Application.DoEvents()
                i1 = 0
                Do
                    i1 = i1 + 1
                    If i1 = 1 And i1m2 = 1 Then
                        ' From the second cycle the exponent in c(1), starting at 0, grows by
                        ' np*loopcnt each time and the residue is reseeded from it.
                        If it > 1 Then
                            c(1) = c(1) + np * loopcnt
                            jcnts = c(1)
                            Modular_2_exp_Int_array(c, lc, n_pp, ln_pp, xnm1, lxn, emod, ierr)
                        End If
                    Else
                        jcnts = jcnts + 1
                        lb = 0
                        ' While the residue has at least two limbs fewer than xval, neither it nor
                        ' the doublings skipped can equal xval, so several doublings are merged
                        ' into one multiplication by 8^ndif. ndif is capped at 8 to stay inside
                        ' the filled part of xnpower.
                        ndif = lxval - lxn - 1
                        If ndif > 8 Then ndif = 8
                        If trace = 1 And lxn < 6 Then Array_Int_Asci(xnm1, lxn, xm1_Asci, ierr)
                        ' Example: lxval = 5 and lxn = 2 give ndif = 2, so the residue is
                        ' multiplied by xnpower(2) = 64, six doublings at once, and jcnts and i1
                        ' move by 1 + 5 = 6 in all. Carries can exceed 1 here, so each is found by
                        ' dividing by pow.
                        Select Case ndif
                            Case Is > 1
                                For i = 1 To lxn
                                    xnm1(i) = lb + xnm1(i) * xnpower(ndif)
                                    lb = Int(xnm1(i) / pow)
                                    xnm1(i) = xnm1(i) - lb * pow
                                    ' A negative limb ends the whole application at once through
                                    ' End.
                                    If xnm1(i) < 0 Then End
                                Next i
                                jcnts = jcnts + ndif * 3 - 1
                                i1 = i1 + ndif * 3 - 1
                                If lb > 0 Then
                                    lxn = lxn + 1
                                    xnm1(lxn) = lb
                                End If
                            ' ndif = 1 takes three doublings through one multiplication by 8, so
                            ' both counters move by 3 in all.
                            Case 1
                                For i = 1 To lxn
                                    xnm1(i) = lb + xnm1(i) * 8
                                    lb = Int(xnm1(i) / pow)
                                    xnm1(i) = xnm1(i) - lb * pow
                                    If xnm1(i) < 0 Then End
                                Next i
                                jcnts = jcnts + 2
                                i1 = i1 + 2
                                If lb > 0 Then
                                    lxn = lxn + 1
                                    xnm1(lxn) = lb
                                End If
                            ' An ndif of 0 or below means the residue is close to xval's length,
                            ' so only a single doubling is taken and its carry is 0 or 1.
                            Case Is < 1
                                For i = 1 To lxn
                                    xnm1(i) = lb + xnm1(i) * 2
                                    lb = Int(xnm1(i) / pow)
                                    xnm1(i) = xnm1(i) - lb * pow
                                    If xnm1(i) < 0 Then End
                                Next i
                                If lb = 1 Then
                                    lxn = lxn + 1
                                    xnm1(lxn) = 1
                                End If
                        End Select
                        ' Reduction subtracts n repeatedly while the residue keeps n's limb count
                        ' and still tests above it, so a multiplied residue that overshoots n by
                        ' more than one multiple is still brought down.
                        Do
                            Application.DoEvents()
                            e = 0
                            If (lxn = ln) Then e = Test_Int_array_Simple(xnm1, lxn, n, ln)
                            If trace = 1 And lxn < 5 Then Array_Int_Asci(xnm1, lxn, xm1_Asci, ierr)
                            If Not ((e > 0) Or lxn > ln) Then Exit Do
                            If trace = 1 And lxn < 5 Then Array_Int_Asci(n, ln, xm1_Asci, ierr)
                            For i = 1 To lxn
                                If xnm1(i) >= n(i) Then
                                    b(i) = xnm1(i) - n(i)
                                Else
                                    xnm1(i + 1) = xnm1(i + 1) - 1
                                    b(i) = pow + xnm1(i) - n(i)
                                End If
                                If (b(i) > 0) Then iatgt = i
                            Next i
                            For i = 1 To lxn
                                xnm1(i) = b(i)
                            Next i
                            lxn = iatgt
                        Loop While lxn = ln
                    End If

                    ' A match is tested only when limb counts agree; the scan also leaves for L0
                    ' as soon as prn_endx shows that some worker has matched.
                    If lxn = lxval Then
                        e = Test_Int_array_Simple(xnm1, lxn, xval, lxval)
                        If trace = 1 AndAlso (jcnts > iacalc - 3 And jcnts < iacalc + 3 Or i1 < 3 Or i1 > loopcnt - 3) Then
                            Array_Int_Asci(xnm1, lxn, xm1_Asci, ierr)
                        End If
                        If e = 0 Then GoTo L0
                    End If
                    If prn_endx > 0 Then GoTo L0
                Loop While i1 < nstart
            Next i1m2
        Next it
L0:
        nnout(1) = CStr(jcnts)

        ' On a match every pr_end is marked, worker 1 is named in prn_endx and jcnts is stored in
        ' aa_pp1.
        If e = 0 Then
            For i1 = 1 To np
                pr_end(i1) = 1
            Next i1
            prn_endx = 1
            aa_pp1(1) = jcnts
            laa_pp1 = 1
        End If
        ' Worker 1 then waits until every running worker has written FinishedSt into state1, marks
        ' itself Endst and copies the result from the slot of the worker named by prn_endx.
        state1(1) = FinishedSt

        For i1 = 1 To np
L1WAIT:
            Application.DoEvents()
            If state1(i1) <> FinishedSt Then GoTo L1WAIT
        Next i1

        state1(1) = Endst
        If prn_endx = 1 Then aa(1) = aa_pp1(1)
        If prn_endx = 2 Then aa(1) = aa_pp2(1)
        If prn_endx = 3 Then aa(1) = aa_pp3(1)
        If prn_endx = 4 Then aa(1) = aa_pp4(1)
        ' A result of pow or more is split into two limbs; laa is written only in that case, so a
        ' one-limb result leaves laa as the caller passed it.
        If aa(1) >= pow Then
            jcnts = aa(1)
            aa(2) = Int(jcnts / pow)
            aa(1) = jcnts - aa(2) * pow
            laa = 2
        End If
    End Sub

    ''' <summary>
    ''' Worker 1's scan with two paths chosen by stoptest. The first follows Geta_mod2_PP but stops
    ''' 10 past iacalc, can trace the exponents around the Tacalc value, and after its slice waits
    ''' until a match is known, stopreq is raised or every other worker has finished. The second
    ''' starts at exponent 1, reseeds by np*loopcnt per cycle and waits only on state2. Both return
    ''' the exponent from the slot named by prn_endx with ierr = stopreq.
    ''' </summary>
    Public Sub Geta_mod2_PP_old1(xval() As Long, lxval As Integer, aa() As Long, ByRef laa As Integer, n() As Long, ln As Integer,
                                 str_amin As String, ByRef str_xn As String, ByRef ierr As Integer)
        ' Finds multiplicative order of xval(1)**2 mod first ln elements of n 
        '     xn(i) = xn(i-1)*xval(2) + xval(1)
        ' works up by factors of pow to finf the multiplicative order
        Dim e As Integer, emod As Integer, ib As Integer, i As Integer, jb As Integer, iatgt As Integer
        Dim xnm1(ardim) As Long, b(ardim) As Long, c(ardim) As Long
        Dim trace As Integer
        trace = 0
        If trace_pp = 1 Then trace = 1
        Dim lb As Integer
        Dim xm1_Asci As String, n_Asci As String, c_Asci As String, lc_Asci As String
        Dim i1 As Long, i1m1 As Long, i1m2 As Long
        Dim jcnts As Integer, nstart As Long, nstr As Long, stnew As Long
        Dim stoptest As Integer = 0

        ControlForm.Twait.Text = "0"
        OpTarget = Val(MonitorForm.TOpTarget.Text)
        Dim alp As Long = 0
        xm1_Asci = "" : n_Asci = "" : c_Asci = "" : lc_Asci = ""
        For i1 = 0 To lxval
            xval_pp(i1) = xval(i1)
        Next i1
        For i1 = 0 To ln
            n_pp(i1) = n(i1)
        Next i1
        ln_pp = ln
        lxval_pp = lxval
        emod = 0
        prn_endx = 0
        updcycle = 0
        For i1 = 1 To npmax
            pr_end(i1) = 0
            nnout(i1) = ""
        Next i1
        Array_Int_Asci(xval_pp, lxval_pp, xm1_Asci, ierr)
        Array_Int_Asci(n, ln, n_Asci, ierr)
        If trace = 1 Then Print_Int_array("Geta_mod2_PP Start " & Str(emod) & " xval " & xm1_Asci, xval, lxval)
        If trace = 1 Then Print_Int_array("Geta_mod2_PP Start " & Str(emod) & " n " & n_Asci, n, ln)
        If np = 0 Then np = 1
        astr(1) = Val(str_amin)
        astr(2) = astr(1) + asize(1)
        astr(3) = astr(2) + asize(2)
        astr(4) = astr(3) + asize(3)
        For i1 = 1 To np
            state1(i1) = StartSt
            state2(i1) = 0
        Next i1

        If stoptest = 0 Then
            state2(1) = ActiveSt
            state1(1) = 0
            MonitorForm.TBstate11.Text = Str(state1(1))

            nstart = Int(asize(1) / N_upd)
            xnm1(1) = 2
            jb = 1
            jcnts = Len(str_xn)
            Asci_Int_array(str_xn, jcnts, xnm1, jb, ierr)

            nstr = Val(str_amin)
            For i1m1 = 1 To cnt2_max
                updcycle = i1m1
                For i1m2 = 1 To N_upd
                    upd_p1 = i1m2
                    If N_upd0 > 0 Then MonitorForm.Monitor()
                    Application.DoEvents()
                    i1 = 0
                    Do
                        i1 = i1 + 1
                        If i1 = 1 And i1m2 = 1 Then
                            If i1m1 > 1 Then
                                stnew = astr(1) + totalsize
                                astr(1) = stnew
                            End If
                            nstr = astr(1)
                            nnout(1) = CStr(nstr)
                            nstr = nstr + 1
                            c(1) = nstr
                            ib = 1
                            Modular_2_exp_Int_array(c, ib, n_pp, ln_pp, xnm1, jb, emod, ierr)
                            If trace >= 0 Or ierr = 1 Then
                                Array_Int_Asci(xnm1, jb, str_xn, ierr)
                                c_Asci = Str(nstr)
                            End If
                        Else
                            nstr = nstr + 1
                            ' With OpTarget = 1, tracing turns on at Tacalc - 4 and off at Tacalc
                            ' + 2, so trace = 1 covers the six exponents from Tacalc - 4 to Tacalc
                            ' + 1.
                            If OpTarget = 1 Then
                                If nstr = Val(ControlForm.Tacalc.Text) - 4 Then
                                    trace = 1
                                End If
                                If nstr = Val(ControlForm.Tacalc.Text) + 2 Then
                                    trace = 0
                                End If
                            End If
                            lb = 0
                            If trace = 2 Then Array_Int_Asci(xnm1, jb, str_xn, ierr)
                            For i = 1 To jb
                                xnm1(i) = lb + xnm1(i) * 2
                                lb = 0
                                If (xnm1(i) >= pow) Then
                                    xnm1(i) = xnm1(i) - pow
                                    lb = 1
                                End If
                            Next i
                            If lb = 1 Then
                                jb = jb + 1
                                xnm1(jb) = 1
                            End If
                        End If
                        e = 0
                        If (jb = ln) Then
                            e = Test_Int_array_Simple(xnm1, jb, n, ln)
                        End If
                        If trace = 2 Then Array_Int_Asci(xnm1, jb, str_xn, ierr)
                        If ((e > 0) Or jb > ln) Then
                            If trace = 1 Then
                                Array_Int_Asci(n, ln, n_Asci, ierr)
                                Array_Int_Asci(xnm1, jb, str_xn, ierr)
                            End If
                            For i = 1 To jb
                                If xnm1(i) >= n(i) Then
                                    b(i) = xnm1(i) - n(i)
                                Else
                                    xnm1(i + 1) = xnm1(i + 1) - 1
                                    b(i) = pow + xnm1(i) - n(i)
                                End If
                                If (b(i) > 0) Then iatgt = i
                            Next i
                            For i = 1 To jb
                                xnm1(i) = b(i)
                            Next i
                            jb = iatgt
                            If trace = 2 Then Array_Int_Asci(xnm1, jb, str_xn, ierr)
                        End If

                        ' The exit to L0 on stopreq happens only on steps whose residue has xval's
                        ' limb count, while prn_endx is checked on every step.
                        If jb = lxval Then
                            e = Test_Int_array_Simple(xnm1, jb, xval, lxval)
                            If e = 0 Or trace = 1 Then
                                Array_Int_Asci(xnm1, jb, str_xn, ierr)
                                Array_Int_Asci(xval, lxval, xm1_Asci, ierr)
                                c_Asci = Str(nstr)
                            End If
                            If e = 0 Or stopreq = 1 Then GoTo L0
                        End If
                        If prn_endx > 0 Then GoTo L1
                    Loop Until i1 = nstart
                    ' After each sub-block worker 1 stops once its exponent passes iacalc + 10.
                    If nstr > iacalc + 10 Then GoTo L1
                Next i1m2
            Next i1m1
L0:
            If e = 0 Then prn_endx = 1
L1:
            aa_pp1(1) = nstr
            laa_pp1 = 1
            If nstr >= pow Then
                c(2) = Int(nstr / pow)
                c(1) = nstr - c(2) * pow
                ib = 2
                Array_Int_Asci(c, ib, lc_Asci, ierr)
            End If
            nnout(1) = CStr(nstr)
' The wait counts its passes in alp: every hundredth pass writes the count to Twait and every
' tenth refreshes the monitor.
L382WAIT:
            Application.DoEvents()
            alp = alp + 1

            If alp Mod 100 = 0 Then
                ControlForm.Twait.Text = Str(alp)
            End If
            If alp Mod 10 = 0 Then
                MonitorForm.Monitor()
            End If
            If ((prn_endx > 0) Or stopreq = 1) Then GoTo L383
            ' With no result and no stop, the wait also ends once every other worker has
            ' finished its own scan.
            For i1 = 2 To npreq
                If state2(i1) <> FinishedSt Then GoTo L382WAIT
            Next i1
L383:
            ' After the wait every requested worker must reach FinishedSt, then Cancel(1) ends the
            ' others and worker 1 waits for each to reach Endst before reading the slot named by
            ' prn_endx; with prn_endx = 0 the result is worker 1's own last exponent.
            state2(1) = FinishedSt
            For i1 = 1 To npreq
L2WAIT:
                Application.DoEvents()
                If state2(i1) <> FinishedSt Then GoTo L2WAIT
            Next i1
            Cancel(1)
            MonitorForm.Tnp.Text = 1
            For i1 = 1 To npreq
L4WAIT:
                Application.DoEvents()
                If state2(i1) <> Endst Then GoTo L4WAIT
            Next i1
            If prn_endx = 1 Then nstr = aa_pp1(1)
            If prn_endx = 2 Then nstr = aa_pp2(1)
            If prn_endx = 3 Then nstr = aa_pp3(1)
            If prn_endx = 4 Then nstr = aa_pp4(1)
            aa(1) = nstr
            c_Asci = Str(nstr)
            If aa(1) >= pow Then
                aa(2) = Int(nstr / pow)
                aa(1) = nstr - aa(2) * pow
                laa = 2
                Array_Int_Asci(aa, laa, c_Asci, ierr)
            End If
            MonitorForm.Monitor()
            ierr = stopreq
        Else
            ' This path scans from exponent 1 with residue 2 and reseeds each later cycle from
            ' nstr advanced by np*loopcnt, splitting the exponent into two limbs once it reaches
            ' pow before the reseed.
            state2(1) = ActiveSt
            state1(1) = 0

            MonitorForm.TBstate11.Text = Str(state1(1))

            nstart = Int(asize(1) / N_upd)
            xnm1(1) = 2
            jb = 1
            nstr = 1
            For i1m1 = 1 To cnt2_max
                updcycle = i1m1
                For i1m2 = 1 To N_upd
                    upd_p1 = i1m2
                    nnout(1) = CStr(nstr)
                    If N_upd0 > 0 Then MonitorForm.Monitor()
                    Application.DoEvents()
                    i1 = 0
                    Do
                        i1 = i1 + 1
                        If i1 = 1 And i1m2 = 1 Then
                            If i1m1 > 1 Then
                                nstr = nstr + np * loopcnt
                            End If
                            c_Asci = Str(nstr)
                            nnout(1) = CStr(nstr)
                            c(1) = nstr
                            ib = 1
                            If nstr >= pow Then
                                c(2) = Int(nstr / pow)
                                c(1) = nstr - c(2) * pow
                                ib = 2
                                Array_Int_Asci(c, ib, lc_Asci, ierr)
                            End If
                            Modular_2_exp_Int_array(c, ib, n_pp, ln_pp, xnm1, jb, emod, ierr)
                            If trace >= 0 Or ierr = 1 Then
                                Array_Int_Asci(xnm1, jb, str_xn, ierr)
                            End If
                            ' At a cycle start the reseeded residue is compared with xval only
                            ' when their limb counts agree; otherwise the step goes straight to
                            ' the prn_endx check at L7.
                            If jb <> lxval Then GoTo L7
                            e = Test_Int_array_Simple(xnm1, jb, xval, lxval)
                            If trace = 2 AndAlso (nstr > iacalc - 3 And nstr < iacalc + 3 Or i1 < 3 Or i1 > loopcnt - 3) Then
                                Array_Int_Asci(xnm1, jb, str_xn, ierr)
                            End If
                        Else
                            nstr = nstr + 1
                            If OpTarget = 1 Then
                                If nstr = Val(ControlForm.Tacalc.Text) - 4 Then
                                    trace = 1
                                End If
                                If nstr = Val(ControlForm.Tacalc.Text) + 2 Then
                                    trace = 0
                                End If
                            End If
                            lb = 0
                            If trace = 2 Then Array_Int_Asci(xnm1, jb, str_xn, ierr)
                            For i = 1 To jb
                                xnm1(i) = lb + xnm1(i) * 2
                                lb = 0
                                If (xnm1(i) >= pow) Then
                                    xnm1(i) = xnm1(i) - pow
                                    lb = 1
                                End If
                            Next i
                            If lb = 1 Then
                                jb = jb + 1
                                xnm1(jb) = 1
                            End If
                            e = 0
                            If (jb = ln) Then
                                e = Test_Int_array_Simple(xnm1, jb, n, ln)
                            End If
                        End If
                        If trace = 1 Or e = 0 Then Array_Int_Asci(xnm1, jb, str_xn, ierr)
                        If e = 0 Or stopreq = 1 Then GoTo L377
L7:
                        If prn_endx > 0 Then GoTo L381
                    Loop While i1 < nstart
                Next i1m2
            Next i1m1
' Reached on e = 0 or a raised stopreq, L377 marks every pr_end, names worker 1 in prn_endx and
' stores the exponent in aa_pp1; L381 is reached directly when prn_endx already showed a match.
L377:
            For i1 = 1 To np
                pr_end(i1) = 1
            Next i1
            prn_endx = 1
            aa_pp1(1) = nstr
L381:
            nnout(1) = CStr(nstr)

            ' Worker 1 waits for each running worker's state2 to reach FinishedSt, then takes the
            ' result from the slot named by prn_endx.
            state2(1) = FinishedSt
            For i1 = 1 To np
L10WAIT:
                Application.DoEvents()
                If state2(i1) <> FinishedSt Then GoTo L10WAIT
            Next i1
            If prn_endx = 1 Then nstr = aa_pp1(1)
            If prn_endx = 2 Then nstr = aa_pp2(1)
            If prn_endx = 3 Then nstr = aa_pp3(1)
            If prn_endx = 4 Then nstr = aa_pp4(1)
            aa(1) = nstr
            If aa(1) >= pow Then
                nstr = aa(1)
                aa(2) = Int(nstr / pow)
                aa(1) = nstr - aa(2) * pow
                laa = 2
            End If
            MonitorForm.Monitor()
            ierr = stopreq
        End If
    End Sub

    ''' <summary>
    ''' Worker 1's scan for powers of 10: the residue starts at 1, is multiplied by 10 with
    ''' Mul_C_Int_array at each step and reduced by Mod_Simple_Int_array, until it equals xval. Each
    ''' cycle after the first reseeds from an exponent advanced by np*loopcnt with
    ''' Modular_10_exp_Int_array. It signals a match through prn_end(1) rather than prn_endx, waits
    ''' on state1 and returns in aa the exponent from the slot that prn_end marks.
    ''' </summary>
    Public Sub Geta_mod10_PP(xval() As Long, lxval As Integer, aa() As Long, ByRef laa As Integer, n() As Long,
                             ln As Integer, ByRef ierr As Integer)
        ' Finds multiplicative order of xval(1)**2 mod first ln elements of n 
        '     xn(i) = xn(i-1)*xval(2) + xval(1)
        ' works up by factors of pow to finf the multiplicative order
        Dim lc As Integer, lenb As Integer
        Dim xm1_mod10(ardim) As Long, cnb(ardim) As Long, enb(ardim) As Long
        Dim jxn As Integer, e As Integer, i As Integer
        Dim trace As Integer, it As Integer, i1m2 As Integer
        Dim xm1_Asci As String, sdif As String, c_Asci As String
        trace = 0
        If trace_pp = 1 Then trace = 1
        Dim i1 As Long, jcnt As Long, nstart As Long
        xm1_Asci = "" : sdif = "" : c_Asci = ""

        For i1 = 0 To lxval
            xval_pp(i1) = xval(i1)
        Next i1
        For i1 = 0 To ln
            n_pp(i1) = n(i1)
        Next i1
        ln_pp = ln
        lxval_pp = lxval
        e = 0
        prn_endx = 0
        For i1 = 1 To npmax
            pr_end(i1) = 0
            prn_end(i1) = 0
            nnout(i1) = "0"
        Next i1
        If trace = 1 Then Array_Int_Asci(xval_pp, lxval_pp, sdif, ierr)
        If trace = 1 Then Print_Int_array("Geta_mod10_PP Start " & Str(e) & " xval ", xval, lxval)
        If trace = 1 Then Print_Int_array("Geta_mod10_PP Start " & Str(e) & " n ", n, ln)
        If np = 0 Then np = 1
        astr(1) = 1
        astr(2) = astr(1) + asize(1)
        astr(3) = astr(2) + asize(2)
        astr(4) = astr(3) + asize(3)
        For i1 = 1 To np
            state1(i1) = StartSt
            state2(i1) = 0
        Next i1
        state1(1) = ActiveSt

        nstart = Int(asize(1) / N_upd)
        MonitorForm.TBstate11.Text = Str(state1(1))
        xm1_mod10(1) = 1
        jxn = 1
        jcnt = 1
        lc = 1

        For it = 1 To cnt2_max
            For i1m2 = 1 To N_upd
                upd_p1 = i1m2
                nnout(1) = CStr(jcnt)
                If N_upd0 > 0 Then MonitorForm.Monitor()
                Application.DoEvents()
                i1 = 0
                Do
                    i1 = i1 + 1
                    If i1 = 1 And i1m2 = 1 Then
                        If it > 1 Then
                            cnb(1) = cnb(1) + np * loopcnt
                            jcnt = cnb(1)
                            Modular_10_exp_Int_array(cnb, lc, n_pp, ln_pp, xm1_mod10, jxn, e, ierr)
                        End If
                    Else
                        jcnt = jcnt + 1
                        Mul_C_Int_array(xm1_mod10, jxn, 10, xm1_mod10, jxn)
                    End If
                    ' Reduction runs whenever the residue has at least n's limb count, not only
                    ' after a comparison as in the doubling scans.
                    If jxn >= ln Then Mod_Simple_Int_array(xm1_mod10, jxn, n, ln, xm1_mod10, jxn)
                    If jxn = lxval Then ' Check Convergence one x one n
                        Dim etest As Integer = Test_Int_array_Simple(xm1_mod10, jxn, xval, lxval)
                        ' Near iacalc, on the first and last steps of a sub-block and for
                        ' exponents under 40, the residue for jcnt is recomputed into enb for
                        ' comparison in the trace. Because cnb and lc also hold the reseed
                        ' exponent, a traced step also moves the base used at the next cycle
                        ' start.
                        If trace = 1 AndAlso (jcnt > iacalc - 10 And jcnt < iacalc + 3 Or i1 < 3 Or i1 > loopcnt - 3 Or jcnt < 40) Then
                            Array_Int_Asci(xm1_mod10, jxn, xm1_Asci, ierr)
                            cnb(1) = jcnt
                            lc = 1
                            Modular_10_exp_Int_array(cnb, lc, n, ln, enb, lenb, e, ierr)
                            Array_Int_Asci(enb, lenb, c_Asci, ierr)
                        End If
                        If trace = 2 AndAlso jcnt > iacalc - 50 Then
                            Array_Int_Asci(xm1_mod10, jxn, xm1_Asci, ierr)
                            cnb(1) = jcnt
                            lc = 1
                            Modular_10_exp_Int_array(cnb, lc, n, ln, enb, lenb, e, ierr)
                            Array_Int_Asci(enb, lenb, c_Asci, ierr)
                        End If
                        ' A match or a raised stopreq ends the scan at L500, which marks
                        ' prn_end(1) and stores jcnt in aa_pp1 as worker 1's result.
                        If etest = 0 Or stopreq = 1 Then GoTo L500
                    End If
                    If prn_end(1) > 0 Then GoTo L501
                Loop While i1 < nstart
            Next i1m2
        Next it
L500:

        For i1 = 1 To np
            pr_end(i1) = 1
        Next i1
        prn_end(1) = 1
        aa_pp1(1) = jcnt
        laa_pp1 = 1
L501:
        nnout(1) = CStr(jcnt)
        ' Worker 1 waits until every running worker's state1 is FinishedSt before marking itself
        ' Endst and reading the result.
        state1(1) = FinishedSt
        For i = 1 To np
L312:
            Application.DoEvents()
            If state1(i) <> FinishedSt Then GoTo L312
        Next i
        state1(1) = Endst
        ' Slot k is read only when prn_end(k) equals k, so worker 1's slot is used when prn_end(1)
        ' = 1.
        If prn_end(1) = 1 Then aa(1) = aa_pp1(1)
        If prn_end(2) = 2 Then aa(1) = aa_pp2(1)
        If prn_end(3) = 3 Then aa(1) = aa_pp3(1)
        If prn_end(4) = 4 Then aa(1) = aa_pp4(1)
        If aa(1) >= pow Then
            jcnt = aa(1)
            aa(2) = Int(jcnt / pow)
            aa(1) = jcnt - aa(2) * pow
            laa = 2
        End If
    End Sub
    ''' <summary>
    ''' Worker 2's scan on its background thread, taking everything from module fields: target and
    ''' modulus from xval_pp and n_pp, its slice from astr(2) and asize(2), the sub-block count from
    ''' N_upd, so worker 1 must fill them first. It doubles the residue modulo n_pp per exponent as
    ''' worker 1 does. A match sets prn_end(2), prn_endx = 2 and stopreq; otherwise it stops only on
    ''' stopreq after a full cycle or after cnt2_max cycles, and it leaves its last exponent in
    ''' nnout(2) and aa_pp2(1).
    ''' </summary>
    Public Sub Geta_mod2_PP_2()
        ' Finds multiplicative order of xval(1)**2 mod first ln elements of n 
        '     xn(i) = xn(i-1)*xval(2) + xval(1)
        ' works up by factors of pow to finf the multiplicative order

        Dim lxn As Integer
        Dim e As Integer, emod As Integer, j As Integer, iatgt As Integer, lb As Integer, lc As Integer
        Dim xnm1(ardim) As Long, b(ardim) As Long, d(ardim) As Long
        Dim trace As Integer, ierr As Integer
        Dim xm1_Asci As String, xnm1_Asci As String, lc_Asci As String, cb_Asci As String
        trace = 0
        If trace_pp = 1 Then trace = 1
        Dim i As Long, jcnt As Long, it As Long, stnew As Long, xnstart As Long
        xnm1_Asci = "" : xm1_Asci = "" : lc_Asci = "" : cb_Asci = ""
        emod = 0
        If trace = 2 Then Array_Int_Asci(xval_pp, lxval_pp, xm1_Asci, ierr)
        If trace = 2 Then Print_Int_array("Geta_mod2_PP_2 Start " & Str(emod) & " xval ", xval_pp, lxval_pp)
        If trace = 2 Then Print_Int_array("Geta_mod2_PP_2 Start " & Str(emod) & " n ", n_pp, ln_pp)
        xnm1(1) = 2
        lxn = 1
        Dim abyxnpwr As Integer = xval_pp(1) Mod 2
        ' The first exponent tested in each cycle is astr(2) + 1, as for worker 1, so the slices
        ' meet without a gap or an overlap. From the second cycle on, astr(2) moves forward by
        ' totalsize to skip the other workers' slices. The module value is changed in place, so
        ' it always shows this worker's current cycle start.
        Dim xnp_start As Long = astr(2)

        d(2) = 0
        d(1) = xnp_start
        lc = 1
        ' Steps per sub-block: for example asize(2) = 1000 and N_upd = 10 give 100 steps, with
        ' N_upd sub-blocks per cycle.
        Dim jcnt_end As Long = Int(asize(2) / N_upd)
        ierr = 0
        For it = 1 To cnt2_max
            jcnt = 0
            Do
                jcnt = jcnt + 1
                i = 0
                Application.DoEvents()
                Do
                    i = i + 1

                    ' Example of the reseed: astr(2) = 1000 and totalsize = 4000 make cycle 1
                    ' start at exponent 1001 and cycle 2 at 5001, each time with the residue
                    ' recomputed by Modular_2_exp_Int_array.
                    If i = 1 And jcnt = 1 Then
                        If it > 1 Then
                            stnew = astr(2) + totalsize
                            astr(2) = stnew
                        End If
                        xnp_start = astr(2) + 1
                        nnout(2) = Str(xnp_start)
                        d(1) = xnp_start
                        lc = 1
                        xnstart = xnp_start
                        Modular_2_exp_Int_array(d, lc, n_pp, ln_pp, xnm1, lxn, emod, ierr)

                        If trace = 1 Or ierr = 1 Then
                            Array_Int_Asci(d, lc, lc_Asci, ierr)
                            Array_Int_Asci(xnm1, lxn, xnm1_Asci, ierr)
                        End If
                    Else
                        xnp_start = xnp_start + 1
                        ' And binds tighter than Or, so the trace text is built on every step when
                        ' trace is 2, and when trace is 1 only on the step just after a reseed.
                        If trace = 2 Or trace = 1 And (xnp_start - xnstart) < 2 Then
                            Array_Int_Asci(xnm1, lxn, xnm1_Asci, ierr)
                            System.Windows.Forms.Application.DoEvents()
                        End If

                        lb = 0
                        For j = 1 To lxn
                            xnm1(j) = lb + xnm1(j) * 2
                            lb = 0
                            If (xnm1(j) >= pow) Then
                                xnm1(j) = xnm1(j) - pow
                                lb = 1
                            End If
                        Next j
                        If (lb = 1) Then
                            lxn = lxn + 1
                            xnm1(lxn) = 1
                        End If
                    End If
                    e = 0
                    If (lxn = ln_pp) Then
                        e = Test_Int_array_Simple(xnm1, lxn, n_pp, ln_pp)
                    End If

                    ' One subtraction of n_pp suffices as long as the residue was below n_pp
                    ' before doubling; iatgt keeps the highest non-zero limb and becomes the new
                    ' length.
                    If e > 0 Or lxn > ln_pp Then
                        For j = 1 To lxn
                            If (xnm1(j) >= n_pp(j)) Then
                                b(j) = xnm1(j) - n_pp(j)
                            Else
                                xnm1(j + 1) = xnm1(j + 1) - 1
                                b(j) = pow + xnm1(j) - n_pp(j)
                            End If
                            If (b(j) > 0) Then iatgt = j
                        Next j
                        For j = 1 To lxn
                            xnm1(j) = b(j)
                        Next j
                        lxn = iatgt
                    End If

                    If lxn = lxval_pp Then
                        e = Test_Int_array_Simple(xnm1, lxn, xval_pp, lxval_pp)
                        If e = 0 AndAlso trace = 1 Then
                            Array_Int_Asci(xnm1, lxn, xnm1_Asci, ierr)
                        End If
                        If e = 0 Then GoTo L0
                    End If
                Loop While i < jcnt_end
            Loop Until jcnt = N_upd
            ' stopreq is read only here, after a full cycle of N_upd sub-blocks, so after another
            ' worker's match this one may scan up to one more cycle.
            If stopreq = 1 Then GoTo L1
        Next it

L0:
        ' A match tells worker 1 who matched through prn_end(2) and prn_endx = 2 and raises
        ' stopreq for the other workers.
        If e = 0 Then
            prn_end(2) = xnp_start
            stopreq = 1
            prn_endx = 2
        End If
L1:
        ' nnout(2) and aa_pp2(1) get the last exponent reached, match or not; worker 1 relies on
        ' prn_end to tell the two apart.
        nnout(2) = Str(xnp_start)
        aa_pp2(1) = xnp_start
        laa_pp2 = 1
        If trace = 2 AndAlso xnp_start > pow Then
            d(2) = Int(xnp_start / pow)
            d(1) = xnp_start - d(2) * pow
            lc = 2
            Array_Int_Asci(d, lc, cb_Asci, ierr)
        End If
    End Sub
    ''' <summary>
    ''' Worker 3's scan, the same as worker 2's but on the slice starting at astr(3) with size
    ''' asize(3); a match is reported through prn_end(3), prn_endx = 3 and stopreq, and the last
    ''' exponent ends in nnout(3) and aa_pp3(1).
    ''' </summary>
    Public Sub Geta_mod2_PP_3()
        ' get next value of n
        ' Works with np = 2 if xn(2) + diff = n then degree = 2
        ' xn(i) = xn(i-1) * xn(1) + diff(2) _1

        Dim j As Integer, lxn As Integer
        Dim lb As Integer, ierr As Integer, iatgt As Integer
        Dim e As Integer, emod As Integer
        Dim xnm1(ardim) As Long, xn(ardim) As Long, diff(ardim) As Long
        Dim xnstart As Long, lc As Integer, i As Long, jcnt As Long, it As Long, stnew As Long

        Dim trace As Integer
        trace = 0
        If trace_pp = 1 Then trace = 1

        Dim n_Asci As String, sdif As String
        n_Asci = "" : sdif = ""
        emod = 0
        If (trace = 1) Then Array_Int_Asci(xval_pp, lxval_pp, sdif, ierr)
        If (trace = 1) Then Print_Int_array("Geta_mod2_PP_3 Start " & Str(emod) & " xval ", xval_pp, lxval_pp)
        If (trace = 1) Then Print_Int_array("Geta_mod2_PP_3 Start " & Str(emod) & " n ", n_pp, ln_pp)
        xnm1(1) = 2
        lxn = 1
        Dim abyxnpwr As Integer = xval_pp(1) Mod 2
        Dim xnp_start As Long = astr(3)
        Dim jcnt_end As Long = Int(asize(3) / N_upd)
        ierr = 0
        For it = 1 To cnt2_max
            jcnt = 0
            Do
                jcnt = jcnt + 1
                i = 0
                Application.DoEvents()
                Do
                    i = i + 1
                    ' At each cycle start astr(3) advances by totalsize from the second cycle on
                    ' and the residue is reseeded for astr(3) + 1; with astr(3) = 2000 and
                    ' totalsize = 4000, cycle 2 starts at 6001.
                    If jcnt = 1 And i = 1 Then
                        If it > 1 Then
                            stnew = astr(3) + totalsize
                            astr(3) = stnew
                        End If
                        xnp_start = astr(3) + 1
                        nnout(3) = CStr(xnp_start)
                        xn(1) = xnp_start
                        lc = 1
                        xnstart = xnp_start

                        Modular_2_exp_Int_array(xn, lc, n_pp, ln_pp, xnm1, lxn, emod, ierr)
                        If (trace = 1) Then Array_Int_Asci(xnm1, lxn, n_Asci, ierr)
                    Else
                        xnp_start = xnp_start + 1
                        If trace = 2 Or (xnp_start - xnstart) < 1 Then
                            Array_Int_Asci(xnm1, lxn, n_Asci, ierr)
                        End If
                        lb = 0
                        For j = 1 To lxn
                            xnm1(j) = lb + xnm1(j) * 2
                            lb = 0
                            If (xnm1(j) >= pow) Then
                                xnm1(j) = xnm1(j) - pow
                                lb = 1
                            End If
                        Next j
                        If (lb = 1) Then
                            lxn = lxn + 1
                            xnm1(lxn) = 1
                        End If
                    End If
                    e = 0
                    If (lxn = ln_pp) Then
                        e = Test_Int_array_Simple(xnm1, lxn, n_pp, ln_pp)
                    End If
                    ' One subtraction of n_pp with borrows from the next limb up; diff collects
                    ' the result limbs and iatgt the new length.
                    If e > 0 Or lxn > ln_pp Then
                        For j = 1 To lxn
                            If (xnm1(j) >= n_pp(j)) Then
                                diff(j) = xnm1(j) - n_pp(j)
                            Else
                                xnm1(j + 1) = xnm1(j + 1) - 1
                                diff(j) = pow + xnm1(j) - n_pp(j)
                            End If
                            If (diff(j) > 0) Then iatgt = j
                        Next j
                        For j = 1 To lxn
                            xnm1(j) = diff(j)
                        Next j
                        lxn = iatgt
                    End If
                    If lxn = lxval_pp Then
                        e = Test_Int_array_Simple(xnm1, lxn, xval_pp, lxval_pp)
                        If e = 0 Then Array_Int_Asci(xnm1, lxn, n_Asci, ierr)
                        If (e = 0) Then GoTo L0
                    End If
                Loop While i < jcnt_end
            Loop Until jcnt = N_upd
            ' stopreq is read once per full cycle, as in worker 2.
            If stopreq = 1 Then GoTo L1
        Next it

L0:
        ' A match names worker 3 in prn_endx, records its exponent in prn_end(3) and raises
        ' stopreq.
        If (e = 0) Then
            stopreq = 1
            prn_end(3) = xnp_start
            prn_endx = 3
        End If
L1:
        ' The last exponent reached is left in nnout(3) and aa_pp3(1) whether or not it matched.
        nnout(3) = CStr(xnp_start)
        aa_pp3(1) = xnp_start
        laa_pp3 = 1
    End Sub
    ''' <summary>
    ''' Worker 4's scan, matching workers 2 and 3 on the slice starting at astr(4) with size
    ''' asize(4); a match is reported through prn_end(4), prn_endx = 4 and stopreq, and the last
    ''' exponent is left in nnout(4) and aa_pp4(1).
    ''' </summary>
    Public Sub Geta_mod2_PP_4()
        Dim e As Integer, emod As Integer, i As Integer, lb As Integer, iatgt As Integer, lxn As Integer, lc As Integer
        Dim xnm1(ardim) As Long, b(ardim) As Long, c(ardim) As Long
        Dim trace As Integer, ierr As Integer
        Dim xv20Asci As String, xm1Asci As String
        trace = 0
        If trace_pp = 1 Then trace = 1
        Dim jcnt As Long, it As Long, k As Long, stnew As Long
        xv20Asci = "" : xm1Asci = ""

        emod = 0
        Array_Int_Asci(xval_pp, lxval_pp, xv20Asci, ierr)
        If trace = 1 Then Print_Int_array("Geta_mod2_PP_4 Start " & Str(emod) & " xval ", xval_pp, lxval_pp)
        If trace = 1 Then Print_Int_array("Geta_mod2_PP_4 Start " & Str(emod) & " n ", n_pp, ln_pp)
        xnm1(1) = 2
        lxn = 1
        Dim abyxnpwr As Integer = xval_pp(1) Mod 2
        Dim xnp_start As Long = astr(4)
        Dim jcnt_end As Long = Int(asize(4) / N_upd)
        lc = 1
        ierr = 0

        For it = 1 To cnt2_max
            jcnt = 0
            Do
                jcnt = jcnt + 1
                k = 0
                Application.DoEvents()
                Do
                    k = k + 1
                    ' At each cycle start astr(4) advances by totalsize from the second cycle on
                    ' and the residue is reseeded for exponent astr(4) + 1.
                    If jcnt = 1 And k = 1 Then
                        If it > 1 Then
                            stnew = astr(4) + totalsize
                            astr(4) = stnew
                        End If
                        xnp_start = astr(4) + 1
                        c(1) = xnp_start
                        nnout(4) = CStr(xnp_start)
                        Modular_2_exp_Int_array(c, lc, n_pp, ln_pp, xnm1, lxn, emod, ierr)
                        If (trace = 1) Then Array_Int_Asci(xnm1, lxn, xm1Asci, ierr)

                    Else
                        xnp_start = xnp_start + 1
                        ' With trace = 2 the exponent is shown in Tamin when it leaves remainder 1
                        ' by a million, that is at 1, 1000001, 2000001 and so on.
                        If trace = 2 AndAlso xnp_start Mod 1000000 = 1 Then
                            ControlForm.Tamin.Text = CStr(xnp_start)
                            Array_Int_Asci(xnm1, lxn, xm1Asci, ierr)
                            Dim opt_pc As Single = OpTarget
                            System.Windows.Forms.Application.DoEvents()
                        End If

                        lb = 0
                        For i = 1 To lxn
                            xnm1(i) = lb + xnm1(i) * 2
                            lb = 0
                            If (xnm1(i) >= pow) Then
                                xnm1(i) = xnm1(i) - pow
                                lb = 1
                            End If
                        Next i
                        If (lb = 1) Then
                            lxn = lxn + 1
                            xnm1(lxn) = 1
                        End If
                    End If
                    e = 0
                    If (lxn = ln_pp) Then
                        e = Test_Int_array_Simple(xnm1, lxn, n_pp, ln_pp)
                    End If

                    ' One subtraction of n_pp keeps the residue in range, borrowing from the next
                    ' limb up; iatgt becomes the new length.
                    If e > 0 Or lxn > ln_pp Then
                        For i = 1 To lxn
                            If (xnm1(i) >= n_pp(i)) Then
                                b(i) = xnm1(i) - n_pp(i)
                            Else
                                xnm1(i + 1) = xnm1(i + 1) - 1
                                b(i) = pow + xnm1(i) - n_pp(i)
                            End If
                            If (b(i) > 0) Then iatgt = i
                        Next i
                        For i = 1 To lxn
                            xnm1(i) = b(i)
                        Next i
                        lxn = iatgt
                    End If

                    If lxn = lxval_pp Then
                        e = Test_Int_array_Simple(xnm1, lxn, xval_pp, lxval_pp)
                        If e = 0 Then Array_Int_Asci(xnm1, lxn, xm1Asci, ierr)
                        If (e = 0) Then GoTo L0
                    End If
                Loop While k < jcnt_end
            Loop Until jcnt = N_upd
            ' stopreq is read once per full cycle, so worker 4 finishes its current cycle after
            ' another worker's match.
            If stopreq = 1 Then GoTo L1
        Next it

L0:
        ' A match names worker 4 in prn_endx, records its exponent in prn_end(4) and raises
        ' stopreq.
        If e = 0 Then
            stopreq = 1
            prn_end(4) = xnp_start
            prn_endx = 4
        End If
L1:
        ' The last exponent reached is left in nnout(4) and aa_pp4(1) whether or not it matched.
        nnout(4) = CStr(xnp_start)
        aa_pp4(1) = xnp_start
        laa_pp4 = 1
    End Sub

    ''' <summary>
    ''' Checks a residue by recomputing the one for exponent aa with Modular_2_exp_Int_array, using
    ''' ln_pp as the modulus length, and comparing it with xn. ierr is only ever set to 1 here,
    ''' never cleared, so it keeps the value the caller passed in or the conversion calls left.
    ''' </summary>
    Public Sub Test_xn(aa() As Long, ByRef laa As Integer, n() As Long, ln As Integer, xn() As Long,
                       lxn As Integer, ByRef ierr As Integer, ByRef trace As Integer)
        Dim i As Integer
        Dim dstr As String, dstr1 As String
        Dim a(ardim) As Long
        Dim lb As Integer
        Dim e As Object = 0
        dstr = "" : dstr1 = ""
        Array_Int_Asci(xn, lxn, dstr, ierr)
        Modular_2_exp_Int_array(aa, laa, n, ln_pp, a, lb, e, ierr)
        Array_Int_Asci(a, lb, dstr1, ierr)
        ' A differing limb count counts as a mismatch without comparing limbs; otherwise each limb
        ' from 1 to lxn is compared.
        If lxn <> lb Then
            ierr = 1
        Else
            For i = 1 To lxn
                If xn(i) <> a(i) Then ierr = 1
            Next i
        End If
        ' Only a non-zero ierr produces debug output.
        If ierr > 0 Then Debug.WriteLine(" ierr " & Str(ierr))
    End Sub
    ''' <summary>
    ''' Starts background workers for workers 2 to npreq, passing each its worker number, but only
    ''' when more workers are requested than np says are running. Worker 1 gets no background worker
    ''' because it runs on the calling thread.
    ''' </summary>
    Private Sub Assign(npreq)
        Dim i As Object
        If npreq > np Then
            For i = 1 To npreq
                np = npreq
                Application.DoEvents()
                ' Worker k runs on the monitor form's BackgroundWorker k-1: worker 2 on
                ' BackgroundWorker1, 3 on BackgroundWorker2, 4 on BackgroundWorker3.
                Select Case i
                    Case 1
                        npl(i) = npreq
                    Case 2
                        npl(i) = npreq
                        MonitorForm.BackgroundWorker1.RunWorkerAsync(i)
                    Case 3
                        npl(i) = npreq
                        MonitorForm.BackgroundWorker2.RunWorkerAsync(i)
                    Case 4
                        npl(i) = npreq
                        MonitorForm.BackgroundWorker3.RunWorkerAsync(i)
                End Select
                Application.DoEvents()
            Next i
        End If
        ' np ends equal to npreq whether or not any worker was started.
        np = npreq
    End Sub

    ''' <summary>
    ''' When npreq is below np, writes CancelSt into state1 of every running worker, worker 1
    ''' included. It then lowers np to npreq and marks worker 1 with Endst in state2, clearing its
    ''' state1 again, which the final waits of the scan routines look for.
    ''' </summary>
    Public Sub Cancel(npreq)
        If npreq < np Then
            For i As Integer = 1 To np
                Application.DoEvents()
                Select Case i
                    Case 1
                        state1(i) = CancelSt

                    Case 2
                        state1(i) = CancelSt

                    Case 3
                        state1(i) = CancelSt

                    Case 4
                        state1(i) = CancelSt

                End Select

            Next i
        End If
        ' np is set to npreq even when no cancel codes were written.
        np = npreq
        state2(1) = Endst
        state1(1) = 0

    End Sub

    ''' <summary>
    ''' Finds multiplicative order of x(1)**2 mod first ln elements of n 
    ''' xn(i) = xn(i-1)*x(2) + xn(1)
    ''' works up by factors of pow to find the multiplicative order till the end
    ''' </summary>
    ''' <param name="xval"></param>
    ''' <param name="lxval"></param>
    ''' <param name="aa"></param>
    ''' <param name="laa"></param>
    ''' <param name="n"></param>
    ''' <param name="ln"></param>
    ''' <param name="ierr">= 0 if OK</param>
    Public Sub Geta_mod2_Int_Array_PP(ByVal xval() As Long, ByVal lxval As Integer, ByVal aa() As Long, ByRef laa As Integer,
                                      n() As Long, ByVal ln As Integer, ByRef ierr As Integer)
        ' Finds multiplicative order of xval(1)**2 mod first ln elements of n 
        '     xn(i) = xn(i-1)*xval(2) + xval(1)
        ' works up by factors of pow to finf the multiplicative order
        Dim e As Integer, emod As Integer, i As Integer
        ' Worker 1's scan keeping the exponent as a multi-limb counter in aa, increased by one per
        ' step with Add_Int_array. It starts at exponent 1 with residue 2, publishes the slice
        ' starts as text in str_a, reseeds each later cycle from c(1) advanced by np*loopcnt, and
        ' on a match stores the exponent in aa_pp1. It then waits for FinishedSt in every running
        ' worker's state2 and returns the finder's exponent in aa and laa with ierr = stopreq.
        ' Arrays are reference types, so writes to aa's elements reach the caller although it is
        ' passed ByVal.
        Dim xmn(ardim) As Long, b(ardim) As Long, c(ardim) As Long
        Dim trace As Integer, it As Integer, jcnt As Integer
        Dim lb As Integer, lc As Integer, laa_new As Integer
        Dim xm1_Asci As String, n_Asci As String
        Dim sdif As String, ab As String, bb As String, cb As String, cs_asf As String
        ab = "" : bb = "" : cb = "" : cs_asf = ""
        Dim i1 As Integer
        Dim nstr As Long, nstart As Long
        Dim iatgt As Integer
        nstr = 0

        trace = 0
        If trace_pp = 1 Then trace = 1

        xm1_Asci = "" : sdif = "" : n_Asci = ""
        For i1 = 0 To lxval
            xval_pp(i1) = xval(i1)
        Next i1
        For i1 = 0 To ln
            n_pp(i1) = n(i1)
        Next i1
        ln_pp = ln
        lxval_pp = lxval
        emod = 0
        prn_endx = 0
        updcycle = 0
        For i1 = 1 To npmax
            pr_end(i1) = 0
            nnout(i1) = ""
        Next i1
        If trace = 1 Then Array_Int_Asci(xval_pp, lxval_pp, xm1_Asci, ierr)
        If trace = 1 Then Print_Int_array("Geta_mod2_Int_Array_PP Start " & Str(emod) & " xval ", xval, lxval)
        If trace = 1 Then Print_Int_array("Geta_mod2_Int_Array_PP Start " & Str(emod) & " n ", n, ln)
        If trace = 1 Then Array_Int_Asci(n, ln, n_Asci, ierr)
        If np = 0 Then np = 1
        astr(1) = 1
        astr(2) = astr(1) + asize(1)
        astr(3) = astr(2) + asize(2)
        astr(4) = astr(3) + asize(3)
        ' Geta_mod2_Int_Array_PP_22 parses str_a(2) to begin worker 2's slice; in this family a
        ' slice begins at astr(k) itself.
        str_a(1) = Str(astr(1))
        str_a(2) = Str(astr(2))
        str_a(3) = Str(astr(3))
        str_a(4) = Str(astr(4))
        For i1 = 1 To np
            state1(i1) = StartSt
            state2(i1) = 0

        Next i1
        state2(1) = ActiveSt
        state1(1) = 0
        MonitorForm.TBstate11.Text = Str(state1(1))
        nstart = Int(asize(1) / N_upd)
        xmn(1) = 2
        Dim jxn = 1
        ' aa = 1 with residue 2 is exponent 1; the first step of the first cycle only compares,
        ' and each later step adds 1 to aa and doubles the residue.
        aa(1) = 1
        laa = 1
        lc = 1

        For it = 1 To cnt2_max
            updcycle = it
            For jcnt = 1 To N_upd
                upd_p1 = jcnt
                ' nnout(1) shows aa as a single number, aa(2)*pow + aa(1) when it has two limbs.
                If laa = 1 Then
                    nnout(1) = Str(aa(1))
                End If
                If laa = 2 Then
                    nnout(1) = Str(aa(2) * pow + aa(1))
                End If

                If N_upd0 > 0 Then MonitorForm.Monitor()
                Application.DoEvents()
                nstr = 0
                Do
                    nstr = nstr + 1

                    If nstr = 1 And jcnt = 1 Then
                        If it > 1 Then
                            ' From the second cycle the exponent in c(1), starting at 0, grows by
                            ' np*loopcnt; aa(1) takes it and the residue is reseeded from it.
                            c(1) = c(1) + np * loopcnt
                            aa(1) = c(1)
                            Modular_2_exp_Int_array(c, lc, n_pp, ln_pp, xmn, jxn, emod, ierr)
                        End If
                    Else
                        Add_Int_array(aa, laa, ione, lone, aa, laa_new)
                        laa = laa_new
                        lb = 0
                        If (trace = 2) Then Array_Int_Asci(xmn, jxn, sdif, ierr)
                        For i = 1 To jxn
                            xmn(i) = lb + xmn(i) * 2
                            lb = 0
                            If (xmn(i) >= pow) Then

                                xmn(i) = xmn(i) - pow
                                lb = 1
                            End If
                        Next i
                        If (lb = 1) Then
                            jxn = jxn + 1
                            xmn(jxn) = 1
                        End If
                        e = 0
                        If (jxn = ln) Then
                            e = Test_Int_array_Simple(xmn, jxn, n, ln)
                        End If
                        If trace = 2 Then
                            Array_Int_Asci(xmn, jxn, sdif, ierr)
                        End If
                        If (e > 0) Or jxn > ln Then
                            If trace = 1 Then
                                Array_Int_Asci(n, ln, n_Asci, ierr)
                                Array_Int_Asci(xmn, jxn, sdif, ierr)
                            End If
                            For i = 1 To jxn
                                If xmn(i) >= n(i) Then
                                    b(i) = xmn(i) - n(i)
                                Else
                                    xmn(i + 1) = xmn(i + 1) - 1
                                    b(i) = pow + xmn(i) - n(i)
                                End If
                                If (b(i) > 0) Then iatgt = i
                            Next i
                            For i = 1 To jxn
                                xmn(i) = b(i)
                            Next i
                            jxn = iatgt
                            If trace = 1 Then Array_Int_Asci(xmn, jxn, sdif, ierr)
                        End If
                    End If

                    If (jxn = lxval) Then
                        e = Test_Int_array_Simple(xmn, jxn, xval, lxval)

                        If trace = 2 And laa = 1 AndAlso
                            (aa(1) > iacalc - 3 And aa(1) < iacalc + 3 Or nstr < 3 Or nstr > loopcnt - 3) Then

                            Array_Int_Asci(xmn, jxn, sdif, ierr)
                        End If
                        If e = 0 Then GoTo L0
                        ' stopreq ends this scan only on steps whose residue has xval's limb
                        ' count, while a prn_endx set by any worker ends it on every step.
                        If stopreq = 1 Then GoTo L1
                    End If  ' xm1 = xval
                    If prn_endx > 0 Then GoTo L1
                Loop While nstr < nstart
            Next jcnt
        Next it
        ' Running out of cycles claims no result.
        GoTo L1

' L0 marks every pr_end, names worker 1 in prn_endx and stores the exponent in aa_pp1(1) as one
' Long, with laa_pp1 recording how many limbs aa had.
L0:
        For i1 = 1 To np
            pr_end(i1) = 1
        Next i1
        prn_endx = 1
        If laa = 1 Then
            aa_pp1(1) = aa(1)
            laa_pp1 = 1
        End If
        If laa = 2 Then
            aa_pp1(1) = aa(2) * pow + aa(1)
            laa_pp1 = 2
        End If

L1:
        If laa = 1 Then
            nnout(1) = Str(aa(1))
        End If
        If laa = 2 Then
            nnout(1) = Str(aa(2) * pow + aa(1))
        End If
        ' Worker 1 waits until every running worker has written FinishedSt into state2 before
        ' reading any result slot.
        state2(1) = FinishedSt
        For i = 1 To np
L2WAIT:
            Application.DoEvents()
            If state2(i) <> FinishedSt Then GoTo L2WAIT
        Next i

        ' The finder's slot supplies both limbs and its limb count.
        If prn_endx = 1 Then
            aa(1) = aa_pp1(1)
            aa(2) = aa_pp1(2)
            laa = laa_pp1
            Array_Int_Asci(aa_pp1, laa_pp1, ab, ierr)
        End If
        If prn_endx = 2 Then
            aa(1) = aa_pp2(1)
            aa(2) = aa_pp2(2)
            laa = laa_pp2
            Array_Int_Asci(aa_pp1, laa_pp2, bb, ierr)
        End If
        If prn_endx = 3 Then
            aa(1) = aa_pp3(1)
            aa(2) = aa_pp3(2)
            laa = laa_pp3
            Array_Int_Asci(aa_pp1, laa_pp3, cb, ierr)
        End If
        If prn_endx = 4 Then
            aa(1) = aa_pp4(1)
            aa(2) = aa_pp4(2)
            laa = laa_pp4
            Array_Int_Asci(aa_pp1, laa_pp4, cs_asf, ierr)
        End If
        ' A slot that holds the whole exponent in element 1, as L0 writes it, is split here into
        ' two limbs; with a limb base of 1000, 4187 would give aa(1) = 187 and aa(2) = 4.
        If (aa(1) >= pow) Then

            nstr = aa(1)
            aa(2) = Int(nstr / pow)
            aa(1) = nstr - aa(2) * pow
            laa = 2
        End If
        MonitorForm.Monitor()
        ierr = stopreq
    End Sub
    ''' <summary>
    ''' Worker 2's scan in the multi-limb family: it parses its slice start from str_a(2), counts
    ''' the exponent in aa with Add_Int_array, reseeds each later cycle from c advanced by
    ''' np*loopcnt, and stops at a match or as soon as prn_endx shows any worker's match. On a match
    ''' it sets prn_endx = 2 and writes the exponent text to str_a(2); its last exponent always ends
    ''' in nnout(2), str_a(2) and both limbs of aa_pp2.
    ''' </summary>
    Public Sub Geta_mod2_Int_Array_PP_22()
        ' Finds multiplicative order of xval(1)**2 mod first ln elements of n 
        '     xn(i) = xn(i-1)*xval(2) + xval(1)
        ' works up by factors of pow to finf the multiplicative order
        Dim e As Integer, emod As Integer, i As Integer
        Dim xm(ardim) As Long, aa(ardim) As Long, b(ardim) As Long, c(ardim) As Long
        Dim trace As Integer
        Dim ierr As Integer, lb As Integer, lc As Integer, lsa As Integer, ilb As Integer
        Dim xm1_Asci As String
        Dim it As Integer, i1m2 As Integer
        Dim jcnt As Long, laa As Integer

        Dim jxn As Integer
        Dim iatgt As Integer
        Dim np_1stend As Long
        trace = 0
        If trace_pp = 1 Then trace = 1

        xm1_Asci = ""
        emod = 0
        If trace = 1 Then Array_Int_Asci(xval_pp, lxval_pp, xm1_Asci, ierr)
        If trace = 1 Then Print_Int_array("Geta_mod2_PP_2 Start " & Str(emod) & " xval ", xval_pp, lxval_pp)
        If trace = 1 Then Print_Int_array("Geta_mod2_PP_2 Start " & Str(emod) & " n ", n_pp, ln_pp)
        xm(1) = 2
        jxn = 1
        Dim abyxnpwr As Integer = xval_pp(1) Mod 2
        ' The parsed start is the exponent of the first step of cycle 1, so worker 2 begins at
        ' astr(2) = 1 + asize(1), just after worker 1's last exponent asize(1).
        Asci_Int_array(str_a(2), lsa, aa, laa, ierr)
        np_1stend = Int(asize(2) / N_upd)
        c(1) = aa(1)
        c(2) = aa(2)
        lc = laa
        ierr = 0
        For it = 1 To cnt2_max
            For i1m2 = 1 To N_upd
                ' nnout(2) is refreshed from the counter aa at the start of every sub-block.
                Array_Int_Asci(aa, laa, nnout(2), ierr)
                jcnt = 0
                Do
                    jcnt = jcnt + 1
                    If i1m2 = 1 And jcnt = 1 Then
                        If it > 1 Then
                            ' From the second cycle the start exponent in c moves on by
                            ' np*loopcnt, and aa is reset from both limbs of c at every cycle
                            ' start.
                            c(1) = c(1) + np * loopcnt
                        End If
                        aa(1) = c(1)
                        aa(2) = c(2)
                        laa = lc
                        Array_Int_Asci(aa, laa, nnout(2), ierr)
                        Modular_2_exp_Int_array(c, lc, n_pp, ln_pp, xm, jxn, emod, ierr)
                    Else
                        Add_Int_array(aa, laa, ione, lone, aa, ilb)
                        laa = ilb
                        lb = 0
                        For i = 1 To jxn
                            xm(i) = lb + xm(i) * 2
                            lb = 0
                            If (xm(i) >= pow) Then
                                xm(i) = xm(i) - pow
                                lb = 1
                            End If
                        Next i
                        If (lb = 1) Then
                            jxn = jxn + 1
                            xm(jxn) = 1
                        End If
                        e = 0
                        If jxn = ln_pp Then
                            e = Test_Int_array_Simple(xm, jxn, n_pp, ln_pp)
                        End If
                        If (e > 0) Or jxn > ln_pp Then
                            For i = 1 To jxn
                                If (xm(i) >= n_pp(i)) Then
                                    b(i) = xm(i) - n_pp(i)
                                Else
                                    xm(i + 1) = xm(i + 1) - 1
                                    b(i) = pow + xm(i) - n_pp(i)
                                End If
                                If (b(i) > 0) Then iatgt = i
                            Next i
                            For i = 1 To jxn
                                xm(i) = b(i)
                            Next i
                            jxn = iatgt
                        End If
                    End If

                    If jxn = lxval_pp Then
                        e = Test_Int_array_Simple(xm, jxn, xval_pp, lxval_pp)
                        If (e = 0) Then GoTo NP2ENDLOOP
                    End If  ' xm1 = xval
                    ' Any worker's match stops this scan on the next step through prn_endx, not
                    ' only after a cycle.
                    If prn_endx > 0 Then GoTo L21
                Loop While jcnt < np_1stend
            Next i1m2
        Next it
NP2ENDLOOP:

        ' On a match prn_endx names worker 2 and str_a(2) takes the exponent as text.
        If e = 0 Then
            prn_endx = 2
            Array_Int_Asci(aa, laa, str_a(2), ierr)
        End If
L21:
        Array_Int_Asci(aa, laa, str_a(2), ierr)
        nnout(2) = str_a(2)
        ' Both limbs and the limb count of the last exponent go into worker 2's slot, match or
        ' not.
        aa_pp2(1) = aa(1)
        aa_pp2(2) = aa(2)
        laa_pp2 = laa
    End Sub

    ''' <summary>
    ''' Worker 3's scan in the multi-limb family, counting its exponent in the single Long xnpstr
    ''' from astr(3), reseeding each later cycle from c(1) advanced by np*loopcnt, and stopping at a
    ''' match or as soon as prn_endx is set. On a match it sets prn_endx = 3; its exponent goes into
    ''' aa_pp3 as two limbs unless it lies more than 10 past iacalc.
    ''' </summary>
    Public Sub Geta_mod2_Int_Array_PP_33()
        ' Finds multiplicative order of xval(1)**2 mod first ln elements of n 
        '     xn(i) = xn(i-1)*xval(2) + xval(1)
        ' works up by factors of pow to finf the multiplicative order
        Dim e As Integer, emod As Integer, i As Integer
        Dim xm(ardim) As Long, b(ardim) As Long, c(ardim) As Long
        Dim trace As Integer
        Dim ierr As Integer, lb As Integer, jx As Integer, jabs As Integer
        Dim cs_asf As String, xm1_Asci As String
        Dim it As Integer, i1m2 As Integer
        Dim jcnt As Long
        Dim iatgt As Integer
        trace = 0
        If trace_pp = 1 Then trace = 1

        cs_asf = "" : xm1_Asci = ""

        emod = 0
        If trace = 1 Then Array_Int_Asci(xval_pp, lxval_pp, xm1_Asci, ierr)
        If trace = 1 Then Print_Int_array("Geta_mod2_Int_Array_PP_3 Start " & Str(emod) & " xval ", xval_pp, lxval_pp)
        If trace = 1 Then Print_Int_array("Geta_mod2_Int_Array_PP_3 Start " & Str(emod) & " n ", n_pp, ln_pp)
        xm(1) = 2
        jabs = 1
        Dim abyxnpwr As Integer = xval_pp(1) Mod 2
        Dim xnpstr As Long = astr(3)
        Dim np_lastend As Long = Int(asize(3) / N_upd)
        ' c(1) = astr(3) makes astr(3) itself the first exponent of cycle 1, right after the last
        ' exponent of worker 2's slice.
        c(1) = xnpstr
        jx = 1
        ierr = 0
        For it = 1 To cnt2_max
            For i1m2 = 1 To N_upd
                nnout(3) = CStr(xnpstr)
                jcnt = 0
                Do
                    jcnt = jcnt + 1
                    If i1m2 = 1 And jcnt = 1 Then
                        If it > 1 Then
                            ' xnpstr is reset from c(1) at each cycle start, so the per-step count
                            ' restarts from the new slice start.
                            c(1) = c(1) + np * loopcnt
                        End If
                        xnpstr = c(1)
                        nnout(3) = CStr(xnpstr)
                        Modular_2_exp_Int_array(c, jx, n_pp, ln_pp, xm, jabs, emod, ierr)
                    Else
                        xnpstr = xnpstr + 1
                        lb = 0
                        For i = 1 To jabs
                            xm(i) = lb + xm(i) * 2
                            lb = 0
                            If (xm(i) >= pow) Then
                                xm(i) = xm(i) - pow
                                lb = 1
                            End If
                        Next i
                        If (lb = 1) Then
                            jabs = jabs + 1
                            xm(jabs) = 1
                        End If
                        e = 0
                        If jabs = ln_pp Then
                            e = Test_Int_array_Simple(xm, jabs, n_pp, ln_pp)
                        End If

                        If (e > 0) Or jabs > ln_pp Then
                            For i = 1 To jabs
                                If (xm(i) >= n_pp(i)) Then
                                    b(i) = xm(i) - n_pp(i)
                                Else
                                    xm(i + 1) = xm(i + 1) - 1
                                    b(i) = pow + xm(i) - n_pp(i)
                                End If
                                If (b(i) > 0) Then iatgt = i
                            Next i
                            For i = 1 To jabs
                                xm(i) = b(i)
                            Next i
                            jabs = iatgt
                        End If
                    End If

                    If jabs = lxval_pp Then
                        e = Test_Int_array_Simple(xm, jabs, xval_pp, lxval_pp)
                        If trace = 1 AndAlso (xnpstr > iacalc - 3 And xnpstr < iacalc + 3 Or jcnt < 3 Or jcnt > loopcnt - 3) Then
                            Array_Int_Asci(xm, jabs, cs_asf, ierr)
                        End If
                        If (e = 0) Then GoTo NP3ENDLOOP
                    End If  ' xm1 = xval
                    ' prn_endx set by any worker ends this scan on the next step.
                    If prn_endx > 0 Then GoTo L31
                Loop While jcnt < np_lastend
            Next i1m2
        Next it
NP3ENDLOOP:

        If e = 0 Then
            prn_endx = 3
        End If
L31:
        nnout(3) = CStr(xnpstr)
        ' An exponent more than 10 past iacalc leaves aa_pp3 and laa_pp3 unchanged.
        If xnpstr > iacalc + 10 Then 'lattice spread too far in x vals
            Exit Sub
        End If
        ' The exponent is split into a low limb, the remainder by pow, and a high limb, the
        ' integer quotient; laa_pp3 is 2 only when the high limb is non-zero, so with a limb base
        ' of 1000, 4187 would give 187 and 4.
        aa_pp3(1) = xnpstr Mod pow
        laa_pp3 = 1
        aa_pp3(2) = xnpstr \ pow
        If aa_pp3(2) > 0 Then laa_pp3 = 2
    End Sub

End Module
