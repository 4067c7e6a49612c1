Namespace Galnelio.Auslegung.Kombination

    ' Summen und Werte der Kombination unter den Namen, unter denen Ausdrucke, Wirtschaftlichkeit,
    ' ERP-Export und die Auslegungsseiten sie lesen.
    Partial Public Class Data

        ''' <summary>Summe der AC-Nennleistungen der Wechselrichter (VA = W bei cos phi 1).</summary>
        Public Function getGesamtACNennLeistung_W(ByVal p_gruppiert As Boolean) As Double
            Dim summe As Double = 0
            For i As Integer = 0 To m_listVerschaltungen.Count - 1
                If m_listVerschaltungen(i) Is Nothing OrElse m_listVerschaltungen(i).Wechselrichter Is Nothing Then Continue For
                summe += getGewicht(i, p_gruppiert) * CDbl(m_listVerschaltungen(i).Wechselrichter.PacNenn_VA)
            Next
            Return summe
        End Function

        ''' <summary>Die PV-Leistung (STC) der ganzen Kombination in W.</summary>
        Public Function getWattLeistungTotal(ByVal p_gruppiert As Boolean) As Double
            Return getGesamtPVLeistung_W(p_gruppiert)
        End Function

        ''' <summary>Der Jahresertrag der ganzen Kombination in kWh.</summary>
        Public Function JahresErtrag_kWh(ByVal p_gruppiert As Boolean) As Double
            Return getGesamtErtrag_kWh(p_gruppiert)
        End Function

        ''' <summary>Der Wechselrichter der ersten Verschaltung (Nothing ohne Verschaltung).</summary>
        Public ReadOnly Property Wechselrichter As Global.PVscout.Artikel.Wechselrichter
            Get
                For Each verschaltung As Verschaltung In m_listVerschaltungen
                    If verschaltung IsNot Nothing AndAlso verschaltung.Wechselrichter IsNot Nothing Then Return verschaltung.Wechselrichter
                Next
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Performance Ratio der Kombination: die der Verschaltungen, gewichtet mit ihrer PV-Leistung
        ''' (wie oft verbaut eingerechnet); 0 ohne PV-Leistung.
        ''' </summary>
        Public Function getPerformanceRatio_Prozent(Optional ByVal p_gruppiert As Boolean = False) As Double
            Dim summeLeistung As Double = 0
            Dim summeGewichtet As Double = 0
            For i As Integer = 0 To m_listVerschaltungen.Count - 1
                If m_listVerschaltungen(i) Is Nothing Then Continue For
                Dim leistung As Double = getGewicht(i, p_gruppiert) * getPVLeistung_W(m_listVerschaltungen(i))
                summeLeistung += leistung
                summeGewichtet += leistung * m_listVerschaltungen(i).PerformanceRatio_prozent
            Next
            If summeLeistung = 0 Then Return 0
            Return summeGewichtet / summeLeistung
        End Function

        ''' <summary>Die Kombination wurde von Hand nachbearbeitet (manuelle Nachverschaltung).</summary>
        Public Property ManuellBearbeitet As Boolean

        ''' <summary>Die Performance Ratio der Kombination als Anteil (0,85 für 85 %).</summary>
        Public ReadOnly Property PR As Double
            Get
                Return getPerformanceRatio_Prozent() / 100.0
            End Get
        End Property

        ''' <summary>
        ''' Hebt das Zusammenfassen auf: jede Verschaltung zählt wieder einmal (die Ausgangslage von
        ''' gruppieren). Beispiel 3, 1, 0, 0 wird 1, 1, 1, 1.
        ''' </summary>
        Public Sub entgruppieren()
            m_listVerschaltungenWieOft = New List(Of Integer)
            For i As Integer = 0 To m_listVerschaltungen.Count - 1
                m_listVerschaltungenWieOft.Add(1)
            Next
        End Sub

        ''' <summary>Das Leistungsverhältnis in Prozent unter dem Namen der Alternativenliste.</summary>
        Public Function getLeistungsverhaeltnis(ByVal p_Schalter1 As Boolean, ByVal p_Schalter2 As Boolean, Optional ByVal p_Wert As Object = Nothing) As Double
            Return getLeistungsverhaeltnis_prozent(p_Schalter1, p_Schalter2)
        End Function

        ''' <summary>Die PV-Leistung (STC) der Kombination in W.</summary>
        Public Function getGesamtleistung(ByVal p_gruppiert As Boolean) As Double
            Return getGesamtPVLeistung_W(p_gruppiert)
        End Function

        ''' <summary>
        ''' Der Jahresertrag der Kombination in kWh mal p_Faktor (der Abschlag, mit dem die Auslegung
        ''' einen geminderten Ertrag zeigt; 1 ohne Abschlag). Die Schalter ändern die Summe nicht.
        ''' </summary>
        Public Function getJahresertrag_kWh(ByVal p_Schalter1 As Boolean, ByVal p_Schalter2 As Boolean, ByVal p_Faktor As Double) As Double
            Return getGesamtErtrag_kWh(True) * p_Faktor
        End Function

        ''' <summary>True, wenn die Kombination mit einem PV-Speicher gerechnet ist.</summary>
        Public ReadOnly Property IstAkkuIntegriert As Boolean
            Get
                Return hatPvSpeicher()
            End Get
        End Property

        ' Die Ergebnisse der Speicherrechnung für die Verbrauchsübersicht (FrmPvSpeicherVerbrauchInfo),
        ' mit und ohne PV-Speicher; die Anteile als Bruch (0,354 für 35,4 %), die Energien in kWh. Mit
        ' Speicher sind Eigenverbrauchs- und Autarkiequote die der Kombination.
        Public Property EigenverbrauchsQuote_Absolut As Double
            Get
                Return Eigenverbrauchsanteil
            End Get
            Set(value As Double)
                Eigenverbrauchsanteil = value
            End Set
        End Property

        Public Property AutakieGrad_Absolut As Double
            Get
                Return Autarkiequote
            End Get
            Set(value As Double)
                Autarkiequote = value
            End Set
        End Property

        Public Property DirektVerbrauch_kWh As Double
        Public Property EingespeistNetz_kWh As Double
        Public Property BezogenNetz_kWh As Double
        Public Property SpeicherVerluste_kWh As Double
        Public Property EigenverbrauchsQuoteOhnePVSpeicher_Absolut As Double
        Public Property AutakieGradOhnePVSpeicher_Absolut As Double
        Public Property DirektVerbrauchOhnePVSpeicher_kWh As Double
        Public Property EingespeisstNetzOhnePVSpeicher_kWh As Double
        Public Property BezogenNetzOhnePVSpeicher_kWh As Double

        ' Summen unter den Namen der Projektprüfung, der Nachverschaltung und der Speicherseiten.
        Public ReadOnly Property AnzahlModule(ByVal p_gruppiert As Boolean) As Integer
            Get
                Return getAnzahlPVModule(p_gruppiert)
            End Get
        End Property

        Public Function getModulAnzahl(ByVal p_gruppiert As Boolean) As Integer
            Return getAnzahlPVModule(p_gruppiert)
        End Function

        Public ReadOnly Property Leistung_W(ByVal p_gruppiert As Boolean) As Double
            Get
                Return getGesamtPVLeistung_W(p_gruppiert)
            End Get
        End Property

        ''' <summary>Die Nennleistung der Anlage: die AC-Nennleistungen der Wechselrichter in W.</summary>
        Public ReadOnly Property Pnenn(ByVal p_gruppiert As Boolean) As Double
            Get
                Return getGesamtACNennLeistung_W(p_gruppiert)
            End Get
        End Property

        ''' <summary>Die Nennleistung der Anlage in kW (Pnenn in W / 1000), wie die Zusammenfassung des Ausdrucks sie druckt.</summary>
        Public Function getPNMgesamt(ByVal p_gruppiert As Boolean) As Double
            Return Pnenn(p_gruppiert) / 1000
        End Function

        Public Function getAnzahlWR() As Integer
            Return getAnzahlWechselrichter()
        End Function

        Public ReadOnly Property AnzahlVerschalteterWechselrichter As Integer
            Get
                Return getAnzahlWechselrichter()
            End Get
        End Property

        Public Function getAutarkiequote() As Double
            Return Autarkiequote
        End Function

        Public Function getAutarkieGrad() As Double
            Return Autarkiequote
        End Function

        Public Function getEigenverbrauchsquote() As Double
            Return Eigenverbrauchsanteil
        End Function

        ''' <summary>Die Auslastung der Wechselrichter: das Leistungsverhältnis als Anteil (1 für 100 %).</summary>
        Public Function getAuslastung() As Double
            Return getLeistungsverhaeltnis_prozent(False, False) / 100.0
        End Function

        ''' <summary>
        ''' Die Module auf der Dachfläche (interne Verschaltung) p_Index über alle Verschaltungen, jede so
        ''' oft, wie sie verbaut wird.
        ''' </summary>
        Public Function getAnzahlPVModuleAnInternerVerschaltung(ByVal p_Index As Integer) As Integer
            Dim summe As Integer = 0
            For i As Integer = 0 To m_listVerschaltungen.Count - 1
                If m_listVerschaltungen(i) Is Nothing Then Continue For
                summe += getGewicht(i, True) * m_listVerschaltungen(i).getAnzahlModuleAnInternerVerschaltung(p_Index)
            Next
            Return summe
        End Function

        ''' <summary>Die Module aller Verschaltungen unter dem Namen der Alternativenseite.</summary>
        Public Function getAnzahlModule(ByVal p_gruppiert As Boolean) As Integer
            Return getAnzahlPVModule(p_gruppiert)
        End Function

    End Class

End Namespace
