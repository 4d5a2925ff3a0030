Namespace Utilities

    ''' <summary>
    ''' Loksim3D's key indices, as passed to LoksimKom.SendKey.
    ''' </summary>
    Public Enum Key
        SandenHalt
        Notfall
        t3dVerringernHb
        t3dErhöhenHb
        t3dVerringernDyn
        t3dErhöhenDyn
        t3dVerringernFs
        t3dErhöhenFs
    End Enum

End Namespace
