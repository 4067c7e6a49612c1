Imports Galnelio.Auslegung.MehrereDaecher.UebergabeParameter
Imports Galnelio.Interface.Elektrik

Namespace Galnelio.Auslegung.MehrereDaecher

    ''' <summary>
    ''' Die Berechnung der technisch möglichen Verschaltungen mehrerer Dächer für die Schnellauslegung,
    ''' von ihrem Aufrufer (UserSchnellauslegung) her geschrieben. Die Rechnung selbst ist in keinem
    ''' Teil vorhanden: dies ist ihre schlichteste Form, sie hält ihre Vorgaben und liefert ein leeres
    ''' Ergebnis (keine Verschaltung gefunden), das der Aufrufer als solches behandelt.
    ''' </summary>
    Public Class TechnischMoeglicheVerschaltungBerechnen

        Private ReadOnly m_ListeDachInfo As List(Of DachInfo)
        Private ReadOnly m_Wechselrichter As List(Of IWechselrichter)

        Public Sub New(ByVal p_ListeDachInfo As List(Of DachInfo), ByVal p_Wechselrichter As List(Of IWechselrichter), _
                       ByVal p_Einstrahlung_W_pro_qm As Double, ByVal p_minTemperatur_gradFuerMpp As Double, ByVal p_maxTemperatur_grad As Double, _
                       ByVal p_minLeistungsverhaeltnis_prozent As Double, ByVal p_maxLeistungsverhaeltnis_prozent As Double, _
                       ByVal p_InitialwerteVerwenden As Boolean, ByVal p_AuslegungCancel As Object, ByVal p_IstStrangWechselrichterBeachten As Boolean, _
                       ByVal p_AuslegungsVariante As Object, ByVal p_listeVonStrangkoppelleitung As IList, ByVal p_MaxAnzahlKnotenpunkteStrangkoppelleitung As Integer, _
                       ByVal p_VerschiebungsFaktor As Double, ByVal p_minTemperatur_gradFuerLeerlauf As Double, ByVal p_listeVonDCOptimierer As IList, _
                       ByVal p_getDCOptimierer As [Delegate], ByVal p_Einstrahlung_kWhproQm As Double, ByVal p_UmgebungsTemperatur_Celsius As Double, _
                       ByVal p_GeneratorInstallation As Object, ByVal p_MehrereDaecher As Boolean)
            m_ListeDachInfo = p_ListeDachInfo
            m_Wechselrichter = p_Wechselrichter
        End Sub

        ''' <summary>Die gefundenen Verschaltungen.</summary>
        Public ReadOnly Property Ergebnis As New List(Of Galnelio.Auslegung.Verschaltung)

        ''' <summary>Berechnet die Verschaltungen: in dieser Form keine (das Ergebnis bleibt leer).</summary>
        Public Sub BerechneVerschaltungen()
            Ergebnis.Clear()
        End Sub

    End Class

End Namespace
