' Handles application-wide events: settings are saved at shutdown, and any unhandled exception is
' reported. A plain-text report is written to the program directory first, then shown in a dialog
' whose answer decides whether the application exits. GenerateErrorMessage builds the same text
' for both the file and the dialog. If the handling itself fails, a short critical message is
' shown and the application always exits.
Imports System.IO

Namespace My
    Partial Class MyApplication

        Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown
            ' Saving here persists user settings changed during the session, so they are loaded
            ' again on the next start.
            MySettingsProperty.Settings.Save()
        End Sub

        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            Try
                DumpErrorReport(e.Exception)

                Dim result As DialogResult = ShowThreadExceptionDialog(e.Exception)

                ' Only Abort ends the application; Retry and Ignore both set ExitApplication to
                ' False, so the program keeps running after the exception.
                If (result = System.Windows.Forms.DialogResult.Abort) Then
                    e.ExitApplication = True
                Else
                    e.ExitApplication = False
                End If
            Catch
                ' Ein schwerer Fehler ist aufgetreten
                Try
                    MessageBox.Show("Kritischer Fehler", "Kritischer Fehler",
                        MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Finally
                    ' The Finally block sets the exit flag even if showing the critical message
                    ' box throws.
                    e.ExitApplication = True
                End Try
            End Try
        End Sub

        Private Function GenerateErrorMessage(ByVal ex As System.Exception) As String
            Dim errorMsg As String

            errorMsg = My.Application.Info.ProductName & " " & My.Application.Info.Version.ToString & " Datum: " & My.Computer.Clock.LocalTime.ToString
            errorMsg = errorMsg & vbNewLine & vbNewLine & "Nicht behandelte Ausnahme:" & vbNewLine & vbNewLine
            errorMsg = errorMsg & ex.Message & vbNewLine & vbNewLine & ex.GetType.ToString & vbNewLine & vbNewLine
            errorMsg = errorMsg & "Target Site:" & vbNewLine & ex.TargetSite.ToString & vbNewLine & vbNewLine
            errorMsg = errorMsg & "Stack Trace:" & vbNewLine & ex.StackTrace & vbNewLine & vbNewLine

            ' Only the first inner exception's type and message are added; deeper inner exceptions
            ' and the inner stack trace are left out.
            If Not ex.InnerException Is Nothing Then
                errorMsg = errorMsg & "Innere Ausnahme:" & vbNewLine & ex.InnerException.GetType.ToString & vbNewLine & ex.InnerException.Message & vbNewLine & vbNewLine
            End If

            Return errorMsg
        End Function

        Private Function ShowThreadExceptionDialog(ByVal ex As System.Exception) As DialogResult
            Dim errorMsg As String

            errorMsg = GenerateErrorMessage(ex)

            Return MessageBox.Show(errorMsg, "Anwendungsfehler",
                                   MessageBoxButtons.AbortRetryIgnore,
                                   MessageBoxIcon.Stop)
        End Function

        Private Sub DumpErrorReport(ByVal ex As System.Exception)
            Dim strFilename As String

            strFilename = My.Application.Info.ProductName & "_v" & My.Application.Info.Version.ToString & "_Fehlerbericht_" & My.Computer.Clock.LocalTime.ToString & ".txt"
            ' The local time text can contain colons, which Windows file names do not allow, so
            ' they are replaced with hyphens.
            strFilename = strFilename.Replace(":", "-")

            Try
                ' The True argument opens the file in append mode, so a report is added to an
                ' existing file of the same name instead of overwriting it.
                Dim objWriter As New System.IO.StreamWriter(My.Application.Info.DirectoryPath & "\" & strFilename, True)

                objWriter.WriteLine(GenerateErrorMessage(ex))

                objWriter.Close()
                objWriter.Dispose()
            Catch objException As Exception
                ' A failed report write is only shown to the user; the error dialog still follows
                ' in the caller.
                MsgBox("Fehler beim Ersellen des Fehlerberichts:" & vbNewLine & objException.Message)
            End Try
        End Sub

    End Class

End Namespace
