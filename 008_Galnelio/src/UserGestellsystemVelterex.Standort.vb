Partial Public Class UserGestellsystemVelterex

    ''' <summary>
    ''' Der Standort des Projekts, für das die Oberfläche das Gestell einstellt (die Prüfung der
    ''' Montagemaße je Topologie liest ihn).
    ''' </summary>
    Public ReadOnly Property Standort() As Galnelio.Standort.Standort
        Get
            Return Me.Parent.Projekt.Standort
        End Get
    End Property

End Class
