''' <summary>
''' One test a job of the program, through the default form instances and the controls' events.
''' </summary>
Public Class JobTests

    <Fact>
    Sub StartUpFillsSelfTestsAndFactorRunFindsPAndQ()
        Dim f = Form()
        ' The start-up self-tests fill Tpower1 with 2^62 and Tpower2 with 2^53; these are checked
        ' before Defaults so they reflect the form as loaded.
        Assert.Equal("4611686018427387904", Shown(f.Tpower1))
        Assert.Equal("9007199254740992", Shown(f.Tpower2))
        Assert.True(OnUi(Function() Monitor().Visible))
        Defaults()

        ' Run clicks Start on the UI thread and returns only after the click handler ends, so
        ' every box read below holds the finished result.
        Run("33478079", "36746063")

        Assert.Equal("1230187600052977", Shown(f.Tnn))
        Assert.Equal("38041", Shown(f.Tacalc))
        ' Tp is expected to get the larger factor, 36746063, and Tq the smaller, 33478079,
        ' whichever box each prime was typed into.
        Assert.Equal("36746063", Shown(f.Tp))
        Assert.Equal("33478079", Shown(f.Tq))
    End Sub

    <Fact>
    Sub IntArraySearchFindsTheSamePAndQAndLabelTurnsBack()
        Dim f = Form()
        Defaults()
        Raise(f.LMod2, "OnClick")
        Assert.Equal("Geta_mod2_Int_Array", Shown(f.LMod2))

        Run("33478079", "36746063")

        Assert.Equal("36746063", Shown(f.Tp))
        Assert.Equal("33478079", Shown(f.Tq))
        Assert.Equal("38041", Shown(f.Tamin))
        Raise(f.LMod2, "OnClick")
        Assert.Equal("Geta_mod2_PP", Shown(f.LMod2))
    End Sub

    <Fact>
    Sub EmptyPrime2IsTheConstantDividedByPrime1()
        Dim f = Form()
        Defaults()

        ' With Prime2 left empty the program computes it itself; 3347807173 × 3674604371 =
        ' 12301866871170953183, which is above Int64's maximum but fits an unsigned 64-bit value.
        Run("3347807173", "")

        Assert.Equal("3674604371", Shown(f.Tpm2))
        Assert.Equal("12301866871170953183", Shown(f.Tnn))
        Assert.Equal("3674604371", Shown(f.Tp))
        Assert.Equal("3347807173", Shown(f.Tq))
    End Sub

    <Fact>
    Sub TypingAPrimeTurnsPrimeSearchBackOnButAPresetKeepsItOff()
        Dim f = Form()
        Defaults()
        Raise(f.Ttest, "OnEnter")
        ' Setting Ttest to 0 and clicking it loads a preset, which is expected to switch prime
        ' search off (TTprime 0).
        OnUi(Sub() f.Ttest.Text = "0")
        Raise(f.Ttest, "OnClick")
        Assert.Equal("0", Shown(f.TTprime))

        Raise(f.Tpm1, "OnEnter")
        OnUi(Sub() f.Tpm1.Text = "33478079")
        Assert.Equal("1", Shown(f.TTprime))
    End Sub

    <Fact>
    Sub ClicksStepNProcDtestAndX()
        Dim f = Form()
        Dim m = Monitor()
        Defaults()
        OnUi(Sub()
                 f.TNproc.Text = "4"
                 m.TCaTarget.Text = ""
             End Sub)
        ' A click on TNproc is expected to reset the worker count from 4 to 1 and to set the
        ' monitor's target to 1.
        Raise(f.TNproc, "OnClick")
        Assert.Equal("1", Shown(f.TNproc))
        Assert.Equal("1", Shown(m.TCaTarget))

        OnUi(Sub() f.TDtest.Text = "1")
        Raise(f.TDtest, "OnClick")
        Assert.Equal("-1", Shown(f.TDtest))
        ' Defaults never resets TDtest, so this second, unchecked click is made before the test
        ' moves on.
        Raise(f.TDtest, "OnClick")

        ' Each click on Tx toggles the base between 2 and 10.
        Raise(f.Tx, "OnClick")
        Assert.Equal("10", Shown(f.Tx))
        Raise(f.Tx, "OnClick")
        Assert.Equal("2", Shown(f.Tx))
    End Sub

    <Fact>
    Sub FourWorkersFindTheSamePAndQTwice()
        Dim f = Form()
        Dim m = Monitor()
        Defaults()
        OnUi(Sub() f.TNproc.Text = "4")
        ' The second pass checks that the four workers still give the same factors when started
        ' again after a finished run.
        For pass = 1 To 2
            Run("33478079", "36746063")

            Assert.Equal("36746063", Shown(f.Tp))
            Assert.Equal("33478079", Shown(f.Tq))
            Assert.Equal("4", Shown(m.Tprn_end))
        Next
        Defaults()
    End Sub

    <Fact>
    Sub BaseTenFindsTheSamePAndQAfterABaseTwoRun()
        Dim f = Form()
        Defaults()
        Run("33478079", "36746063")
        Assert.Equal("562856816646609", Shown(f.Tstop))
        OnUi(Sub() f.Tx.Text = "10")

        Run("33478079", "36746063")

        Assert.Equal("1191839209859516", Shown(f.Tstop))
        Assert.Equal("36746063", Shown(f.Tp))
        Assert.Equal("33478079", Shown(f.Tq))
        Defaults()
    End Sub

    <Fact>
    Sub PresetsLoadTheirCase()
        Dim f = Form()
        Dim m = Monitor()
        Defaults()
        OnUi(Sub()
                 f.Ttest.Text = "0"
                 f.TDtest.Text = "1"
                 m.TCaTarget.Text = ""
             End Sub)
        Raise(f.Ttest, "OnEnter")
        Raise(f.Ttest, "OnClick")

        Assert.Equal("1", Shown(f.Ttest))
        Assert.Equal("334780717", Shown(f.Tpm1))
        Assert.Equal("367460449", Shown(f.Tpm2))
        Assert.Equal("380405", Shown(f.Tacalc))
        Assert.Equal("100000", Shown(f.Tloopcnt))
        Assert.Equal("0", Shown(f.TTprime))
        Assert.Equal("1", Shown(m.TCaTarget))

        ' Changing Tpmtest alone reloads Prime1 and Prime2 from the chosen preset, without any
        ' click.
        OnUi(Sub() f.Tpmtest.Text = "2")
        Assert.Equal("15538213", Shown(f.Tpm1))
        Assert.Equal("16860433", Shown(f.Tpm2))
        Defaults()
    End Sub

    <Fact>
    Sub PrimeSearchMovesPrime1ToTheNextPrime()
        Dim f = Form()
        Defaults()

        ' With prime search on, Prime1 is moved from 33478091 to the next prime, 33478097.
        Run("33478091", "36746063")

        Assert.Equal("33478097", Shown(f.Tpm1))
    End Sub

    <Fact>
    Sub DivisionTestGivesQuotientAndRemainder()
        Dim f = Form()
        OnUi(Sub()
                 f.Tin1.Text = "11"
                 f.Tin2.Text = "3"
                 f.ButtonTest.PerformClick()
             End Sub)

        ' 11 = 3 × 3 + 2, so the quotient is 3 and the remainder is 2.
        Assert.Equal("3", Shown(f.Tout1))
        Assert.Equal("2", Shown(f.Tout2))
    End Sub

    <Fact>
    Sub LoadScalesAWorkersSize()
        Dim f = Form()
        Dim m = Monitor()
        Defaults()
        OnUi(Sub() f.TNproc.Text = "4")
        Raise(f.TNproc, "OnClick")
        ' Defaults sets Tloopcnt to 10000, so a load of 50 is expected to give half of it, 5000.
        OnUi(Sub() m.TBload1.Text = "50")

        Assert.Equal("5000", Shown(m.TBasize1))
        Defaults()
    End Sub

    <Fact>
    Sub MonitorButtonRefreshesTheStates()
        Dim m = Monitor()
        Defaults()
        Run("33478079", "36746063")
        ' The box is cleared first, so the 5 checked later can only come from the button's
        ' refresh.
        OnUi(Sub() m.TBstate21.Text = "")

        OnUi(Sub() m.MonitorButton.PerformClick())

        Assert.Equal("5", Shown(m.TBstate21))
    End Sub

    <Fact>
    Sub StopEndsTheSearchPassAndTurnsBackToEnd()
        Dim f = Form()
        Defaults()
        OnUi(Sub()
                 f.Tpm1.Text = "3347807173"
                 f.Tpm2.Text = "3674604371"
                 ' Clearing TGetaLoop0 makes sure the 1 waited for is set by this run, and these
                 ' ten-digit primes keep the run going long enough to be stopped.
                 f.TGetaLoop0.Text = ""
             End Sub)
        ' BeginInvoke posts the click without waiting, so this thread can poll the boxes. Shown
        ' gets an answer only while the run lets the UI thread handle messages.
        Dim run = f.BeginInvoke(Sub() f.ButtonStart.PerformClick())
        Do While Shown(f.TGetaLoop0) <> "1"
            Thread.Sleep(10)
        Loop
        Assert.Equal("Stop", Shown(f.ButtonEnd))

        OnUi(Sub() f.ButtonEnd.PerformClick())

        Assert.Equal("End", Shown(f.ButtonEnd))
        ' The posted click must finish within two minutes of Stop, or the test fails instead of
        ' hanging.
        Assert.True(run.AsyncWaitHandle.WaitOne(TimeSpan.FromMinutes(2)))
        Assert.Equal("T2", Shown(f.TType))
        Assert.Equal("3674604371", Shown(f.Tp))
    End Sub
End Class
