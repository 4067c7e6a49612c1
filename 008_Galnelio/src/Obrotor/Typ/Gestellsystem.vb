Namespace Obrotor.Typ

    ''' <summary>
    ''' Die Gestellsystemarten von Obrotor, nach denen BaseGestellsystem.Obrotor das Gestell wählt.
    ''' Jede Art trägt ihren eigenen Namen als Textschlüssel.
    ''' </summary>
    Public Class Gestellsystem
        Inherits Galnelio.Typ.Gestellsystem

        Public Shared GESTELLSYSTEMART_TRAPEZ As Gestellsystem = New Gestellsystem("GESTELLSYSTEMART_TRAPEZ")
        Public Shared AUFSTAENDERUNG_MACH1 As Gestellsystem = New Gestellsystem("AUFSTAENDERUNG_MACH1")
        Public Shared AUFSTAENDERUNG_OST_WEST_MACH1_FASTWEST As Gestellsystem = New Gestellsystem("AUFSTAENDERUNG_OST_WEST_MACH1_FASTWEST")

        Sub New()
        End Sub
        Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub

    End Class

End Namespace
