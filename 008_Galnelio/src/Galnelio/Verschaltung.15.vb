#Region "Imports"

Imports System.ComponentModel
Imports Galnelio.Serialisation
Imports Galnelio.[Interface]

Imports Galnelio.Typ.Electrical
#End Region ' Imports

Namespace Galnelio
Partial Public Class Verschaltung
    Implements System.Xml.Serialization.IXmlSerializable
    Implements [Interface].Strangverschaltung.IVerschaltung

#Region "00. Variablen und Properties"

#End Region ' 00. Variablen und Properties

#Region "07. Methoden"


    ''' <summary>
    ''' Ueberladene Funktion von ToString
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shadows Function ToString() As String
        ' Shadows only hides Object.ToString, so a call through an Object-typed reference still
        ' gets the inherited text and not this one.
        Dim strAusgabe As String

        strAusgabe = String.Empty
        ' Two decimals in the current culture, for example 87.456 becomes "87.46", or "87,46"
        ' under a German culture.
        strAusgabe = strAusgabe & "" & Me.calcLeistungsverhaeltnis_PpvStc_durch_PdcMax_prozent(1D).ToString("0.00") & "" & Me.Anschlussklemmen.ToString

        If (Not (CType(Me, [Interface].Strangverschaltung.IVerschaltung).Wechselrichter Is Nothing)) Then
            strAusgabe = strAusgabe & CommonLib.cNewline & CType(Me, [Interface].Strangverschaltung.IVerschaltung).Wechselrichter.ToString
        End If
        strAusgabe = strAusgabe & CommonLib.cNewline

        If (Not (m_DCFreischalterStufe Is Nothing)) Then
            strAusgabe = strAusgabe & m_DCFreischalterStufe.Anzahl.ToString & "" & m_DCFreischalterStufe.Freischalter.ToString & "; "
        End If
        If (Not (m_ModulverteilerStufe1 Is Nothing)) Then
            strAusgabe = strAusgabe & m_ModulverteilerStufe1.Anzahl.ToString & "" & m_ModulverteilerStufe1.Modulverteiler.ToString & "; "
        End If
        If (Not (m_ModulverteilerStufe2 Is Nothing)) Then
            strAusgabe = strAusgabe & m_ModulverteilerStufe2.Anzahl.ToString & "" & m_ModulverteilerStufe2.Modulverteiler.ToString & "; "
        End If

        Return strAusgabe
    End Function

    ''' <summary>
    ''' Überladene Funktion mit Sichtbarkeit, ob der WR-Typ ausgegeben wird
    ''' </summary>
    ''' <param name="p_zeigeWRTyp"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shadows Function ToString(ByVal p_zeigeWRTyp As Boolean) As String
        Dim strAusgabe As String
        Dim intNumAnschl As Integer

        strAusgabe = String.Empty
        strAusgabe = strAusgabe & "" & Me.calcLeistungsverhaeltnis_PpvStc_durch_PdcMax_prozent(1D).ToString("0.00") & "" & Me.Anschlussklemmen.ToString

        'Wechselrichtertyp darf nur angezeigt werden, wenn eine Info aufgrund der Kopfzeile notwendig ist,
        'da sonst Informationsflut
        Select Case p_zeigeWRTyp
            Case True
                If (Not (CType(Me, [Interface].Strangverschaltung.IVerschaltung).Wechselrichter Is Nothing)) Then
                    strAusgabe = strAusgabe & CommonLib.cNewline & CType(Me, [Interface].Strangverschaltung.IVerschaltung).Wechselrichter.ToString
                End If
            Case Else
        End Select

        ' Unlike the optional header above, this line always dereferences the inverter, so this
        ' overload needs Wechselrichter to be set even when p_zeigeWRTyp is False.
        intNumAnschl = DirectCast(Me, [Interface].Strangverschaltung.IVerschaltung).Wechselrichter.AnzahlAnschlussklemmen
        ' With no terminals the text ends here, so switches and distributors are listed only for
        ' an inverter with at least one terminal.
        If intNumAnschl <= 0 Then
            strAusgabe = strAusgabe & ""
            Return strAusgabe
        End If

        strAusgabe = strAusgabe & "Anzahl MPP-Anschlussklemmen: " & intNumAnschl.ToString & CommonLib.cNewline

        If (Not (m_DCFreischalterStufe Is Nothing)) Then
            strAusgabe = strAusgabe & m_DCFreischalterStufe.Anzahl.ToString & "" & m_DCFreischalterStufe.Freischalter.ToString & "; "
        End If
        If (Not (m_ModulverteilerStufe1 Is Nothing)) Then
            strAusgabe = strAusgabe & m_ModulverteilerStufe1.Anzahl.ToString & "" & m_ModulverteilerStufe1.Modulverteiler.ToString & "; "
        End If
        If (Not (m_ModulverteilerStufe2 Is Nothing)) Then
            strAusgabe = strAusgabe & m_ModulverteilerStufe2.Anzahl.ToString & "" & m_ModulverteilerStufe2.Modulverteiler.ToString & "; "
        End If

        Return strAusgabe
    End Function

#End Region ' 07. Methoden

#Region "Properties"
    ''' <summary>
    ''' Anschlussklemmen des Wechselrichters
    ''' </summary><value>Liste von Anschlussklemmen</value><remarks></remarks>
    Public Property Anschlussklemmen As Global.Datentypen.Anschlussklemmenliste
        Get
            Return Me.m_arrAnschlussklemmen
        End Get
        Set(ByVal value As Global.Datentypen.Anschlussklemmenliste)
            Me.m_arrAnschlussklemmen = value
        End Set
    End Property

    Private ReadOnly Property IVerschaltung_Anschlussklemmen As [Interface].Strangverschaltung.Anschlussklemme.IDataList Implements [Interface].Strangverschaltung.IVerschaltung.Anschlussklemmen
        Get
            Return Me.m_arrAnschlussklemmen
        End Get
    End Property

    ''' <summary>
    ''' This is private and only reachable through the interface, which is why the class casts Me to
    ''' IVerschaltung to read its own inverter.
    ''' </summary>
    Private ReadOnly Property IVerschaltung_Wechselrichter As [Interface].Strangverschaltung.IWechselrichter Implements [Interface].Strangverschaltung.IVerschaltung.Wechselrichter
        Get
            Return Me.m_Wechselrichter
        End Get
    End Property

#End Region ' Properties


#Region "10. Fremde: VerschaltungKlemmensorterWR"

#Region "08. Private Methoden"

    Public Sub KorregiereAnschlussklemmenMitMPPT()
        'Bei einem Wechselrichter mit mehreren MPP-Trackern wird jeder Anschlussklemme der Index ihres MPP-Trackers zugewiesen

        ' 20150610 #663: nur bearbeiten wenn Anschlussklemmen vorhanden sind
        If Me.m_arrAnschlussklemmen Is Nothing Then Return
        ' Anschlussklemmen enthalten
        If Me.m_arrAnschlussklemmen.Count <= 0 Then Return

        ' The inverter must be set and be an Artikel.Wechselrichter, because DirectCast and the
        ' member access do not allow anything else here.
        If DirectCast(CType(Me, [Interface].Strangverschaltung.IVerschaltung).Wechselrichter, Global.Galnelio.Artikel.Wechselrichter).ListMPPTracker Is Nothing Then Return
        ' MPP-Tracker enthalten
        If DirectCast(CType(Me, [Interface].Strangverschaltung.IVerschaltung).Wechselrichter, Global.Galnelio.Artikel.Wechselrichter).ListMPPTracker.Count <= 0 Then Return

        Dim intZaehlerAnschlussklemmen As Integer = 0
        ' Iteration über alle MPP-Tracker 
        Dim intMPPT As Integer
        ' Iteration über alle Strings des MPP-Trackers
        Dim intString As Integer

        For intMPPT = 0 To DirectCast(CType(Me, [Interface].Strangverschaltung.IVerschaltung).Wechselrichter, Global.Galnelio.Artikel.Wechselrichter).ListMPPTracker.Count - 1
            ' The inner loop runs from 0 to AnzahlStringsangeschlossen inclusive, so each tracker
            ' takes that count plus one terminal positions. For example, trackers with 2 and 3
            ' strings give terminals 0 to 2 index 0 and terminals 3 to 6 index 1.
            For intString = 0 To DirectCast(CType(Me, [Interface].Strangverschaltung.IVerschaltung).Wechselrichter, Global.Galnelio.Artikel.Wechselrichter).ListMPPTracker(intMPPT).AnzahlStringsangeschlossen
                'nur wenn Anschlussklemme vorhanden ist
                If Me.m_arrAnschlussklemmen.Count >= intZaehlerAnschlussklemmen + 1 Then
                    If Not Me.m_arrAnschlussklemmen(intZaehlerAnschlussklemmen) Is Nothing Then
                        ' Korrigiere Anschlussklemme des Wechselrichters
                        CType(Me.m_arrAnschlussklemmen(intZaehlerAnschlussklemmen), [Interface].Strangverschaltung.Anschlussklemme).IndexMPPT = intMPPT
                    End If
                End If

                ' The counter advances even when the terminal is Nothing or past the end of the
                ' list, so later positions stay matched to their tracker. Terminals beyond the
                ' last tracker keep their old IndexMPPT.
                intZaehlerAnschlussklemmen = intZaehlerAnschlussklemmen + 1
            Next
        Next

    End Sub

#End Region

#Region "09. Public Methoden"

#Region "01. Strang - plan"
    ''' <summary>
    ''' Setzte YStecker an Modulverteiler. Achtung: Einstufig
    ''' </summary>
    ''' <param name="p_PrinzipVerschaltung"></param>
    ''' <param name="p_bgWorker"></param>
    ''' <returns></returns>
    ''' <remarks>Plausibilität wird in den Informationen zum Plan getestet</remarks>
    Public Shared Function getVerschaltungenMitZubehoer(ByVal p_PrinzipVerschaltung As Verschaltung, ByVal p_bgWorker As BackgroundWorker) As Verschaltung

        Dim listAusgabeVerschaltung As List(Of Verschaltung) = Nothing

        ' A missing input returns Nothing before any cancel check or step runs.
        If p_PrinzipVerschaltung Is Nothing Then
            Return Nothing
        End If

        'Abfrage schneller betätigen um Abbruch
        If IsNothing(p_bgWorker) = False AndAlso p_bgWorker.CancellationPending = True Then
            Return Nothing
        End If

        'Abfrage schneller betätigen um Abbruch
        If IsNothing(p_bgWorker) = False AndAlso p_bgWorker.CancellationPending = True Then
            Return Nothing
        End If
        '############################################## Zuerst ohne zweistufige Modulverteilung:
        SetzeKlemmenOhneZubehoer(listAusgabeVerschaltung, p_PrinzipVerschaltung, p_bgWorker)

        'Abfrage schneller betätigen um Abbruch
        If IsNothing(p_bgWorker) = False AndAlso p_bgWorker.CancellationPending = True Then
            Return Nothing
        End If

        '############################################## 1. Alle Anschlussklemmen besitzen ein Yst
        SetzeYSteckerEinstufig(listAusgabeVerschaltung, p_PrinzipVerschaltung, p_bgWorker)

        If IsNothing(p_bgWorker) = False AndAlso p_bgWorker.CancellationPending = True Then
            Return Nothing
        End If
        '############################################## 3. einstufige Modulverteiler
        SetzteEinstufigeModulVerteiler(listAusgabeVerschaltung, p_PrinzipVerschaltung, p_bgWorker)

        If IsNothing(p_bgWorker) = False AndAlso p_bgWorker.CancellationPending = True Then
            Return Nothing
        End If
        '############################################## 4. einstufige Modulverteiler und einstufige Ystecker
        SetzteEinstufigeModulVerteilerUndEinstufigenYstecker(listAusgabeVerschaltung, p_PrinzipVerschaltung, p_bgWorker)

        If IsNothing(p_bgWorker) = False AndAlso p_bgWorker.CancellationPending = True Then
            Return Nothing
        End If

        ' A pending cancel is checked between the steps, so a cancelled run returns Nothing and
        ' never a partly built list.
        Return ReturnVerschaltungAusListe(listAusgabeVerschaltung)
    End Function


    Private Shared Function ReturnVerschaltungAusListe(ByVal p_ListeVonVerschaltungen As List(Of Verschaltung)) As Verschaltung

        ' An empty list or Nothing gives Nothing. Otherwise only the first entry is returned, so
        ' the order of entries decides the result.
        If Not p_ListeVonVerschaltungen Is Nothing AndAlso p_ListeVonVerschaltungen.Count > 0 Then
            Return p_ListeVonVerschaltungen(0)
        End If
        Return Nothing

    End Function

#End Region 'Verschaltung-5.01-Strang - plan


#End Region

#End Region


End Class
End Namespace
