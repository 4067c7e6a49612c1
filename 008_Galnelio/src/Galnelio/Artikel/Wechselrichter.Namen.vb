Namespace Galnelio.Artikel

    ''' <summary>
    ''' Die Werte des Wechselrichters unter den Namen, unter denen die Auslegung in ModPVscout sie
    ''' liest.
    ''' </summary>
    Partial Public Class Wechselrichter

        ''' <summary>Maximale AC-Scheinleistung (VA), wie PacMax_VA.</summary>
        Public ReadOnly Property PAC_MAX As Decimal
            Get
                Return Me.PacMax_VA
            End Get
        End Property

        ''' <summary>Nennleistung in Watt, wie getNennleistung_W.</summary>
        Public ReadOnly Property WR_Nennleistung_Watt As Decimal
            Get
                Return Me.getNennleistung_W()
            End Get
        End Property

        ''' <summary>Ob der Wechselrichter ein Hybridwechselrichter ist (Hybrid).</summary>
        Public ReadOnly Property IstHybrid As Boolean
            Get
                Return Me.Hybrid
            End Get
        End Property

        Public Function isHybridWechselrichter() As Boolean
            Return Me.Hybrid
        End Function

        ''' <summary>Ob der Artikel aktiv ist (Aktiv).</summary>
        Public Function isAktiv() As Boolean
            Return Me.Aktiv
        End Function

        ''' <summary>Anzahl der Phasen (AnzahlPhasen).</summary>
        Public Function getAnzPhasen() As Integer
            Return Me.AnzahlPhasen
        End Function

        ''' <summary>Maximaler DC-Eingangsstrom eines MPP-Trackers (getIdcMax_A).</summary>
        Public Function getMaxEingangsstrom(ByVal p_IndexMPPTracker As Integer) As Decimal
            Return Me.getIdcMax_A(p_IndexMPPTracker)
        End Function

        ''' <summary>Art des DC-Anschlusses (Anschluss).</summary>
        Public ReadOnly Property TypDCAnschluss As Galnelio.Typ.Anschluss
            Get
                Return Me.Anschluss
            End Get
        End Property

    End Class

End Namespace
