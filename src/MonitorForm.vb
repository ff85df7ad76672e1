''' <summary>
''' Shows shared worker state on the form and runs three background loops, each of which does one
''' computation pass whenever its slot in state1 holds StartSt. BackgroundWorker1 to 3 own slots 2
''' to 4. Each loop claims a start by atomically swapping its state1 slot back to 0, reports
''' ActiveSt and then FinishedSt in the matching state2 slot, and stops with Endst once the slot is
''' set to CancelSt. The load text boxes write Bload, call Maintenance and echo back the resulting
''' asize. Monitor copies state1, state2, nnout and several counters into text boxes, so it belongs
''' on the UI thread.
''' </summary>
Public Class MonitorForm
    Public trace As Integer

    Private Sub MonitorButton_Click(sender As Object, e As EventArgs) Handles MonitorButton.Click
        Monitor()
    End Sub

    Public Sub Monitor()

        ' Each row shows slots 1 to 4 of one shared array, and Str puts a leading space before
        ' non-negative numbers.
        TBstate11.Text = Str(state1(1))
        TBstate12.Text = Str(state1(2))
        TBstate13.Text = Str(state1(3))
        TBstate14.Text = Str(state1(4))

        TBstate21.Text = Str(state2(1))
        TBstate22.Text = Str(state2(2))
        TBstate23.Text = Str(state2(3))
        TBstate24.Text = Str(state2(4))

        ' The nnout values go straight into Text by implicit conversion, so they get no leading
        ' space from Str.
        TBx1.Text = nnout(1)
        TBx2.Text = nnout(2)
        TBx3.Text = nnout(3)
        TBx4.Text = nnout(4)

        Tupdcycle.Text = Str(updcycle)

        TN_Upd.Text = Str(upd_p1)
        Tprn_end.Text = Str(prn_endx)
        Tnp.Text = Str(np)

    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        Dim trace As Integer = 0
        If trace_pp = 1 Then
            trace = 1
        End If
        ' Clearing state2 first means a controller reads 0 here until the first pass is claimed.
        state2(2) = 0
        Do

            ' state1 is cleared from 1 to 0 in one step before the pass starts, so a cancel (4)
            ' set at the same moment is never overwritten. A start signal set during the pass is
            ' therefore kept and runs one more pass. A cancel (4) set during the pass is seen by
            ' the Until test once the pass ends.
            If Threading.Interlocked.CompareExchange(state1(2), 0, StartSt) = StartSt Then
                state2(2) = ActiveSt
                ' test whether np change
                If np <> npl(2) Then
                    ' npl(2) records which np value was in effect for the pass that follows.
                    npl(2) = np
                End If
                Geta_mod2_PP_2()

                ' FinishedSt stays until the next start is claimed, so a controller can poll
                ' state2(2) to see that the pass is complete.
                state2(2) = FinishedSt
            Else
                ' A 1 ms sleep keeps the idle wait for StartSt or CancelSt from spinning a full
                ' core.
                Threading.Thread.Sleep(1)
            End If
        Loop Until state1(2) = CancelSt
        ' Endst is written before state1 is reset, so a controller that sees Endst knows the loop
        ' has already exited.
        state2(2) = Endst
        state1(2) = 0
    End Sub

    Private Sub BackgroundWorker2_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker2.DoWork

        Dim trace As Integer = 0
        If trace_pp = 1 Then
            trace = 1
        End If
        state2(3) = 0
        Do

            ' This loop uses the same claim-and-clear protocol as BackgroundWorker1, for slot 3.
            If Threading.Interlocked.CompareExchange(state1(3), 0, StartSt) = StartSt Then
                state2(3) = ActiveSt
                ' test whether np change
                If np <> npl(3) Then
                    npl(3) = np
                End If
                Geta_mod2_PP_3()

                state2(3) = FinishedSt
            Else
                Threading.Thread.Sleep(1)
            End If
        Loop Until state1(3) = CancelSt
        state2(3) = Endst
        state1(3) = 0
    End Sub

    Private Sub BackgroundWorker3_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker3.DoWork

        Dim trace As Integer = 0
        If trace_pp = 1 Then
            trace = 1
        End If
        state2(4) = 0
        Do

            ' This loop uses the same claim-and-clear protocol, for slot 4.
            If Threading.Interlocked.CompareExchange(state1(4), 0, StartSt) = StartSt Then
                state2(4) = ActiveSt
                ' test whether np change
                If np <> npl(4) Then
                    npl(4) = np
                End If
                Geta_mod2_PP_4()

                state2(4) = FinishedSt
            Else
                Threading.Thread.Sleep(1)
            End If
        Loop Until state1(4) = CancelSt
        state2(4) = Endst
        state1(4) = 0

    End Sub

    Private Sub TBload1_Click(sender As Object, e As EventArgs) Handles TBload1.Click
        Dim trace As Integer = 1
        ' Val returns 0 for text that does not begin with a number, so an empty box gives a load
        ' of 0.
        Bload(1) = Val(TBload1.Text)
        Maintenance()
        ' The size shown is read only after Maintenance has run with the new load.
        TBasize1.Text = Str(asize(1))
    End Sub

    Private Sub TBload1_TextChanged_1(sender As Object, e As EventArgs) Handles TBload1.TextChanged
        Dim trace As Integer = 1
        ' Box 1 updates on both click and text change, while boxes 2 to 4 update only on text
        ' change.
        Bload(1) = Val(TBload1.Text)
        Maintenance()
        TBasize1.Text = Str(asize(1))
    End Sub

    Private Sub TBload2_TextChanged(sender As Object, e As EventArgs) Handles TBload2.TextChanged
        Dim trace As Integer = 1
        Bload(2) = Val(TBload2.Text)
        Maintenance()
        TBasize2.Text = Str(asize(2))
    End Sub

    Private Sub TBload3_TextChanged(sender As Object, e As EventArgs) Handles TBload3.TextChanged
        Dim trace As Integer = 1
        Bload(3) = Val(TBload3.Text)
        Maintenance()
        TBasize3.Text = Str(asize(3))
    End Sub

    Private Sub TBload4_TextChanged(sender As Object, e As EventArgs) Handles TBload4.TextChanged
        Dim trace As Integer = 1
        Bload(4) = Val(TBload4.Text)
        Maintenance()
        TBasize4.Text = Str(asize(4))
    End Sub

    Private Sub TBasize1_TextChanged(sender As Object, e As EventArgs) Handles TBasize1.TextChanged
    End Sub

    Private Sub TBasize3_TextChanged(sender As Object, e As EventArgs) Handles TBasize3.TextChanged
        Dim trace As Integer = 0
        ' Totals are summed over slots 1 to npreq. If npreq is 0 or less, both totals stay 0.
        asize(3) = Val(TBasize3.Text)
        totalsize = 0
        For n As Integer = 1 To npreq
            totalsize = totalsize + asize(n)
        Next


        totalload = 0
        For n As Integer = 1 To npreq
            totalload = totalload + Bload(n)
        Next

    End Sub

    Private Sub TBx3_TextChanged(sender As Object, e As EventArgs) Handles TBx3.TextChanged

    End Sub


    Private Sub Label10_Click(sender As Object, e As EventArgs) Handles Label10.Click

    End Sub

    Private Sub MonitorForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' For example, a Tloopcnt of 1000 and a load of 25 give 1000 * 25 / 100 = 250. Setting
        ' TBasize3 here also fires its TextChanged handler, which recomputes the totals.
        TBasize1.Text = Val(ControlForm.Tloopcnt.Text) * Val(TBload1.Text) / 100
        TBasize2.Text = Val(ControlForm.Tloopcnt.Text) * Val(TBload2.Text) / 100
        TBasize3.Text = Val(ControlForm.Tloopcnt.Text) * Val(TBload3.Text) / 100
        TBasize4.Text = Val(ControlForm.Tloopcnt.Text) * Val(TBload4.Text) / 100

    End Sub

    Private Sub TOpTarget_TextChanged(sender As Object, e As EventArgs) Handles TOpTarget.TextChanged

    End Sub
End Class
