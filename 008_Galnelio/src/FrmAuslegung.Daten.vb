Partial Public Class FrmAuslegung

    ''' <summary>Die Kombination, deren Auslegung der Dialog zeigt (vom Konstruktor gesetzt).</summary>
    Private kombination As Galnelio.Auslegung.Kombination.Data

    ''' <summary>Das geöffnete Projekt.</summary>
    Private ReadOnly Property ProjektClass As Projekt
        Get
            Return ModPVscout.g_projekt
        End Get
    End Property

End Class
