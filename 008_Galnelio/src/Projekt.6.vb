Imports Galnelio.Interface
Imports Galnelio.Helper
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Interface.Wirtschaftlichkeit
Imports Galnelio.Druck
Imports Galnelio.Lastberechnung
Imports Galnelio.Auslegung
Imports Galnelio.Auslegung.Sonderkosten
Imports Galnelio.Auslegung.Anlage
Imports Galnelio.Auslegung.Kombination
Imports Galnelio.Berechnung
Imports Galnelio.Verschattung
Imports Galnelio.Dachzeichnung
Imports Galnelio.Artikel
Imports Galnelio.Typ
Imports Galnelio.Serialisation
Imports Galnelio.WetterdatenSynthese
Imports Calnovia.Montagesysteme
Imports Galnelio.Forms
Imports ReportPrintingFramework

Partial Public Class Projekt
    Implements System.Xml.Serialization.IXmlSerializable

#Region "API"
    ''' <summary>Berechnet Gesamtpreis der Stückliste</summary>
    ''' <param name="p_DachID">  Dach-Id</param>
    ''' <param name="p_FeldID">  Feld-Id</param>
    ''' <param name="p_stuecklisteNeuBerechnen">           Indikator, ob die Stückliste neu berechnet werden soll</param>
    ''' <returns>Gesamtpreis der Stückliste in €</returns>
    Public Function calcStuecklisteGesamtpreis(ByVal p_DachID As Integer,
                                                ByVal p_FeldID As Integer,
                                                ByVal p_stuecklisteNeuBerechnen As Boolean) As Decimal

        Dim returnGesamtpreis As Decimal = 0
        ' die Stückliste mit den Zeilen von Hand (getGesamteStueckliste), wie Direkteingabe sie zeigt
        If g_projekt.getGesamteStueckliste(p_DachID, p_FeldID, p_stuecklisteNeuBerechnen) IsNot Nothing Then
            If g_projekt.getGesamteStueckliste(p_DachID, p_FeldID, p_stuecklisteNeuBerechnen).Items IsNot Nothing Then
                For Each stuecklisteZeile As Galnelio.Stueckliste.BillOfMaterialsItem In g_projekt.getGesamteStueckliste(p_DachID, p_FeldID, p_stuecklisteNeuBerechnen).Items
                    ' Each row adds its negative-option unit price, net total and optional unit
                    ' price, e.g. 0 + 120.50 + 10.00 = 130.50; a missing list or item collection
                    ' yields 0.
                    returnGesamtpreis += stuecklisteZeile.EP_NegativOption + stuecklisteZeile.GP_Netto() + stuecklisteZeile.EP_Optional
                Next
            End If
        End If
        Return returnGesamtpreis
    End Function

    ''' <summary>Leistungs-Faktor: 
    ''' Leistungs-Faktor wird oft auch als Cos(phi)/Einspeisefaktor bezeichnet.
    ''' Faktor ist Sollwert, bei den die Wechselrichter arbeiten sollen um Blindleistung zu kompensieren.
    ''' => es können somit Module zugebaut werden
    ''' (Check14 Technische Anschlussbedingungen des Energieversorgungsunternehmens)
    ''' </summary>
    Public ReadOnly Property Leistungs_Faktor As Decimal
        Get
            ' A stored factor is used only when it is flagged as present and is greater than zero;
            ' otherwise 1 is returned, so a zero or negative value never scales anything down.
            If (hasLeistungs_Faktor AndAlso m_Leistungs_Faktor > 0) Then
                Return m_Leistungs_Faktor
            End If
            Return 1D
        End Get
    End Property

    ''' <summary>Hinweis: Anschlussklemmen nachbearbeiten</summary>
    Private Function checkAnschlussklemmenNachbearbeiten() As Boolean
        Dim v_4_1_23_0234 As Version = New Version("4.1.23.234")
        If (Not (getArtikel = "Bitte geben Sie im Feld Anschlussklemmen laut Anschlusszettel ein.")) Then
            Return False
        End If
        If Projektdateiversion = v_4_1_23_0234 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>Höhe über Normalnull aus Wetterdatensynthese</summary>
    Public Function getHNN_m() As Decimal
        Dim hoehe_m As Integer
        If m_ortsangabe IsNot Nothing Then
            hoehe_m = m_ortsangabe.Hoehe
            ' The stored altitude overrides the location's altitude only when it is above -3000;
            ' at -3000 or below, the location value is kept. CInt rounds half to even, so 512.5
            ' becomes 512.
            If m_HNN_m > -3000 Then
                hoehe_m = CInt(m_HNN_m)
            End If
            Return hoehe_m
        End If
        ' Without a location the result is 0, even if an altitude is stored.
        Return 0
    End Function

    ''' <summary>Summe der bisher geplanten PV-Leistung</summary>
    ''' <returns>PV-Leistung in kW</returns>
    Public Function getGesamtePVLeistung_kW() As Double
        Dim pvleistung_kW = 0.0

        If Me.Kombination IsNot Nothing Then
            ' A missing first combination returns 0 at once and skips the fallback to the stored
            ' total below.
            If Me.Kombination.getKombination(0) Is Nothing Then
                Return 0.0
            End If
            ' Only combination 0 is counted, and its value is divided by 1000, e.g. 9800 becomes
            ' 9.8.
            pvleistung_kW += Me.Kombination.getKombination(0).Leistung_W(False) / 1000.0
        End If

        ' A zero result, including when no combination object exists, falls back to the stored
        ' total.
        If pvleistung_kW = 0 Then
            pvleistung_kW = Me.Anlagenleistung_kWp
        End If

        Return pvleistung_kW
    End Function

    ''' <summary>Bezeichnung des verwendeten PV-Modul-Herstellers</summary>
    Public Function getPVModulHersteller() As String
        If Me.Kombination IsNot Nothing AndAlso Me.Kombination.getKombination(0) IsNot Nothing Then
            ' Only circuit 0 decides the maker; if it is Nothing, the result is empty even when
            ' later circuits exist.
            If Me.Kombination.getKombination(0).getVerschaltungen(False) IsNot Nothing AndAlso Me.Kombination.getKombination(0).getVerschaltungen(False)(0) IsNot Nothing Then
                Return CType(Me.Kombination.getKombination(0).getVerschaltungen(False)(0).getHersteller, String)
            End If
        End If
        Return String.Empty
    End Function

    ''' <summary>Bezeichnung des verwendeten PV-Modultyps</summary>
    Public Function getPVModulTyp() As String
        If Me.Kombination IsNot Nothing AndAlso Me.Kombination.getKombination(0) IsNot Nothing Then
            If Me.Kombination.getKombination(0).getVerschaltungen(False) IsNot Nothing AndAlso Me.Kombination.getKombination(0).getVerschaltungen(False)(0) IsNot Nothing Then
                Return CType(Me.Kombination.getKombination(0).getVerschaltungen(False)(0).getTyp, String)
            End If
        End If
        Return String.Empty
    End Function

    ''' <summary>Für Listenansicht Hersteller, Typ und Anzahl des sind alle verwendeten Wechselrichter.</summary>
    ''' <param name="p_index">Index der Verschaltung</param>
    ''' <param name="r_Hersteller">Ergebnis: Hersteller</param>
    ''' <param name="r_Typ">Ergebnis: Typ</param>
    ''' <param name="r_Anzahl">Ergebnis: Anzahl</param>
    Public Function getHerstellerTypAnzahlWechselrichter(ByVal p_index As Integer,
                                                         ByRef r_Hersteller As String,
                                                         ByRef r_Typ As String,
                                                         ByRef r_Anzahl As Integer) As Boolean
        ' Ends as the highest index whose circuit exists and has a non-zero count, or -1 if there
        ' is none.
        Dim listIndex As Integer = -1
        ' Requires the combination object, combination 0 and its circuit list to be present, since
        ' they are read without checks.
        For i = 0 To Me.Kombination.getKombination(0).getVerschaltungen(False).Count - 1
            'Check14 Infofeld füllen (WRtyp, WR hersteller und Anzahl)
            'Da Anzahl nur immer ab Bestückung des ersten WR, sprich igonorieren der Anzahl 0

            If Me.Kombination.getKombination(0).getVerschaltungen(False)(i) IsNot Nothing AndAlso Me.Kombination.getKombination(0).m_listVerschaltungenWieOft(i) <> Nothing Then
                If Me.Kombination.getKombination(0).getVerschaltungen(False)(i) IsNot Nothing AndAlso Me.Kombination.getKombination(0).m_listVerschaltungenWieOft(i) = Nothing AndAlso i < listIndex Then
                    listIndex = i + 1
                Else
                    listIndex = i
                End If
            End If
        Next
        Return getHerstellerTypAnzahlWechselrichter(p_index, listIndex, r_Hersteller, r_Typ, r_Anzahl)
    End Function

    ''' <summary>Für Listenansicht Hersteller, Typ und Anzahl des p_index WR
    ''' Wenn Anzahl = 0, dann kommt selbst in der Listenansicht nicht die Zeile.</summary>
    ''' <param name="p_index">Index der Verschaltung</param>
    ''' <param name="p_indexListe">Index der Liste</param>
    ''' <param name="r_Hersteller">Ergebnis: Hersteller</param>
    ''' <param name="r_Typ">Ergebnis: Typ</param>
    ''' <param name="r_Anzahl">Ergebnis: Anzahl</param>
    Private Function getHerstellerTypAnzahlWechselrichter(ByVal p_index As Integer,
                                                          ByVal p_indexListe As Integer,
                                                          ByRef r_Hersteller As String,
                                                          ByRef r_Typ As String,
                                                          ByRef r_Anzahl As Integer) As Boolean
        Dim j As Integer = 0
        For i = 0 To Me.Kombination.getKombination(0).getVerschaltungen(False).Count - 1
            ' A row qualifies when its circuit exists with a non-zero count, or when its circuit
            ' is Nothing at or before the target list index.
            If (Me.Kombination.getKombination(0).getVerschaltungen(False)(i) IsNot Nothing AndAlso Me.Kombination.getKombination(0).m_listVerschaltungenWieOft(i) <> Nothing) OrElse
                (Me.Kombination.getKombination(0).getVerschaltungen(False)(i) Is Nothing AndAlso i <= p_indexListe) Then
                ' The result comes from the list index, not from p_index; p_index is only used in
                ' the checks after the loop.
                If i = p_indexListe Then
                    r_Anzahl = Me.Kombination.getKombination(0).m_listVerschaltungenWieOft(i)
                    r_Hersteller = CType(Me.Kombination.getKombination(0).getVerschaltungen(False)(i).getHersteller, String)
                    r_Typ = CType(Me.Kombination.getKombination(0).getVerschaltungen(False)(i).getTyp, String)
                    Return True
                End If
                j += 1
            End If
            ' Rows beyond the target cannot match, so the scan stops there.
            If i > p_indexListe Then
                Exit For
            End If
        Next
        ' With no match, every path returns False, including falling off the end, which yields the
        ' default False.
        If Me.Kombination.getKombination(0) Is Nothing Then
            Return False
        ElseIf Me.Kombination.getKombination(0).getVerschaltungen(False) Is Nothing Then
            Return False
        ElseIf Me.Kombination.getKombination(0).getVerschaltungen(False)(p_index) Is Nothing Then
            Return False
        ElseIf CType(Me.Kombination.getKombination(0).getVerschaltungen(False)(p_index).getHersteller, String) Is Nothing Then
            Return False
        End If
    End Function

    ''' <summary>Spezifischen Ertrag berechnen
    ''' Der Spezifische Ertrag in Kilowattstunden pro Kilowatt ist ein Maß 
    ''' für die Leistungsfähigkeit einer Photovoltaikanlage.
    ''' Die tatsächliche Energieproduktion wird verglichen mit der theoretisch
    ''' maximal möglichen Solarenergie, welche der maximalen Nennleistung der
    ''' Anlage entspricht: Spezifischer Ertrag ist der tatsächliche Ertrag dividiert
    ''' durch die installierte Leistung.
    ''' Je höher der Wert ist, desto leistungsfähiger ist die Anlage. 
    ''' In Deutschland liegt der Spezifische Ertrag jährlich laut Eurosolar im Mittel bei ca. 950 kWh.
    ''' </summary>
    ''' <param name="p_DachID">  Dach-Id</param>
    ''' <param name="p_arrEinstrahlung">            Werte der Einstrahlung der verschiedenen Azimute</param>
    ''' <param name="p_arrMittTemperaturen">        Werte der Temperaturen</param>
    ''' <returns>die Daten des Spezifischen Ertrages</returns>
    Public Function calcSpezErtrag_kWh_pro_kW(ByVal p_DachID As Integer,
                                              ByRef p_arrEinstrahlung As Dictionary(Of String, List(Of Integer)),
                                              ByVal p_arrMittTemperaturen As Dictionary(Of String, List(Of Double))) As Integer
        ' Nothing in an Integer function returns 0.
        If Me.Kombination Is Nothing Then
            Return Nothing
        End If
        If Me.Kombination.getKombination(0) Is Nothing Then
            Return Nothing
        End If
        Dim l_Kombi = Me.Kombination.getKombination(0)
        ' The rounded yield includes the curtailment factor; CInt rounds half to even.
        Return CInt(Galnelio.Auslegung.ErtragsberechnungHaufigkeiten.getSpezifischenErtrag_Kombinaion_kWh_Pro_kW(l_Kombi, p_arrEinstrahlung, p_arrMittTemperaturen, getAbriegelungsfaktor()))
    End Function

    ''' <summary>Stückliste</summary>
    Public Function getStuecklisteAngebot() As Galnelio.Stueckliste.BillOfMaterials
        ' The list is recalculated on each call; the rows added by hand (Direkteingabe) follow.
        Return Me.getGesamteStueckliste(-1, -1, True)
    End Function

    ''' <summary>Stückliste</summary>
    Public Function getStuecklisteBestellung() As Galnelio.Stueckliste.BillOfMaterials
        Return Me.getGesamteStueckliste(-1, -1, True)
    End Function

#End Region ' API

End Class
