' Copies an eaves apron through its key, width and length; any other state is left to the chained
' constructor.
Namespace Welvotia.Typ

    Partial Public Class Traufschuerze

        ''' <summary>
        ''' Kopierkonstruktor (Copy, Clone)
        ''' </summary>
        Public Sub New(ByVal p_Traufschuerze As Traufschuerze)
            Me.New(p_Traufschuerze.TextKey, p_Traufschuerze.Breite, p_Traufschuerze.Laenge)
        End Sub

    End Class

End Namespace
