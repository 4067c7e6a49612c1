Namespace IXRATEC.Typ

    ''' <summary>
    ''' Die Gestellsystemarten von IXRATEC, nach denen BaseGestellsystem.IXRATEC das Gestell wählt.
    ''' Jede Art trägt ihren eigenen Namen als Textschlüssel.
    ''' </summary>
    Public Class Gestellsystem
        Inherits Galnelio.Typ.Gestellsystem

        Public Shared IXRATEC_RELAY_EINLAGIG As Gestellsystem = New Gestellsystem("IXRATEC_RELAY_EINLAGIG")
        Public Shared IXRATEC_REDUCE_CLASSIC_EINLAGIG_TRAPEZ As Gestellsystem = New Gestellsystem("IXRATEC_REDUCE_CLASSIC_EINLAGIG_TRAPEZ")
        Public Shared IXRATEC_REDUCE_STICK_EINLAGIG_TRAPEZ As Gestellsystem = New Gestellsystem("IXRATEC_REDUCE_STICK_EINLAGIG_TRAPEZ")
        Public Shared IXRATEC_REJECTBA_AUFSTAENDERUNG As Gestellsystem = New Gestellsystem("IXRATEC_REJECTBA_AUFSTAENDERUNG")
        Public Shared IXRATEC_RELIGHT_AUFSTAENDERUNG_OSTWEST As Gestellsystem = New Gestellsystem("IXRATEC_RELIGHT_AUFSTAENDERUNG_OSTWEST")

        Sub New()
        End Sub
        Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub

    End Class

End Namespace
