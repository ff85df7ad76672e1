<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Tx = New System.Windows.Forms.TextBox()
        Me.Lsec = New System.Windows.Forms.Label()
        Me.Ldeltime = New System.Windows.Forms.Label()
        Me.TDtime = New System.Windows.Forms.TextBox()
        Me.Lq = New System.Windows.Forms.Label()
        Me.Tq = New System.Windows.Forms.TextBox()
        Me.Lp = New System.Windows.Forms.Label()
        Me.Tp = New System.Windows.Forms.TextBox()
        Me.Lacalc = New System.Windows.Forms.Label()
        Me.Tacalc = New System.Windows.Forms.TextBox()
        Me.Tamin = New System.Windows.Forms.TextBox()
        Me.Lamin = New System.Windows.Forms.Label()
        Me.Tamax = New System.Windows.Forms.TextBox()
        Me.Lpm = New System.Windows.Forms.Label()
        Me.Ln12 = New System.Windows.Forms.Label()
        Me.Tn12 = New System.Windows.Forms.TextBox()
        Me.Lpm2 = New System.Windows.Forms.Label()
        Me.LN_upd = New System.Windows.Forms.Label()
        Me.TN_upd = New System.Windows.Forms.TextBox()
        Me.Lstop = New System.Windows.Forms.Label()
        Me.Tstop = New System.Windows.Forms.TextBox()
        Me.Lasize = New System.Windows.Forms.Label()
        Me.Tloopcnt = New System.Windows.Forms.TextBox()
        Me.Lamax = New System.Windows.Forms.Label()
        Me.LTest = New System.Windows.Forms.Label()
        Me.ButtonStart = New System.Windows.Forms.Button()
        Me.Ttest = New System.Windows.Forms.TextBox()
        Me.LTprime = New System.Windows.Forms.Label()
        Me.TTprime = New System.Windows.Forms.TextBox()
        Me.TNproc = New System.Windows.Forms.TextBox()
        Me.LNProc = New System.Windows.Forms.Label()
        Me.ButtonEnd = New System.Windows.Forms.Button()
        Me.Lper = New System.Windows.Forms.Label()
        Me.Lnn = New System.Windows.Forms.Label()
        Me.Tper = New System.Windows.Forms.TextBox()
        Me.Tpm = New System.Windows.Forms.TextBox()
        Me.Lsqrn = New System.Windows.Forms.Label()
        Me.Tsqrn = New System.Windows.Forms.TextBox()
        Me.Tpm2 = New System.Windows.Forms.TextBox()
        Me.Lpm1 = New System.Windows.Forms.Label()
        Me.Tpm1 = New System.Windows.Forms.TextBox()
        Me.Tnn = New System.Windows.Forms.TextBox()
        Me.Tdigl = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Liloop = New System.Windows.Forms.Label()
        Me.Tiloop = New System.Windows.Forms.TextBox()
        Me.Lmesg1 = New System.Windows.Forms.Label()
        Me.ButtonTest = New System.Windows.Forms.Button()
        Me.Tin1 = New System.Windows.Forms.TextBox()
        Me.Tin2 = New System.Windows.Forms.TextBox()
        Me.Tout1 = New System.Windows.Forms.TextBox()
        Me.Tout2 = New System.Windows.Forms.TextBox()
        Me.LMod2 = New System.Windows.Forms.Label()
        Me.Tpmtest = New System.Windows.Forms.TextBox()
        Me.Lpmtest = New System.Windows.Forms.Label()
        Me.Lrest = New System.Windows.Forms.Label()
        Me.Trest = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Ltracepp = New System.Windows.Forms.Label()
        Me.Ttracepp = New System.Windows.Forms.TextBox()
        Me.Tpower2 = New System.Windows.Forms.TextBox()
        Me.Lwait = New System.Windows.Forms.Label()
        Me.Twait = New System.Windows.Forms.TextBox()
        Me.Tpower1 = New System.Windows.Forms.TextBox()
        Me.LType = New System.Windows.Forms.Label()
        Me.TType = New System.Windows.Forms.TextBox()
        Me.LGetaLoop = New System.Windows.Forms.Label()
        Me.TGetaLoop = New System.Windows.Forms.TextBox()
        Me.LDtest = New System.Windows.Forms.Label()
        Me.TDtest = New System.Windows.Forms.TextBox()
        Me.TGetaLoop0 = New System.Windows.Forms.TextBox()
        Me.Ta0 = New System.Windows.Forms.TextBox()
        Me.La0 = New System.Windows.Forms.Label()
        Me.Lstopcalc = New System.Windows.Forms.Label()
        Me.Tstopcalc = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(625, 105)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(16, 20)
        Me.Label3.TabIndex = 175
        Me.Label3.Text = "x"
        '
        'Tx
        '
        Me.Tx.Location = New System.Drawing.Point(654, 104)
        Me.Tx.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tx.Name = "Tx"
        Me.Tx.Size = New System.Drawing.Size(24, 27)
        Me.Tx.TabIndex = 174
        Me.Tx.Text = "2"
        '
        'Lsec
        '
        Me.Lsec.AutoSize = True
        Me.Lsec.Location = New System.Drawing.Point(493, 52)
        Me.Lsec.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lsec.Name = "Lsec"
        Me.Lsec.Size = New System.Drawing.Size(30, 20)
        Me.Lsec.TabIndex = 173
        Me.Lsec.Text = "sec"
        '
        'Ldeltime
        '
        Me.Ldeltime.AutoSize = True
        Me.Ldeltime.Location = New System.Drawing.Point(329, 52)
        Me.Ldeltime.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Ldeltime.Name = "Ldeltime"
        Me.Ldeltime.Size = New System.Drawing.Size(64, 20)
        Me.Ldeltime.TabIndex = 172
        Me.Ldeltime.Text = "del time"
        '
        'TDtime
        '
        Me.TDtime.Location = New System.Drawing.Point(394, 52)
        Me.TDtime.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TDtime.Name = "TDtime"
        Me.TDtime.Size = New System.Drawing.Size(89, 27)
        Me.TDtime.TabIndex = 171
        '
        'Lq
        '
        Me.Lq.AutoSize = True
        Me.Lq.Location = New System.Drawing.Point(239, 463)
        Me.Lq.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lq.Name = "Lq"
        Me.Lq.Size = New System.Drawing.Size(18, 20)
        Me.Lq.TabIndex = 170
        Me.Lq.Text = "q"
        '
        'Tq
        '
        Me.Tq.Location = New System.Drawing.Point(265, 463)
        Me.Tq.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tq.Name = "Tq"
        Me.Tq.Size = New System.Drawing.Size(172, 27)
        Me.Tq.TabIndex = 169
        Me.Tq.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Lp
        '
        Me.Lp.AutoSize = True
        Me.Lp.Location = New System.Drawing.Point(15, 463)
        Me.Lp.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lp.Name = "Lp"
        Me.Lp.Size = New System.Drawing.Size(18, 20)
        Me.Lp.TabIndex = 168
        Me.Lp.Text = "p"
        '
        'Tp
        '
        Me.Tp.Location = New System.Drawing.Point(52, 463)
        Me.Tp.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tp.Name = "Tp"
        Me.Tp.Size = New System.Drawing.Size(172, 27)
        Me.Tp.TabIndex = 167
        Me.Tp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Lacalc
        '
        Me.Lacalc.AutoSize = True
        Me.Lacalc.Location = New System.Drawing.Point(12, 339)
        Me.Lacalc.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lacalc.Name = "Lacalc"
        Me.Lacalc.Size = New System.Drawing.Size(47, 20)
        Me.Lacalc.TabIndex = 165
        Me.Lacalc.Text = "a calc"
        '
        'Tacalc
        '
        Me.Tacalc.Location = New System.Drawing.Point(106, 339)
        Me.Tacalc.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tacalc.Name = "Tacalc"
        Me.Tacalc.Size = New System.Drawing.Size(172, 27)
        Me.Tacalc.TabIndex = 164
        Me.Tacalc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Tamin
        '
        Me.Tamin.Location = New System.Drawing.Point(354, 339)
        Me.Tamin.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tamin.Name = "Tamin"
        Me.Tamin.Size = New System.Drawing.Size(172, 27)
        Me.Tamin.TabIndex = 163
        Me.Tamin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Lamin
        '
        Me.Lamin.AutoSize = True
        Me.Lamin.Location = New System.Drawing.Point(289, 339)
        Me.Lamin.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lamin.Name = "Lamin"
        Me.Lamin.Size = New System.Drawing.Size(46, 20)
        Me.Lamin.TabIndex = 162
        Me.Lamin.Text = "a min"
        '
        'Tamax
        '
        Me.Tamax.Location = New System.Drawing.Point(173, 257)
        Me.Tamax.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tamax.Name = "Tamax"
        Me.Tamax.Size = New System.Drawing.Size(357, 27)
        Me.Tamax.TabIndex = 161
        Me.Tamax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Lpm
        '
        Me.Lpm.AutoSize = True
        Me.Lpm.Location = New System.Drawing.Point(2, 217)
        Me.Lpm.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lpm.Name = "Lpm"
        Me.Lpm.Size = New System.Drawing.Size(103, 20)
        Me.Lpm.TabIndex = 160
        Me.Lpm.Text = "(pm1+pm2)/2"
        '
        'Ln12
        '
        Me.Ln12.AutoSize = True
        Me.Ln12.Location = New System.Drawing.Point(109, 172)
        Me.Ln12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Ln12.Name = "Ln12"
        Me.Ln12.Size = New System.Drawing.Size(59, 20)
        Me.Ln12.TabIndex = 159
        Me.Ln12.Text = "(n+1)/2"
        '
        'Tn12
        '
        Me.Tn12.Location = New System.Drawing.Point(173, 172)
        Me.Tn12.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tn12.Name = "Tn12"
        Me.Tn12.Size = New System.Drawing.Size(357, 27)
        Me.Tn12.TabIndex = 158
        Me.Tn12.Text = "0"
        Me.Tn12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Lpm2
        '
        Me.Lpm2.AutoSize = True
        Me.Lpm2.Location = New System.Drawing.Point(280, 95)
        Me.Lpm2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lpm2.Name = "Lpm2"
        Me.Lpm2.Size = New System.Drawing.Size(68, 20)
        Me.Lpm2.TabIndex = 157
        Me.Lpm2.Text = "Prime #2"
        '
        'LN_upd
        '
        Me.LN_upd.AutoSize = True
        Me.LN_upd.Location = New System.Drawing.Point(443, 12)
        Me.LN_upd.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LN_upd.Name = "LN_upd"
        Me.LN_upd.Size = New System.Drawing.Size(50, 20)
        Me.LN_upd.TabIndex = 156
        Me.LN_upd.Text = "N upd"
        '
        'TN_upd
        '
        Me.TN_upd.Location = New System.Drawing.Point(501, 9)
        Me.TN_upd.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TN_upd.Name = "TN_upd"
        Me.TN_upd.Size = New System.Drawing.Size(29, 27)
        Me.TN_upd.TabIndex = 155
        Me.TN_upd.Text = "10"
        '
        'Lstop
        '
        Me.Lstop.AutoSize = True
        Me.Lstop.Location = New System.Drawing.Point(91, 304)
        Me.Lstop.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lstop.Name = "Lstop"
        Me.Lstop.Size = New System.Drawing.Size(69, 20)
        Me.Lstop.TabIndex = 154
        Me.Lstop.Text = "stop sign"
        '
        'Tstop
        '
        Me.Tstop.Location = New System.Drawing.Point(171, 301)
        Me.Tstop.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tstop.Name = "Tstop"
        Me.Tstop.Size = New System.Drawing.Size(357, 27)
        Me.Tstop.TabIndex = 153
        Me.Tstop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Lasize
        '
        Me.Lasize.AutoSize = True
        Me.Lasize.Location = New System.Drawing.Point(102, 52)
        Me.Lasize.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lasize.Name = "Lasize"
        Me.Lasize.Size = New System.Drawing.Size(46, 20)
        Me.Lasize.TabIndex = 152
        Me.Lasize.Text = "a size"
        '
        'Tloopcnt
        '
        Me.Tloopcnt.Location = New System.Drawing.Point(156, 52)
        Me.Tloopcnt.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tloopcnt.Name = "Tloopcnt"
        Me.Tloopcnt.Size = New System.Drawing.Size(157, 27)
        Me.Tloopcnt.TabIndex = 151
        Me.Tloopcnt.Text = "10000"
        Me.Tloopcnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Lamax
        '
        Me.Lamax.AutoSize = True
        Me.Lamax.Location = New System.Drawing.Point(118, 257)
        Me.Lamax.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lamax.Name = "Lamax"
        Me.Lamax.Size = New System.Drawing.Size(49, 20)
        Me.Lamax.TabIndex = 150
        Me.Lamax.Text = "a max"
        '
        'LTest
        '
        Me.LTest.AutoSize = True
        Me.LTest.Location = New System.Drawing.Point(187, 12)
        Me.LTest.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LTest.Name = "LTest"
        Me.LTest.Size = New System.Drawing.Size(35, 20)
        Me.LTest.TabIndex = 149
        Me.LTest.Text = "Test"
        '
        'ButtonStart
        '
        Me.ButtonStart.Location = New System.Drawing.Point(18, 10)
        Me.ButtonStart.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonStart.Name = "ButtonStart"
        Me.ButtonStart.Size = New System.Drawing.Size(75, 27)
        Me.ButtonStart.TabIndex = 148
        Me.ButtonStart.Text = "Start"
        Me.ButtonStart.UseVisualStyleBackColor = True
        '
        'Ttest
        '
        Me.Ttest.Location = New System.Drawing.Point(230, 9)
        Me.Ttest.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Ttest.Name = "Ttest"
        Me.Ttest.Size = New System.Drawing.Size(25, 27)
        Me.Ttest.TabIndex = 147
        Me.Ttest.Text = "0"
        '
        'LTprime
        '
        Me.LTprime.AutoSize = True
        Me.LTprime.Location = New System.Drawing.Point(343, 12)
        Me.LTprime.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LTprime.Name = "LTprime"
        Me.LTprime.Size = New System.Drawing.Size(60, 20)
        Me.LTprime.TabIndex = 146
        Me.LTprime.Text = "T prime"
        '
        'TTprime
        '
        Me.TTprime.Location = New System.Drawing.Point(406, 10)
        Me.TTprime.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TTprime.Name = "TTprime"
        Me.TTprime.Size = New System.Drawing.Size(25, 27)
        Me.TTprime.TabIndex = 145
        Me.TTprime.Text = "1"
        '
        'TNproc
        '
        Me.TNproc.Location = New System.Drawing.Point(156, 10)
        Me.TNproc.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TNproc.Name = "TNproc"
        Me.TNproc.Size = New System.Drawing.Size(25, 27)
        Me.TNproc.TabIndex = 140
        Me.TNproc.Text = "1"
        '
        'LNProc
        '
        Me.LNProc.AutoSize = True
        Me.LNProc.Location = New System.Drawing.Point(98, 10)
        Me.LNProc.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LNProc.Name = "LNProc"
        Me.LNProc.Size = New System.Drawing.Size(54, 20)
        Me.LNProc.TabIndex = 139
        Me.LNProc.Text = "N proc"
        '
        'ButtonEnd
        '
        Me.ButtonEnd.Location = New System.Drawing.Point(19, 49)
        Me.ButtonEnd.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonEnd.Name = "ButtonEnd"
        Me.ButtonEnd.Size = New System.Drawing.Size(75, 27)
        Me.ButtonEnd.TabIndex = 138
        Me.ButtonEnd.Text = "End"
        Me.ButtonEnd.UseVisualStyleBackColor = True
        '
        'Lper
        '
        Me.Lper.AutoSize = True
        Me.Lper.Location = New System.Drawing.Point(107, 420)
        Me.Lper.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lper.Name = "Lper"
        Me.Lper.Size = New System.Drawing.Size(53, 20)
        Me.Lper.TabIndex = 137
        Me.Lper.Text = "period"
        '
        'Lnn
        '
        Me.Lnn.AutoSize = True
        Me.Lnn.Location = New System.Drawing.Point(135, 135)
        Me.Lnn.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lnn.Name = "Lnn"
        Me.Lnn.Size = New System.Drawing.Size(17, 20)
        Me.Lnn.TabIndex = 136
        Me.Lnn.Text = "n"
        '
        'Tper
        '
        Me.Tper.Location = New System.Drawing.Point(171, 420)
        Me.Tper.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tper.Name = "Tper"
        Me.Tper.Size = New System.Drawing.Size(357, 27)
        Me.Tper.TabIndex = 135
        Me.Tper.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Tpm
        '
        Me.Tpm.Location = New System.Drawing.Point(113, 212)
        Me.Tpm.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tpm.Name = "Tpm"
        Me.Tpm.Size = New System.Drawing.Size(172, 27)
        Me.Tpm.TabIndex = 134
        Me.Tpm.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Lsqrn
        '
        Me.Lsqrn.AutoSize = True
        Me.Lsqrn.Location = New System.Drawing.Point(290, 212)
        Me.Lsqrn.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lsqrn.Name = "Lsqrn"
        Me.Lsqrn.Size = New System.Drawing.Size(47, 20)
        Me.Lsqrn.TabIndex = 133
        Me.Lsqrn.Text = "sqr(n)"
        '
        'Tsqrn
        '
        Me.Tsqrn.Location = New System.Drawing.Point(357, 212)
        Me.Tsqrn.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tsqrn.Name = "Tsqrn"
        Me.Tsqrn.Size = New System.Drawing.Size(172, 27)
        Me.Tsqrn.TabIndex = 132
        Me.Tsqrn.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Tpm2
        '
        Me.Tpm2.Location = New System.Drawing.Point(358, 96)
        Me.Tpm2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tpm2.Name = "Tpm2"
        Me.Tpm2.Size = New System.Drawing.Size(172, 27)
        Me.Tpm2.TabIndex = 131
        Me.Tpm2.Text = "31"
        Me.Tpm2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Lpm1
        '
        Me.Lpm1.AutoSize = True
        Me.Lpm1.Location = New System.Drawing.Point(20, 95)
        Me.Lpm1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lpm1.Name = "Lpm1"
        Me.Lpm1.Size = New System.Drawing.Size(68, 20)
        Me.Lpm1.TabIndex = 130
        Me.Lpm1.Text = "Prime #1"
        '
        'Tpm1
        '
        Me.Tpm1.Location = New System.Drawing.Point(100, 92)
        Me.Tpm1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tpm1.Name = "Tpm1"
        Me.Tpm1.Size = New System.Drawing.Size(172, 27)
        Me.Tpm1.TabIndex = 129
        Me.Tpm1.Text = "23"
        Me.Tpm1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Tnn
        '
        Me.Tnn.Location = New System.Drawing.Point(173, 135)
        Me.Tnn.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tnn.Name = "Tnn"
        Me.Tnn.Size = New System.Drawing.Size(357, 27)
        Me.Tnn.TabIndex = 128
        Me.Tnn.Text = "0"
        Me.Tnn.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Tdigl
        '
        Me.Tdigl.Location = New System.Drawing.Point(655, 141)
        Me.Tdigl.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tdigl.Name = "Tdigl"
        Me.Tdigl.Size = New System.Drawing.Size(24, 27)
        Me.Tdigl.TabIndex = 176
        Me.Tdigl.Text = "9"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(606, 146)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 20)
        Me.Label6.TabIndex = 177
        Me.Label6.Text = "digit"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(312, 517)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(58, 20)
        Me.Label5.TabIndex = 180
        Me.Label5.Text = "Double"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(18, 517)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(56, 20)
        Me.Label14.TabIndex = 178
        Me.Label14.Text = "Integer"
        '
        'Liloop
        '
        Me.Liloop.AutoSize = True
        Me.Liloop.Location = New System.Drawing.Point(606, 183)
        Me.Liloop.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Liloop.Name = "Liloop"
        Me.Liloop.Size = New System.Drawing.Size(44, 20)
        Me.Liloop.TabIndex = 183
        Me.Liloop.Text = "iloop"
        '
        'Tiloop
        '
        Me.Tiloop.Location = New System.Drawing.Point(655, 178)
        Me.Tiloop.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tiloop.Name = "Tiloop"
        Me.Tiloop.Size = New System.Drawing.Size(24, 27)
        Me.Tiloop.TabIndex = 182
        Me.Tiloop.Text = "1"
        '
        'Lmesg1
        '
        Me.Lmesg1.AutoSize = True
        Me.Lmesg1.Location = New System.Drawing.Point(22, 139)
        Me.Lmesg1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lmesg1.Name = "Lmesg1"
        Me.Lmesg1.Size = New System.Drawing.Size(60, 20)
        Me.Lmesg1.TabIndex = 184
        Me.Lmesg1.Text = "Lmesg1"
        '
        'ButtonTest
        '
        Me.ButtonTest.Location = New System.Drawing.Point(230, 558)
        Me.ButtonTest.Name = "ButtonTest"
        Me.ButtonTest.Size = New System.Drawing.Size(108, 29)
        Me.ButtonTest.TabIndex = 185
        Me.ButtonTest.Text = "Test"
        Me.ButtonTest.UseVisualStyleBackColor = True
        '
        'Tin1
        '
        Me.Tin1.Location = New System.Drawing.Point(46, 559)
        Me.Tin1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tin1.Name = "Tin1"
        Me.Tin1.Size = New System.Drawing.Size(59, 27)
        Me.Tin1.TabIndex = 186
        Me.Tin1.Text = "11"
        Me.Tin1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Tin2
        '
        Me.Tin2.Location = New System.Drawing.Point(135, 558)
        Me.Tin2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tin2.Name = "Tin2"
        Me.Tin2.Size = New System.Drawing.Size(59, 27)
        Me.Tin2.TabIndex = 187
        Me.Tin2.Text = "3"
        Me.Tin2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Tout1
        '
        Me.Tout1.Location = New System.Drawing.Point(374, 559)
        Me.Tout1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tout1.Name = "Tout1"
        Me.Tout1.Size = New System.Drawing.Size(59, 27)
        Me.Tout1.TabIndex = 188
        Me.Tout1.Text = "0"
        Me.Tout1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Tout2
        '
        Me.Tout2.Location = New System.Drawing.Point(462, 560)
        Me.Tout2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tout2.Name = "Tout2"
        Me.Tout2.Size = New System.Drawing.Size(59, 27)
        Me.Tout2.TabIndex = 189
        Me.Tout2.Text = "0"
        Me.Tout2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LMod2
        '
        Me.LMod2.AutoSize = True
        Me.LMod2.Location = New System.Drawing.Point(265, 603)
        Me.LMod2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LMod2.Name = "LMod2"
        Me.LMod2.Size = New System.Drawing.Size(107, 20)
        Me.LMod2.TabIndex = 191
        Me.LMod2.Text = "Geta_mod2_PP"
        '
        'Tpmtest
        '
        Me.Tpmtest.Location = New System.Drawing.Point(110, 596)
        Me.Tpmtest.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tpmtest.Name = "Tpmtest"
        Me.Tpmtest.Size = New System.Drawing.Size(28, 27)
        Me.Tpmtest.TabIndex = 193
        Me.Tpmtest.Text = "1"
        '
        'Lpmtest
        '
        Me.Lpmtest.AutoSize = True
        Me.Lpmtest.Location = New System.Drawing.Point(37, 599)
        Me.Lpmtest.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lpmtest.Name = "Lpmtest"
        Me.Lpmtest.Size = New System.Drawing.Size(59, 20)
        Me.Lpmtest.TabIndex = 192
        Me.Lpmtest.Text = "pm test"
        '
        'Lrest
        '
        Me.Lrest.AutoSize = True
        Me.Lrest.Location = New System.Drawing.Point(566, 219)
        Me.Lrest.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lrest.Name = "Lrest"
        Me.Lrest.Size = New System.Drawing.Size(33, 20)
        Me.Lrest.TabIndex = 195
        Me.Lrest.Text = "rest"
        '
        'Trest
        '
        Me.Trest.Location = New System.Drawing.Point(606, 216)
        Me.Trest.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Trest.Name = "Trest"
        Me.Trest.Size = New System.Drawing.Size(111, 27)
        Me.Trest.TabIndex = 194
        Me.Trest.Text = "1"
        Me.Trest.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(651, 9)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(27, 20)
        Me.Label1.TabIndex = 196
        Me.Label1.Text = "Qc"
        '
        'Ltracepp
        '
        Me.Ltracepp.AutoSize = True
        Me.Ltracepp.Location = New System.Drawing.Point(581, 73)
        Me.Ltracepp.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Ltracepp.Name = "Ltracepp"
        Me.Ltracepp.Size = New System.Drawing.Size(66, 20)
        Me.Ltracepp.TabIndex = 216
        Me.Ltracepp.Text = "trace_pp"
        '
        'Ttracepp
        '
        Me.Ttracepp.Location = New System.Drawing.Point(655, 70)
        Me.Ttracepp.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Ttracepp.Name = "Ttracepp"
        Me.Ttracepp.Size = New System.Drawing.Size(24, 27)
        Me.Ttracepp.TabIndex = 215
        Me.Ttracepp.Text = "0"
        '
        'Tpower2
        '
        Me.Tpower2.Location = New System.Drawing.Point(380, 514)
        Me.Tpower2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tpower2.Name = "Tpower2"
        Me.Tpower2.Size = New System.Drawing.Size(225, 27)
        Me.Tpower2.TabIndex = 217
        Me.Tpower2.Text = "1000"
        '
        'Lwait
        '
        Me.Lwait.AutoSize = True
        Me.Lwait.Location = New System.Drawing.Point(568, 423)
        Me.Lwait.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lwait.Name = "Lwait"
        Me.Lwait.Size = New System.Drawing.Size(37, 20)
        Me.Lwait.TabIndex = 219
        Me.Lwait.Text = "wait"
        '
        'Twait
        '
        Me.Twait.Location = New System.Drawing.Point(608, 420)
        Me.Twait.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Twait.Name = "Twait"
        Me.Twait.Size = New System.Drawing.Size(111, 27)
        Me.Twait.TabIndex = 218
        Me.Twait.Text = "1"
        Me.Twait.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Tpower1
        '
        Me.Tpower1.Location = New System.Drawing.Point(76, 512)
        Me.Tpower1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tpower1.Name = "Tpower1"
        Me.Tpower1.Size = New System.Drawing.Size(225, 27)
        Me.Tpower1.TabIndex = 179
        Me.Tpower1.Text = "1000"
        '
        'LType
        '
        Me.LType.AutoSize = True
        Me.LType.Location = New System.Drawing.Point(445, 463)
        Me.LType.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LType.Name = "LType"
        Me.LType.Size = New System.Drawing.Size(40, 20)
        Me.LType.TabIndex = 221
        Me.LType.Text = "Type"
        '
        'TType
        '
        Me.TType.Location = New System.Drawing.Point(495, 460)
        Me.TType.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TType.Name = "TType"
        Me.TType.Size = New System.Drawing.Size(33, 27)
        Me.TType.TabIndex = 220
        Me.TType.Text = "T?"
        Me.TType.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LGetaLoop
        '
        Me.LGetaLoop.AutoSize = True
        Me.LGetaLoop.Location = New System.Drawing.Point(567, 40)
        Me.LGetaLoop.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LGetaLoop.Name = "LGetaLoop"
        Me.LGetaLoop.Size = New System.Drawing.Size(74, 20)
        Me.LGetaLoop.TabIndex = 223
        Me.LGetaLoop.Text = "GetaLoop"
        '
        'TGetaLoop
        '
        Me.TGetaLoop.Location = New System.Drawing.Point(654, 37)
        Me.TGetaLoop.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TGetaLoop.Name = "TGetaLoop"
        Me.TGetaLoop.Size = New System.Drawing.Size(25, 27)
        Me.TGetaLoop.TabIndex = 222
        Me.TGetaLoop.Text = "20"
        '
        'LDtest
        '
        Me.LDtest.AutoSize = True
        Me.LDtest.Location = New System.Drawing.Point(263, 12)
        Me.LDtest.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LDtest.Name = "LDtest"
        Me.LDtest.Size = New System.Drawing.Size(44, 20)
        Me.LDtest.TabIndex = 225
        Me.LDtest.Text = "Dtest"
        '
        'TDtest
        '
        Me.TDtest.Location = New System.Drawing.Point(310, 9)
        Me.TDtest.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TDtest.Name = "TDtest"
        Me.TDtest.Size = New System.Drawing.Size(25, 27)
        Me.TDtest.TabIndex = 224
        Me.TDtest.Text = "1"
        '
        'TGetaLoop0
        '
        Me.TGetaLoop0.Location = New System.Drawing.Point(692, 37)
        Me.TGetaLoop0.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TGetaLoop0.Name = "TGetaLoop0"
        Me.TGetaLoop0.Size = New System.Drawing.Size(25, 27)
        Me.TGetaLoop0.TabIndex = 226
        Me.TGetaLoop0.Text = "0"
        '
        'Ta0
        '
        Me.Ta0.Location = New System.Drawing.Point(545, 339)
        Me.Ta0.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Ta0.Name = "Ta0"
        Me.Ta0.Size = New System.Drawing.Size(172, 27)
        Me.Ta0.TabIndex = 227
        Me.Ta0.Text = "0"
        Me.Ta0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'La0
        '
        Me.La0.AutoSize = True
        Me.La0.Location = New System.Drawing.Point(606, 308)
        Me.La0.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.La0.Name = "La0"
        Me.La0.Size = New System.Drawing.Size(29, 20)
        Me.La0.TabIndex = 228
        Me.La0.Text = "a 0"
        '
        'Lstopcalc
        '
        Me.Lstopcalc.AutoSize = True
        Me.Lstopcalc.Location = New System.Drawing.Point(46, 382)
        Me.Lstopcalc.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lstopcalc.Name = "Lstopcalc"
        Me.Lstopcalc.Size = New System.Drawing.Size(106, 20)
        Me.Lstopcalc.TabIndex = 230
        Me.Lstopcalc.Text = "stop sign amin"
        '
        'Tstopcalc
        '
        Me.Tstopcalc.Location = New System.Drawing.Point(171, 379)
        Me.Tstopcalc.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tstopcalc.Name = "Tstopcalc"
        Me.Tstopcalc.Size = New System.Drawing.Size(357, 27)
        Me.Tstopcalc.TabIndex = 229
        Me.Tstopcalc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ControlForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(537, 493)
        Me.Controls.Add(Me.Lstopcalc)
        Me.Controls.Add(Me.Tstopcalc)
        Me.Controls.Add(Me.La0)
        Me.Controls.Add(Me.Ta0)
        Me.Controls.Add(Me.TGetaLoop0)
        Me.Controls.Add(Me.LDtest)
        Me.Controls.Add(Me.TDtest)
        Me.Controls.Add(Me.LGetaLoop)
        Me.Controls.Add(Me.TGetaLoop)
        Me.Controls.Add(Me.LType)
        Me.Controls.Add(Me.TType)
        Me.Controls.Add(Me.Lwait)
        Me.Controls.Add(Me.Twait)
        Me.Controls.Add(Me.Tpower2)
        Me.Controls.Add(Me.Ltracepp)
        Me.Controls.Add(Me.Ttracepp)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Lrest)
        Me.Controls.Add(Me.Trest)
        Me.Controls.Add(Me.Tpmtest)
        Me.Controls.Add(Me.Lpmtest)
        Me.Controls.Add(Me.LMod2)
        Me.Controls.Add(Me.Tout2)
        Me.Controls.Add(Me.Tout1)
        Me.Controls.Add(Me.Tin2)
        Me.Controls.Add(Me.Tin1)
        Me.Controls.Add(Me.ButtonTest)
        Me.Controls.Add(Me.Lmesg1)
        Me.Controls.Add(Me.Liloop)
        Me.Controls.Add(Me.Tiloop)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Tpower1)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Tdigl)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Tx)
        Me.Controls.Add(Me.Lsec)
        Me.Controls.Add(Me.Ldeltime)
        Me.Controls.Add(Me.TDtime)
        Me.Controls.Add(Me.Lq)
        Me.Controls.Add(Me.Tq)
        Me.Controls.Add(Me.Lp)
        Me.Controls.Add(Me.Tp)
        Me.Controls.Add(Me.Lacalc)
        Me.Controls.Add(Me.Tacalc)
        Me.Controls.Add(Me.Tamin)
        Me.Controls.Add(Me.Lamin)
        Me.Controls.Add(Me.Tamax)
        Me.Controls.Add(Me.Lpm)
        Me.Controls.Add(Me.Ln12)
        Me.Controls.Add(Me.Tn12)
        Me.Controls.Add(Me.Lpm2)
        Me.Controls.Add(Me.LN_upd)
        Me.Controls.Add(Me.TN_upd)
        Me.Controls.Add(Me.Lstop)
        Me.Controls.Add(Me.Tstop)
        Me.Controls.Add(Me.Lasize)
        Me.Controls.Add(Me.Tloopcnt)
        Me.Controls.Add(Me.Lamax)
        Me.Controls.Add(Me.LTest)
        Me.Controls.Add(Me.ButtonStart)
        Me.Controls.Add(Me.Ttest)
        Me.Controls.Add(Me.LTprime)
        Me.Controls.Add(Me.TTprime)
        Me.Controls.Add(Me.TNproc)
        Me.Controls.Add(Me.LNProc)
        Me.Controls.Add(Me.ButtonEnd)
        Me.Controls.Add(Me.Lper)
        Me.Controls.Add(Me.Lnn)
        Me.Controls.Add(Me.Tper)
        Me.Controls.Add(Me.Tpm)
        Me.Controls.Add(Me.Lsqrn)
        Me.Controls.Add(Me.Tsqrn)
        Me.Controls.Add(Me.Tpm2)
        Me.Controls.Add(Me.Lpm1)
        Me.Controls.Add(Me.Tpm1)
        Me.Controls.Add(Me.Tnn)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "ControlForm"
        Me.Text = "Control Form"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As Label
    Friend WithEvents Tx As TextBox
    Friend WithEvents Lsec As Label
    Friend WithEvents Ldeltime As Label
    Friend WithEvents TDtime As TextBox
    Friend WithEvents Lq As Label
    Friend WithEvents Tq As TextBox
    Friend WithEvents Lp As Label
    Friend WithEvents Tp As TextBox
    Friend WithEvents Lacalc As Label
    Friend WithEvents Tacalc As TextBox
    Friend WithEvents Tamin As TextBox
    Friend WithEvents Lamin As Label
    Friend WithEvents Tamax As TextBox
    Friend WithEvents Lpm As Label
    Friend WithEvents Ln12 As Label
    Friend WithEvents Tn12 As TextBox
    Friend WithEvents Lpm2 As Label
    Friend WithEvents LN_upd As Label
    Friend WithEvents TN_upd As TextBox
    Friend WithEvents Lstop As Label
    Friend WithEvents Tstop As TextBox
    Friend WithEvents Lasize As Label
    Friend WithEvents Tloopcnt As TextBox
    Friend WithEvents Lamax As Label
    Friend WithEvents LTest As Label
    Friend WithEvents ButtonStart As Button
    Friend WithEvents Ttest As TextBox
    Friend WithEvents LTprime As Label
    Friend WithEvents TTprime As TextBox
    Friend WithEvents TNproc As TextBox
    Friend WithEvents LNProc As Label
    Friend WithEvents ButtonEnd As Button
    Friend WithEvents Lper As Label
    Friend WithEvents Lnn As Label
    Friend WithEvents Tper As TextBox
    Friend WithEvents Tpm As TextBox
    Friend WithEvents Lsqrn As Label
    Friend WithEvents Tsqrn As TextBox
    Friend WithEvents Tpm2 As TextBox
    Friend WithEvents Lpm1 As Label
    Friend WithEvents Tpm1 As TextBox
    Friend WithEvents Tnn As TextBox
    Friend WithEvents Tdigl As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Liloop As Label
    Friend WithEvents Tiloop As TextBox
    Friend WithEvents Lmesg1 As Label
    Friend WithEvents ButtonTest As Button
    Friend WithEvents Tin1 As TextBox
    Friend WithEvents Tin2 As TextBox
    Friend WithEvents Tout1 As TextBox
    Friend WithEvents Tout2 As TextBox
    Friend WithEvents LMod2 As Label
    Friend WithEvents Tpmtest As TextBox
    Friend WithEvents Lpmtest As Label
    Friend WithEvents Lrest As Label
    Friend WithEvents Trest As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Ltracepp As Label
    Friend WithEvents Ttracepp As TextBox
    Friend WithEvents Tpower2 As TextBox
    Friend WithEvents Lwait As Label
    Friend WithEvents Twait As TextBox
    Friend WithEvents Tpower1 As TextBox
    Friend WithEvents LType As Label
    Friend WithEvents TType As TextBox
    Friend WithEvents LGetaLoop As Label
    Friend WithEvents TGetaLoop As TextBox
    Friend WithEvents LDtest As Label
    Friend WithEvents TDtest As TextBox
    Friend WithEvents TGetaLoop0 As TextBox
    Friend WithEvents Ta0 As TextBox
    Friend WithEvents La0 As Label
    Friend WithEvents Lstopcalc As Label
    Friend WithEvents Tstopcalc As TextBox
End Class
