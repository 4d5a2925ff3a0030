<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Einstellungen
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um den Komponentenstatus zu entfernen.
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
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.cbFahrschalter = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.UpdateUI = New System.Windows.Forms.Timer(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ButtonNullOben = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ButtonNullUnten = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ButtonStandard = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chbGermanKeyLayout = New System.Windows.Forms.CheckBox()
        Me.ButtonSifaKey = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ButtonEmergencyKey = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ButtonZeroKey = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ButtonDownKey = New System.Windows.Forms.Button()
        Me.ButtonUpKey = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.NmUpDnKeySteps = New System.Windows.Forms.NumericUpDown()
        Me.ButtonEmergencyPoint = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NmUpDnKeySteps, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(219, 252)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "&OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "&Abbrechen"
        '
        'cbFahrschalter
        '
        Me.cbFahrschalter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFahrschalter.FormattingEnabled = True
        Me.cbFahrschalter.Items.AddRange(New Object() {"X", "Y", "Z", "Rx", "Ry", "Rz"})
        Me.cbFahrschalter.Location = New System.Drawing.Point(6, 31)
        Me.cbFahrschalter.Name = "cbFahrschalter"
        Me.cbFahrschalter.Size = New System.Drawing.Size(97, 21)
        Me.cbFahrschalter.TabIndex = 11
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Achse auswählen:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(109, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(31, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "1000"
        '
        'ButtonNullOben
        '
        Me.ButtonNullOben.Location = New System.Drawing.Point(6, 71)
        Me.ButtonNullOben.Name = "ButtonNullOben"
        Me.ButtonNullOben.Size = New System.Drawing.Size(75, 23)
        Me.ButtonNullOben.TabIndex = 14
        Me.ButtonNullOben.Text = "Oben"
        Me.ButtonNullOben.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(110, 13)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Nullbereich einstellen:"
        '
        'ButtonNullUnten
        '
        Me.ButtonNullUnten.Location = New System.Drawing.Point(6, 100)
        Me.ButtonNullUnten.Name = "ButtonNullUnten"
        Me.ButtonNullUnten.Size = New System.Drawing.Size(75, 23)
        Me.ButtonNullUnten.TabIndex = 16
        Me.ButtonNullUnten.Text = "Unten"
        Me.ButtonNullUnten.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(87, 76)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(13, 13)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "0"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(87, 105)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(13, 13)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "0"
        '
        'ButtonStandard
        '
        Me.ButtonStandard.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonStandard.Location = New System.Drawing.Point(12, 255)
        Me.ButtonStandard.Name = "ButtonStandard"
        Me.ButtonStandard.Size = New System.Drawing.Size(75, 23)
        Me.ButtonStandard.TabIndex = 19
        Me.ButtonStandard.Text = "&Standard"
        Me.ButtonStandard.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.ButtonEmergencyPoint)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.ButtonNullOben)
        Me.GroupBox1.Controls.Add(Me.cbFahrschalter)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.ButtonNullUnten)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(146, 209)
        Me.GroupBox1.TabIndex = 20
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Joystick"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chbGermanKeyLayout)
        Me.GroupBox2.Controls.Add(Me.ButtonSifaKey)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.ButtonEmergencyKey)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.ButtonZeroKey)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.ButtonDownKey)
        Me.GroupBox2.Controls.Add(Me.ButtonUpKey)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.NmUpDnKeySteps)
        Me.GroupBox2.Location = New System.Drawing.Point(164, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(201, 209)
        Me.GroupBox2.TabIndex = 21
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Tastatur"
        '
        'chbGermanKeyLayout
        '
        Me.chbGermanKeyLayout.AutoSize = True
        Me.chbGermanKeyLayout.Location = New System.Drawing.Point(100, 168)
        Me.chbGermanKeyLayout.Name = "chbGermanKeyLayout"
        Me.chbGermanKeyLayout.Size = New System.Drawing.Size(93, 30)
        Me.chbGermanKeyLayout.TabIndex = 12
        Me.chbGermanKeyLayout.Text = "Deutsches" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Tastaturlayout"
        Me.chbGermanKeyLayout.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chbGermanKeyLayout.UseVisualStyleBackColor = True
        '
        'ButtonSifaKey
        '
        Me.ButtonSifaKey.Location = New System.Drawing.Point(9, 171)
        Me.ButtonSifaKey.Name = "ButtonSifaKey"
        Me.ButtonSifaKey.Size = New System.Drawing.Size(75, 23)
        Me.ButtonSifaKey.TabIndex = 11
        Me.ButtonSifaKey.Text = "Button1"
        Me.ButtonSifaKey.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(33, 155)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(25, 13)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "Sifa"
        '
        'ButtonEmergencyKey
        '
        Me.ButtonEmergencyKey.Location = New System.Drawing.Point(120, 129)
        Me.ButtonEmergencyKey.Name = "ButtonEmergencyKey"
        Me.ButtonEmergencyKey.Size = New System.Drawing.Size(75, 23)
        Me.ButtonEmergencyKey.TabIndex = 9
        Me.ButtonEmergencyKey.Text = "Button1"
        Me.ButtonEmergencyKey.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(127, 113)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(58, 13)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "Notbremse"
        '
        'ButtonZeroKey
        '
        Me.ButtonZeroKey.Location = New System.Drawing.Point(9, 129)
        Me.ButtonZeroKey.Name = "ButtonZeroKey"
        Me.ButtonZeroKey.Size = New System.Drawing.Size(75, 23)
        Me.ButtonZeroKey.TabIndex = 7
        Me.ButtonZeroKey.Text = "Button1"
        Me.ButtonZeroKey.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(15, 113)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(61, 13)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Nullstellung"
        '
        'ButtonDownKey
        '
        Me.ButtonDownKey.Location = New System.Drawing.Point(118, 87)
        Me.ButtonDownKey.Name = "ButtonDownKey"
        Me.ButtonDownKey.Size = New System.Drawing.Size(75, 23)
        Me.ButtonDownKey.TabIndex = 5
        Me.ButtonDownKey.Text = "Button2"
        Me.ButtonDownKey.UseVisualStyleBackColor = True
        '
        'ButtonUpKey
        '
        Me.ButtonUpKey.Location = New System.Drawing.Point(9, 87)
        Me.ButtonUpKey.Name = "ButtonUpKey"
        Me.ButtonUpKey.Size = New System.Drawing.Size(75, 23)
        Me.ButtonUpKey.TabIndex = 4
        Me.ButtonUpKey.Text = "Button1"
        Me.ButtonUpKey.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(110, 71)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(86, 13)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Sollwertgeber ab"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(2, 71)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(89, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Sollwertgeber auf"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 15)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(127, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Schritte pro Tastendruck:"
        '
        'NmUpDnKeySteps
        '
        Me.NmUpDnKeySteps.Location = New System.Drawing.Point(35, 31)
        Me.NmUpDnKeySteps.Name = "NmUpDnKeySteps"
        Me.NmUpDnKeySteps.Size = New System.Drawing.Size(65, 20)
        Me.NmUpDnKeySteps.TabIndex = 0
        '
        'ButtonEmergencyPoint
        '
        Me.ButtonEmergencyPoint.Location = New System.Drawing.Point(6, 145)
        Me.ButtonEmergencyPoint.Name = "ButtonEmergencyPoint"
        Me.ButtonEmergencyPoint.Size = New System.Drawing.Size(75, 23)
        Me.ButtonEmergencyPoint.TabIndex = 19
        Me.ButtonEmergencyPoint.Text = "Notbremse"
        Me.ButtonEmergencyPoint.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(87, 150)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(13, 13)
        Me.Label12.TabIndex = 20
        Me.Label12.Text = "0"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 129)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(129, 13)
        Me.Label13.TabIndex = 21
        Me.Label13.Text = "Notbremspunkt einstellen:"
        '
        'Einstellungen
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(377, 293)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ButtonStandard)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Einstellungen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Einstellungen"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.NmUpDnKeySteps, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents cbFahrschalter As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents UpdateUI As System.Windows.Forms.Timer
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ButtonNullOben As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ButtonNullUnten As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ButtonStandard As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents NmUpDnKeySteps As System.Windows.Forms.NumericUpDown
    Friend WithEvents ButtonDownKey As System.Windows.Forms.Button
    Friend WithEvents ButtonUpKey As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ButtonZeroKey As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ButtonEmergencyKey As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ButtonSifaKey As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents chbGermanKeyLayout As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonEmergencyPoint As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label

End Class
