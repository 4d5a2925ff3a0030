Imports ZalveRa.GT8Steuerung.Utilities

''' <summary>One test a job of the program, through the main form over the stand-ins.</summary>
Public Class JobTests

    <Fact>
    Public Sub StartListsTheJoystickAndFollowsLoksim()
        Using rig As New TestRig
            rig.Open()
            Assert.Equal({"Testjoystick"}, rig.Form.cbJoystickAuswahl.Items.Cast(Of String)())
            ' No state file has been written yet at this point, so the status shows that Loksim
            ' was not started. A state with SimulationIsRunning=0 gives the paused text, and the
            ' full default state gives the running text.
            rig.Settle()
            Assert.Equal("Loksim wurde nicht gestartet", rig.Form.LabelLoksimStat.Text)
            rig.State("SimulationIsRunning=0")
            rig.Settle()
            Assert.Equal("Loksim läuft nicht oder pausiert", rig.Form.LabelLoksimStat.Text)
            rig.State("LOK.COMMON.ACTSPEED=12.5", "LOK.INSTRUMENT.BREMSDRUCK=4.5", "LOK.ANZEIGE.SANDEN=1")
            rig.Settle()
            Assert.Equal("Simulation läuft", rig.Form.LabelLoksimStat.Text)
            ' The state file writes 12.5 and 4.5 with a decimal point, but the labels show them
            ' with a decimal comma. The main switch label reads True from the HAUPTSCHALTER=1 that
            ' State adds by default.
            Assert.Equal("12,5", rig.Form.LabelVAkt.Text)
            Assert.Equal("4,5", rig.Form.LabelHLLDruck.Text)
            Assert.Equal("True", rig.Form.LabelHauptschalter.Text)
            Assert.Equal("True", rig.Form.LabelSanden.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingTheJoystickListsItsButtonsAndAxes()
        Using rig As New TestRig
            ' x:=0 puts X at raw 0, which LabelX shows as -1000. Y at 1000 becomes raw (1000 -
            ' 1000) * 65535 / 2000 = 0 after the inversion, and shows as 1000.
            rig.Joystick(1000, "0000", x:=0)
            ' A second joystick of the same make: X at full travel, two buttons, the second held.
            System.IO.File.AppendAllLines(Environment.GetEnvironmentVariable("DIRECTX_JOYSTICKS"), {"Testjoystick;65535;32767;32767;32767;32767;32767;01"})
            rig.Open()
            Assert.DoesNotContain("Button 1", rig.Form.cbSifa.Items.Cast(Of String)())
            ' Choosing the first joystick fills cbSifa with the six axes, the four buttons of its
            ' line ("0000") and Tastatur, and stores the joystick's name in the settings.
            rig.Form.cbJoystickAuswahl.SelectedIndex = 0
            Assert.Equal({"X", "Y", "Z", "Rx", "Ry", "Rz", "Button 1", "Button 2", "Button 3", "Button 4", "Tastatur"}, rig.Form.cbSifa.Items.Cast(Of String)())
            Assert.Equal("Testjoystick", App.Settings.Joystick)
            rig.Settle()
            Assert.Equal("-1000", rig.Form.LabelX.Text)
            Assert.Equal("1000", rig.Form.LabelY.Text)
            Assert.Equal("0", rig.Form.LabelZ.Text)

            ' The Sifa input stays chosen on the other joystick where that has it; one it lacks is read no more.
            rig.Form.cbSifa.SelectedItem = "Button 2"
            ' Both lines share the name Testjoystick and differ only by index. On the second line
            ' X at 65535 shows as 1000, and its held Button 2 ("01") gives the Sifa label 1000.
            rig.Form.cbJoystickAuswahl.SelectedIndex = 1
            Assert.Equal("Button 2", rig.Form.cbSifa.SelectedItem)
            Assert.Equal("Button 2", App.Settings.SifaAchse)
            rig.Settle()
            Assert.Equal("1000", rig.Form.LabelX.Text)
            Assert.Equal("1000", rig.Form.Label5.Text)
            ' Button 4 exists only on the first line, so switching to the two-button line clears
            ' the choice and the Sifa value drops to 0.
            rig.Form.cbJoystickAuswahl.SelectedIndex = 0
            rig.Form.cbSifa.SelectedItem = "Button 4"
            rig.Form.cbJoystickAuswahl.SelectedIndex = 1
            Assert.Null(rig.Form.cbSifa.SelectedItem)
            rig.Settle()
            Assert.Equal("0", rig.Form.Label5.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AxisDrivesPowerAndBrakes()
        Using rig As New TestRig
            ' The default state carries no LOK.INSTRUMENT.SOLLSTUFE. The stage the loop sees
            ' therefore stays short of the 20 the axis asks for, and t3dErhöhenFs is sent on every
            ' pass until SOLLSTUFE=20 is written.
            rig.State()
            rig.Start()
            ' Button 1 is the Sifa input Start chooses by default, and "1000" holds it down, so
            ' power is not held back.
            rig.Joystick(1000, "1000")
            rig.Settle()
            Assert.Equal("20", rig.Form.Label25.Text)
            Assert.True(rig.Keys().Count >= 20)
            Assert.Equal("t3dErhöhenFs", rig.KeysSent())
            rig.State("LOK.INSTRUMENT.SOLLSTUFE=20")
            rig.Settle()
            Assert.Empty(rig.Keys())

            rig.State("LOK.COMMON.ACTSPEED=30")
            ' -875 is the default emergency point. KeysSent orders keys by their place in Key, so
            ' Hb comes before Dyn whatever order they were sent in.
            rig.Joystick(-875, "1000")
            rig.Settle()
            Assert.Equal("t3dErhöhenHb t3dErhöhenDyn", rig.KeysSent())
            Assert.Equal("4", rig.Form.Label13.Text)
            Assert.Equal("8", rig.Form.Label15.Text)
        End Using
    End Sub

    <Fact>
    Public Sub KeyboardDrivesTheFahrschalter()
        Using rig As New TestRig
            rig.State()
            rig.Start(fahrschalter:="Tastatur", sifa:="Tastatur")
            ' Holding PageUp moves the value up over several passes, so the test waits up to 10 s
            ' for 20 rather than settling once. After the release the value stays at 20.
            TestRig.Press("Prior", True)
            rig.WaitFor(Function() rig.Form.Label4.Text = "20", "full power")
            TestRig.Press("Prior", False)
            rig.Settle()
            Assert.Equal("20", rig.Form.Label4.Text)
            ' Home reaches 0 within one Settle. The key is released only after that Settle, so the
            ' loop has seen it down.
            TestRig.Press("Home", True)
            rig.Settle()
            TestRig.Press("Home", False)
            Assert.Equal("0", rig.Form.Label4.Text)
            ' PageDown also moves step by step, but it stops at the emergency point. The extra
            ' Settle while it is still held shows that it does not go past -975.
            TestRig.Press("Next", True)
            rig.WaitFor(Function() rig.Form.Label4.Text = "-975", "the emergency point")
            rig.Settle()
            TestRig.Press("Next", False)
            Assert.Equal("-975", rig.Form.Label4.Text)
            ' End jumps to -1114 within one Settle.
            TestRig.Press("End", True)
            rig.Settle()
            TestRig.Press("End", False)
            Assert.Equal("-1114", rig.Form.Label4.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SifaFromAButton()
        Using rig As New TestRig
            rig.Start(sifa:="Button 2")
            ' Only the chosen button counts. "1010" holds buttons 1 and 3, yet the Sifa value
            ' drops to 0 because Button 2 is up.
            rig.Joystick(0, "0100")
            rig.Settle()
            Assert.Equal("1000", rig.Form.Label5.Text)
            rig.Joystick(0, "1010")
            rig.Settle()
            Assert.Equal("0", rig.Form.Label5.Text)
        End Using
    End Sub

    <Fact>
    Public Sub EachVehicleHasItsOwnSpeedLimit()
        Using rig As New TestRig
            rig.Joystick(0, "1000")
            rig.State()
            rig.Start()
            ' Each pair is a vehicle's name in cbSifamodus and the highest speed at which the horn
            ' (buffer 1) stays silent. Button 1 is held throughout, so only speed can sound it.
            For Each vehicle In {("GT6/8-80C", 85), ("GT8-100C/2S", 95), ("GT8-100D/2S-M", 105), ("GT6/8-70D/N", 85)}
                rig.Form.cbSifamodus.SelectedItem = vehicle.Item1
                rig.State("LOK.COMMON.ACTSPEED=" & vehicle.Item2)
                rig.Settle()
                Assert.False(rig.Playing(1), vehicle.Item1)
                ' & binds looser than +, so for the first pair this writes ACTSPEED=86.
                rig.State("LOK.COMMON.ACTSPEED=" & vehicle.Item2 + 1)
                rig.Settle()
                Assert.True(rig.Playing(1), vehicle.Item1)
                ' Back to standstill and settled, so the horn is off before the next vehicle is
                ' chosen.
                rig.State()
                rig.Settle()
            Next
        End Using
    End Sub

    <Fact>
    Public Sub EmergencyPointAndMainSwitchBrakeAtOnce()
        Using rig As New TestRig
            rig.State("LOK.COMMON.ACTSPEED=30")
            rig.Start()
            ' Full travel past the emergency point at speed 30 sends Notfall and sounds the bell
            ' (buffer 2). Returning to 0 ends both.
            rig.Joystick(-1000, "1000")
            rig.Settle()
            Assert.Contains(Key.Notfall, rig.Keys())
            Assert.True(rig.Playing(2))
            rig.Joystick(0, "1000")
            rig.Settle()
            Assert.DoesNotContain(Key.Notfall, rig.Keys())
            Assert.False(rig.Playing(2))
            ' With the main switch off, Notfall is the only key sent, even with the axis at 0.
            rig.State("LOK.COMMON.ACTSPEED=30", "LOK.ANZEIGE.HAUPTSCHALTER=0")
            rig.Settle()
            Assert.Equal("Notfall", rig.KeysSent())
        End Using
    End Sub

    <Fact>
    Public Sub SifaReleasedTooLongOrNotHeldForPower()
        Using rig As New TestRig
            rig.State("LOK.COMMON.ACTSPEED=30")
            rig.Start(fahrzeug:="GT6/8-80C")
            rig.Joystick(0, "1000")
            rig.Settle()
            ' The last held reading was at simulation time 0. The horn sounds 8 s later, not at 7,
            ' and Notfall follows at 16.
            rig.Joystick(0, "0000")
            rig.State("LOK.COMMON.ACTSPEED=30", "SIM.COMMON.SIMTIME=7")
            rig.Settle()
            Assert.False(rig.Playing(1))
            rig.State("LOK.COMMON.ACTSPEED=30", "SIM.COMMON.SIMTIME=8")
            rig.Settle()
            Assert.True(rig.Playing(1))
            Assert.DoesNotContain(Key.Notfall, rig.Keys())
            rig.State("LOK.COMMON.ACTSPEED=30", "SIM.COMMON.SIMTIME=16")
            rig.Settle()
            Assert.Contains(Key.Notfall, rig.Keys())

            rig.Joystick(0, "1000")
            rig.State("LOK.COMMON.ACTSPEED=30", "SIM.COMMON.SIMTIME=16")
            rig.Settle()
            Assert.False(rig.Playing(1))
            ' With no vehicle chosen, full power while the Sifa is released sets Label12, sounds
            ' the horn and sends no power step. Holding the Sifa clears all of it.
            rig.Form.cbSifamodus.SelectedIndex = -1
            rig.Joystick(1000, "0000")
            rig.Settle()
            Assert.Equal("True", rig.Form.Label12.Text)
            Assert.True(rig.Playing(1))
            Assert.DoesNotContain(Key.t3dErhöhenFs, rig.Keys())
            rig.Joystick(0, "1000")
            rig.Settle()
            Assert.Equal("False", rig.Form.Label12.Text)
            Assert.False(rig.Playing(1))
        End Using
    End Sub

    <Fact>
    Public Sub OverTheSpeedLimitHornThenBrake()
        Using rig As New TestRig
            rig.Joystick(0, "1000")
            ' 90 is above the 85 of GT6/8-80C, so the horn sounds at once. Notfall comes only
            ' after simulation time 8: none at 8, sent at 9.
            rig.State("LOK.COMMON.ACTSPEED=90")
            rig.Start(fahrzeug:="GT6/8-80C")
            rig.Settle()
            Assert.True(rig.Playing(1))
            rig.State("LOK.COMMON.ACTSPEED=90", "SIM.COMMON.SIMTIME=8")
            rig.Settle()
            Assert.DoesNotContain(Key.Notfall, rig.Keys())
            rig.State("LOK.COMMON.ACTSPEED=90", "SIM.COMMON.SIMTIME=9")
            rig.Settle()
            Assert.Contains(Key.Notfall, rig.Keys())
        End Using
    End Sub

    <Fact>
    Public Sub SettingsDialogTakesTheLiveAxis()
        Using rig As New TestRig
            rig.State()
            rig.Start()
            Dim message As String = Nothing

            ' OK: zero band from the live axis, a value on the wrong side refused.
            Dim dialog As Einstellungen = App.Forms.Einstellungen
            ' The settings button shows the dialog modally, so every step runs in this Shown
            ' handler inside the dialog's own message loop. Clicking OK or Cancel ends the loop
            ' and lets PerformClick return.
            AddHandler dialog.Shown,
                Sub()
                    dialog.cbFahrschalter.SelectedItem = "Y"
                    TakeAxis(rig, dialog, 200, dialog.ButtonNullOben)
                    TakeAxis(rig, dialog, -100, dialog.ButtonNullUnten)
                    TakeAxis(rig, dialog, -800, dialog.ButtonEmergencyPoint)
                    ' 300 is refused as the lower zero, and the earlier -100 stays.
                    message = CloseMessageBox(Sub() TakeAxis(rig, dialog, 300, dialog.ButtonNullUnten))
                    dialog.OK_Button.PerformClick()
                End Sub
            rig.Form.ButtonEinstellungen.PerformClick()
            Assert.Equal("Der Wert muss kleiner gleich Null sein", message)
            Assert.Equal({200, -100, -800}, {App.Settings.UpperZero, App.Settings.LowerZero, App.Settings.EmergencyValue})
            ' With the upper zero at 200, position 600 reads stage 10. After Standard restores
            ' 150, the same position reads 11.
            rig.Joystick(600)
            rig.Settle()
            Assert.Equal("10", rig.Form.Label4.Text)

            ' Cancel keeps them, Standard restores the defaults.
            dialog = App.Forms.Einstellungen
            AddHandler dialog.Shown,
                Sub()
                    dialog.cbFahrschalter.SelectedItem = "Y"
                    TakeAxis(rig, dialog, 500, dialog.ButtonNullOben)
                    ' Cancel discards the 500 taken just before.
                    dialog.Cancel_Button.PerformClick()
                End Sub
            rig.Form.ButtonEinstellungen.PerformClick()
            Assert.Equal(200, App.Settings.UpperZero)
            dialog = App.Forms.Einstellungen
            AddHandler dialog.Shown, Sub() dialog.ButtonStandard.PerformClick()
            rig.Form.ButtonEinstellungen.PerformClick()
            Assert.Equal({150, -140, -875}, {App.Settings.UpperZero, App.Settings.LowerZero, App.Settings.EmergencyValue})
            rig.Joystick(600)
            rig.Settle()
            Assert.Equal("11", rig.Form.Label4.Text)
        End Using
    End Sub

    ''' <summary>Puts the axis at value, waits until the dialog shows it and clicks button.</summary>
    Private Shared Sub TakeAxis(ByVal rig As TestRig, ByVal dialog As Einstellungen, ByVal value As Integer, ByVal button As Button)
        rig.Joystick(value)
        ' Clicking before the label shows value would take the previous axis reading.
        rig.WaitFor(Function() dialog.Label2.Text = value.ToString(), "the live axis")
        button.PerformClick()
    End Sub

    ''' <summary>Runs action, which shows a message box, closes the box (or clicks its button answer) and returns its text.</summary>
    Friend Shared Function CloseMessageBox(ByVal action As Action, Optional ByVal answer As String = Nothing) As String
        Dim message As String = Nothing
        ' A forms timer ticks on this thread. It still fires while action is blocked in
        ' MessageBox.Show, because the box runs its own message loop.
        Dim closer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler closer.Tick,
            Sub()
                For Each box As Form In Application.OpenForms
                    If box.GetType().Name = "MessageBoxForm" Then
                        ' The box's type and its text field are found by name through reflection,
                        ' so this depends on non-public members of the forms library.
                        message = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)
                        ' The timer stops before the box closes, so no later tick acts on another
                        ' box.
                        closer.Stop()
                        ' Clicking the answer button, e.g. "Ignore", sets the result that
                        ' MessageBox.Show returns to its caller.
                        If answer Is Nothing Then box.Close() Else box.Controls.OfType(Of Button)().First(Function(b) b.Text = answer).PerformClick()
                        Exit For
                    End If
                Next
            End Sub
        closer.Start()
        action()
        closer.Dispose()
        ' If no box appeared while action ran, this returns Nothing.
        Return message
    End Function

    <Fact>
    Public Sub KeyCaptureSetsTheButtonsKey()
        Using rig As New TestRig
            Dim dialog As Einstellungen = App.Forms.Einstellungen
            Dim names As New List(Of String)
            AddHandler dialog.Shown,
                Sub()
                    Capture(dialog.ButtonUpKey, "F5")
                    names.Add(dialog.ButtonUpKey.Text)
                    Capture(dialog.ButtonDownKey, "Escape")
                    ' Neither Escape nor F1 is taken. The button still shows PageDown, and DownKey
                    ' keeps it.
                    Capture(dialog.ButtonDownKey, "F1")
                    names.Add(dialog.ButtonDownKey.Text)
                    ' With the German layout checked, pressing y shows as "Z", while SifaKey
                    ' stores Key.Y.
                    dialog.chbGermanKeyLayout.Checked = True
                    Capture(dialog.ButtonSifaKey, "y")
                    names.Add(dialog.ButtonSifaKey.Text)
                    dialog.OK_Button.PerformClick()
                End Sub
            dialog.ShowDialog()
            Assert.Equal({"F5", "PageDown", "Z"}, names)
            Assert.Equal(Microsoft.DirectX.DirectInput.Key.F5, dialog.UpKey)
            Assert.Equal(Microsoft.DirectX.DirectInput.Key.PageDown, dialog.DownKey)
            Assert.Equal(Microsoft.DirectX.DirectInput.Key.Y, dialog.SifaKey)
        End Using
    End Sub

    ''' <summary>Clicks a key button of the settings dialog and presses key while the capture runs.</summary>
    Private Shared Sub Capture(ByVal button As Button, ByVal key As String)
        Dim xdotool As Process = Nothing
        ' The press starts only once the capture form is shown, so it lands there, and it is held
        ' for 0.2 s.
        AddHandler App.Forms.KeyCaptureFrm.Shown, Sub() xdotool = Process.Start("xdotool", "keydown " & key & " sleep 0.2 keyup " & key)
        button.PerformClick()
        ' Waits until the key is up again before the next capture begins.
        xdotool.WaitForExit()
    End Sub

    <Fact>
    Public Sub SettingsSurviveARestart()
        Using rig As New TestRig
            rig.Start(fahrschalter:="Tastatur", sifa:="Button 3")
            ' What the program does when it ends.
            GetType(ApplicationServices.WindowsFormsApplicationBase).GetMethod("OnShutdown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(App.Application, Nothing)
            rig.Restart()
            Assert.Equal("Testjoystick", rig.Form.cbJoystickAuswahl.SelectedItem)
            Assert.Equal("Tastatur", rig.Form.cbFahrschalter.SelectedItem)
            Assert.Equal("Button 3", rig.Form.cbSifa.SelectedItem)
        End Using
    End Sub

    <Fact>
    Public Sub AnUnhandledErrorIsReportedAndIgnoreGoesOn()
        Dim fault As Exception = Nothing
        ' The exception is thrown and caught so that TargetSite and the stack trace are set. The
        ' report prints TargetSite, and without it the handler would fall into its critical-error
        ' branch.
        Try
            Throw New InvalidOperationException("Testfehler")
        Catch ex As InvalidOperationException
            fault = ex
        End Try
        ' The arguments start with ExitApplication True, so the later assertion shows that the
        ' handler set it to False.
        Dim args As New ApplicationServices.UnhandledExceptionEventArgs(True, fault)
        ' What the program does with an error on its window's thread.
        Dim message As String = CloseMessageBox(Sub() GetType(ApplicationServices.WindowsFormsApplicationBase).GetMethod("OnUnhandledException", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(App.Application, {args}), "Ignore")
        ' The report is written before the dialog opens, and Single requires exactly one report
        ' file.
        Dim reports() As String = Directory.GetFiles(App.Application.Info.DirectoryPath, "*_Fehlerbericht_*.txt")
        Try
            Assert.Contains("Testfehler", message)
            Assert.False(args.ExitApplication)
            Assert.Contains("Testfehler", System.IO.File.ReadAllText(reports.Single()))
        Finally
            ' The reports are deleted even when an assertion fails, so a later run finds only its
            ' own file.
            Array.ForEach(reports, AddressOf System.IO.File.Delete)
        End Try
    End Sub

    <Fact>
    Public Sub LogFileMakerWritesTheLog()
        Dim file As String = App.Application.Info.DirectoryPath & "\Logfile.txt"
        Dim log As New LogFileMaker
        log.StartLogFile()
        log.WriteLine("Erste Zeile")
        log.WriteLine("Zweite Zeile")
        log.Endlogfile()
        ' This line, written after Endlogfile, does not reach the file.
        log.WriteLine("nach dem Ende")
        Assert.Equal({"Erste Zeile", "Zweite Zeile"}, System.IO.File.ReadAllLines(file))
        ' Starting the log again empties the file.
        log.StartLogFile()
        log.Endlogfile()
        Assert.Empty(System.IO.File.ReadAllLines(file))
    End Sub

End Class
