Imports ZalveRa.GT8Steuerung.Utilities

''' <summary>One test a job of the program, through the main form over the stand-ins.</summary>
Public Class JobTests

    <Fact>
    Public Sub StartListsTheJoystickAndFollowsLoksim()
        Using rig As New TestRig
            rig.Open()
            Assert.Equal({"Testjoystick"}, rig.Form.cbJoystickAuswahl.Items.Cast(Of String)())
            rig.Settle()
            Assert.Equal("Loksim wurde nicht gestartet", rig.Form.LabelLoksimStat.Text)
            rig.State("SimulationIsRunning=0")
            rig.Settle()
            Assert.Equal("Loksim läuft nicht oder pausiert", rig.Form.LabelLoksimStat.Text)
            rig.State("LOK.COMMON.ACTSPEED=12.5", "LOK.INSTRUMENT.BREMSDRUCK=4.5", "LOK.ANZEIGE.SANDEN=1")
            rig.Settle()
            Assert.Equal("Simulation läuft", rig.Form.LabelLoksimStat.Text)
            Assert.Equal("12,5", rig.Form.LabelVAkt.Text)
            Assert.Equal("4,5", rig.Form.LabelHLLDruck.Text)
            Assert.Equal("True", rig.Form.LabelHauptschalter.Text)
            Assert.Equal("True", rig.Form.LabelSanden.Text)
        End Using
    End Sub

End Class
