Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.CPT8x00_WyslijOdbierz.FormWeWy
        End Sub

    End Class

End Namespace
