<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GT8SteuerungFrm
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.cbJoystickAuswahl = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.LabelX = New System.Windows.Forms.Label
        Me.LabelY = New System.Windows.Forms.Label
        Me.LabelZ = New System.Windows.Forms.Label
        Me.LabelRz = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cbFahrschalter = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cbSifa = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.LabelLoksimStat = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.LabelVAkt = New System.Windows.Forms.Label
        Me.LabelZugkraft = New System.Windows.Forms.Label
        Me.LabelFahrstufe = New System.Windows.Forms.Label
        Me.LabelDynBremsstufe = New System.Windows.Forms.Label
        Me.LabelHauptschalter = New System.Windows.Forms.Label
        Me.LabelHLLDruck = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.checkbSifa = New System.Windows.Forms.CheckBox
        Me.Hilfsfahrschalter = New System.Windows.Forms.TrackBar
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.cbSifamodus = New System.Windows.Forms.ComboBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.ButtonEinstellungen = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label24 = New System.Windows.Forms.Label
        Me.LabelSanden = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        CType(Me.Hilfsfahrschalter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cbJoystickAuswahl
        '
        Me.cbJoystickAuswahl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbJoystickAuswahl.FormattingEnabled = True
        Me.cbJoystickAuswahl.Location = New System.Drawing.Point(12, 25)
        Me.cbJoystickAuswahl.Name = "cbJoystickAuswahl"
        Me.cbJoystickAuswahl.Size = New System.Drawing.Size(143, 21)
        Me.cbJoystickAuswahl.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Joystick auswählen:"
        '
        'LabelX
        '
        Me.LabelX.AutoSize = True
        Me.LabelX.Location = New System.Drawing.Point(6, 184)
        Me.LabelX.Name = "LabelX"
        Me.LabelX.Size = New System.Drawing.Size(47, 13)
        Me.LabelX.TabIndex = 2
        Me.LabelX.Text = "X-Achse"
        '
        'LabelY
        '
        Me.LabelY.AutoSize = True
        Me.LabelY.Location = New System.Drawing.Point(6, 197)
        Me.LabelY.Name = "LabelY"
        Me.LabelY.Size = New System.Drawing.Size(47, 13)
        Me.LabelY.TabIndex = 4
        Me.LabelY.Text = "Y-Achse"
        '
        'LabelZ
        '
        Me.LabelZ.AutoSize = True
        Me.LabelZ.Location = New System.Drawing.Point(6, 210)
        Me.LabelZ.Name = "LabelZ"
        Me.LabelZ.Size = New System.Drawing.Size(47, 13)
        Me.LabelZ.TabIndex = 5
        Me.LabelZ.Text = "Z-Achse"
        '
        'LabelRz
        '
        Me.LabelRz.AutoSize = True
        Me.LabelRz.Location = New System.Drawing.Point(6, 223)
        Me.LabelRz.Name = "LabelRz"
        Me.LabelRz.Size = New System.Drawing.Size(53, 13)
        Me.LabelRz.TabIndex = 6
        Me.LabelRz.Text = "Rz-Achse"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(97, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Fahrschalterachse:"
        '
        'cbFahrschalter
        '
        Me.cbFahrschalter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFahrschalter.FormattingEnabled = True
        Me.cbFahrschalter.Items.AddRange(New Object() {"X", "Y", "Z", "Rx", "Ry", "Rz", "Tastatur"})
        Me.cbFahrschalter.Location = New System.Drawing.Point(12, 65)
        Me.cbFahrschalter.Name = "cbFahrschalter"
        Me.cbFahrschalter.Size = New System.Drawing.Size(97, 21)
        Me.cbFahrschalter.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 89)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(28, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Sifa:"
        '
        'cbSifa
        '
        Me.cbSifa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSifa.FormattingEnabled = True
        Me.cbSifa.Items.AddRange(New Object() {"X", "Y", "Z", "Rx", "Ry", "Rz"})
        Me.cbSifa.Location = New System.Drawing.Point(12, 105)
        Me.cbSifa.Name = "cbSifa"
        Me.cbSifa.Size = New System.Drawing.Size(97, 21)
        Me.cbSifa.TabIndex = 12
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(116, 68)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(92, 13)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "FahrschalterValue"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(116, 108)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "SifaValue"
        '
        'LabelLoksimStat
        '
        Me.LabelLoksimStat.AutoSize = True
        Me.LabelLoksimStat.Location = New System.Drawing.Point(6, 266)
        Me.LabelLoksimStat.Name = "LabelLoksimStat"
        Me.LabelLoksimStat.Size = New System.Drawing.Size(70, 13)
        Me.LabelLoksimStat.TabIndex = 16
        Me.LabelLoksimStat.Text = "LoksimStatus"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(87, 171)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 13)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Geschwindigkeit:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(125, 184)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(50, 13)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Zugkraft:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(121, 197)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(54, 13)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "Fahrstufe:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(87, 210)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(87, 13)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "Dyn. Bremsstufe:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(116, 223)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(59, 13)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "HLLDruck:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(98, 236)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(76, 13)
        Me.Label11.TabIndex = 22
        Me.Label11.Text = "Hauptschalter:"
        '
        'LabelVAkt
        '
        Me.LabelVAkt.AutoSize = True
        Me.LabelVAkt.Location = New System.Drawing.Point(180, 171)
        Me.LabelVAkt.Name = "LabelVAkt"
        Me.LabelVAkt.Size = New System.Drawing.Size(88, 13)
        Me.LabelVAkt.TabIndex = 23
        Me.LabelVAkt.Text = "Geschwindigkeit:"
        '
        'LabelZugkraft
        '
        Me.LabelZugkraft.AutoSize = True
        Me.LabelZugkraft.Location = New System.Drawing.Point(181, 184)
        Me.LabelZugkraft.Name = "LabelZugkraft"
        Me.LabelZugkraft.Size = New System.Drawing.Size(50, 13)
        Me.LabelZugkraft.TabIndex = 24
        Me.LabelZugkraft.Text = "Zugkraft:"
        '
        'LabelFahrstufe
        '
        Me.LabelFahrstufe.AutoSize = True
        Me.LabelFahrstufe.Location = New System.Drawing.Point(181, 197)
        Me.LabelFahrstufe.Name = "LabelFahrstufe"
        Me.LabelFahrstufe.Size = New System.Drawing.Size(54, 13)
        Me.LabelFahrstufe.TabIndex = 25
        Me.LabelFahrstufe.Text = "Fahrstufe:"
        '
        'LabelDynBremsstufe
        '
        Me.LabelDynBremsstufe.AutoSize = True
        Me.LabelDynBremsstufe.Location = New System.Drawing.Point(181, 210)
        Me.LabelDynBremsstufe.Name = "LabelDynBremsstufe"
        Me.LabelDynBremsstufe.Size = New System.Drawing.Size(87, 13)
        Me.LabelDynBremsstufe.TabIndex = 26
        Me.LabelDynBremsstufe.Text = "Dyn. Bremsstufe:"
        '
        'LabelHauptschalter
        '
        Me.LabelHauptschalter.AutoSize = True
        Me.LabelHauptschalter.Location = New System.Drawing.Point(181, 236)
        Me.LabelHauptschalter.Name = "LabelHauptschalter"
        Me.LabelHauptschalter.Size = New System.Drawing.Size(73, 13)
        Me.LabelHauptschalter.TabIndex = 28
        Me.LabelHauptschalter.Text = "Hauptschalter"
        '
        'LabelHLLDruck
        '
        Me.LabelHLLDruck.AutoSize = True
        Me.LabelHLLDruck.Location = New System.Drawing.Point(181, 223)
        Me.LabelHLLDruck.Name = "LabelHLLDruck"
        Me.LabelHLLDruck.Size = New System.Drawing.Size(59, 13)
        Me.LabelHLLDruck.TabIndex = 29
        Me.LabelHLLDruck.Text = "HLLDruck:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(235, 89)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(52, 13)
        Me.Label12.TabIndex = 30
        Me.Label12.Text = "SifaBlock"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(235, 102)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(53, 13)
        Me.Label13.TabIndex = 31
        Me.Label13.Text = "BremsSoll"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(235, 115)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(47, 13)
        Me.Label14.TabIndex = 32
        Me.Label14.Text = "BremsIst"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(235, 128)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(53, 13)
        Me.Label15.TabIndex = 33
        Me.Label15.Text = "DynBrSoll"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(167, 147)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(29, 13)
        Me.Label16.TabIndex = 34
        Me.Label16.Text = "Tür1"
        '
        'checkbSifa
        '
        Me.checkbSifa.Appearance = System.Windows.Forms.Appearance.Button
        Me.checkbSifa.AutoSize = True
        Me.checkbSifa.Enabled = False
        Me.checkbSifa.Location = New System.Drawing.Point(268, 23)
        Me.checkbSifa.Name = "checkbSifa"
        Me.checkbSifa.Size = New System.Drawing.Size(35, 23)
        Me.checkbSifa.TabIndex = 35
        Me.checkbSifa.Text = "Sifa"
        Me.checkbSifa.UseVisualStyleBackColor = True
        Me.checkbSifa.Visible = False
        '
        'Hilfsfahrschalter
        '
        Me.Hilfsfahrschalter.Enabled = False
        Me.Hilfsfahrschalter.LargeChange = 200
        Me.Hilfsfahrschalter.Location = New System.Drawing.Point(302, 9)
        Me.Hilfsfahrschalter.Maximum = 1000
        Me.Hilfsfahrschalter.Minimum = -1000
        Me.Hilfsfahrschalter.Name = "Hilfsfahrschalter"
        Me.Hilfsfahrschalter.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.Hilfsfahrschalter.Size = New System.Drawing.Size(42, 255)
        Me.Hilfsfahrschalter.SmallChange = 100
        Me.Hilfsfahrschalter.TabIndex = 36
        Me.Hilfsfahrschalter.TickFrequency = 1000
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(330, 128)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(13, 13)
        Me.Label17.TabIndex = 37
        Me.Label17.Text = "0"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(330, 68)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(40, 13)
        Me.Label18.TabIndex = 38
        Me.Label18.Text = "Fahren"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(330, 197)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(48, 13)
        Me.Label19.TabIndex = 39
        Me.Label19.Text = "Bremsen"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Red
        Me.Label20.Location = New System.Drawing.Point(330, 215)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(47, 14)
        Me.Label20.TabIndex = 40
        Me.Label20.Text = "▄▄▄▄▄"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(330, 251)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(58, 13)
        Me.Label21.TabIndex = 41
        Me.Label21.Text = "Notbremse"
        '
        'cbSifamodus
        '
        Me.cbSifamodus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSifamodus.FormattingEnabled = True
        Me.cbSifamodus.Items.AddRange(New Object() {"GT6/8-80C", "GT8-100C/2S", "GT8-100D/2S-M", "GT6/8-70D/N"})
        Me.cbSifamodus.Location = New System.Drawing.Point(12, 147)
        Me.cbSifamodus.Name = "cbSifamodus"
        Me.cbSifamodus.Size = New System.Drawing.Size(97, 21)
        Me.cbSifamodus.TabIndex = 42
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(12, 131)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(54, 13)
        Me.Label22.TabIndex = 43
        Me.Label22.Text = "Fahrzeug:"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(235, 49)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(31, 13)
        Me.Label23.TabIndex = 44
        Me.Label23.Text = "Sifa0"
        '
        'ButtonEinstellungen
        '
        Me.ButtonEinstellungen.Location = New System.Drawing.Point(170, 23)
        Me.ButtonEinstellungen.Name = "ButtonEinstellungen"
        Me.ButtonEinstellungen.Size = New System.Drawing.Size(84, 23)
        Me.ButtonEinstellungen.TabIndex = 45
        Me.ButtonEinstellungen.Text = "&Einstellungen"
        Me.ButtonEinstellungen.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 50
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(127, 249)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(47, 13)
        Me.Label24.TabIndex = 46
        Me.Label24.Text = "Sanden:"
        '
        'LabelSanden
        '
        Me.LabelSanden.AutoSize = True
        Me.LabelSanden.Location = New System.Drawing.Point(181, 249)
        Me.LabelSanden.Name = "LabelSanden"
        Me.LabelSanden.Size = New System.Drawing.Size(47, 13)
        Me.LabelSanden.TabIndex = 47
        Me.LabelSanden.Text = "Sanden:"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(235, 141)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(53, 13)
        Me.Label25.TabIndex = 48
        Me.Label25.Text = "FahrstSoll"
        '
        'GT8SteuerungFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(287, 288)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.LabelSanden)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.ButtonEinstellungen)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.cbSifamodus)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Hilfsfahrschalter)
        Me.Controls.Add(Me.checkbSifa)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.LabelHLLDruck)
        Me.Controls.Add(Me.LabelHauptschalter)
        Me.Controls.Add(Me.LabelDynBremsstufe)
        Me.Controls.Add(Me.LabelFahrstufe)
        Me.Controls.Add(Me.LabelZugkraft)
        Me.Controls.Add(Me.LabelVAkt)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.LabelLoksimStat)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cbSifa)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cbFahrschalter)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LabelRz)
        Me.Controls.Add(Me.LabelZ)
        Me.Controls.Add(Me.LabelY)
        Me.Controls.Add(Me.LabelX)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbJoystickAuswahl)
        Me.MaximizeBox = False
        Me.Name = "GT8SteuerungFrm"
        Me.Text = "GT8_Steuerung"
        CType(Me.Hilfsfahrschalter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbJoystickAuswahl As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LabelX As System.Windows.Forms.Label
    Friend WithEvents LabelY As System.Windows.Forms.Label
    Friend WithEvents LabelZ As System.Windows.Forms.Label
    Friend WithEvents LabelRz As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbFahrschalter As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cbSifa As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LabelLoksimStat As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents LabelVAkt As System.Windows.Forms.Label
    Friend WithEvents LabelZugkraft As System.Windows.Forms.Label
    Friend WithEvents LabelFahrstufe As System.Windows.Forms.Label
    Friend WithEvents LabelDynBremsstufe As System.Windows.Forms.Label
    Friend WithEvents LabelHauptschalter As System.Windows.Forms.Label
    Friend WithEvents LabelHLLDruck As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents checkbSifa As System.Windows.Forms.CheckBox
    Friend WithEvents Hilfsfahrschalter As System.Windows.Forms.TrackBar
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents cbSifamodus As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents ButtonEinstellungen As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents LabelSanden As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label

End Class
