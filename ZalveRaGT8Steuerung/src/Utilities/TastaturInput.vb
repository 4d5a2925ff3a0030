Imports System
Imports Microsoft.DirectX
Imports Microsoft.DirectX.DirectInput

Namespace Utilities


    ''' <summary>
    ''' Wraps the DirectInput keyboard. Call Initialize, then UpdateKeyboardState on each tick before
    ''' asking KeyPressed or KeyTriggered.
    ''' </summary>
    Public Class TastaturInput
        Private Keyboard As Device
        Private State As KeyboardState
        Private OldState As KeyboardState
        Private KeyboardAcquired As Boolean

        Public Sub Initialize(ByVal OwnerForm As Form)
            Keyboard = New Device(SystemGuid.Keyboard)
            Keyboard.SetDataFormat(DeviceDataFormat.Keyboard)
            ' Background and NonExclusive let keys be read while another window, such as the
            ' simulator, has focus.
            Keyboard.SetCooperativeLevel(OwnerForm, CooperativeLevelFlags.Background Or CooperativeLevelFlags.NonExclusive)

            Try
                Keyboard.Acquire()
                KeyboardAcquired = True
            Catch Ex As InputLostException
                KeyboardAcquired = False
            End Try
        End Sub

        Public Sub UpdateKeyboardState()
            If Keyboard Is Nothing Then
                Return
            End If
            Try
                If KeyboardAcquired = False Then
                    Keyboard.Acquire()
                    KeyboardAcquired = True
                    Return
                End If
                OldState = State
                State = Keyboard.GetCurrentKeyboardState
            Catch Ex As InputException
                KeyboardAcquired = False
            End Try
        End Sub

        ''' <summary>
        ''' True when the key was down at the last poll.
        ''' </summary>
        Public Function KeyPressed(ByVal Key As DirectInput.Key) As Boolean
            Return State IsNot Nothing AndAlso State(Key)
        End Function

        ''' <summary>
        ''' True when the key was down at the last poll and not at the one before.
        ''' </summary>
        Public Function KeyTriggered(ByVal Key As DirectInput.Key) As Boolean
            Return KeyPressed(Key) AndAlso Not (OldState IsNot Nothing AndAlso OldState(Key))
        End Function

    End Class

End Namespace
