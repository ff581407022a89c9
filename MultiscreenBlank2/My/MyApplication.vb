' Handles a later launch of this single-instance application, forwarding its command line to the
' running main form unless the EULA window is open.
Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_StartupNextInstance(sender As Object, e As Global.Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            Try
                ' While the EULA is showing, the new launch's command line is discarded.
                If My.Forms.frmEULA.Visible Then
                    My.Forms.frmEULA.BringToFront()
                Else
                    My.Forms.frmMain.ProcessCommandLine(e.CommandLine)
                End If
            Catch ex As Exception
                MsgBox("fatal: Unable to create instance" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical)
            End Try
        End Sub

    End Class

End Namespace
