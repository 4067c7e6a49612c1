' Holds the settings of a combination search as public fields on top of the inherited Verschaltung
' search settings, so one object carries both. Uebergabe_getVerschaltungen hands out this same
' instance rather than a separate one. The two ratio properties forward to the inherited fields,
' so either name reads and writes one stored value. Apart from m_Optionen, every field starts at
' the language default (0, False or Nothing) until the caller sets it.
Imports Galnelio.Interface.Elektrik

Namespace Galnelio.Auslegung.MehrereDaecher.UebergabeParameter

    ''' <summary>
    ''' Übergabeparameter der Suche nach Wechselrichterkombinationen für ein oder mehrere Dächer.
    ''' Sie umfassen die Parameter der Verschaltungssuche, die für jede Kombination gelten.
    ''' </summary>
    Public Class UebergabeParameter_getKombinationen
        Inherits UebergabeParameter_getVerschaltungen

        ''' <summary>
        ''' Weitere Optionen der Suche.
        ''' </summary>
        Public Class Optionen
            ''' <summary>Vorausgewählte Kombination, Nothing für keine.</summary>
            Public m_Vorauswahl As Object
        End Class

        ''' <summary>
        ''' Created with each instance, so m_Optionen.m_Vorauswahl can be reached without a null
        ''' check; it starts as Nothing.
        ''' </summary>
        Public m_Optionen As New Optionen

        Public m_AbWievielStringsProASKModulverteilerNotwendig As Integer
        Public m_BeachteMaxAnzahlBeiHochskallieren As Boolean
        Public m_FehlerSchwelle_Watt As Double
        Public m_SofortPruefenWechselrichterResultate As Boolean
        Public m_NurSymmetrischeVerschaltung As Boolean
        ''' <summary>
        ''' Like the other list fields here, this stays Nothing until the caller assigns a list.
        ''' </summary>
        Public m_ListeVonModulverteilern As List(Of IModulverteiler)
        Public m_ListeVonVerbindern As IList
        Public m_listeVonFreischaltern As List(Of IFreischalter)
        Public m_MaxAnzahlStrings As Integer
        Public m_ErgebnisseSortieren As Boolean
        Public m_NurGleicheModulanzahlen As Boolean
        Public m_DetailAusgabe As Boolean
        Public m_ListeVonKabeln As List(Of IKabel)
        Public m_ListeVonSpeichern As List(Of IPvSpeicher)
        Public m_ListeVonDCOptimierern As IList
        Public m_ListeVonZaehlern As IList
        Public m_MinUeberdimensionierung_prozent As Double
        Public m_MaxUeberdimensionierung_prozent As Double
        Public m_MaxAnschlussleistung_kW As Double
        Public m_MaxWechselrichterLeistung_kW As Double
        Public m_MinWechselrichterLeistung_kW As Double
        Public m_MaxAnzahlErgebnisse As Integer
        Public m_MaxAnzahlGleicherModulanzahlenInFlacherTabelle As Integer
        Public m_MaxAnzahlWechselrichterDesZweitenTypes As Integer
        Public m_MaximaleSchwelleACSchieflast_kVA As Double
        Public m_MaximaleSchwelleFuerEinPhasigeEinspeisung As Double
        Public m_PhasenSchieflastACseitigignorieren As Boolean
        Public m_SymmetrischeEinspeisungErforderlich As Boolean
        Public m_VorFilterOption As Galnelio.Auslegung.Module.Filter.VerschaltungsVorfilter
        Public m_WechselrichterHerstellerNichtMischen As Boolean
        Public m_maximaleDifferenzZwischenLeistungsverhaeltnissen_prozent As Double
        Public m_wieVieleLeistungsverhaeltinsseSchlechter As Integer
        Public m_Einspeisebegrenzung_prozent As Double
        Public m_MaxAnzahlVonDreiUnterschiedlichenVerschaltungenUeberschreiten As Boolean
        Public m_DachUebergreifendVerschalten As Boolean
        Public m_WechselrichterVorgegeben As Boolean
        Public m_MultiThreadHochskallieren As Boolean
        Public m_MaxAnazahlSchleifendurchlaeufe As Integer
        Public m_MaxAnzahlErgebnisseProFunktion As Integer

        ''' <summary>
        ''' Die Parameter der Verschaltungssuche dieser Kombinationssuche.
        ''' </summary>
        Public ReadOnly Property Uebergabe_getVerschaltungen As UebergabeParameter_getVerschaltungen
            Get
                ' Returns the object itself, so a setting changed through this property changes
                ' this instance too, and the reverse.
                Return Me
            End Get
        End Property

        ''' <summary>Untere Grenze des Leistungsverhältnisses in Prozent.</summary>
        Public Property m_MinLeistungsverhaeltnis_prozent As Double
            Get
                ' Reads the inherited field m_minLeistungsverhaeltinss_prozent, so both names show
                ' the same value.
                Return m_minLeistungsverhaeltinss_prozent
            End Get
            Set(value As Double)
                ' Writes through to the inherited field, e.g. setting this property to 80 makes
                ' m_minLeistungsverhaeltinss_prozent 80 as well.
                m_minLeistungsverhaeltinss_prozent = value
            End Set
        End Property

        ''' <summary>Obere Grenze des Leistungsverhältnisses in Prozent.</summary>
        Public Property m_MaxLeistungsverhaeltnis_prozent As Double
            Get
                ' Reads the inherited field m_maxLeistungsverhaeltinss_prozent, so both names show
                ' the same value.
                Return m_maxLeistungsverhaeltinss_prozent
            End Get
            Set(value As Double)
                ' Writes through to the inherited field, so a value set under either name is the
                ' one the Verschaltung search parameters hold.
                m_maxLeistungsverhaeltinss_prozent = value
            End Set
        End Property

    End Class

End Namespace
