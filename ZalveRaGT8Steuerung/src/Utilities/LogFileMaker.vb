' Keeps a text log named Logfile.txt in the application directory. StartLogFile opens the file and
' overwrites any earlier log; if that fails, it shows the error in a message box and logging stays
' off. WriteLine writes only while the file is open, and Endlogfile closes it.
Imports System.IO
Namespace Utilities
Public Class LogFileMaker
    Private Const Filename As String = "Logfile.txt"
    Private fw As StreamWriter


    Public Sub StartLogFile()
        Try
            fw = New StreamWriter(My.Application.Info.DirectoryPath & "\" & Filename, False)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            If fw IsNot Nothing Then
                fw.Dispose()
            End If
            fw = Nothing
        End Try
    End Sub

    Public Sub WriteLine(ByVal text As String)
        If fw IsNot Nothing Then
            fw.WriteLine(text)
        End If
    End Sub

    Public Sub Endlogfile()
        If fw IsNot Nothing Then
            fw.Close()
            fw.Dispose()
            fw = Nothing
        End If
    End Sub

End Class
End Namespace
