Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.BlackGlassMod.frmSubMain
        End Sub

    End Class

End Namespace
