' Polls the Loksim simulator through its COM automation server and caches the locomotive readings
' it returns. UpdateLoksimState builds one request string of parameter names with AddParam and
' sends it with a single GetSimData call. It then parses each value out of the reply by name with
' GetParamFloat or GetParamBool into private fields. The read-only properties return these cached
' fields, so they keep their last values whenever an update is skipped. SendKey forwards key codes
' to the simulator, and COM wrappers that are no longer valid are treated as not running.
Imports ZalveRa.GT8Steuerung.LoksimUtil.LoksimHelper
Imports System.Runtime.InteropServices
Namespace Utilities
Public Class LoksimKom

    ' dieser Code baut auf dem Testcode von LoksimControl.dll auf
    Private Loksim As LoksimControl.ILoksimAutoServer

    'Instrumente:
    Private ActSpeed As Double      'aktuelle Geschwindigkeit
    ''' <summary>
    ''' Stored exactly as read from KRAFT. ZugkraftkNAkt and ZugKraftAchseKNAkt divide it by 1000 on
    ''' every read.
    ''' </summary>
    Private Zugkraft As Double      'aktuelle Zugkraft
    Private Fahrschalterstellung As Integer 'momentane Stellung des Fahrschalters
    Private Sollstufe As Integer      'aktuelle Sollstufe
    Private DynBremsstufe As Integer  'die aktuelle Soll-Dyn.-Bremsstufe
    Private Bremsdruck As Double    'der momentane Hauptluftleitungdruck der Druckluftbremse
    Private Bremszylinder As Double 'der momentane Druck im Bremszylinder
    Private HauptschalterZustand As Boolean 'gibt an ob der Hauptschalter ein ist
    Private TraktionGesp As Boolean   'gibt an ob die Traktion gesperrt ist
    Private AnzeigeTür1 As Boolean    'gibt an ob die Tür 1 auf ist
    'Lokmeldungen(Indikatoren):
    Private Instr_Oberstrom As Double           'momentaner Oberstrom
    Private Instr_Fahrspannung As Double        'momentane Fahrspannung
    Private Instr_LZB_VZiel As Double           'LZB V-Ziel
    Private Instr_LZB_VSollsteller As Double    'LZB V-Sollsteller
    ''' <summary>
    ''' This field and the next hold two readings of the same distance. LZB_VZielAbstand returns
    ''' whichever of the two is larger.
    ''' </summary>
    Private Instr_LZB_VZielAbstandDigital As Double  'LZB Abstand V-Ziel(digital)
    Private Instr_LZB_VZielAbstandBalken As Double   'LZB Abstand V-Ziel(Analoganzeige)
    Private Instr_AFB As Double                 'Momentane Achsfahrmischung
    'Zugsicherung/Anzeigen:
    Private LM_Indusi1000 As Boolean    'Indusi 1000Hz
    Private LM_Indusi500 As Boolean     'Indusi 500Hz
    Private LM_IndusiBefehl As Boolean  'Indusi Befehl
    Private LM_IndusiU As Boolean       'Fahrtstufe "U"
    Private LM_IndusiM As Boolean       'Fahrtstufe "M"
    Private LM_IndusiO As Boolean       'Fahrtstufe "O"
    Private LM_LZBG As Boolean          'LZB G : Fahrterlaubnis
    Private LM_LZBEnde As Boolean       'LZB Ende : LZB-Strecke geht zu Ende
    Private LM_LZBB As Boolean          'LZB B : LZB-Anzeige und LZB-Bremskurven in Funktion
    Private LM_LZBÜ As Boolean          'LZB Ü : LZB-Übertragung auf die Lok
    Private LM_Sifa As Boolean          'Sifa(Sicherheitsfahrschaltung)
    Private LM_Sanden As Boolean        'Sanden erforderlich
    Private LM_Schleudern As Boolean    'Schleudern
    Private LM_Schnellbremsung As Boolean   'Schnellbremsung
    Private LM_HoheAbbremsung As Boolean    'Hohe Abbremsung vorhanden
    Private LM_Magnetschienenbremse As Boolean  'Magnetschienenbremse
    'Sonstiges:
    Private _SimTime As Double
    'intern
    Public AnzahlAchsen As Integer


#Region "Properties"

    ''' <summary>
    ''' Every property in this region, except the two running checks at the end, returns values
    ''' stored by the last UpdateLoksimState that got past its running checks.
    ''' </summary>
    Public ReadOnly Property VAkt() As Double
        Get
            Return ActSpeed
        End Get
    End Property

    Public ReadOnly Property ZugkraftkNAkt() As Double
        Get
            ' Divides the stored force by 1000, e.g. 85000 gives 85.
            Return Zugkraft / 1000
        End Get
    End Property

    Public ReadOnly Property ZugKraftAchseKNAkt() As Double
        Get
            ' Applies the kN conversion and then divides by a fixed 4, without using AnzahlAchsen,
            ' e.g. 80000 gives 80 / 4 = 20.
            Return Zugkraft / 1000 / 4
        End Get
    End Property

    Public ReadOnly Property Fahrstufe() As Integer
        Get
            Return Fahrschalterstellung
        End Get
    End Property

    Public ReadOnly Property Sollfahrstufe() As Integer
        Get
            Return Sollstufe
        End Get
    End Property

    Public ReadOnly Property DynamischeBremsstufe() As Integer
        Get
            Return DynBremsstufe
        End Get
    End Property

    Public ReadOnly Property HLLDruck() As Double
        Get
            Return Bremsdruck
        End Get
    End Property

    Public ReadOnly Property Hauptschalter() As Boolean
        Get
            Return HauptschalterZustand
        End Get
    End Property

    Public ReadOnly Property Bremszylinderdruck() As Double
        Get
            Return Bremszylinder
        End Get
    End Property

    Public ReadOnly Property TraktionGesperrt() As Boolean
        Get
            Return TraktionGesp
        End Get
    End Property

    Public ReadOnly Property Tür1() As Boolean
        Get
            Return AnzeigeTür1
        End Get
    End Property


    Public ReadOnly Property Oberstrom() As Double
        Get
            Return Instr_Oberstrom
        End Get
    End Property

    Public ReadOnly Property Fahrdrahtspannung() As Double
        Get
            Return Instr_Fahrspannung
        End Get
    End Property

    Public ReadOnly Property LZB_VZiel() As Double
        Get
            Return Instr_LZB_VZiel
        End Get
    End Property

    Public ReadOnly Property LZB_VSollsteller() As Double
        Get
            Return Instr_LZB_VSollsteller
        End Get
    End Property

    ''' <summary>
    ''' Has no As clause, so it returns an Object holding a Double. It picks the larger of the
    ''' digital and bar readings, e.g. digital 0 and bar 1200 give 1200; when the two are equal, the
    ''' bar value is returned.
    ''' </summary>
    Public ReadOnly Property LZB_VZielAbstand()
        Get
            If Instr_LZB_VZielAbstandDigital > Instr_LZB_VZielAbstandBalken Then
                Return Instr_LZB_VZielAbstandDigital
            Else
                Return Instr_LZB_VZielAbstandBalken
            End If
        End Get
    End Property

    Public ReadOnly Property AFB() As Double
        Get
            Return Instr_AFB
        End Get
    End Property

    Public ReadOnly Property Indusi1000Hz() As Boolean
        Get
            Return LM_Indusi1000
        End Get
    End Property

    Public ReadOnly Property Indusi500Hz() As Boolean
        Get
            Return LM_Indusi500
        End Get
    End Property

    Public ReadOnly Property IndusiBefehl() As Boolean
        Get
            Return LM_IndusiBefehl
        End Get
    End Property

    Public ReadOnly Property IndusiU() As Boolean
        Get
            Return LM_IndusiU
        End Get
    End Property

    Public ReadOnly Property IndusiM() As Boolean
        Get
            Return LM_IndusiM
        End Get
    End Property

    Public ReadOnly Property IndusiO() As Boolean
        Get
            Return LM_IndusiO
        End Get
    End Property

    Public ReadOnly Property LZB_G() As Boolean
        Get
            Return LM_LZBG
        End Get
    End Property

    Public ReadOnly Property LZB_Ende() As Boolean
        Get
            Return LM_LZBEnde
        End Get
    End Property

    Public ReadOnly Property LZB_B() As Boolean
        Get
            Return LM_LZBB
        End Get
    End Property

    Public ReadOnly Property LZB_Ü() As Boolean
        Get
            Return LM_LZBÜ
        End Get
    End Property

    Public ReadOnly Property Sifa() As Boolean
        Get
            Return LM_Sifa
        End Get
    End Property

    Public ReadOnly Property Sanden() As Boolean
        Get
            Return LM_Sanden
        End Get
    End Property

    Public ReadOnly Property Schleudern() As Boolean
        Get
            Return LM_Schleudern
        End Get
    End Property

    Public ReadOnly Property Schnellbremsung() As Boolean
        Get
            Return LM_Schnellbremsung
        End Get
    End Property

    Public ReadOnly Property HoheAbbremsung() As Boolean
        Get
            Return LM_HoheAbbremsung
        End Get
    End Property

    Public ReadOnly Property Magnetschienenbremse() As Boolean
        Get
            Return LM_Magnetschienenbremse
        End Get
    End Property

    Public ReadOnly Property SimTime() As Double
        Get
            Return Me._SimTime
        End Get
    End Property

    ''' <summary>
    ''' Has no As clause and returns an Object. It asks the COM server directly instead of reading a
    ''' cached field. An InvalidComObjectException, raised when the wrapper no longer refers to a
    ''' live COM object, is reported as False.
    ''' </summary>
    Public ReadOnly Property LoksimIsRunning()
        Get
            Try
                Return Loksim.LoksimIsRunning
            Catch exp As InvalidComObjectException
                Return False
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Uses the same direct query and fallback as LoksimIsRunning, but for whether a simulation is
    ''' active rather than whether the program is running.
    ''' </summary>
    Public ReadOnly Property SimulationIsRunning()
        Get
            Try
                Return Loksim.SimulationIsRunning
            Catch exp As InvalidComObjectException
                Return False
            End Try
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Creates the one COM server instance that every query and SendKey call in this class goes
    ''' through.
    ''' </summary>
    Public Sub New()
        Loksim = New LoksimControl.LoksimAutoServerClass
    End Sub

    ''' <summary>
    ''' Passes the key code to the simulator unchanged. The Nothing check turns the call into a
    ''' no-op when there is no server object.
    ''' </summary>
    Public Sub SendKey(ByVal Key As Integer)
        If Loksim IsNot Nothing Then
            Loksim.SendKey(Key)
        End If
    End Sub

    ''' <summary>
    ''' Refreshes every cached field from one request. If the server object is missing, the program
    ''' is not running, or no simulation is active, nothing is assigned and the properties keep
    ''' returning the values from the previous poll.
    ''' </summary>
    Public Sub UpdateLoksimState()
        ' liest Werte von Loksim
        Try
            If Loksim IsNot Nothing Then
                ' These checks call the COM server directly, without the property fallbacks. An
                ' InvalidComObjectException here is caught by the Try that wraps the whole method,
                ' and the method then leaves every field unchanged.
                If Loksim.LoksimIsRunning() Then
                    If Loksim.SimulationIsRunning() Then

                        ' Parameter für abzufragende Instrumente definieren
                        Dim request As String = ""
                        ' Each AddParam call puts one parameter name into request. The same names
                        ' must be used in the GetParamFloat and GetParamBool calls below, because
                        ' the reply is searched by name.
                        AddParam(request, "LOK.COMMON.ACTSPEED")
                        AddParam(request, "LOK.INSTRUMENT.KRAFT")
                        AddParam(request, "LOK.INSTRUMENT.ISTSTUFE")
                        AddParam(request, "LOK.INSTRUMENT.SOLLSTUFE")
                        AddParam(request, "LOK.INSTRUMENT.DYNBREMSSTUFE")
                        AddParam(request, "LOK.INSTRUMENT.BREMSDRUCK")
                        AddParam(request, "LOK.ANZEIGE.HAUPTSCHALTER")
                        AddParam(request, "LOK.INSTRUMENT.BREMSZYLINDERDRUCK")
                        AddParam(request, "LOK.ANZEIGE.TRAKTIONGESPERRT")
                        AddParam(request, "LOK.ANZEIGE.TUER1")
                        AddParam(request, "LOK.INSTRUMENT.OBERSTROM")
                        AddParam(request, "LOK.INSTRUMENT.FAHRSPANNUNG")
                        AddParam(request, "LOK.INSTRUMENT.LZBVZIEL")
                        AddParam(request, "LOK.INSTRUMENT.VSOLLSTELLER")
                        AddParam(request, "LOK.INSTRUMENT.LZBVZIELABSTANDDIGITAL")
                        AddParam(request, "LOK.INSTRUMENT.LZBVZIELABSTANDBALKEN")
                        AddParam(request, "LOK.INSTRUMENT.AFB")
                        AddParam(request, "LOK.ANZEIGE.INDUSIHZ1000")
                        AddParam(request, "LOK.ANZEIGE.INDUSIHZ500")
                        AddParam(request, "LOK.ANZEIGE.INDUSIBEFEHL")
                        ' The INDUSI60, INDUSI75 and INDUSI95 indicators are stored further down
                        ' as the U, M and O mode flags.
                        AddParam(request, "LOK.ANZEIGE.INDUSI60")
                        AddParam(request, "LOK.ANZEIGE.INDUSI75")
                        AddParam(request, "LOK.ANZEIGE.INDUSI95")
                        AddParam(request, "LOK.ANZEIGE.LZBG")
                        AddParam(request, "LOK.ANZEIGE.LZBENDE")
                        AddParam(request, "LOK.ANZEIGE.LZBBETRIEB")
                        AddParam(request, "LOK.ANZEIGE.LZBU")
                        AddParam(request, "LOK.ANZEIGE.SIFA")
                        AddParam(request, "LOK.ANZEIGE.SANDEN")
                        AddParam(request, "LOK.ANZEIGE.SCHLEUDERN")
                        AddParam(request, "LOK.ANZEIGE.SCHNELLBREMSUNG")
                        AddParam(request, "LOK.ANZEIGE.HOHEABBREMSUNGVORH")
                        AddParam(request, "LOK.ANZEIGE.MAGNETBREMSE")
                        ' Simulation time is requested in the same call, so it comes back in the
                        ' same reply as the locomotive values.
                        AddParam(request, "SIM.COMMON.SIMTIME")

                        ' hole Werte von Loksim ab
                        Dim result As String = Loksim.GetSimData(request)

                        ' Instrumente analysieren
                        Me.ActSpeed = GetParamFloat(result, "LOK.COMMON.ACTSPEED")
                        ' Every value is parsed from the single reply string fetched by
                        ' GetSimData. If that call raises InvalidComObjectException, none of these
                        ' assignments run.
                        Me.Zugkraft = GetParamFloat(result, "LOK.INSTRUMENT.KRAFT")
                        ' ISTSTUFE, SOLLSTUFE and DYNBREMSSTUFE are read as floats and converted
                        ' implicitly to Integer, which in VB rounds half to even, e.g. 2.5 becomes
                        ' 2 and 3.5 becomes 4.
                        Me.Fahrschalterstellung = GetParamFloat(result, "LOK.INSTRUMENT.ISTSTUFE")
                        Me.Sollstufe = GetParamFloat(result, "LOK.INSTRUMENT.SOLLSTUFE")
                        Me.DynBremsstufe = GetParamFloat(result, "LOK.INSTRUMENT.DYNBREMSSTUFE")
                        Me.Bremsdruck = GetParamFloat(result, "LOK.INSTRUMENT.BREMSDRUCK")
                        ' Indicator states are read with GetParamBool, while gauge readings use
                        ' GetParamFloat.
                        Me.HauptschalterZustand = GetParamBool(result, "LOK.ANZEIGE.HAUPTSCHALTER")
                        Me.Bremszylinder = GetParamFloat(result, "LOK.INSTRUMENT.BREMSZYLINDERDRUCK")
                        Me.TraktionGesp = GetParamBool(result, "LOK.ANZEIGE.TRAKTIONGESPERRT")
                        Me.AnzeigeTür1 = GetParamBool(result, "LOK.ANZEIGE.TUER1")
                        'Lokmeldungen(Indikatoren):
                        Me.Instr_Oberstrom = GetParamFloat(result, "LOK.INSTRUMENT.OBERSTROM")
                        Me.Instr_Fahrspannung = GetParamFloat(result, "LOK.INSTRUMENT.FAHRSPANNUNG")
                        Me.Instr_LZB_VZiel = GetParamFloat(result, "LOK.INSTRUMENT.LZBVZIEL")
                        Me.Instr_LZB_VSollsteller = GetParamFloat(result, "LOK.INSTRUMENT.VSOLLSTELLER")
                        ' Both distance readings are kept so that LZB_VZielAbstand can compare
                        ' them on each read.
                        Me.Instr_LZB_VZielAbstandDigital = GetParamFloat(result, "LOK.INSTRUMENT.LZBVZIELABSTANDDIGITAL")
                        Me.Instr_LZB_VZielAbstandBalken = GetParamFloat(result, "LOK.INSTRUMENT.LZBVZIELABSTANDBALKEN")
                        Me.Instr_AFB = GetParamFloat(result, "LOK.INSTRUMENT.AFB")
                        'Zugsicherung/Anzeigen:
                        Me.LM_Indusi1000 = GetParamBool(result, "LOK.ANZEIGE.INDUSIHZ1000")
                        Me.LM_Indusi500 = GetParamBool(result, "LOK.ANZEIGE.INDUSIHZ500")
                        Me.LM_IndusiBefehl = GetParamBool(result, "LOK.ANZEIGE.INDUSIBEFEHL")
                        ' The 60, 75 and 95 indicators feed IndusiU, IndusiM and IndusiO
                        ' respectively.
                        Me.LM_IndusiU = GetParamBool(result, "LOK.ANZEIGE.INDUSI60")
                        Me.LM_IndusiM = GetParamBool(result, "LOK.ANZEIGE.INDUSI75")
                        Me.LM_IndusiO = GetParamBool(result, "LOK.ANZEIGE.INDUSI95")
                        Me.LM_LZBG = GetParamBool(result, "LOK.ANZEIGE.LZBG")
                        Me.LM_LZBEnde = GetParamBool(result, "LOK.ANZEIGE.LZBENDE")
                        Me.LM_LZBB = GetParamBool(result, "LOK.ANZEIGE.LZBBETRIEB")
                        Me.LM_LZBÜ = GetParamBool(result, "LOK.ANZEIGE.LZBU")
                        Me.LM_Sifa = GetParamBool(result, "LOK.ANZEIGE.SIFA")
                        Me.LM_Sanden = GetParamBool(result, "LOK.ANZEIGE.SANDEN")
                        Me.LM_Schleudern = GetParamBool(result, "LOK.ANZEIGE.SCHLEUDERN")
                        Me.LM_Schnellbremsung = GetParamBool(result, "LOK.ANZEIGE.SCHNELLBREMSUNG")
                        Me.LM_HoheAbbremsung = GetParamBool(result, "LOK.ANZEIGE.HOHEABBREMSUNGVORH")
                        Me.LM_Magnetschienenbremse = GetParamBool(result, "LOK.ANZEIGE.MAGNETBREMSE")
                        'Sonstiges:
                        Me._SimTime = GetParamFloat(result, "SIM.COMMON.SIMTIME")

                    End If
                End If
            End If
        Catch exp As InvalidComObjectException
            ' nothing
        End Try
    End Sub
End Class
End Namespace
