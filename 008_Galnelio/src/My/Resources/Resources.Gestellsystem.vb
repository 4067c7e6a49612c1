Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Textschlüssel der Gestellsystemarten (Galnelio.Typ.GestellsystemArt).
    ''' </summary>
    Partial Friend Module Resources

        Friend ReadOnly Property GestellsystemArt_unbekannt() As String
            Get
                Return ResourceManager.GetString("GestellsystemArt_unbekannt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GestellsystemArt_Starfix1() As String
            Get
                Return ResourceManager.GetString("GestellsystemArt_Starfix1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GestellsystemArt_Starfix2() As String
            Get
                Return ResourceManager.GetString("GestellsystemArt_Starfix2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GestellsystemArt_Starfix3() As String
            Get
                Return ResourceManager.GetString("GestellsystemArt_Starfix3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GestellsystemArt_CIS35() As String
            Get
                Return ResourceManager.GetString("GestellsystemArt_CIS35", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GestellsystemArt_SOLO05() As String
            Get
                Return ResourceManager.GetString("GestellsystemArt_SOLO05", resourceCulture)
            End Get
        End Property

    End Module

End Namespace
