<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MonitorForm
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
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TBload4 = New System.Windows.Forms.TextBox()
        Me.TBload3 = New System.Windows.Forms.TextBox()
        Me.TBload2 = New System.Windows.Forms.TextBox()
        Me.TBload1 = New System.Windows.Forms.TextBox()
        Me.LUpdate = New System.Windows.Forms.Label()
        Me.TN_Upd = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LState = New System.Windows.Forms.Label()
        Me.TBx4 = New System.Windows.Forms.TextBox()
        Me.TBx3 = New System.Windows.Forms.TextBox()
        Me.TBx2 = New System.Windows.Forms.TextBox()
        Me.TBx1 = New System.Windows.Forms.TextBox()
        Me.TBstate14 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TBstate13 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TBstate12 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TBstate11 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MonitorButton = New System.Windows.Forms.Button()
        Me.Tnp = New System.Windows.Forms.TextBox()
        Me.TNproc = New System.Windows.Forms.TextBox()
        Me.LNproc = New System.Windows.Forms.Label()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundWorker2 = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundWorker3 = New System.ComponentModel.BackgroundWorker()
        Me.Tprn_end = New System.Windows.Forms.TextBox()
        Me.Ltest = New System.Windows.Forms.Label()
        Me.Lprn_end = New System.Windows.Forms.Label()
        Me.Tupdcycle = New System.Windows.Forms.TextBox()
        Me.Ttest = New System.Windows.Forms.TextBox()
        Me.Lnp = New System.Windows.Forms.Label()
        Me.TBstate24 = New System.Windows.Forms.TextBox()
        Me.TBstate23 = New System.Windows.Forms.TextBox()
        Me.TBstate22 = New System.Windows.Forms.TextBox()
        Me.TBstate21 = New System.Windows.Forms.TextBox()
        Me.TBasize4 = New System.Windows.Forms.TextBox()
        Me.TBasize3 = New System.Windows.Forms.TextBox()
        Me.TBasize2 = New System.Windows.Forms.TextBox()
        Me.TBasize1 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TOpTarget = New System.Windows.Forms.TextBox()
        Me.LOpTarget = New System.Windows.Forms.Label()
        Me.LCaTarget = New System.Windows.Forms.Label()
        Me.TCaTarget = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(141, 6)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(42, 20)
        Me.Label10.TabIndex = 120
        Me.Label10.Text = "Load"
        '
        'TBload4
        '
        Me.TBload4.Location = New System.Drawing.Point(139, 160)
        Me.TBload4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TBload4.Name = "TBload4"
        Me.TBload4.Size = New System.Drawing.Size(44, 27)
        Me.TBload4.TabIndex = 119
        Me.TBload4.Text = "100"
        Me.TBload4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBload3
        '
        Me.TBload3.Location = New System.Drawing.Point(139, 118)
        Me.TBload3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TBload3.Name = "TBload3"
        Me.TBload3.Size = New System.Drawing.Size(43, 27)
        Me.TBload3.TabIndex = 118
        Me.TBload3.Text = "100"
        Me.TBload3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBload2
        '
        Me.TBload2.Location = New System.Drawing.Point(139, 80)
        Me.TBload2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TBload2.Name = "TBload2"
        Me.TBload2.Size = New System.Drawing.Size(44, 27)
        Me.TBload2.TabIndex = 117
        Me.TBload2.Text = "100"
        Me.TBload2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBload1
        '
        Me.TBload1.Location = New System.Drawing.Point(139, 38)
        Me.TBload1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TBload1.Name = "TBload1"
        Me.TBload1.Size = New System.Drawing.Size(44, 27)
        Me.TBload1.TabIndex = 116
        Me.TBload1.Text = "100"
        Me.TBload1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LUpdate
        '
        Me.LUpdate.AutoSize = True
        Me.LUpdate.Location = New System.Drawing.Point(160, 205)
        Me.LUpdate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LUpdate.Name = "LUpdate"
        Me.LUpdate.Size = New System.Drawing.Size(58, 20)
        Me.LUpdate.TabIndex = 115
        Me.LUpdate.Text = "Update"
        '
        'TN_Upd
        '
        Me.TN_Upd.Location = New System.Drawing.Point(272, 197)
        Me.TN_Upd.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TN_Upd.Name = "TN_Upd"
        Me.TN_Upd.Size = New System.Drawing.Size(41, 27)
        Me.TN_Upd.TabIndex = 114
        Me.TN_Upd.Text = "0"
        Me.TN_Upd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(346, 6)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 20)
        Me.Label6.TabIndex = 111
        Me.Label6.Text = "a value"
        '
        'LState
        '
        Me.LState.AutoSize = True
        Me.LState.Location = New System.Drawing.Point(23, 6)
        Me.LState.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LState.Name = "LState"
        Me.LState.Size = New System.Drawing.Size(95, 20)
        Me.LState.TabIndex = 110
        Me.LState.Text = "State   1      2"
        '
        'TBx4
        '
        Me.TBx4.Location = New System.Drawing.Point(311, 160)
        Me.TBx4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TBx4.Name = "TBx4"
        Me.TBx4.Size = New System.Drawing.Size(137, 27)
        Me.TBx4.TabIndex = 109
        Me.TBx4.Text = "0"
        Me.TBx4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBx3
        '
        Me.TBx3.Location = New System.Drawing.Point(311, 118)
        Me.TBx3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TBx3.Name = "TBx3"
        Me.TBx3.Size = New System.Drawing.Size(137, 27)
        Me.TBx3.TabIndex = 108
        Me.TBx3.Text = "0"
        Me.TBx3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBx2
        '
        Me.TBx2.Location = New System.Drawing.Point(311, 80)
        Me.TBx2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TBx2.Name = "TBx2"
        Me.TBx2.Size = New System.Drawing.Size(137, 27)
        Me.TBx2.TabIndex = 107
        Me.TBx2.Text = "0"
        Me.TBx2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBx1
        '
        Me.TBx1.Location = New System.Drawing.Point(311, 38)
        Me.TBx1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TBx1.Name = "TBx1"
        Me.TBx1.Size = New System.Drawing.Size(137, 27)
        Me.TBx1.TabIndex = 106
        Me.TBx1.Text = "0"
        Me.TBx1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBstate14
        '
        Me.TBstate14.Location = New System.Drawing.Point(64, 160)
        Me.TBstate14.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TBstate14.Name = "TBstate14"
        Me.TBstate14.Size = New System.Drawing.Size(23, 27)
        Me.TBstate14.TabIndex = 105
        Me.TBstate14.Text = "0"
        Me.TBstate14.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(4, 158)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 20)
        Me.Label4.TabIndex = 104
        Me.Label4.Text = "Proc 4"
        '
        'TBstate13
        '
        Me.TBstate13.Location = New System.Drawing.Point(63, 118)
        Me.TBstate13.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TBstate13.Name = "TBstate13"
        Me.TBstate13.Size = New System.Drawing.Size(24, 27)
        Me.TBstate13.TabIndex = 103
        Me.TBstate13.Text = "0"
        Me.TBstate13.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(4, 118)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 20)
        Me.Label3.TabIndex = 102
        Me.Label3.Text = "Proc 3"
        '
        'TBstate12
        '
        Me.TBstate12.Location = New System.Drawing.Point(63, 80)
        Me.TBstate12.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TBstate12.Name = "TBstate12"
        Me.TBstate12.Size = New System.Drawing.Size(24, 27)
        Me.TBstate12.TabIndex = 101
        Me.TBstate12.Text = "0"
        Me.TBstate12.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 78)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 20)
        Me.Label2.TabIndex = 100
        Me.Label2.Text = "Proc 2"
        '
        'TBstate11
        '
        Me.TBstate11.Location = New System.Drawing.Point(64, 38)
        Me.TBstate11.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TBstate11.Name = "TBstate11"
        Me.TBstate11.Size = New System.Drawing.Size(23, 27)
        Me.TBstate11.TabIndex = 99
        Me.TBstate11.Text = "0"
        Me.TBstate11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 42)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 20)
        Me.Label1.TabIndex = 98
        Me.Label1.Text = "Proc 1"
        '
        'MonitorButton
        '
        Me.MonitorButton.Location = New System.Drawing.Point(20, 211)
        Me.MonitorButton.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MonitorButton.Name = "MonitorButton"
        Me.MonitorButton.Size = New System.Drawing.Size(129, 48)
        Me.MonitorButton.TabIndex = 97
        Me.MonitorButton.Text = "Monitor"
        Me.MonitorButton.UseVisualStyleBackColor = True
        '
        'Tnp
        '
        Me.Tnp.Location = New System.Drawing.Point(175, 283)
        Me.Tnp.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tnp.Name = "Tnp"
        Me.Tnp.Size = New System.Drawing.Size(41, 27)
        Me.Tnp.TabIndex = 96
        Me.Tnp.Text = "0"
        Me.Tnp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TNproc
        '
        Me.TNproc.Location = New System.Drawing.Point(75, 283)
        Me.TNproc.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TNproc.Name = "TNproc"
        Me.TNproc.Size = New System.Drawing.Size(41, 27)
        Me.TNproc.TabIndex = 95
        Me.TNproc.Text = "1"
        Me.TNproc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LNproc
        '
        Me.LNproc.AutoSize = True
        Me.LNproc.Location = New System.Drawing.Point(16, 286)
        Me.LNproc.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LNproc.Name = "LNproc"
        Me.LNproc.Size = New System.Drawing.Size(53, 20)
        Me.LNproc.TabIndex = 94
        Me.LNproc.Text = "N Proc"
        '
        'BackgroundWorker1
        '
        '
        'BackgroundWorker2
        '
        '
        'BackgroundWorker3
        '
        '
        'Tprn_end
        '
        Me.Tprn_end.Location = New System.Drawing.Point(296, 283)
        Me.Tprn_end.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tprn_end.Name = "Tprn_end"
        Me.Tprn_end.Size = New System.Drawing.Size(41, 27)
        Me.Tprn_end.TabIndex = 121
        Me.Tprn_end.Text = "0"
        Me.Tprn_end.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Ltest
        '
        Me.Ltest.AutoSize = True
        Me.Ltest.Location = New System.Drawing.Point(159, 243)
        Me.Ltest.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Ltest.Name = "Ltest"
        Me.Ltest.Size = New System.Drawing.Size(35, 20)
        Me.Ltest.TabIndex = 122
        Me.Ltest.Text = "Test"
        '
        'Lprn_end
        '
        Me.Lprn_end.AutoSize = True
        Me.Lprn_end.Location = New System.Drawing.Point(236, 286)
        Me.Lprn_end.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lprn_end.Name = "Lprn_end"
        Me.Lprn_end.Size = New System.Drawing.Size(52, 20)
        Me.Lprn_end.TabIndex = 123
        Me.Lprn_end.Text = "pr end"
        '
        'Tupdcycle
        '
        Me.Tupdcycle.Location = New System.Drawing.Point(223, 198)
        Me.Tupdcycle.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tupdcycle.Name = "Tupdcycle"
        Me.Tupdcycle.Size = New System.Drawing.Size(41, 27)
        Me.Tupdcycle.TabIndex = 124
        Me.Tupdcycle.Text = "0"
        Me.Tupdcycle.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Ttest
        '
        Me.Ttest.Location = New System.Drawing.Point(223, 238)
        Me.Ttest.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Ttest.Name = "Ttest"
        Me.Ttest.Size = New System.Drawing.Size(41, 27)
        Me.Ttest.TabIndex = 125
        Me.Ttest.Text = "0"
        Me.Ttest.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Lnp
        '
        Me.Lnp.AutoSize = True
        Me.Lnp.Location = New System.Drawing.Point(133, 286)
        Me.Lnp.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lnp.Name = "Lnp"
        Me.Lnp.Size = New System.Drawing.Size(26, 20)
        Me.Lnp.TabIndex = 126
        Me.Lnp.Text = "np"
        '
        'TBstate24
        '
        Me.TBstate24.Location = New System.Drawing.Point(96, 160)
        Me.TBstate24.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TBstate24.Name = "TBstate24"
        Me.TBstate24.Size = New System.Drawing.Size(23, 27)
        Me.TBstate24.TabIndex = 130
        Me.TBstate24.Text = "0"
        Me.TBstate24.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TBstate23
        '
        Me.TBstate23.Location = New System.Drawing.Point(95, 118)
        Me.TBstate23.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TBstate23.Name = "TBstate23"
        Me.TBstate23.Size = New System.Drawing.Size(24, 27)
        Me.TBstate23.TabIndex = 129
        Me.TBstate23.Text = "0"
        Me.TBstate23.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TBstate22
        '
        Me.TBstate22.Location = New System.Drawing.Point(95, 80)
        Me.TBstate22.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TBstate22.Name = "TBstate22"
        Me.TBstate22.Size = New System.Drawing.Size(24, 27)
        Me.TBstate22.TabIndex = 128
        Me.TBstate22.Text = "0"
        Me.TBstate22.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TBstate21
        '
        Me.TBstate21.Location = New System.Drawing.Point(96, 38)
        Me.TBstate21.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TBstate21.Name = "TBstate21"
        Me.TBstate21.Size = New System.Drawing.Size(23, 27)
        Me.TBstate21.TabIndex = 127
        Me.TBstate21.Text = "0"
        Me.TBstate21.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TBasize4
        '
        Me.TBasize4.Location = New System.Drawing.Point(214, 160)
        Me.TBasize4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TBasize4.Name = "TBasize4"
        Me.TBasize4.Size = New System.Drawing.Size(89, 27)
        Me.TBasize4.TabIndex = 134
        Me.TBasize4.Text = "0"
        Me.TBasize4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBasize3
        '
        Me.TBasize3.Location = New System.Drawing.Point(214, 118)
        Me.TBasize3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TBasize3.Name = "TBasize3"
        Me.TBasize3.Size = New System.Drawing.Size(89, 27)
        Me.TBasize3.TabIndex = 133
        Me.TBasize3.Text = "0"
        Me.TBasize3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBasize2
        '
        Me.TBasize2.Location = New System.Drawing.Point(214, 80)
        Me.TBasize2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TBasize2.Name = "TBasize2"
        Me.TBasize2.Size = New System.Drawing.Size(89, 27)
        Me.TBasize2.TabIndex = 132
        Me.TBasize2.Text = "0"
        Me.TBasize2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBasize1
        '
        Me.TBasize1.Location = New System.Drawing.Point(214, 38)
        Me.TBasize1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TBasize1.Name = "TBasize1"
        Me.TBasize1.Size = New System.Drawing.Size(89, 27)
        Me.TBasize1.TabIndex = 131
        Me.TBasize1.Text = "0"
        Me.TBasize1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(236, 9)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(46, 20)
        Me.Label5.TabIndex = 135
        Me.Label5.Text = "a size"
        '
        'TOpTarget
        '
        Me.TOpTarget.Location = New System.Drawing.Point(396, 243)
        Me.TOpTarget.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TOpTarget.Name = "TOpTarget"
        Me.TOpTarget.Size = New System.Drawing.Size(41, 27)
        Me.TOpTarget.TabIndex = 137
        Me.TOpTarget.Text = "0"
        Me.TOpTarget.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LOpTarget
        '
        Me.LOpTarget.AutoSize = True
        Me.LOpTarget.Location = New System.Drawing.Point(311, 245)
        Me.LOpTarget.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LOpTarget.Name = "LOpTarget"
        Me.LOpTarget.Size = New System.Drawing.Size(74, 20)
        Me.LOpTarget.TabIndex = 136
        Me.LOpTarget.Text = "Op Target"
        '
        'LCaTarget
        '
        Me.LCaTarget.AutoSize = True
        Me.LCaTarget.Location = New System.Drawing.Point(314, 205)
        Me.LCaTarget.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LCaTarget.Name = "LCaTarget"
        Me.LCaTarget.Size = New System.Drawing.Size(71, 20)
        Me.LCaTarget.TabIndex = 139
        Me.LCaTarget.Text = "Ca Target"
        '
        'TCaTarget
        '
        Me.TCaTarget.Location = New System.Drawing.Point(396, 202)
        Me.TCaTarget.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TCaTarget.Name = "TCaTarget"
        Me.TCaTarget.Size = New System.Drawing.Size(41, 27)
        Me.TCaTarget.TabIndex = 138
        Me.TCaTarget.Text = "0"
        Me.TCaTarget.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MonitorForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(461, 332)
        Me.Controls.Add(Me.LCaTarget)
        Me.Controls.Add(Me.TCaTarget)
        Me.Controls.Add(Me.TOpTarget)
        Me.Controls.Add(Me.LOpTarget)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TBasize4)
        Me.Controls.Add(Me.TBasize3)
        Me.Controls.Add(Me.TBasize2)
        Me.Controls.Add(Me.TBasize1)
        Me.Controls.Add(Me.TBstate24)
        Me.Controls.Add(Me.TBstate23)
        Me.Controls.Add(Me.TBstate22)
        Me.Controls.Add(Me.TBstate21)
        Me.Controls.Add(Me.Lnp)
        Me.Controls.Add(Me.Ttest)
        Me.Controls.Add(Me.Tupdcycle)
        Me.Controls.Add(Me.Lprn_end)
        Me.Controls.Add(Me.Ltest)
        Me.Controls.Add(Me.Tprn_end)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.TBload4)
        Me.Controls.Add(Me.TBload3)
        Me.Controls.Add(Me.TBload2)
        Me.Controls.Add(Me.TBload1)
        Me.Controls.Add(Me.LUpdate)
        Me.Controls.Add(Me.TN_Upd)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.LState)
        Me.Controls.Add(Me.TBx4)
        Me.Controls.Add(Me.TBx3)
        Me.Controls.Add(Me.TBx2)
        Me.Controls.Add(Me.TBx1)
        Me.Controls.Add(Me.TBstate14)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TBstate13)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TBstate12)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TBstate11)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MonitorButton)
        Me.Controls.Add(Me.Tnp)
        Me.Controls.Add(Me.TNproc)
        Me.Controls.Add(Me.LNproc)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "MonitorForm"
        Me.Text = "Monitor Form"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label10 As Label
    Friend WithEvents TBload4 As TextBox
    Friend WithEvents TBload3 As TextBox
    Friend WithEvents TBload2 As TextBox
    Friend WithEvents TBload1 As TextBox
    Friend WithEvents LUpdate As Label
    Friend WithEvents TN_Upd As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents LState As Label
    Friend WithEvents TBx4 As TextBox
    Friend WithEvents TBx3 As TextBox
    Friend WithEvents TBx2 As TextBox
    Friend WithEvents TBx1 As TextBox
    Friend WithEvents TBstate14 As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents TBstate13 As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents TBstate12 As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TBstate11 As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents MonitorButton As Button
    Friend WithEvents Tnp As TextBox
    Friend WithEvents TNproc As TextBox
    Friend WithEvents LNproc As Label
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents BackgroundWorker2 As System.ComponentModel.BackgroundWorker
    Friend WithEvents BackgroundWorker3 As System.ComponentModel.BackgroundWorker
    Friend WithEvents Tprn_end As TextBox
    Friend WithEvents Ltest As Label
    Friend WithEvents Lprn_end As Label
    Friend WithEvents Tupdcycle As TextBox
    Friend WithEvents Ttest As TextBox
    Friend WithEvents Lnp As Label
    Friend WithEvents TBstate24 As TextBox
    Friend WithEvents TBstate23 As TextBox
    Friend WithEvents TBstate22 As TextBox
    Friend WithEvents TBstate21 As TextBox
    Friend WithEvents TBasize4 As TextBox
    Friend WithEvents TBasize3 As TextBox
    Friend WithEvents TBasize2 As TextBox
    Friend WithEvents TBasize1 As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents TOpTarget As TextBox
    Friend WithEvents LOpTarget As Label
    Friend WithEvents LCaTarget As Label
    Friend WithEvents TCaTarget As TextBox
End Class
