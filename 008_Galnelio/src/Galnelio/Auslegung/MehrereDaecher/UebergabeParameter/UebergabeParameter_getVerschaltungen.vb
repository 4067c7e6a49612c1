Imports Galnelio.Interface.Elektrik

Namespace Galnelio.Auslegung.MehrereDaecher.UebergabeParameter

    ''' <summary>
    ''' Übergabeparameter der Suche nach technisch möglichen Strangverschaltungen: Dächer,
    ''' Wechselrichter, Auslegungstemperaturen und -einstrahlung, Grenzen des Leistungsverhältnisses
    ''' und die Auslegungsvariante je Wechselrichter (Schlüssel: Artikelnummer).
    ''' </summary>
    Public Class UebergabeParameter_getVerschaltungen

        Public m_ListeDachInfo As List(Of DachInfo)
        Public m_Wechselrichter As List(Of IWechselrichter)
        Public m_AuselgungsVariante As Dictionary(Of String, Galnelio.Auslegung.Enum.AuslegungsVariante)

        Public m_Einstrahlung_W_pro_qm As Double
        Public m_Einstrahlung_kWhproQm As Double
        Public m_UmgebungsTemperatur_Celsius As Double
        Public m_minTemperatur_gradFuerMpp As Double
        Public m_minTemperatur_gradFuerLeerlauf As Double
        Public m_maxTemperatur_grad As Double

        ''' <summary>Verhältnis PV-Leistung zu Wechselrichterleistung in Prozent.</summary>
        Public m_minLeistungsverhaeltinss_prozent As Double
        Public m_maxLeistungsverhaeltinss_prozent As Double

        Public m_InitialwerteVerwenden As Boolean
        Public m_IstStrangWechsleichterBeachten As Boolean
        Public m_DCFreischaterVerwenden As Boolean
        Public m_AuslegungCancel As New AuslegungCancel
        Public m_VerschiebungsFaktor As Double
        Public m_generatroInstallation As Object

        Public m_listeVonStrangkoppelleitung As IList
        Public m_MaxAnzahlKnotenpunkteStrangkoppelleitung As Integer
        Public m_listeVonDCOptmierer As IList
        ''' <summary>Sucht zu einer Verschaltung den passenden DC-Optimierer.</summary>
        Public m_getDCOptimierer As [Delegate]

    End Class

End Namespace
