' When a later launch hands its command line to the running instance, each .ini argument opens
' another report window there.
Namespace My

    Partial Friend Class MyApplication

        Private Sub StartedInstance(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            For Each arg As String In e.CommandLine
                If Right(LCase(arg), 4) = ".ini" Then
                    Globals.OeffneNeuenReportAusIni(arg)
                End If
            Next
        End Sub

    End Class

End Namespace
