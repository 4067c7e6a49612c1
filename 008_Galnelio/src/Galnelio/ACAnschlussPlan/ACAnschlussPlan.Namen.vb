Namespace Galnelio.ACAnschlussPlan

' Die Namen, unter denen die Seite des AC-Anschlussplans den Plan liest.
Partial Public Class ACAnschlussPlan

    ''' <summary>Die Hauptverteilung der Seite ist die Hauptleitung des Plans.</summary>
    Public Property Hauptverteilung As ItemHauptleitung
        Get
            Return Hauptleitung
        End Get
        Set(value As ItemHauptleitung)
            Hauptleitung = value
        End Set
    End Property

    ''' <summary>Die Zahl der angelegten Unterverteilungen.</summary>
    Public ReadOnly Property AnzahlUnterverteilungen As Integer
        Get
            If m_arrACAnschlussplanUnterverteilungItem Is Nothing Then Return 0
            Return m_arrACAnschlussplanUnterverteilungItem.Count
        End Get
    End Property

    Public Function GetUnterverteilungItem(ByVal p_ID As Integer) As ItemUnterverteilung
        Return getACAnschlussPlanItemUnterverteilungByID(p_ID)
    End Function

    ''' <summary>Die Hauptsicherung vor dem Zähler, wie der Plan sie berechnet.</summary>
    Public ReadOnly Property StandardUeberstromschutzNennstrom As Decimal
        Get
            Return getHauptACSicherungVorZaeler()
        End Get
    End Property

    ' Die Namen, unter denen die Berechnungen in ModPVscout den Plan lesen und setzen.
    Public Function GetWechselrichterItem(ByVal p_ID As Integer) As ItemWechselrichter
        Return getACAnschlussPlanItemWechselrichterByID(p_ID)
    End Function

    Public Function getWechselrichterVonID(ByVal p_ID As Integer) As ItemWechselrichter
        Return getACAnschlussPlanItemWechselrichterByID(p_ID)
    End Function

    Public Sub addWechselrichter(ByVal p_Item As ItemWechselrichter)
        addACAnschlussPlanWechselrichterItem(p_Item)
    End Sub

    ''' <summary>Die Leitung ab der Hauptverteilung (zum Zähler).</summary>
    Public Property HauptleitungAbHV As ItemHauptleitung
        Get
            Return Hauptleitung
        End Get
        Set(value As ItemHauptleitung)
            Hauptleitung = value
        End Set
    End Property

    ''' <summary>Die Leitung ab dem Zähler.</summary>
    Public Property HauptleitungAbZaehler As ItemZaehlerleitung
        Get
            Return Zaehlerleitung
        End Get
        Set(value As ItemZaehlerleitung)
            Zaehlerleitung = value
        End Set
    End Property

    ''' <summary>Summe der AC-Nennleistungen (VA) aller Wechselrichter des Plans.</summary>
    Public ReadOnly Property WechselrichterNennleistung_Summe_Watt As Decimal
        Get
            Dim summe As Decimal = 0D
            If m_arrACAnschlussplanWechselrichterItem Is Nothing Then Return summe
            For Each item As ItemWechselrichter In m_arrACAnschlussplanWechselrichterItem
                If item IsNot Nothing AndAlso item.Wechselrichter IsNot Nothing Then summe += item.Wechselrichter.PacNenn_VA
            Next
            Return summe
        End Get
    End Property

    Public Function Clone() As ACAnschlussPlan
        Return Copy()
    End Function

    ' Die Namen, unter denen der Ausdruck des AC-Plans die Leistungen je Phase liest.
    Public ReadOnly Property LeistungL1_W As Decimal
        Get
            Return getLeistungVonPhaseEins_W()
        End Get
    End Property

    Public ReadOnly Property LeistungL2_W As Decimal
        Get
            Return getLeistungVonPhaseZwei_W()
        End Get
    End Property

    Public ReadOnly Property LeistungL3_W As Decimal
        Get
            Return getLeistungVonPhaseDrei_W()
        End Get
    End Property

    ''' <summary>Die Schieflast zwischen den Phasen (VA).</summary>
    Public ReadOnly Property Schieflast_VA As Decimal
        Get
            Return getSchieflastVonAllenPhasen_W()
        End Get
    End Property

    ''' <summary>Die Unterverteilung, die die Seite zeigt: die erste angelegte (Nothing, solange keine angelegt ist).</summary>
    Public ReadOnly Property Unterverteilung As ItemUnterverteilung
        Get
            If m_arrACAnschlussplanUnterverteilungItem Is Nothing OrElse m_arrACAnschlussplanUnterverteilungItem.Count = 0 Then Return Nothing
            Return m_arrACAnschlussplanUnterverteilungItem(0)
        End Get
    End Property

    ''' <summary>Der Trennschalter der Unterverteilung trägt den Strom der Hauptsicherung vor dem Zähler.</summary>
    Public ReadOnly Property StandardTrennschalterNennstrom As Decimal
        Get
            Return getHauptACSicherungVorZaeler()
        End Get
    End Property

    ''' <summary>Die Wechselrichter werden gleichmäßig auf die Phasen verteilt (Schalter der Seite).</summary>
    Public Property GleichmaessigeVerteilung As Boolean

    ' Die Werte, mit denen ModPVscout.60 nach dem Anlegen der Wechselrichter die Anschlussleistung
    ' prüft (Spannung mal Strom mal Phasenfaktor).

    ''' <summary>Verteilt die angelegten Wechselrichter auf die Phasen (erstelleAnschlussplan).</summary>
    Public Sub aktualisiereWechselrichterListe()
        erstelleAnschlussplan()
    End Sub

    ''' <summary>Spannung eines Außenleiters gegen N.</summary>
    Public ReadOnly Property Nennspannung_V As Decimal
        Get
            Return c_AusenleitungsSpannung_V
        End Get
    End Property

    ''' <summary>Strom der am stärksten belasteten Phase (getMaximalenACStrom).</summary>
    Public ReadOnly Property Nennstrom_A As Decimal
        Get
            Return getMaximalenACStrom()
        End Get
    End Property

    ''' <summary>Drehstromanschluss: drei Außenleiter.</summary>
    Public ReadOnly Property Phasenfaktor As Decimal
        Get
            Return 3D
        End Get
    End Property

    ''' <summary>Die Anlage ist auf Netzrückspeisung ausgelegt (ab 30 kVA gesetzt).</summary>
    Public Property NetzurückspeisungAusgelegt As Boolean

    ''' <summary>Die Leistung je Phase in W (getLeistungVonPhaseEins/Zwei/Drei_W), wie die AC-Plan-Maske sie summiert.</summary>
    Public Function getLeistungPhase1() As Decimal
        Return getLeistungVonPhaseEins_W()
    End Function

    Public Function getLeistungPhase2() As Decimal
        Return getLeistungVonPhaseZwei_W()
    End Function

    Public Function getLeistungPhase3() As Decimal
        Return getLeistungVonPhaseDrei_W()
    End Function

    ' Die Namen, unter denen der Ausdruck des AC-Plans (PrintRangeACPlan) den Plan liest.
    Public ReadOnly Property LeistungPhaseL1 As Decimal
        Get
            Return getLeistungVonPhaseEins_W()
        End Get
    End Property

    Public ReadOnly Property LeistungPhaseL2 As Decimal
        Get
            Return getLeistungVonPhaseZwei_W()
        End Get
    End Property

    Public ReadOnly Property LeistungPhaseL3 As Decimal
        Get
            Return getLeistungVonPhaseDrei_W()
        End Get
    End Property

    ''' <summary>Alle Wechselrichter des Plans.</summary>
    Public ReadOnly Property AlleWechselrichter As ItemWechselrichter()
        Get
            If m_arrACAnschlussplanWechselrichterItem Is Nothing Then Return New ItemWechselrichter() {}
            Return m_arrACAnschlussplanWechselrichterItem.ToArray()
        End Get
    End Property

    ''' <summary>Die Zahl der angelegten Unterverteilungen.</summary>
    Public ReadOnly Property AnzahlUnterverteiler As Integer
        Get
            Return AnzahlUnterverteilungen
        End Get
    End Property

End Class

End Namespace
