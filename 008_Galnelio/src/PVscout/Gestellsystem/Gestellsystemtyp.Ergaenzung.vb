Namespace PVscout.Gestellsystem

' Written from the caller (UserDachZeichnung.15, GestellInfo): what the catalogue entry's roof lists say of the system.
Partial Public Class Gestellsystemtyp

    ''' <summary>Ob es ein aufgeständertes System ist: eines für Flachdächer.</summary>
    Public ReadOnly Property IstAufstaenderung As Boolean
        Get
            Return m_MoeglicheDacharten IsNot Nothing AndAlso m_MoeglicheDacharten.Contains(Galnelio.Typ.Dachart.FLACHDACH)
        End Get
    End Property

    ''' <summary>Ob es ein System nur für Trapezblech ist: Trapezblech ist seine einzige Eindeckung.</summary>
    Public ReadOnly Property IstTrapezblech As Boolean
        Get
            Return m_MoeglicheEindeckungen IsNot Nothing AndAlso m_MoeglicheEindeckungen.Count = 1 AndAlso m_MoeglicheEindeckungen(0).Equals(Galnelio.Typ.Dacheindeckung.TRAPEZBLECH)
        End Get
    End Property

End Class

End Namespace
