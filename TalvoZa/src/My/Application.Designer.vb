Namespace My

    ' Starts the program with MainWnd as its main form.
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.TalvoZa.MainWnd
        End Sub

    End Class

End Namespace
