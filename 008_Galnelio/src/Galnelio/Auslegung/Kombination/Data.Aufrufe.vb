Namespace Galnelio.Auslegung.Kombination

    Partial Public Class Data

        ' Geschrieben nach den Aufrufern (GUI/Auslegung/UserAuslegung.3.vb): Beschreibung und
        ' Kennwerte der Kombination, aus ihren Verschaltungen gerechnet.

        ''' <summary>Die Beschreibung der Kombination: je Verschaltung ihr Listentext in einer Zeile.</summary>
        Public Function toBeschreibungGalnelio() As String
            Dim zeilen As New List(Of String)
            Dim verschaltungen As List(Of Verschaltung) = getVerschaltungen(False)
            If verschaltungen Is Nothing Then Return String.Empty
            For Each v As Verschaltung In verschaltungen
                If v IsNot Nothing Then zeilen.Add(v.getLVText())
            Next
            Return String.Join(vbNewLine, zeilen)
        End Function

        ''' <summary>Die Beschriftung des Beschreibungsknopfes (die Beschreibung der Kombination).</summary>
        Public ReadOnly Property BeschreibungSolarScoutBtn As String
            Get
                Return toBeschreibungGalnelio()
            End Get
        End Property

        ''' <summary>Die einspeisbare Leistung in W: die größte AC-Leistung der Wechselrichter.</summary>
        Public Function KwpAnspeisbar(ByVal p_gruppiert As Boolean) As Double
            Return getGesamtACMaxLeistung_W(p_gruppiert)
        End Function

        ''' <summary>
        ''' Der Anteil der verschalteten Module an den Modulen der Dächer in Prozent, als Text
        ''' (p_Einheit angehängt); 0 ohne Module auf den Dächern.
        ''' </summary>
        Public Function getModulAnzahlVerteilung(ByVal p_Daecher As List(Of Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo), ByVal p_Einheit As String) As String
            Dim aufDaechern As Integer = 0
            If p_Daecher IsNot Nothing Then
                For Each dach As Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo In p_Daecher
                    If dach IsNot Nothing Then aufDaechern += dach.AnzahlModule
                Next
            End If
            If aufDaechern = 0 Then Return "0" & p_Einheit
            Return Math.Round(100D * getAnzahlPVModule(False) / aufDaechern).ToString() & p_Einheit
        End Function

        ''' <summary>Der Hinweis zur Wechselrichteranzahl: die Zahl der Wechselrichter der Kombination.</summary>
        Public ReadOnly Property getHinweisWechselrichteranzahl As String
            Get
                Return getAnzahlWechselrichter().ToString()
            End Get
        End Property

        ' Geschrieben nach den Aufrufern (GUI/Auslegung/UserAuslegungAlternative.2.vb, Alternativenliste):
        ' die Kombination wird abgeregelt, wenn die Einspeisung begrenzt ist (Abregelungsfaktor unter 1, wie
        ' ModPVscout.71 es prüft), und ihr Leistungsfaktor ist der an ihren Verschaltungen eingestellte.
        Public ReadOnly Property IstAbgeregelt As Boolean
            Get
                Return Global.ModPVscout.getAbriegelungsfaktor() < 1.0
            End Get
        End Property

        Public ReadOnly Property CosPhi As Double
            Get
                Dim verschaltungen As List(Of Verschaltung) = getVerschaltungen(False)
                If verschaltungen Is Nothing OrElse verschaltungen.Count = 0 OrElse verschaltungen(0) Is Nothing Then Return 1.0
                Return CDbl(verschaltungen(0).CosPhi_Eingestellt)
            End Get
        End Property

    End Class

End Namespace

Namespace Galnelio.Auslegung.Kombination

    Partial Public Class DataList

        ''' <summary>
        ''' Geschrieben nach den Aufrufern (GUI/Auslegung/UserStrangverschaltung.2.vb): die interne
        ''' Verschaltung (ihr Index), an der Module der Leistung p_Leistung_W hängen, in der ersten
        ''' Kombination; tragen mehrere Dächer solche Module, die des aktuellen Dachs (die Seite zeigt
        ''' es); 0, wenn keine Klemme solche Module trägt.
        ''' </summary>
        Public Function ermittleKombinationsIndex(ByVal p_Leistung_W As Integer, ByVal p_Dachflaeche As Object) As Integer
            If getKombinationen() Is Nothing OrElse getKombinationen().Count = 0 OrElse getKombinationen()(0) Is Nothing Then Return 0
            Dim verschaltungen As List(Of Verschaltung) = getKombinationen()(0).getVerschaltungen(False)
            If verschaltungen Is Nothing Then Return 0
            Dim dachIndex As Integer = -1
            If ModPVscout.g_projekt IsNot Nothing AndAlso ModPVscout.getAktuelleDachzeichnung() IsNot Nothing Then dachIndex = ModPVscout.g_projekt.Dachzeichnung.getStrangIndex(-1, ModPVscout.getAktuelleDachzeichnung().ID)
            Dim ersterIndex As Integer = -1
            For Each v As Verschaltung In verschaltungen
                If v Is Nothing OrElse v.getAnschlussklemmen() Is Nothing OrElse v.getAnschlussklemmen().ArrAnschlussklemmen Is Nothing Then Continue For
                For Each klemme As Galnelio.Auslegung.Anschlussklemme.Data In v.getAnschlussklemmen().ArrAnschlussklemmen
                    Dim modul As Galnelio.Artikel.PVModul = If(klemme Is Nothing, Nothing, TryCast(klemme.PVModul, Galnelio.Artikel.PVModul))
                    If modul Is Nothing OrElse CInt(modul.Pmpp_W) <> p_Leistung_W Then Continue For
                    If klemme.InterneVerschaltungsIndex = dachIndex Then Return dachIndex
                    If ersterIndex < 0 Then ersterIndex = klemme.InterneVerschaltungsIndex
                Next
            Next
            Return Math.Max(ersterIndex, 0)
        End Function

        ''' <summary>Geschrieben nach dem Aufrufer (FrmMain.16): die Bezeichnung der Auslegung, die die Statuszeile des Projekts zeigt.</summary>
        Public Property Bezeichnung As String

    End Class

End Namespace
