Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.manipularBio.frm_cadBio
        End Sub

    End Class

End Namespace
