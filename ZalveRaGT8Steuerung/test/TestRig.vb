Imports System.Reflection
Imports System.Threading
Imports ZalveRa.GT8Steuerung.Utilities

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the main form over the stand-ins: writes their input files (joystick, Loksim3D state) and
''' reads what comes back (the keys sent, the sound lines). Everything runs on the test's thread,
''' which pumps the form's messages while it waits.
''' </summary>
Public Class TestRig
    Implements IDisposable

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "gt8-" & Guid.NewGuid().ToString("N"))
    Public Form As GT8SteuerungFrm
    Private ReadOnly Sound As New StringWriter
    Private ReadOnly SavedOut As TextWriter = Console.Out
    Private Ticks As Integer
    Private KeysBefore As Integer

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Environment.SetEnvironmentVariable("LOKSIM_STATE", Path.Combine(Folder, "state.txt"))
        Environment.SetEnvironmentVariable("LOKSIM_KEYS", Path.Combine(Folder, "keys.txt"))
        Environment.SetEnvironmentVariable("DIRECTX_JOYSTICKS", Path.Combine(Folder, "joysticks.txt"))
        Console.SetOut(Sound)
        ' Every setting back to its default, in memory and saved: Mono's Reset keeps saved values.
        For Each setting As Configuration.SettingsProperty In App.Settings.Properties
            App.Settings(setting.Name) = ComponentModel.TypeDescriptor.GetConverter(setting.PropertyType).ConvertFromInvariantString(setting.DefaultValue)
        Next
        App.Settings.Save()
        Joystick(0)
    End Sub

    ''' <summary>
    ''' Writes the simulator's state: a running simulation, tram at standstill, main switch on, brake
    ''' pipe at 5 bar, simulation time 0; each NAME=value given replaces its default.
    ''' </summary>
    Public Sub State(ParamArray values() As String)
        Dim lines As New List(Of String) From {"LoksimIsRunning=1", "SimulationIsRunning=1", "LOK.COMMON.ACTSPEED=0",
            "LOK.INSTRUMENT.BREMSDRUCK=5", "LOK.ANZEIGE.HAUPTSCHALTER=1", "SIM.COMMON.SIMTIME=0"}
        lines.AddRange(values)
        Replace(Environment.GetEnvironmentVariable("LOKSIM_STATE"), lines)
    End Sub

    ''' <summary>
    ''' Writes one joystick, "Testjoystick": the Y axis at the position the program reads as y
    ''' (-1000..1000, raw Y inverted), the other axes centred, and its buttons as 0/1.
    ''' </summary>
    Public Sub Joystick(ByVal y As Integer, Optional ByVal buttons As String = "0000", Optional ByVal x As Integer = 32767)
        Dim rawY As Integer = Math.Round((1000 - y) * 65535 / 2000)
        Replace(Environment.GetEnvironmentVariable("DIRECTX_JOYSTICKS"), {String.Join(";", "Testjoystick", x, rawY, 32767, 32767, 32767, 32767, buttons)})
    End Sub

    ''' <summary>The stand-ins read their files at any time: a new file replaces the old in one step.</summary>
    Private Sub Replace(ByVal file As String, ByVal lines As IEnumerable(Of String))
        System.IO.File.WriteAllLines(file & ".new", lines)
        If System.IO.File.Exists(file) Then
            System.IO.File.Replace(file & ".new", file, Nothing)
        Else
            System.IO.File.Move(file & ".new", file)
        End If
    End Sub

    ''' <summary>Shows the main form (its default instance, as the program uses it).</summary>
    Public Sub Open()
        Form = App.Forms.GT8SteuerungFrm
        AddHandler Form.Timer1.Tick, Sub() Ticks += 1
        Form.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>Shows the main form, chooses the joystick, the Fahrschalter and the Sifa input.</summary>
    Public Sub Start(Optional ByVal fahrschalter As String = "Y", Optional ByVal sifa As String = "Button 1", Optional ByVal fahrzeug As String = Nothing)
        Open()
        Form.cbJoystickAuswahl.SelectedIndex = 0
        Form.cbFahrschalter.SelectedItem = fahrschalter
        Form.cbSifa.SelectedItem = sifa
        If fahrzeug IsNot Nothing Then Form.cbSifamodus.SelectedItem = fahrzeug
        ' A key sent to a focused list would change its choice.
        Form.ButtonEinstellungen.Focus()
    End Sub

    Public Sub WaitFor(ByVal condition As Func(Of Boolean), ByVal what As String)
        Dim until As DateTime = DateTime.Now.AddSeconds(10)
        While Not condition()
            If DateTime.Now > until Then Throw New TimeoutException("Waited in vain for " & what)
            Application.DoEvents()
            Thread.Sleep(5)
        End While
    End Sub

    ''' <summary>Waits until the control loop has begun count more passes.</summary>
    Private Sub Passes(ByVal count As Integer)
        Dim start As FieldInfo = GetType(GT8SteuerungFrm).GetField("ExecutionStart", BindingFlags.NonPublic Or BindingFlags.Instance)
        For i As Integer = 1 To count
            Dim last As Object = start.GetValue(Form)
            WaitFor(Function() Not start.GetValue(Form).Equals(last), "a pass of the control loop")
        Next
    End Sub

    ''' <summary>
    ''' Lets the control loop act on the inputs just written: a pass reads them, the keys sent so far
    ''' are set aside, one more whole pass runs and the labels are refreshed. Keys then holds what
    ''' passes with these inputs send.
    ''' </summary>
    Public Sub Settle()
        Passes(2)
        KeysBefore = AllKeys().Count
        Passes(2)
        Dim last As Integer = Ticks
        WaitFor(Function() Ticks > last, "the labels")
    End Sub

    ''' <summary>The keys sent, each once, in the order of Loksim3D's key list.</summary>
    Public Function KeysSent() As String
        Return String.Join(" ", Keys().Distinct().OrderBy(Function(k) k))
    End Function

    ''' <summary>The keys sent since the last Settle set the earlier ones aside.</summary>
    Public Function Keys() As List(Of Key)
        Return AllKeys().Skip(KeysBefore).ToList()
    End Function

    ''' <summary>The key file, read while the control loop may write to it.</summary>
    Private Function AllKeys() As List(Of Key)
        Dim file As String = Path.Combine(Folder, "keys.txt")
        If Not System.IO.File.Exists(file) Then Return New List(Of Key)
        Using reader As New StreamReader(New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Return reader.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) CType(CInt(l), Key)).ToList()
        End Using
    End Function

    ''' <summary>Whether the sound buffer (1 horn, 2 bell) is playing, from its last line.</summary>
    Public Function Playing(ByVal buffer As Integer) As Boolean
        Dim text As String
        SyncLock Console.Out
            text = Sound.ToString()
        End SyncLock
        Dim last As String = text.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).LastOrDefault(Function(l) l.StartsWith("SecondaryBuffer " & buffer & ":"))
        Return last IsNot Nothing AndAlso last.Trim().EndsWith("play")
    End Function

    ''' <summary>Holds a key down on the X display, or lets it go.</summary>
    Public Shared Sub Press(ByVal key As String, ByVal down As Boolean)
        Process.Start("xdotool", If(down, "keydown ", "keyup ") & key).WaitForExit()
    End Sub

    ''' <summary>Ends the form with its control loop, which otherwise runs as long as the program.</summary>
    Private Sub Close()
        If Form IsNot Nothing Then
            Dim simThread As Thread = GetType(GT8SteuerungFrm).GetField("SimThread", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Form)
            simThread.Abort()
            simThread.Join()
            Form.Dispose()
        End If
    End Sub

    ''' <summary>Ends the form and starts it anew with the settings read back, as a new start of the program.</summary>
    Public Sub Restart()
        Close()
        App.Settings.Reload()
        Open()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Close()
        Console.SetOut(SavedOut)
        Directory.Delete(Folder, True)
    End Sub
End Class
