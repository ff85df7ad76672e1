Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.VB2022_FindPrim_QC.ControlForm
        End Sub

    End Class

End Namespace
