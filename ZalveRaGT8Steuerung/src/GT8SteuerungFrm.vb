' Bridges a joystick or keyboard to a running Loksim session. A background loop started on load
' polls keyboard, joystick and simulator state, turns the chosen driver-switch and Sifa inputs
' into traction, service-brake and dynamic-brake targets, and steps the simulator toward them by
' sending one key per step. HandleSimulation runs its stages in a fixed order each pass: read
' simulator values, scale the raw input, run Sifa and vMax supervision, pick brake targets, then
' drive brakes, traction and sanding. The supervision flags feed both the brake targets and the
' looping Hupe sound in HandleSound. The combo-box handlers and the settings dialog write the
' cached selections and borders that the loop reads, while a form timer copies the loop's fields
' into labels.
Imports System.Threading
Imports ZalveRa.GT8Steuerung.Utilities

Public Class GT8SteuerungFrm

    ''' <summary>
    ''' DirectSound device and one shared buffer description; the Hupe and Glocke buffers are built
    ''' from them in the Load handler, after the cooperative level is set.
    ''' </summary>
    Dim DSDevice As New Microsoft.DirectX.DirectSound.Device()
    Dim BufferDesc As New Microsoft.DirectX.DirectSound.BufferDescription()
    Dim Hupe As Microsoft.DirectX.DirectSound.SecondaryBuffer
    Dim Glocke As Microsoft.DirectX.DirectSound.SecondaryBuffer

    ''' <summary>
    ''' Input wrappers polled once per pass of MainSub; the joystick wrapper is given the form.
    ''' </summary>
    Friend Joystick As New JoystickInput(Me)
    Friend Tastatur As New TastaturInput()
    ''' <summary>
    ''' Axis names for the Sifa list; GetFahrschalterValue and GetSifaValue match on these same
    ''' strings.
    ''' </summary>
    Dim cbAchsen() As String = {"X", "Y", "Z", "Rx", "Ry", "Rz"}

    ''' <summary>
    ''' Absolute simulator speed, refreshed at the start of each HandleSimulation pass; every speed
    ''' threshold below compares against it, so reversing counts the same as forward.
    ''' </summary>
    Dim Geschwindigkeit As Double
    ''' <summary>
    ''' FahrschalterValue is the scaled driver switch: 0 to 20 for traction, 0 down to about -975
    ''' for braking, below -975 for emergency. The Alt copy holds last pass's value, needed to
    ''' detect the move into traction.
    ''' </summary>
    Dim FahrschalterValue As Integer
    Dim FahrschalterValueAlt As Integer
    Dim DynBremsValue As Integer
    Dim SollfahrstufeValue As Integer
    ''' <summary>
    ''' Brake-pipe pressure of this pass and the previous one; Bremsstufe is only resynchronised
    ''' from it when both agree.
    ''' </summary>
    Dim HLLDruck As Double
    Dim HLLDruckAlt As Double
    ''' <summary>
    ''' SifaValue is the Sifa input after the dead zone. The Boolean flags are set by
    ''' GetSifaBlockierung, CheckSifa and CheckvMax and read by GetBrakeValues, AdjustFahrstufe and
    ''' HandleSound.
    ''' </summary>
    Dim SifaValue As Integer
    Dim SifaBlockierung As Boolean
    Dim SifaBlockierungHupe As Boolean
    Dim SifaZB As Boolean
    Dim SifaHupe As Boolean
    Dim SifaHupe2 As Boolean
    Dim vMaxHupe As Boolean
    Dim vMaxZB As Boolean
    Dim FahrstufeValue As Integer

    ' Bremsstufenmockup, Werte für Bremsstufe, Dyn und Hb werden an GotoBremsstufe(Hb) weitergegeben
    Dim Bremsstufe As Integer = 6
    ''' <summary>
    ''' Kept across passes because GetBrakeValues updates it by reference and some of its branches
    ''' leave it unchanged; starting at 6 makes a first standstill pass with a neutral switch hold
    ''' the brake.
    ''' </summary>
    Dim BremsstufeSoll As Integer = 6
    Dim DynBremsSoll As Integer
    ''' <summary>
    ''' Copied from the simulator each pass; when off, the brake targets go to emergency and
    ''' HandleSimulation only commands step 7.
    ''' </summary>
    Dim Hauptschalter As Boolean
    Dim HauptschalterAlt As Boolean

    ''' <summary>
    ''' Link to the simulator: its state is refreshed once per pass and every command goes out
    ''' through SendKey.
    ''' </summary>
    Dim Loksim3D As LoksimKom = New Utilities.LoksimKom

    ''' <summary>
    ''' Simulated times at which the Sifa timers last restarted; CheckSifa measures hold and release
    ''' durations from them.
    ''' </summary>
    Dim Sifa0 As Integer
    Dim Sifa1 As Integer

    ''' <summary>
    ''' Both modes come from the vehicle choice in cbSifamodus; 0 turns off Sifa and vMax
    ''' supervision.
    ''' </summary>
    Dim Sifamodus As Integer
    ''' <summary>
    ''' SimTime when speeding began; kept current while no vMax flag is set, so the 8 s limit counts
    ''' from the first over-limit pass.
    ''' </summary>
    Dim vMaxTime As Double
    Dim vMaxModus As Integer
    ''' <summary>
    ''' Mirror of the simulator's sanding state, reread on each AdjustSand call and updated after
    ''' each key sent.
    ''' </summary>
    Dim SandenIntern As Boolean
    ''' <summary>
    ''' Virtual axis for keyboard driving, kept between passes so Up and Down presses accumulate.
    ''' </summary>
    Dim TastaturJoystickValue As Integer

    ' Hauptrechenthread
    Dim SimThread As New Thread(AddressOf MainSub)
    ' Variablen um das Ausführungszeitmanagement im Mainsub-Thread zu unterstützen
    Dim ExecutionLength As Integer
    ''' <summary>
    ''' Seconds since midnight from DateAndTime.Timer at the start and end of a pass;
    ''' ExecutionLength is the pass time in whole milliseconds.
    ''' </summary>
    Dim ExecutionStart As Double
    Dim ExecutionEnd As Double

    ' Variablen die in der Funktion GetFahrschalterValue bzw. GetSifaValue an die SelectedItem-Eigenschaften
    ' zugewiesen werden, um in Schleifen wiederholte Abfragen zu ersparen
    Dim FahrschalterSelectedItem As String
    ''' <summary>
    ''' Written by the combo-box handlers on the UI thread and read by the loop; Nothing makes
    ''' GetSifaValue return 0.
    ''' </summary>
    Dim SifaSelectedItem As String

    ''' <summary>
    ''' Order matters here: joysticks are listed before UpdateCbSifa so their buttons appear, the
    ''' cooperative level is set before the buffers are created, and the saved selections are
    ''' applied before the loop starts. When a selection changes, its SelectedIndexChanged handler
    ''' fills the cached selection field.
    ''' </summary>
    Private Sub GT8Steuerung_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Joystick.PopulateJoysticks(cbJoystickAuswahl)

        UpdateCbSifa()

        Tastatur.Initialize(Me)

        DSDevice.SetCooperativeLevel(Me, Microsoft.DirectX.DirectSound.CooperativeLevel.Priority)
        ' GlobalFocus keeps the buffers audible while another window, such as the simulator, has
        ' focus.
        BufferDesc.GlobalFocus = True
        Hupe = New Microsoft.DirectX.DirectSound.SecondaryBuffer(My.Resources.Hupe, BufferDesc, DSDevice)
        Glocke = New Microsoft.DirectX.DirectSound.SecondaryBuffer(My.Resources.Glocke, BufferDesc, DSDevice)

        cbJoystickAuswahl.SelectedItem = My.Settings.Joystick
        cbSifa.SelectedItem = My.Settings.SifaAchse
        cbFahrschalter.SelectedItem = My.Settings.FahrschalterAchse

        ' A background thread does not keep the process alive after the form closes; the priority
        ' is raised once it is running.
        SimThread.IsBackground = True
        SimThread.Start()
        SimThread.Priority = ThreadPriority.AboveNormal

    End Sub

    ''' <summary>
    ''' Switching joysticks changes the button count, so the Sifa list is rebuilt right after the
    ''' new device is selected.
    ''' </summary>
    Private Sub cbJoystickAuswahl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbJoystickAuswahl.SelectedIndexChanged

        Joystick.SelectJoystick(cbJoystickAuswahl.SelectedIndex)

        UpdateCbSifa()

        My.Settings.Joystick = cbJoystickAuswahl.SelectedItem

    End Sub

    ''' <summary>
    ''' Rebuilds the Sifa choices as the six axes, one "Button n" entry per button of the current
    ''' joystick numbered from 1, then Tastatur; GetSifaValue parses the button number back out of
    ''' that text.
    ''' </summary>
    Private Sub UpdateCbSifa()

        ' Die gewählte Sifa-Eingabe merken
        Dim SifaAuswahl As Object = cbSifa.SelectedItem
        ' Sicherstellen, dass die Combobox aktualisiert wird
        cbSifa.BeginUpdate()
        ' Saubermachen
        cbSifa.Items.Clear()
        ' Hinzufügen der achsen
        cbSifa.Items.AddRange(cbAchsen)
        ' Buttons hinzufügen
        For i As Integer = 1 To Joystick.NumberOfButtons
            cbSifa.Items.Add("Button " & i)
        Next
        ' Tastatur hinzufügen
        cbSifa.Items.Add("Tastatur")
        ' Aktualisieren abschließen
        cbSifa.EndUpdate()
        ' The Sifa input stays chosen where the list still has it; a button the new joystick lacks
        ' is read no more.
        cbSifa.SelectedItem = SifaAuswahl
        ' Cached explicitly so the loop reads the selection that survived the rebuild, even if no
        ' change event fired.
        SifaSelectedItem = cbSifa.SelectedItem

    End Sub

    ''' <summary>
    ''' Maps the vehicle type to one number used for both supervisions; e.g. GT8-100C/2S gives 2,
    ''' which CheckvMax treats as a 95 km/h limit and CheckSifa as the two-timer scheme shared with
    ''' mode 3. Unknown text gives 0.
    ''' </summary>
    Private Sub cbSifamodus_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSifamodus.SelectedIndexChanged

        Select Case cbSifamodus.SelectedItem
            Case "GT6/8-80C"
                Sifamodus = 1
                vMaxModus = 1
            Case "GT8-100C/2S"
                Sifamodus = 2
                vMaxModus = 2
            Case "GT8-100D/2S-M"
                Sifamodus = 3
                vMaxModus = 3
            Case "GT6/8-70D/N"
                Sifamodus = 4
                vMaxModus = 4
            Case Else
                Sifamodus = 0
                vMaxModus = 0
        End Select

    End Sub

    ''' <summary>
    ''' Caches the chosen driver-switch source and picks the zero borders. With both borders 0 for
    ''' keyboard, a keyboard value of 500 scales to 500/(1000/20) = 10.
    ''' </summary>
    Private Sub cbFahrschalter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbFahrschalter.SelectedIndexChanged
        FahrschalterSelectedItem = cbFahrschalter.SelectedItem
        My.Settings.FahrschalterAchse = cbFahrschalter.SelectedItem

        If FahrschalterSelectedItem = "Tastatur" Then
            'Um zu vermeiden, dass vielleicht doch auf einem Joystick eine EinstellungDetektieren geklickt wird
            UpperZeroBorder = 0
            LowerZeroBorder = 0
        Else
            UpperZeroBorder = My.Settings.UpperZero
            LowerZeroBorder = My.Settings.LowerZero
        End If

    End Sub

    ''' <summary>
    ''' Only caches and stores the choice; the loop picks it up on its next pass.
    ''' </summary>
    Private Sub cbSifa_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSifa.SelectedIndexChanged

        SifaSelectedItem = cbSifa.SelectedItem
        My.Settings.SifaAchse = cbSifa.SelectedItem

    End Sub


    ''' <summary>
    ''' Runs on the UI thread, so labels show the loop's fields at the timer's interval rather than
    ''' on every pass.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        UpdateUILabels()
    End Sub

    ''' <summary>
    ''' Endless polling loop on SimThread: inputs and simulator state are refreshed first, so
    ''' HandleSimulation and HandleSound work on one snapshot per pass. F1 opens the documentation
    ''' PDF relative to the working directory, with a message if it is missing.
    ''' </summary>
    Private Sub MainSub()

        Do
            ' Für spätere Berechnung wich kurz ist diese Funktion ausgeführt wurde
            ExecutionStart = DateAndTime.Timer

            Tastatur.UpdateKeyboardState()
            Joystick.UpdateJoystickState()
            Loksim3D.UpdateLoksimState()

            HandleSimulation()
            HandleSound()

            If Tastatur.KeyTriggered(Microsoft.DirectX.DirectInput.Key.F1) Then
                Try
                    Process.Start("Dokumentation\GT8-Steuerung-Dokumentation.pdf")
                Catch ex As System.ComponentModel.Win32Exception
                    MsgBox("Die Hilfedatei wurde nicht gefunden.", MsgBoxStyle.Exclamation)
                End Try
            End If

            ' Erste Berechnung, die Hauptschleife soll mind. 50ms dauern
            ExecutionEnd = DateAndTime.Timer
            ' Timer is seconds since midnight, so this gives milliseconds; a pass across midnight,
            ' where Timer starts again at 0, adds the day. The sleep pads each pass to at least
            ' 50 ms, and a longer pass is not shortened.
            If ExecutionEnd < ExecutionStart Then ExecutionEnd += 86400
            ' A pass starting at 12.340 and ending at 12.352 gives 12 ms, and the sleep below adds
            ' 38 ms.
            ExecutionLength = (ExecutionEnd - ExecutionStart) * 1000

            ' Jetzt Sicherstellen, dass es mindestens 50ms ausgeführt wird
            If ExecutionLength < 50 Then
                Thread.Sleep(50 - ExecutionLength)
            End If
        Loop

    End Sub


    ' Das Herzstück, und zugleich der schwerste Teil des ganzen Programmes

    Private Sub HandleSimulation()

        ' Each step below reads fields that earlier steps set: the scaled FahrschalterValue and
        ' SifaValue feed GetSifaBlockierung, its block and CheckSifa's flags feed GetBrakeValues,
        ' and the targets feed the Goto methods. Reordering them would act on last pass's values.
        Geschwindigkeit = Math.Abs(Loksim3D.VAkt)

        ' Saved before the new value is computed, so GetSifaBlockierung can see a move from zero
        ' or braking into traction.
        FahrschalterValueAlt = FahrschalterValue
        Hauptschalter = Loksim3D.Hauptschalter

        ' The simulator's current dynamic-brake and traction steps are the starting points that
        ' GotoDynBremsstufe and AdjustFahrstufe step away from.
        DynBremsValue = Loksim3D.DynamischeBremsstufe
        FahrstufeValue = Loksim3D.Sollfahrstufe
        HLLDruckAlt = HLLDruck
        HLLDruck = Loksim3D.HLLDruck

        ' Only a pressure equal on two consecutive passes resynchronises Bremsstufe, so a value
        ' read while the pressure is still changing is not used.
        If HLLDruckAlt = HLLDruck Then
            AdjustBremsstufe(HLLDruck)
        End If

        ' With borders 150 and -140 and EmergencyPoint -875: raw 575 gives (575-150)/(850/20) =
        ' 10; raw -500 gives -975*(-500+140)/(-875+140) ≈ -478; raw -875 gives exactly -975, and
        ' raw -1000 gives about -1141, which later counts as emergency. Raw values between the
        ' borders give 0, and results are rounded when stored in the Integer.
        Dim RawFahrschalterValue As Integer = GetFahrschalterValue()

        ' Umrechnung des RawFahrschalterValue in einen nutzbaren Wert

        If RawFahrschalterValue >= UpperZeroBorder Then
            ' Hier wird ein Wert zwischen UpperZerBorder und 1000 auf einen Wert zwischen 0 und 20 umgerechnet
            FahrschalterValue = (RawFahrschalterValue - UpperZeroBorder) / ((1000 - UpperZeroBorder) / AnzahlFahrstufen)
        ElseIf RawFahrschalterValue <= LowerZeroBorder Then
            ' Hier wird aus dem Wert zwischen LowerZeroBorder und EmergencyPoint ein Wert zwischen 0 und -975 ermittelt
            FahrschalterValue = (-975 * RawFahrschalterValue + (0 - LowerZeroBorder) * -975) / (EmergencyPoint - LowerZeroBorder)
        Else
            FahrschalterValue = 0
        End If

        SifaValue = GetSifaValue()
        'Totbereich für Sifa Achse
        If (SifaValue < 750 And SifaValue > -750) Then
            ' Values from -749 to 749 count as released; 750 or more in either direction counts as
            ' pressed. Button, checkbox and keyboard sources return only 0 or 1000, so only axes
            ' are affected.
            SifaValue = 0
        End If

        ' GetSifaBlockierung runs before CheckSifa, so it sees last pass's SifaHupe.
        GetSifaBlockierung()
        CheckSifa()

        CheckvMax()

        ' Passed by reference: the previous targets go in, and branches that set only one of them
        ' keep the other.
        GetBrakeValues(BremsstufeSoll, DynBremsSoll)

        ' Nothing is sent while the simulation is paused or absent; with the main switch off only
        ' the emergency step is commanded, and traction, dynamic brake and sand are left alone.
        If Loksim3D.SimulationIsRunning Then
            If Hauptschalter Then
                GotoBremsstufe(BremsstufeSoll)
                GotoDynBremsstufe(DynBremsSoll)
                AdjustFahrstufe()
                AdjustSand()
            Else
                GotoBremsstufe(7)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Maps an exact, steady brake-pipe pressure to its step: each 0.25 drop from 5.0 is one step,
    ''' 3.5 is step 6 and 0 is step 7. Any other pressure leaves Bremsstufe as GotoBremsstufe last
    ''' counted it. The match is exact Double equality, so only these exact readings resynchronise
    ''' it.
    ''' </summary>
    Private Sub AdjustBremsstufe(ByVal HLLdruckValue As Double)
        Select Case HLLdruckValue
            Case 5.0
                Bremsstufe = 0
            Case 4.75
                Bremsstufe = 1
            Case 4.5
                Bremsstufe = 2
            Case 4.25
                Bremsstufe = 3
            Case 4.0
                Bremsstufe = 4
            Case 3.75
                Bremsstufe = 5
            Case 3.5
                Bremsstufe = 6
            Case 0
                Bremsstufe = 7
        End Select
    End Sub

    ''' <summary>
    ''' Runs the Sifa timers for the selected mode on simulated time, setting SifaHupe or SifaHupe2
    ''' as a warning and SifaZB for forced braking; the flags persist between passes until a reset
    ''' branch clears them.
    ''' </summary>
    Private Sub CheckSifa()

        ' Sifa überprüfen (abhängig vom Sifamodus)
        Select Case Sifamodus
            Case 0
                ' Keine Sifa
            Case 1
                '' GT6/8-80C anpassung

                If Loksim3D.SimulationIsRunning = True Then

                    ' X wegdrücken => SifaValue = 0, Zug stehen bei unter 5kPa
                    If SifaValue <> 0 Or Geschwindigkeit = 0 And (Loksim3D.HLLDruck < 4.9) And Not SifaHupe And Not SifaZB Then

                        ' And binds tighter than Or here, so the timers reset on any pass where
                        ' Sifa is pressed, or when standing with pressure below 4.9 and no flag
                        ' set. Released while moving or with a full brake pipe and the main switch
                        ' on: e.g. let go at SimTime 100, SifaHupe comes at 108 and SifaZB at 116.
                        Sifa0 = Loksim3D.SimTime
                        Sifa1 = Loksim3D.SimTime
                        SifaZB = False
                        SifaHupe = False

                    Else
                        '' Sifa kann überbrückt werden, wenn es ein Zugsicherungssystem aktiviert hat
                        If SifaValue = 0 And (Loksim3D.HLLDruck = 5 Or Geschwindigkeit > 0) And Hauptschalter Then
                            If (Loksim3D.SimTime - Sifa0) >= 8 Then
                                ' Sirene
                                SifaHupe = True
                            End If
                            If (Loksim3D.SimTime - Sifa0) >= 16 Then
                                ' Zugsicherung
                                SifaZB = True
                            End If

                        End If

                    End If

                End If

            ' Two timers: Sifa0 restarts while Sifa is held and Sifa1 while it is released, so
            ' holding too long and releasing too long are both caught.
            Case 2, 3

                ' Nur für GT8-100C/2S, GT8-100D/2S-M

                If Loksim3D.SimulationIsRunning = True Then


                    ' X wegdrücken => SifaValue = 0, Zug stehen bei unter 5kPa
                    If SifaValue <> 0 And Geschwindigkeit = 0 And Loksim3D.HLLDruck < 4.9 Then

                        ' Unlike modes 1 and 4, this reset needs all three conditions: pressed,
                        ' standing and pressure below 4.9.
                        Sifa0 = Loksim3D.SimTime
                        Sifa1 = Loksim3D.SimTime
                        SifaZB = False
                        SifaHupe = False

                    Else

                        '' Sifa kann überbrückt werden
                        If SifaValue = 0 And (Loksim3D.HLLDruck = 5 Or Geschwindigkeit > 0) And Hauptschalter Then

                            ' Released: e.g. let go after a press at 100, SifaHupe sounds at 108
                            ' and SifaZB follows at 116. Releasing also clears SifaHupe2 from a
                            ' long hold.
                            Sifa1 = Loksim3D.SimTime
                            'Nach X drücken jeglichen Hupton sofort ausschalten
                            SifaHupe2 = False
                            If (Loksim3D.SimTime - Sifa0) < 8 Then
                                SifaHupe = False
                                SifaZB = False
                            End If
                            If (Loksim3D.SimTime - Sifa0) >= 8 Then
                                '' Sirene
                                SifaHupe = True
                            End If

                            ' Wäre eigentlich 18 s, jedoch wirds erst nach 16 ausgegeben
                            If (Loksim3D.SimTime - Sifa0) >= 16 Then
                                ' Zugsicherung
                                SifaZB = True
                            End If
                        End If

                        ' Held: e.g. pressed from 100, SifaHupe2 sounds at 118 and SifaZB follows
                        ' at 124; pressing clears SifaHupe. Since the other timer was just
                        ' restarting, switching between held and released within its first
                        ' interval also lifts SifaZB.
                        If SifaValue <> 0 And (Loksim3D.HLLDruck = 5 Or Geschwindigkeit > 0) And Hauptschalter Then
                            Sifa0 = Loksim3D.SimTime
                            SifaHupe = False
                            If (Loksim3D.SimTime - Sifa1) < 18 Then
                                SifaHupe2 = False
                                SifaZB = False
                            End If
                            If (Loksim3D.SimTime - Sifa1) >= 18 Then
                                '' Sirene
                                SifaHupe2 = True
                            End If
                            If (Loksim3D.SimTime - Sifa1) >= 24 Then
                                '' Zugsicherung
                                SifaZB = True
                            End If

                        End If

                    End If

                End If

            ' Same logic as mode 1 with shorter limits: 6 s released gives SifaHupe, 12 s gives
            ' SifaZB.
            Case 4
                '' GT6/8-70D/N anpassung

                If Loksim3D.SimulationIsRunning = True Then

                    ' X wegdrücken => SifaValue = 0, Zug stehen bei unter 5kPa
                    If (SifaValue <> 0) Or Geschwindigkeit = 0 And (Loksim3D.HLLDruck < 4.9) And Not SifaHupe And Not SifaZB Then

                        Sifa0 = Loksim3D.SimTime
                        Sifa1 = Loksim3D.SimTime
                        SifaZB = False
                        SifaHupe = False


                    Else

                        '' Sifa kann überbrückt werden, wenn es ein Zugsicherungssystem aktiviert hat
                        If SifaValue = 0 And (Loksim3D.HLLDruck = 5 Or Geschwindigkeit > 0) And Hauptschalter Then
                            If (Loksim3D.SimTime - Sifa0) >= 6 Then
                                ' Sirene
                                SifaHupe = True
                            End If
                            If (Loksim3D.SimTime - Sifa0) >= 12 Then
                                ' Zugsicherung
                                SifaZB = True
                            End If

                        End If


                    End If

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Speed supervision per mode: above the limit (85, 95, 105 and 85 km/h for modes 1 to 4)
    ''' vMaxHupe sounds, and more than 8 s since the warning began, still over the limit, sets
    ''' vMaxZB. The warning clears 3 km/h under the limit unless vMaxZB is set; vMaxZB only clears
    ''' at standstill with pressure below 4.9.
    ''' </summary>
    Private Sub CheckvMax()

        ' vMax-Überwachung
        Select Case vMaxModus
            Case 0
                ' Keine Überwachung
            Case 1
                If Loksim3D.SimulationIsRunning = True Then

                    If Not vMaxHupe And Not vMaxZB Then
                        vMaxTime = Loksim3D.SimTime
                    End If
                    ' Example: reaching 87 km/h at SimTime 100 sets the warning and freezes
                    ' vMaxTime at 100; still above 85 at 109, 9 > 8 sets vMaxZB. Between 82 and 85
                    ' the warning keeps its state. The third branch is reached only with vMaxZB
                    ' set, since speed 0 without it already matches the second.
                    If Geschwindigkeit > 85 Then
                        vMaxHupe = True
                        If Loksim3D.SimTime - vMaxTime > 8 Then
                            vMaxZB = True
                        End If
                    ElseIf Geschwindigkeit <= 82 And Not vMaxZB Then
                        vMaxHupe = False
                    ElseIf Geschwindigkeit = 0 And HLLDruck < 4.9 Then
                        vMaxHupe = False
                        vMaxZB = False
                    End If
                End If

            ' Same as mode 1 with limit 95 and release at 92.
            Case 2

                If Loksim3D.SimulationIsRunning = True Then

                    If Not vMaxHupe And Not vMaxZB Then
                        vMaxTime = Loksim3D.SimTime
                    End If
                    If Geschwindigkeit > 95 Then
                        vMaxHupe = True
                        If Loksim3D.SimTime - vMaxTime > 8 Then
                            vMaxZB = True
                        End If
                    ElseIf Geschwindigkeit <= 92 And Not vMaxZB Then
                        vMaxHupe = False
                    ElseIf Geschwindigkeit = 0 And HLLDruck < 4.9 Then
                        vMaxHupe = False
                        vMaxZB = False
                    End If

                End If

            ' Same as mode 1 with limit 105 and release at 102.
            Case 3

                If Loksim3D.SimulationIsRunning = True Then

                    If Not vMaxHupe And Not vMaxZB Then
                        vMaxTime = Loksim3D.SimTime
                    End If
                    If Geschwindigkeit > 105 Then
                        vMaxHupe = True
                        If Loksim3D.SimTime - vMaxTime > 8 Then
                            vMaxZB = True
                        End If
                    ElseIf Geschwindigkeit <= 102 And Not vMaxZB Then
                        vMaxHupe = False
                    ElseIf Geschwindigkeit = 0 And HLLDruck < 4.9 Then
                        vMaxHupe = False
                        vMaxZB = False
                    End If

                End If

            ' Same thresholds as mode 1.
            Case 4

                If Loksim3D.SimulationIsRunning = True Then
                    ' vMax bei 85
                    If Not vMaxHupe And Not vMaxZB Then
                        vMaxTime = Loksim3D.SimTime
                    End If
                    If Geschwindigkeit > 85 Then
                        vMaxHupe = True
                        If Loksim3D.SimTime - vMaxTime > 8 Then
                            vMaxZB = True
                        End If
                    ElseIf Geschwindigkeit <= 82 And Not vMaxZB Then
                        vMaxHupe = False
                    ElseIf Geschwindigkeit = 0 And HLLDruck < 4.9 Then
                        vMaxHupe = False
                        vMaxZB = False
                    End If
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Blocks traction when the switch goes from zero or braking into traction while Sifa is not
    ''' pressed or Tür1 is set, and raises SifaBlockierungHupe for the sound; driving on while
    ''' SifaHupe sounds also blocks, without that sound flag. Both last until the switch is back at
    ''' 0 or below. While blocked, GetBrakeValues treats traction as neutral and AdjustFahrstufe
    ''' commands 0.
    ''' </summary>
    Private Sub GetSifaBlockierung()

        ' Wenn Sifa noch nicht blockiert wurde
        If SifaBlockierung = False Then

            ' Verhindern, dass Fahrschalter sofort bei Start gezogen wird => SifaBlockierung
            ' Also wenn Fahrschalter von 0 auf positiv UND SifaValue = 0 ist
            ' Wenn also ein positiver Fahrschalter erkannt wurde, bewegungsfreiheit UND keine Sifa, dann Blockierung aktivieren
            If (FahrschalterValueAlt <= 0) And FahrschalterValue > 0 And (SifaValue = 0 Or Loksim3D.Tür1 = True) Then
                SifaBlockierung = True
                SifaBlockierungHupe = True
            End If


            ' Wenn es blockiert werden soll, soll die Blockierung bestehen bleiben, bis der Zug steht
            If FahrschalterValue > 0 And SifaHupe = True Then
                SifaBlockierung = True
            End If

        Else
            If FahrschalterValue <= 0 Then
                SifaBlockierung = False
                SifaBlockierungHupe = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Picks service-brake (0 to 7) and dynamic-brake (0 to 8) targets; the first matching rule
    ''' wins, in order: main switch off, supervision brake, the mode 4 low-speed rule, then by speed
    ''' band (0, up to 8, above 8) and switch position. 7 and 8 together mean emergency.
    ''' </summary>
    Private Sub GetBrakeValues(ByRef SollBrems As Integer, ByRef SollDyn As Integer)

        ' Es folgt eine grosse Zusammenstellung aller möchlichen Kombinationen, um die richtige Bremse zu berechnen


        ' Notbremsung von Steuerwagen
        If Hauptschalter = False Then
            SollBrems = 7
            SollDyn = 8
            Exit Sub
        End If

        ' Notbremsung von Sifa oder Zugsicherung
        If SifaZB Or vMaxZB Then
            SollBrems = 7
            SollDyn = 8
            Exit Sub
        End If

        ' Abweichung für GT6/8-70D/N, Bremsung bis 5km/h auf P1 bis P6, ab 5km/h Bremsung mit Bremsstufen von Fahrschalter
        If Sifamodus = 4 And vMaxModus = 4 And Geschwindigkeit > 0 And Geschwindigkeit < 5 And SifaValue = 0 Then
            SollBrems = 4
            SollDyn = 0
            Exit Sub
        End If

        ' At standstill a neutral switch holds step 6 if any service brake was still targeted and
        ' otherwise stays at 0, so once released the train stays released until braked again. Any
        ' braking position targets 6.
        If Geschwindigkeit = 0 Then
            If FahrschalterValue > 0 And SifaBlockierung = False Then
                SollBrems = 0
                SollDyn = 0
                Exit Sub
            End If


            If FahrschalterValue = 0 Or (FahrschalterValue > 0 And SifaBlockierung = True) Then
                If SollBrems > 0 Then
                    SollBrems = 6
                    SollDyn = 0
                    Exit Sub
                End If

                SollBrems = 0
                SollDyn = 0
                Exit Sub
            End If


            If FahrschalterValue < 0 Then
                SollBrems = 6
                SollDyn = 0
                Exit Sub
            End If


        ElseIf Geschwindigkeit > 0 And Geschwindigkeit <= 8 Then

            If FahrschalterValue > 0 And SifaBlockierung = False Then
                SollBrems = 0
                SollDyn = 0
                Exit Sub
            End If

            ' Neutral at low speed keeps the previous service target and only drops the dynamic
            ' brake.
            If FahrschalterValue = 0 Or (FahrschalterValue > 0 And SifaBlockierung = True) Then
                SollDyn = 0
                Exit Sub
            End If

            ' Example: -500 at 7 km/h gives service step 3 and dynamic step 8 (capped from 10); at
            ' 4 km/h the dynamic target is 0.
            If FahrschalterValue < 0 And FahrschalterValue >= -975 Then
                SollBrems = SollBremsAnhaltenBerechnen()
                If Geschwindigkeit > 5 Then
                    SollDyn = DynBremsBerechnen()
                Else
                    SollDyn = 0
                End If
                Exit Sub
            End If

            If FahrschalterValue < -975 Then
                SollBrems = 7
                SollDyn = 8
                Exit Sub
            End If

        ElseIf Geschwindigkeit > 8 Then
            If FahrschalterValue > 0 And SifaBlockierung = False Then
                SollBrems = 0
                SollDyn = 0
                Exit Sub
            End If

            If FahrschalterValue = 0 Or (FahrschalterValue > 0 And SifaBlockierung = True) Then
                SollBrems = 0 'Aus, bremsen lasse ich das RLM machen
                SollDyn = 0
                Exit Sub
            End If

            ' Example: -500 above 8 km/h gives service step 1 and dynamic step 8; -300 gives
            ' service 0 and dynamic 6.
            If FahrschalterValue < 0 And FahrschalterValue >= -975 Then
                SollBrems = SollBremsBerechnen()
                SollDyn = DynBremsBerechnen()
                Exit Sub
            End If

            If FahrschalterValue < -975 Then
                SollBrems = 7
                SollDyn = 8
                Exit Sub
            End If

        End If

    End Sub


    ''' <summary>
    ''' Sends the same SandenHalt key both to start and to stop sanding, tracking the result in
    ''' SandenIntern: sanding starts at an emergency target or on wheel slip and stops when slip is
    ''' gone and the target is below 7. At most one key is sent per pass.
    ''' </summary>
    Private Sub AdjustSand()
        SandenIntern = Loksim3D.Sanden

        'Sandung bei Halt
        If BremsstufeSoll = 7 And Not SandenIntern Then
            Loksim3D.SendKey(Key.SandenHalt)
            SandenIntern = True
            Exit Sub
        End If

        If BremsstufeSoll < 7 And Not SandenIntern And Loksim3D.Schleudern Then
            Loksim3D.SendKey(Key.SandenHalt)
            SandenIntern = True
            Exit Sub
        End If

        'Sanden beenden wenn in Bremsung leichter Verzögerung und nicht schleudert
        If BremsstufeSoll < 7 And SandenIntern And Not Loksim3D.Schleudern Then
            Loksim3D.SendKey(Key.SandenHalt)
            SandenIntern = False
            Exit Sub
        End If

    End Sub


    ' Hier müssen alle Rechnungen gemacht werden, um den Strom zu simulieren

    Private Function SollBremsBerechnen()

        ' Service step while braking above 8 km/h: up to about 475 of switch travel gives 0, then
        ' one step per 150. -975 gives (97.5-40)/15 ≈ 3.83, stored as 4, so between 0 and -975 it
        ' ranges 0 to 4.
        Dim psX As Integer

        psX = (FahrschalterValue * (-1) / 10 - 40) / 15

        If psX < 0 Then Return 0
        If psX >= 0 And psX <= 6 Then Return psX

        Return 6

    End Function

    Private Function SollBremsAnhaltenBerechnen()

        ' Service step when braking at up to 8 km/h: one step per 150 of switch travel with a
        ' minimum of 1, so the train is always held; e.g. -50 gives 1, -500 gives 3.33 stored as
        ' 3, and -975 gives 6.5, which rounds to even as 6.
        Dim psX As Integer

        psX = (FahrschalterValue * (-1) / 10) / 15

        If psX <= 0 Then Return 1
        If psX > 0 And psX <= 6 Then Return psX

        Return 6

    End Function

    Private Function DynBremsBerechnen()

        ' One dynamic step per 50 of switch travel, capped at 8: -300 gives 6, and -400 or beyond
        ' gives 8. Callers pass only negative switch values, so the result is not below 0.
        Dim psX As Integer

        psX = (FahrschalterValue * (-1) / 10) / 5

        If psX <= 8 Then Return psX

        Return 8
    End Function


    ' Überführung der Ist/Soll-Werte in die realen Ist-Zustände

    Private Sub GotoBremsstufe(ByVal BremsstufeSoll As Integer)
        ' The parameter shadows the field of the same name, so this compares against the value
        ' passed in; Bremsstufe counts steps as the keys are sent.
        If Bremsstufe = BremsstufeSoll Then Exit Sub
        ' For 7 only the Notfall key is sent and Bremsstufe is not changed, so the key goes out
        ' again on later passes until AdjustBremsstufe reads a steady pressure of 0 and sets 7.
        If BremsstufeSoll = 7 Then
            Loksim3D.SendKey(Key.Notfall)
        Else
            ' One key per step: going from 2 to 5 sends three t3dErhöhenHb keys. Each iteration
            ' moves one step toward the target, so the loop ends.
            While Not Bremsstufe = BremsstufeSoll
                'Runtersteuern
                If Bremsstufe > BremsstufeSoll Then
                    Loksim3D.SendKey(Key.t3dVerringernHb)
                    Bremsstufe = Bremsstufe - 1
                End If
                'Hochsteuern
                If Bremsstufe < BremsstufeSoll Then
                    Loksim3D.SendKey(Key.t3dErhöhenHb)
                    Bremsstufe = Bremsstufe + 1
                End If
            End While
        End If

    End Sub

    ''' <summary>
    ''' Steps from the dynamic step the simulator last reported toward the target, one key per step;
    ''' because DynBremsValue is reread every pass, any difference left over is stepped again on the
    ''' next pass.
    ''' </summary>
    Private Sub GotoDynBremsstufe(ByVal DynBremsstufeSoll As Integer)
        While Not DynBremsValue = DynBremsstufeSoll
            'Dyn runtersteuern
            If DynBremsValue > DynBremsstufeSoll Then
                Loksim3D.SendKey(Key.t3dVerringernDyn)
                DynBremsValue = DynBremsValue - 1
            End If
            'Dyn hochsteuern
            If DynBremsValue < DynBremsstufeSoll Then
                Loksim3D.SendKey(Key.t3dErhöhenDyn)
                DynBremsValue = DynBremsValue + 1
            End If
        End While
    End Sub

    ''' <summary>
    ''' Traction is forced to 0 while any listed brake, lock or simulator state is active, or the
    ''' switch is at 0 or braking; it is then cut from 2 km/h under each mode's vMax limit, e.g.
    ''' above 83 km/h in mode 1.
    ''' </summary>
    Private Sub AdjustFahrstufe()
        ' Sicherstellen, dass im Falle einer Bremsung oder Sifa keine Fahrstufe gefahren wird
        Dim HilfsFahrschalter As Integer
        If Not Hauptschalter Or SifaBlockierung Or SifaZB Or Not Loksim3D.Bremszylinderdruck = 0 Or Not Loksim3D.DynamischeBremsstufe = 0 Or Loksim3D.Schnellbremsung Or Loksim3D.Magnetschienenbremse Or FahrschalterValue <= 0 Or Loksim3D.TraktionGesperrt = True Then
            HilfsFahrschalter = 0
        Else
            HilfsFahrschalter = FahrschalterValue
        End If

        ' vMax setzt Traktion auf 0
        Select Case vMaxModus
            Case 1
                If Geschwindigkeit > (85 - 2) Then
                    HilfsFahrschalter = 0
                End If
            Case 2
                If Geschwindigkeit > (95 - 2) Then
                    HilfsFahrschalter = 0
                End If
            Case 3
                If Geschwindigkeit > (105 - 2) Then
                    HilfsFahrschalter = 0
                End If
            Case 4
                If Geschwindigkeit > (85 - 2) Then
                    HilfsFahrschalter = 0
                End If
        End Select

        ' Ausnahme GT6/8-70D/N. Bei wenig Geschwindigkeit soll Tfz nicht mehr als P15 erreichen
        If Sifamodus = 4 And vMaxModus = 4 And Geschwindigkeit < 7 And HilfsFahrschalter > 15 Then
            ' A request above 15 below 7 km/h drops to 0, not to 15.
            HilfsFahrschalter = 0
        End If

        ' Änderung des Fahrstufenwertes
        While Not FahrstufeValue = HilfsFahrschalter
            'runtersteuern
            If FahrstufeValue > HilfsFahrschalter Then
                ' Same one-key-per-step approach as the brakes, starting from the step the
                ' simulator reported this pass.
                Loksim3D.SendKey(Key.t3dVerringernFs)
                FahrstufeValue = FahrstufeValue - 1
            End If
            'hochsteuern
            If FahrstufeValue < HilfsFahrschalter Then
                Loksim3D.SendKey(Key.t3dErhöhenFs)
                FahrstufeValue = FahrstufeValue + 1
            End If
        End While

        ' Kept only for display in UpdateUILabels.
        SollfahrstufeValue = HilfsFahrschalter
    End Sub


    ' Bildschirmausgaben

    Private Sub UpdateUILabels()

        ' Only reads the loop's fields and simulator values into labels, so it has no effect on
        ' the loop.
        LabelX.Text = Joystick.XAchse
        LabelY.Text = Joystick.YAchse
        LabelZ.Text = Joystick.ZAchse
        LabelRz.Text = Joystick.RzAchse
        Me.Label4.Text = FahrschalterValue
        Me.Label5.Text = SifaValue
        Me.Label12.Text = SifaBlockierung
        Me.Label13.Text = BremsstufeSoll
        Me.Label14.Text = Bremsstufe
        Me.Label15.Text = DynBremsSoll
        Me.Label16.Text = Loksim3D.Tür1
        Me.Label23.Text = Sifa0
        Me.Label25.Text = SollfahrstufeValue

        'Loksim Daten
        Me.LabelVAkt.Text = Loksim3D.VAkt
        Me.LabelZugkraft.Text = Loksim3D.ZugkraftkNAkt
        Me.LabelFahrstufe.Text = Loksim3D.Sollfahrstufe
        Me.LabelDynBremsstufe.Text = Loksim3D.DynamischeBremsstufe
        Me.LabelHLLDruck.Text = Loksim3D.HLLDruck
        Me.LabelHauptschalter.Text = Loksim3D.Hauptschalter
        Me.LabelSanden.Text = Loksim3D.Sanden
        If Loksim3D.LoksimIsRunning = True Then
            If Loksim3D.SimulationIsRunning = True Then
                Me.LabelLoksimStat.Text = "Simulation läuft"
            Else
                Me.LabelLoksimStat.Text = "Loksim läuft nicht oder pausiert"
            End If
        Else
            Me.LabelLoksimStat.Text = "Loksim wurde nicht gestartet"
        End If

    End Sub

    ''' <summary>
    ''' Divisor for the traction scale: with UpperZeroBorder 150 each step spans (1000-150)/20 =
    ''' 42.5 raw units.
    ''' </summary>
    Const AnzahlFahrstufen As Integer = 20 'Also ergeben sich bei 0 bis 20 in ganzen Bremsstufen 21 Fahrstufen

    ''' <summary>
    ''' Returns the raw value of the chosen driver-switch source: axes and the Dialogfeld control
    ''' are passed through, keyboard goes through TastaturValue, and no selection gives 0, which
    ''' scales to neutral.
    ''' </summary>
    Private Function GetFahrschalterValue()
        Select Case FahrschalterSelectedItem
            Case "X"
                Return Joystick.XAchse
            Case "Y"
                Return Joystick.YAchse
            Case "Z"
                Return Joystick.ZAchse
            Case "Rx"
                Return Joystick.RxAchse
            Case "Ry"
                Return Joystick.RyAchse
            Case "Rz"
                Return Joystick.RzAchse
            Case "Dialogfeld"
                Return Hilfsfahrschalter.Value
            Case "Tastatur"
                Return TastaturValue()
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Calibration and key bindings, loaded from settings at construction and replaced by the
    ''' settings dialog; the borders are zeroed while keyboard driving is selected.
    ''' </summary>
    Public UpperZeroBorder As Integer = My.Settings.UpperZero
    Public LowerZeroBorder As Integer = My.Settings.LowerZero
    Public ZeroKey As Microsoft.DirectX.DirectInput.Key = My.Settings.ZeroKey
    Public EmergencyKey As Microsoft.DirectX.DirectInput.Key = My.Settings.EmergencyKey
    Public UpKey As Microsoft.DirectX.DirectInput.Key = My.Settings.UpKey
    Public Downkey As Microsoft.DirectX.DirectInput.Key = My.Settings.DownKey
    Public KeySteps As Integer = My.Settings.KeySteps
    Public SifaKey As Microsoft.DirectX.DirectInput.Key = My.Settings.SifaKey
    ''' <summary>
    ''' Raw value that scales to -975, the last braking position before emergency; the Down key in
    ''' TastaturValue stops here.
    ''' </summary>
    Public EmergencyPoint As Integer = My.Settings.EmergencyValue
    ''' <summary>
    ''' Keys are checked in priority order, so Zero wins and only one acts per pass. Up and Down
    ''' move by KeySteps each pass, e.g. 30 per pass at passes of at least 50 ms is at most 600 per
    ''' second. Down stops at EmergencyPoint; only the Emergency key reaches -1000.
    ''' </summary>
    Private Function TastaturValue() As Integer

        If Tastatur.KeyPressed(ZeroKey) Then
            TastaturJoystickValue = 0
        ElseIf Tastatur.KeyPressed(EmergencyKey) Then
            TastaturJoystickValue = -1000
        ElseIf Tastatur.KeyPressed(UpKey) Then
            TastaturJoystickValue += KeySteps
            If TastaturJoystickValue > 1000 Then TastaturJoystickValue = 1000
        ElseIf Tastatur.KeyPressed(Downkey) Then
            TastaturJoystickValue -= KeySteps
            If TastaturJoystickValue < EmergencyPoint Then TastaturJoystickValue = EmergencyPoint
        End If
        Return TastaturJoystickValue

    End Function

    ''' <summary>
    ''' Returns 1000 or 0 for the checkbox, keyboard and button sources, and the raw axis otherwise.
    ''' Any other text is a "Button n" entry from UpdateCbSifa: Substring(7) skips "Button " to
    ''' leave n, and n - 1 is the zero-based button index.
    ''' </summary>
    Private Function GetSifaValue()

        If SifaSelectedItem = Nothing Then
            Return 0
        Else
            Select Case SifaSelectedItem
                Case "X"
                    Return Joystick.XAchse
                Case "Y"
                    Return Joystick.YAchse
                Case "Z"
                    Return Joystick.ZAchse
                Case "Rx"
                    Return Joystick.RxAchse
                Case "Ry"
                    Return Joystick.RyAchse
                Case "Rz"
                    Return Joystick.RzAchse
                Case "Dialogfeld"
                    If checkbSifa.Checked = True Then
                        Return 1000
                    Else
                        Return 0
                    End If
                Case "Tastatur"
                    If Tastatur.KeyPressed(SifaKey) Then
                        Return 1000
                    Else
                        Return 0
                    End If
                Case Else
                    If (Joystick(CByte(SifaSelectedItem.Substring(7)) - 1)) Then
                        Return 1000
                    Else
                        Return 0
                    End If
            End Select
        End If
    End Function


    ' Soundausgaben

    Private Sub HandleSound()
        ' Glocke loops while the switch is past -975 and Hupe while any warning flag is set during
        ' a running simulation; checking Status.Playing keeps the sound from restarting on every
        ' pass.
        If FahrschalterValue < -975 Then
            If Not Glocke.Status.Playing Then Glocke.Play(0, Microsoft.DirectX.DirectSound.BufferPlayFlags.Looping)
        Else
            Glocke.Stop()
        End If
        If (SifaBlockierungHupe Or SifaHupe Or SifaHupe2 Or SifaZB Or vMaxHupe) And Loksim3D.SimulationIsRunning = True Then
            If Not Hupe.Status.Playing Then Hupe.Play(0, Microsoft.DirectX.DirectSound.BufferPlayFlags.Looping)
        Else
            Hupe.Stop()
        End If

    End Sub


    ' Einstellungen

    Private Sub ButtonEinstellungen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEinstellungen.Click

        ' OK takes and saves the dialog's values; Ignore restores fixed defaults (borders 150 and
        ' -140, EmergencyPoint -875, KeySteps 30, Home, End, PageUp, PageDown, Tab for Sifa) and
        ' saves them; any other result changes nothing. The new values take effect on the loop's
        ' next pass.
        Einstellungen.ShowDialog(Me)
        If Einstellungen.DialogResult = Windows.Forms.DialogResult.OK Then
            UpperZeroBorder = Einstellungen.UpperZero
            LowerZeroBorder = Einstellungen.LowerZero
            ZeroKey = Einstellungen.ZeroKey
            EmergencyKey = Einstellungen.EmergencyKey
            UpKey = Einstellungen.UpKey
            Downkey = Einstellungen.DownKey
            KeySteps = Einstellungen.NmUpDnKeySteps.Value
            SifaKey = Einstellungen.SifaKey
            EmergencyPoint = Einstellungen.EmergencyPoint
            My.Settings.UpperZero = UpperZeroBorder
            My.Settings.LowerZero = LowerZeroBorder
            My.Settings.ZeroKey = ZeroKey
            My.Settings.EmergencyKey = EmergencyKey
            My.Settings.UpKey = UpKey
            My.Settings.DownKey = Downkey
            My.Settings.KeySteps = KeySteps
            My.Settings.SifaKey = SifaKey
            My.Settings.EmergencyValue = EmergencyPoint
            My.Settings.Save()

        ElseIf Einstellungen.DialogResult = Windows.Forms.DialogResult.Ignore Then
            UpperZeroBorder = 150
            LowerZeroBorder = -140
            ZeroKey = Microsoft.DirectX.DirectInput.Key.Home
            EmergencyKey = Microsoft.DirectX.DirectInput.Key.End
            UpKey = Microsoft.DirectX.DirectInput.Key.PageUp
            Downkey = Microsoft.DirectX.DirectInput.Key.PageDown
            KeySteps = 30
            SifaKey = Microsoft.DirectX.DirectInput.Key.Tab
            EmergencyPoint = -875
            My.Settings.UpperZero = UpperZeroBorder
            My.Settings.LowerZero = LowerZeroBorder
            My.Settings.ZeroKey = ZeroKey
            My.Settings.EmergencyKey = EmergencyKey
            My.Settings.UpKey = UpKey
            My.Settings.DownKey = Downkey
            My.Settings.KeySteps = KeySteps
            My.Settings.SifaKey = SifaKey
            My.Settings.EmergencyValue = EmergencyPoint
            My.Settings.Save()

        End If
        ' Disposed after its values are read, so each click works with a fresh dialog instance.
        Einstellungen.Dispose()

    End Sub

End Class
