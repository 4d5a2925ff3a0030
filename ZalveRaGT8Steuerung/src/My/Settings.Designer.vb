Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "9.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "Funktion zum automatischen Speichern von My.Settings"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Joystick() As String
            Get
                Return CType(Me("Joystick"),String)
            End Get
            Set
                Me("Joystick") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property FahrschalterAchse() As String
            Get
                Return CType(Me("FahrschalterAchse"),String)
            End Get
            Set
                Me("FahrschalterAchse") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property SifaAchse() As String
            Get
                Return CType(Me("SifaAchse"),String)
            End Get
            Set
                Me("SifaAchse") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("150")>  _
        Public Property UpperZero() As Integer
            Get
                Return CType(Me("UpperZero"),Integer)
            End Get
            Set
                Me("UpperZero") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-140")>  _
        Public Property LowerZero() As Integer
            Get
                Return CType(Me("LowerZero"),Integer)
            End Get
            Set
                Me("LowerZero") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-875")>  _
        Public Property EmergencyValue() As Integer
            Get
                Return CType(Me("EmergencyValue"),Integer)
            End Get
            Set
                Me("EmergencyValue") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("30")>  _
        Public Property KeySteps() As Integer
            Get
                Return CType(Me("KeySteps"),Integer)
            End Get
            Set
                Me("KeySteps") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Home")>  _
        Public Property ZeroKey() As Global.Microsoft.DirectX.DirectInput.Key
            Get
                Return CType(Me("ZeroKey"),Global.Microsoft.DirectX.DirectInput.Key)
            End Get
            Set
                Me("ZeroKey") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("End")>  _
        Public Property EmergencyKey() As Global.Microsoft.DirectX.DirectInput.Key
            Get
                Return CType(Me("EmergencyKey"),Global.Microsoft.DirectX.DirectInput.Key)
            End Get
            Set
                Me("EmergencyKey") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("PageUp")>  _
        Public Property UpKey() As Global.Microsoft.DirectX.DirectInput.Key
            Get
                Return CType(Me("UpKey"),Global.Microsoft.DirectX.DirectInput.Key)
            End Get
            Set
                Me("UpKey") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("PageDown")>  _
        Public Property DownKey() As Global.Microsoft.DirectX.DirectInput.Key
            Get
                Return CType(Me("DownKey"),Global.Microsoft.DirectX.DirectInput.Key)
            End Get
            Set
                Me("DownKey") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Tab")>  _
        Public Property SifaKey() As Global.Microsoft.DirectX.DirectInput.Key
            Get
                Return CType(Me("SifaKey"),Global.Microsoft.DirectX.DirectInput.Key)
            End Get
            Set
                Me("SifaKey") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property GermanKeyNames() As Boolean
            Get
                Return CType(Me("GermanKeyNames"),Boolean)
            End Get
            Set
                Me("GermanKeyNames") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.ZalveRa.GT8Steuerung.My.MySettings
            Get
                Return Global.ZalveRa.GT8Steuerung.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
