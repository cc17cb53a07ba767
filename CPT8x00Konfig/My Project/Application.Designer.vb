Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.CPT8x00_Konfig.FormKonfig
        End Sub

    End Class

End Namespace
