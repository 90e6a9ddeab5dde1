Namespace My
    ' Starts the program with the import form as its main form.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.vismakundimport.vismakundimport
        End Sub

        ' Mono ends the program, unseen, on an error that a handler leaves, such as an ADK error.
        ' Its text is shown instead, as Windows does, and the user can go on.
        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            MsgBox(e.Exception.Message, MsgBoxStyle.Critical)
            e.ExitApplication = False
        End Sub
    End Class
End Namespace
