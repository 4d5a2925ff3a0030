' A settings dialog for calibrating the selected joystick axis of GT8SteuerungFrm.Joystick and for
' assigning keyboard keys. While the form is open, a timer polls the chosen axis and shows the
' live value. Three calibration buttons copy that value into the upper zero, lower zero and
' emergency point fields, which callers read through the read-only properties. The key buttons
' capture a key through KeyCaptureFrm and store it in public fields. Apart from GermanKeyNames,
' nothing is written back to My.Settings here, so the caller must read the properties and fields
' after the dialog returns OK or Ignore.
Imports Microsoft.DirectX.DirectInput

Public Class Einstellungen

    Public ReadOnly Property UpperZero() As Integer
        Get
            Return UpperZeroBorder
        End Get
    End Property

    Public ReadOnly Property LowerZero() As Integer
        Get
            Return LowerZeroBorder
        End Get
    End Property

    Public ReadOnly Property EmergencyPoint() As Integer
        Get
            Return EmergencyPointValue
        End Get
    End Property

    ''' <summary>
    ''' Last polled axis value. It stays 0 until the first timer tick, so a calibration click before
    ''' then stores 0, which passes every range check.
    ''' </summary>
    Dim JoystickValue As Integer
    ''' <summary>
    ''' Starting from the saved settings means the properties return the stored values for any
    ''' border the user does not recalibrate.
    ''' </summary>
    Dim UpperZeroBorder As Integer = My.Settings.UpperZero
    Dim LowerZeroBorder As Integer = My.Settings.LowerZero
    Dim EmergencyPointValue As Integer = My.Settings.EmergencyValue
    Public ZeroKey As Key = My.Settings.ZeroKey
    Public EmergencyKey As Key = My.Settings.EmergencyKey
    Public UpKey As Key = My.Settings.UpKey
    Public DownKey As Key = My.Settings.DownKey
    Public KeySteps As Integer = My.Settings.KeySteps
    Public SifaKey As Key = My.Settings.SifaKey

    Private Sub Kalibrieren_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UpdateUI.Start()
        Label4.Text = My.Settings.UpperZero
        Label5.Text = My.Settings.LowerZero
        Label12.Text = My.Settings.EmergencyValue
        NmUpDnKeySteps.Value = My.Settings.KeySteps
        chbGermanKeyLayout.Checked = My.Settings.GermanKeyNames
        ' The buttons show the saved keys, and the key fields were initialised from the same
        ' settings, so labels and fields agree when the form opens.
        If My.Settings.GermanKeyNames Then
            ButtonUpKey.Text = GetGermanKeyName(My.Settings.UpKey)
            ButtonDownKey.Text = GetGermanKeyName(My.Settings.DownKey)
            ButtonZeroKey.Text = GetGermanKeyName(My.Settings.ZeroKey)
            ButtonEmergencyKey.Text = GetGermanKeyName(My.Settings.EmergencyKey)
            ButtonSifaKey.Text = GetGermanKeyName(My.Settings.SifaKey)
        Else
            ButtonUpKey.Text = My.Settings.UpKey.ToString
            ButtonDownKey.Text = My.Settings.DownKey.ToString
            ButtonZeroKey.Text = My.Settings.ZeroKey.ToString
            ButtonEmergencyKey.Text = My.Settings.EmergencyKey.ToString
            ButtonSifaKey.Text = My.Settings.SifaKey.ToString
        End If

    End Sub

    Private Sub UpdateUI_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpdateUI.Tick
        ' If no axis is selected, or the selected item is not one of the six names,
        ' GetFahrschalterValue returns 0.
        JoystickValue = GetFahrschalterValue()
        Label2.Text = JoystickValue
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ButtonStandard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonStandard.Click
        ' Ignore is a third result next to OK and Cancel, and it is left to the caller to act on.
        Me.DialogResult = Windows.Forms.DialogResult.Ignore
        Me.Close()
    End Sub

    Private Sub OnClose(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Stopping the timer ends the axis polling once the dialog is closed.
        UpdateUI.Stop()
    End Sub

    Private Function GetFahrschalterValue() As Integer
        ' SelectedItem is an Object, so a case matches only when the selected item compares equal
        ' to one of these strings.
        Select Case cbFahrschalter.SelectedItem
            Case "X"
                Return GT8SteuerungFrm.Joystick.XAchse
            Case "Y"
                Return GT8SteuerungFrm.Joystick.YAchse
            Case "Z"
                Return GT8SteuerungFrm.Joystick.ZAchse
            Case "Rx"
                Return GT8SteuerungFrm.Joystick.RxAchse
            Case "Ry"
                Return GT8SteuerungFrm.Joystick.RyAchse
            Case "Rz"
                Return GT8SteuerungFrm.Joystick.RzAchse
        End Select
        Return 0
    End Function

    Private Sub ButtonNullOben_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonNullOben.Click
        ' The upper border must be on the non-negative side. For example, an axis at 120 stores
        ' 120, while an axis at -5 shows the message and leaves the old value.
        If JoystickValue >= 0 Then
            UpperZeroBorder = JoystickValue
            Label4.Text = UpperZeroBorder
        Else
            MsgBox("Der Wert muss größer gleich Null sein", MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub ButtonNullUnten_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonNullUnten.Click
        ' Because 0 passes both this check and the upper one, both borders can end up as 0.
        If JoystickValue <= 0 Then
            LowerZeroBorder = JoystickValue
            Label5.Text = LowerZeroBorder
        Else
            MsgBox("Der Wert muss kleiner gleich Null sein", MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub ButtonEmergencyPoint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonEmergencyPoint.Click
        ' The emergency point is kept on the non-positive side, the same side as the lower zero
        ' border.
        If JoystickValue <= 0 Then
            EmergencyPointValue = JoystickValue
            Label12.Text = EmergencyPointValue
        Else
            MsgBox("Der Wert muss kleiner gleich Null sein", MsgBoxStyle.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all five key buttons, and the sender decides which key field receives the
    ''' captured key.
    ''' </summary>
    Private Sub ButtonTastatur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonZeroKey.Click, ButtonEmergencyKey.Click, ButtonSifaKey.Click, ButtonDownKey.Click, ButtonUpKey.Click
        KeyCaptureFrm.ShowDialog(Me)
        ' Code 0, Escape and F1 are rejected. In that case the button keeps its previous key.
        If KeyCaptureFrm.PressedKey > Key.Escape And KeyCaptureFrm.PressedKey <> Key.F1 Then
            If sender Is ButtonUpKey Then
                UpKey = KeyCaptureFrm.PressedKey
            ElseIf sender Is ButtonDownKey Then
                DownKey = KeyCaptureFrm.PressedKey
            ElseIf sender Is ButtonZeroKey Then
                ZeroKey = KeyCaptureFrm.PressedKey
            ElseIf sender Is ButtonEmergencyKey Then
                EmergencyKey = KeyCaptureFrm.PressedKey
            ElseIf sender Is ButtonSifaKey Then
                SifaKey = KeyCaptureFrm.PressedKey
            End If
            If My.Settings.GermanKeyNames Then
                ' Sender is typed Object, so the Text assignment is late-bound.
                sender.text = GetGermanKeyName(KeyCaptureFrm.PressedKey)
            Else
                sender.Text = KeyCaptureFrm.PressedKey.ToString
            End If
        End If
        KeyCaptureFrm.Dispose()
    End Sub

    Private Sub chbGermanKeyLayout_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbGermanKeyLayout.CheckedChanged
        ' This setting is written immediately rather than on OK, so it stays changed even after
        ' Cancel. Button labels that are already shown are not refreshed; only keys captured
        ' afterwards use the new naming.
        My.Settings.GermanKeyNames = sender.Checked
    End Sub

    ''' <summary>
    ''' Maps DirectInput key codes, which name the US-layout key positions, to the labels printed on
    ''' a German keyboard. For example, Key.Z returns "Y" because Y and Z are swapped on that
    ''' layout. Any key not listed falls back to its enum name.
    ''' </summary>
    Private Function GetGermanKeyName(ByVal keyCode As Key) As String
        Select Case keyCode
            Case Key.Z
                Return "Y"
            Case Key.Y
                Return "Z"
            Case Key.Apostrophe
                Return "Ä"
            Case Key.SemiColon
                Return "Ö"
            Case Key.LeftBracket
                Return "Ü"
            Case Key.BackSlash
                Return "#"
            Case Key.RightBracket
                Return "+"
            Case Key.Minus
                Return "ß"
            Case Key.Equals
                Return "Accent"
            Case Key.OEM102
                Return "<"
            Case Key.Comma
                Return "Komma"
            Case Key.Period
                Return "Punkt"
            Case Key.Slash
                Return "Bindestrich"
            Case Key.Next
                Return "Bild Ab"
            Case Key.Prior
                Return "Bild Auf"
            Case Key.Home
                Return "Pos1"
            Case Key.Insert
                Return "Einfg"
            Case Else
                Return keyCode.ToString
        End Select
    End Function

End Class
