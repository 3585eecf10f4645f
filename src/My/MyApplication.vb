' Passes a later launch's command-line arguments to the running instance, opening each .TDL file
' through the main form.
Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_StartupNextInstance(sender As Object, e As Global.Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            For Each filePath As String In e.CommandLine
                ' UCase makes the extension check case-insensitive. Once OpenOneTDLFile returns
                ' False, the remaining arguments are skipped.
                If UCase(System.IO.Path.GetExtension(filePath)) = ".TDL" AndAlso Not My.Forms.mdiMain.OpenOneTDLFile(filePath) Then
                    Return
                End If
            Next
            e.BringToForeground = False
        End Sub

    End Class

End Namespace
