Namespace My

    ' Start of the program: the setup wizard is the main form.
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.daldatro.frmSetupDialog
        End Sub
    End Class
End Namespace
