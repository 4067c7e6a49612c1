Namespace elmenia.Typ

    ''' <summary>
    ''' Die Gestellsystemarten von elmenia, nach denen BaseGestellsystem.elmenia das Gestell wählt.
    ''' Jede Art trägt ihren eigenen Namen als Textschlüssel.
    ''' </summary>
    Public Class Gestellsystem
        Inherits Galnelio.Typ.Gestellsystem

        Public Shared ELMENIA_EINLAGIG As Gestellsystem = New Gestellsystem("ELMENIA_EINLAGIG")
        Public Shared ELMENIA_ZWEILAGIG As Gestellsystem = New Gestellsystem("ELMENIA_ZWEILAGIG")
        Public Shared ELMENIA_EINLAGIG_TRAPEZ As Gestellsystem = New Gestellsystem("ELMENIA_EINLAGIG_TRAPEZ")
        Public Shared ELMENIA_AUFSTAENDERUNG As Gestellsystem = New Gestellsystem("ELMENIA_AUFSTAENDERUNG")

        Sub New()
        End Sub
        Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub

    End Class

End Namespace
