<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program's main form once, on its own UI thread as the program does, and runs the
''' tests' steps on that thread, where the modules find the same default form instances.
''' </summary>
Module Ui
    Private Main As ControlForm
    Private ReadOnly Ready As New ManualResetEventSlim()

    Function Form() As ControlForm
        SyncLock Ready
            If Main Is Nothing Then
                Dim thread As New Thread(Sub()
                                             Dim f = Global.VB2022_FindPrim_QC.My.MyProject.Forms.ControlForm
                                             f.Show()
                                             Main = f
                                             Ready.Set()
                                             Application.Run(f)
                                         End Sub)
                thread.SetApartmentState(ApartmentState.STA)
                thread.IsBackground = True
                thread.Start()
                Ready.Wait()
            End If
        End SyncLock
        Return Main
    End Function

    Function Monitor() As MonitorForm
        Return OnUi(Function() Global.VB2022_FindPrim_QC.My.MyProject.Forms.MonitorForm)
    End Function

    ''' <summary>
    ''' Runs f on the UI thread. A run that never ends fails the test after two minutes instead of
    ''' hanging it.
    ''' </summary>
    Function OnUi(Of T)(f As Func(Of T)) As T
        If Not Form().InvokeRequired Then Return f()
        Dim done = Form().BeginInvoke(f)
        Assert.True(done.AsyncWaitHandle.WaitOne(TimeSpan.FromMinutes(2)), "The program did not answer.")
        Return CType(Form().EndInvoke(done), T)
    End Function

    Sub OnUi(a As Action)
        OnUi(Function()
                 a()
                 Return True
             End Function)
    End Sub

    ''' <summary>What a box shows, without the leading space that Str puts before a number.</summary>
    Function Shown(c As Control) As String
        Return OnUi(Function() c.Text.Trim())
    End Function

    ''' <summary>Raises a control's protected event method, e.g. "OnClick" or "OnEnter".</summary>
    Sub Raise(c As Control, method As String)
        OnUi(Sub() GetType(Control).GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic,
                                               Nothing, {GetType(EventArgs)}, Nothing).Invoke(c, {EventArgs.Empty}))
    End Sub

    ''' <summary>Puts back the settings the tests change: one worker, base 2, prime search on, full loads.</summary>
    Sub Defaults()
        OnUi(Sub()
                 Dim m = Monitor()
                 Form.TNproc.Text = "1"
                 Form.Tx.Text = "2"
                 Form.TTprime.Text = "1"
                 Form.Tloopcnt.Text = "10000"
                 Form.LMod2.Text = "Geta_mod2_PP"
                 m.TBload1.Text = "100"
             End Sub)
    End Sub

    ''' <summary>Types the primes into the boxes and clicks Start; returns when the run is over.</summary>
    Sub Run(p1 As String, p2 As String)
        OnUi(Sub()
                 Form.Tpm1.Text = p1
                 Form.Tpm2.Text = p2
                 Form.ButtonStart.PerformClick()
             End Sub)
    End Sub
End Module
