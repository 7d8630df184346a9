Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.DOL_LogEditor.MainForm
        End Sub

    End Class

End Namespace
