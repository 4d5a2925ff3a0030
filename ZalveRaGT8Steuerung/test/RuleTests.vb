Imports ZalveRa.GT8Steuerung.LoksimUtil
Imports ZalveRa.GT8Steuerung.Utilities

''' <summary>The rules the jobs rest on, with their branches.</summary>
Public Class RuleTests

    <Fact>
    Public Sub AxisMapsToStagesAndBrakeValues()
        Using rig As New TestRig
            rig.Start()
            ' Zero band 150 / -140, emergency point -875.
            For Each position In {(149, "0"), (150, "0"), (575, "10"), (1000, "20"), (-139, "0"), (-140, "0"), (-875, "-975"), (-1000, "-1141")}
                rig.Joystick(position.Item1)
                rig.Settle()
                Assert.Equal(position.Item2, rig.Form.Label4.Text)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub BrakeValuesFollowSpeedAndMainSwitch()
        Using rig As New TestRig
            rig.State()
            rig.Start()
            ' Standstill: braked, the brake holds at stage 6 until power is taken.
            For Each stepValues In {(0, "1000", 0, "6 0"), (1000, "1000", 0, "0 0"), (0, "1000", 0, "0 0"), (-500, "1000", 0, "6 0"), (0, "1000", 0, "6 0"),
                                    (-700, "1000", 5, "5 0"), (-700, "1000", 6, "5 8"), (0, "1000", 6, "5 0"),
                                    (-700, "1000", 30, "2 8"), (-1000, "1000", 30, "7 8"), (0, "1000", 30, "0 0")}
                rig.Joystick(stepValues.Item1, stepValues.Item2)
                rig.State("LOK.COMMON.ACTSPEED=" & stepValues.Item3)
                rig.Settle()
                Assert.Equal(stepValues.Item4, rig.Form.Label13.Text & " " & rig.Form.Label15.Text)
            Next
            ' The axis is still at 0 from the last step, yet the main switch off at speed 30 gives
            ' "7 8".
            rig.State("LOK.COMMON.ACTSPEED=30", "LOK.ANZEIGE.HAUPTSCHALTER=0")
            rig.Settle()
            Assert.Equal("7 8", rig.Form.Label13.Text & " " & rig.Form.Label15.Text)
        End Using
    End Sub

    <Fact>
    Public Sub BrakeStageIsReadFromTheBrakePipe()
        Using rig As New TestRig
            rig.Start()
            ' With the main switch off only the emergency brake is sent, so the stage read stays.
            For Each pressure In {("4.5", "2"), ("3.5", "6"), ("0", "7"), ("4.6", "7"), ("5", "0")}
                rig.State("LOK.ANZEIGE.HAUPTSCHALTER=0", "LOK.INSTRUMENT.BREMSDRUCK=" & pressure.Item1)
                rig.Settle()
                Assert.Equal(pressure.Item2, rig.Form.Label14.Text)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub SandingStartsAndStops()
        Using rig As New TestRig
            ' Full brake at speed 30 sends SandenHalt while SANDEN is 0, and stops sending it once
            ' SANDEN=1.
            rig.Joystick(-1000, "1000")
            rig.State("LOK.COMMON.ACTSPEED=30")
            rig.Start()
            rig.Settle()
            Assert.Contains(Key.SandenHalt, rig.Keys())
            rig.State("LOK.COMMON.ACTSPEED=30", "LOK.ANZEIGE.SANDEN=1")
            rig.Settle()
            Assert.DoesNotContain(Key.SandenHalt, rig.Keys())
            rig.Joystick(0, "1000")
            ' With the axis at 0, SandenHalt is sent exactly when SANDEN and SCHLEUDERN differ.
            For Each condition In {("LOK.ANZEIGE.SANDEN=0", "LOK.ANZEIGE.SCHLEUDERN=1", True), ("LOK.ANZEIGE.SANDEN=1", "LOK.ANZEIGE.SCHLEUDERN=1", False),
                                   ("LOK.ANZEIGE.SANDEN=1", "LOK.ANZEIGE.SCHLEUDERN=0", True), ("LOK.ANZEIGE.SANDEN=0", "LOK.ANZEIGE.SCHLEUDERN=0", False)}
                rig.State("LOK.COMMON.ACTSPEED=30", condition.Item1, condition.Item2)
                rig.Settle()
                Assert.Equal(condition.Item3, rig.Keys().Contains(Key.SandenHalt))
            Next
        End Using
    End Sub

    ''' <summary>Writes the state at simulation time t, speed 30, and the Sifa held or not.</summary>
    Private Shared Sub At(ByVal rig As TestRig, ByVal t As Integer, ByVal held As Boolean, Optional ByVal speed As Integer = 30, Optional ByVal pressure As String = "5")
        ' The Sifa timers run on simulation time, so each step sets the time together with the
        ' button.
        rig.Joystick(0, If(held, "1000", "0000"))
        rig.State("SIM.COMMON.SIMTIME=" & t, "LOK.COMMON.ACTSPEED=" & speed, "LOK.INSTRUMENT.BREMSDRUCK=" & pressure)
        rig.Settle()
    End Sub

    <Fact>
    Public Sub SifaMode1StaysTrippedAtStandstillUntilHeld()
        Using rig As New TestRig
            rig.Start(fahrzeug:="GT6/8-80C")
            At(rig, 0, True)
            At(rig, 16, False)
            ' Released since time 0, GT6/8-80C brakes at 16.
            Assert.Contains(Key.Notfall, rig.Keys())
            ' Coming to a stop with 3.5 bar does not reset the Sifa: Notfall and the horn continue
            ' until it is held again.
            At(rig, 20, False, speed:=0, pressure:="3.5")
            Assert.Contains(Key.Notfall, rig.Keys())
            Assert.True(rig.Playing(1))
            At(rig, 20, True, speed:=0, pressure:="3.5")
            Assert.DoesNotContain(Key.Notfall, rig.Keys())
            Assert.False(rig.Playing(1))
        End Using
    End Sub

    <Fact>
    Public Sub SifaModes2And3WarnWhenHeldTooLong()
        Using rig As New TestRig
            rig.Start(fahrzeug:="GT8-100D/2S-M")
            At(rig, 0, True)
            ' Held without a break since 0: no horn at 17, the horn at 18 and Notfall at 24.
            At(rig, 17, True)
            Assert.False(rig.Playing(1))
            At(rig, 18, True)
            Assert.True(rig.Playing(1))
            Assert.DoesNotContain(Key.Notfall, rig.Keys())
            At(rig, 24, True)
            Assert.Contains(Key.Notfall, rig.Keys())
            ' Released within 8 s of the last press: warning and braking end.
            At(rig, 24, False)
            Assert.False(rig.Playing(1))
            Assert.DoesNotContain(Key.Notfall, rig.Keys())
        End Using
    End Sub

    <Fact>
    Public Sub SifaMode4WarnsAfter6AndBrakesAfter12Seconds()
        Using rig As New TestRig
            rig.Start(fahrzeug:="GT6/8-70D/N")
            ' Starting at 100 shows that the time counts from the last held reading: 106 is 6 s
            ' and 112 is 12 s after it.
            At(rig, 100, True)
            At(rig, 105, False)
            Assert.False(rig.Playing(1))
            At(rig, 106, False)
            Assert.True(rig.Playing(1))
            At(rig, 111, False)
            Assert.DoesNotContain(Key.Notfall, rig.Keys())
            At(rig, 112, False)
            Assert.Contains(Key.Notfall, rig.Keys())
        End Using
    End Sub

    <Fact>
    Public Sub LoksimHelperReadsAMissingNameAsZero()
        Dim request As String = ""
        ' AddParam appends to the ByRef string, giving "name;" for each call.
        LoksimHelper.AddParam(request, "LOK.ANZEIGE.TUER1")
        LoksimHelper.AddParam(request, "LOK.INSTRUMENT.KRAFT")
        Assert.Equal("LOK.ANZEIGE.TUER1;LOK.INSTRUMENT.KRAFT;", request)
        ' TUER10 begins with TUER1, but a match needs "=" right after the name. TUER1 therefore
        ' reads as missing, so 0, and GetParamBool gives False.
        Dim answer As String = "LOK.ANZEIGE.TUER10=1;LOK.INSTRUMENT.KRAFT=48000.5;"
        Assert.Equal(48000.5, LoksimHelper.GetParamFloat(answer, "LOK.INSTRUMENT.KRAFT"))
        Assert.Equal(0.0, LoksimHelper.GetParamFloat(answer, "LOK.COMMON.ACTSPEED"))
        Assert.False(LoksimHelper.GetParamBool(answer, "LOK.ANZEIGE.TUER1"))
    End Sub

    <Fact>
    Public Sub KeyTriggeredOnlyAtThePollThatFindsTheKeyDown()
        Using owner As New Form
            Dim tastatur As New TastaturInput
            tastatur.Initialize(owner)
            ' A poll before the key goes down, so that the next poll has an up reading before it.
            tastatur.UpdateKeyboardState()
            TestRig.Press("Next", True)
            Try
                tastatur.UpdateKeyboardState()
                Assert.True(tastatur.KeyTriggered(Microsoft.DirectX.DirectInput.Key.PageDown))
                ' By this third poll, both the current and the previous reading have the key down.
                ' It counts as pressed but no longer as triggered.
                tastatur.UpdateKeyboardState()
                Assert.True(tastatur.KeyPressed(Microsoft.DirectX.DirectInput.Key.PageDown))
                Assert.False(tastatur.KeyTriggered(Microsoft.DirectX.DirectInput.Key.PageDown))
                Assert.False(tastatur.KeyTriggered(&H100))
            Finally
                ' The key is released even if an assertion fails, so it is not left down for later
                ' tests.
                TestRig.Press("Next", False)
            End Try
            tastatur.UpdateKeyboardState()
            Assert.False(tastatur.KeyPressed(Microsoft.DirectX.DirectInput.Key.PageDown))
        End Using
    End Sub

End Class
