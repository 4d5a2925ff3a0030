' Reads a DirectInput game controller that the user picks. PopulateJoysticks adds each attached
' controller's name to a combo box and its instance GUID to a list in the same order, so
' SelectJoystick can open a device by combo index. SelectJoystick scales every axis to
' -1000..+1000 and tries to acquire the device. UpdateJoystickState copies the current state,
' which the axis and button properties then read. A failed acquisition is retried on the next
' update.
Imports System
Imports System.Collections
Imports Microsoft.DirectX
Imports Microsoft.DirectX.DirectInput

Namespace Utilities


    Public Class JoystickInput
        ''' <summary>
        ''' Indexed in step with the combo box items. PopulateJoysticks only appends to both, so
        ''' they stay aligned only if the combo box starts with no items.
        ''' </summary>
        Private JoystickGUIDs As New ArrayList
        Private Joystick As Device
        Private State As JoystickState
        Private ButtonsState() As Byte
        Private OwnerForm As Form
        Private JoystickAcquired As Boolean


#Region "Properties"

        Public ReadOnly Property XAchse() As Integer
            Get
                Return State.X
            End Get
        End Property

        Public ReadOnly Property YAchse() As Integer
            Get
                ' Y and Z are sign-flipped, so a scaled raw value of 1000 is returned as -1000.
                Return State.Y * (-1)
            End Get
        End Property

        Public ReadOnly Property ZAchse() As Integer
            Get
                Return State.Z * (-1)
            End Get
        End Property

        Public ReadOnly Property RxAchse() As Integer
            Get
                Return State.Rx
            End Get
        End Property

        Public ReadOnly Property RyAchse() As Integer
            Get
                Return State.Ry
            End Get
        End Property


        Public ReadOnly Property RzAchse() As Integer
            Get
                Return State.Rz
            End Get
        End Property


        Default Public ReadOnly Property Buttons(ByVal Number As Byte) As Boolean
            Get
                ' Before the first state read there is no button array, and the getter ends
                ' without a Return, so it yields False.
                If ButtonsState IsNot Nothing Then
                    Return (ButtonsState(Number) <> 0)
                End If
            End Get
        End Property

        Public ReadOnly Property NumberOfButtons() As Integer
            Get
                If Joystick IsNot Nothing Then
                    Return Joystick.Caps.NumberButtons
                End If
            End Get
        End Property

#End Region

        Public Sub New(ByVal InitOwnerForm As Form)
            OwnerForm = InitOwnerForm
        End Sub

        Public Sub PopulateJoysticks(ByVal cbDevices As ComboBox)
            For Each Device As DeviceInstance In Manager.GetDevices(DeviceClass.GameControl, EnumDevicesFlags.AttachedOnly)
                cbDevices.Items.Add(Device.InstanceName)
                JoystickGUIDs.Add(Device.InstanceGuid)
            Next
        End Sub

        Public Sub SelectJoystick(ByVal ID As Integer)
            ' An ID of -1, which is what a ComboBox reports as SelectedIndex when nothing is
            ' selected, leaves the current device in place.
            If ID = -1 Then
                Return
            End If

            If Joystick IsNot Nothing Then
                JoystickAcquired = False
                Joystick.Dispose()
            End If

            Joystick = New Device(JoystickGUIDs(ID))
            Joystick.SetDataFormat(DeviceDataFormat.Joystick)
            ' Background and NonExclusive let the device be read while the owner form is not
            ' active, and without blocking other programs from using it.
            Joystick.SetCooperativeLevel(OwnerForm, CooperativeLevelFlags.Background Or CooperativeLevelFlags.NonExclusive)

            For Each obj As DeviceObjectInstance In Joystick.Objects
                ' For axes that are returned, set the DIPROP_RANGE property for the
                ' enumerated axis in order to scale min/max values.
                If (obj.ObjectId And CInt(DeviceObjectTypeFlags.Axis)) <> 0 Then
                    ' After this, every axis reads within -1000..+1000, with 0 at the middle of
                    ' its travel.
                    Joystick.Properties.SetRange(ParameterHow.ById, obj.ObjectId, New InputRange(-1000, +1000))
                End If
            Next

            Try
                Joystick.Acquire()
                JoystickAcquired = True
            Catch Ex As InputLostException
                JoystickAcquired = False
            End Try

        End Sub

        Public Sub UpdateJoystickState()
            If Joystick Is Nothing Then
                Return
            End If
            Try
                ' A successful reacquire returns at once, so State keeps the previous values until
                ' the following call reads fresh ones.
                If JoystickAcquired = False Then
                    Joystick.Acquire()
                    JoystickAcquired = True
                    Return
                End If
                State = Joystick.CurrentJoystickState
                ButtonsState = State.GetButtons
            Catch Ex As InputException
                JoystickAcquired = False
            End Try
        End Sub

    End Class

End Namespace
