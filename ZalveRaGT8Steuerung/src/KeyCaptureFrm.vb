' Captures one key press for the caller to read from PressedKey. When the form is shown it hands
' itself to the keyboard reader and starts a repeating 50 ms timer. Each tick refreshes the
' keyboard state, checks codes 0 through &H100, and closes the form when a key is triggered.
Imports System.Timers
Imports ZalveRa.GT8Steuerung.Utilities

Public Class KeyCaptureFrm
    Public PressedKey As Microsoft.DirectX.DirectInput.Key
    Private WithEvents PollTimer As New System.Timers.Timer(50)
    Private Tastatur As New TastaturInput

    Private Sub KeyCaptureFrm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Tastatur.Initialize(Me)
        PollTimer.SynchronizingObject = Me 'sry, i'm lazy -.-
        PollTimer.AutoReset = True
        PollTimer.Start()
    End Sub

    Private Sub PollTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles PollTimer.Elapsed
        Tastatur.UpdateKeyboardState()
        For KeyCode As Integer = 0 To &H100
            If Tastatur.KeyTriggered(KeyCode) Then
                PollTimer.Stop()
                PressedKey = KeyCode
                Me.Close()
            End If
        Next
    End Sub

End Class
