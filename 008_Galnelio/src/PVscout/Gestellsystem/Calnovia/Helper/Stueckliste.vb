' Builds the bill-of-materials entries for the rails of one roof drawing: rail pieces or stock
' bars, connectors and end caps. GetSchienenUndVerbinderModultraeger resets the shared join count
' m_AnzahlVerbinder, then getListeQuerschienenZugesaegt_IProfil loads the rail articles, fills the
' shared stock list and cut profile of SchienenzuschnittCalnovia and hands off to
' berechneListeIProfilZugesaegt, which cuts each rail and adds its joins to the count. The
' connector entries are added after the cutting because their quantity reads that count.
' getAnzahlSchienenAusReststuecken separately counts the bars that a set of leftover lengths
' fills.
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Interface.Statik
Imports Galnelio.Interface.BillOfMaterials
Imports PVscout.ModPVscout
Imports Galnelio.Artikel
Imports Galnelio.Berechnung
Imports Galnelio.Interface
Imports Galnelio.Stueckliste
Imports PVscout.Gestellsystem.Calnovia.Helper
Imports Calnovia.Typ
Imports Calnovia.Artikel
Imports Calnovia.Gestellsystem

Namespace PVscout.Gestellsystem.Calnovia.Helper

Public Class Stueckliste

    ''' <summary>
    ''' Joins between cut pieces summed over all rails of the current drawing; -1 from the shared
    ''' constructor until a call resets it to 0.
    ''' </summary>
    Private Shared m_AnzahlVerbinder As Integer
    ''' <summary>
    ''' Minimum rest in metres that must stay for the cut piece when a stock rail is taken.
    ''' </summary>
    Private Const c_MIN_SCHIENENLAENGE_M As Decimal = 0.3D

    Shared Sub New()
        m_AnzahlVerbinder = -1

    End Sub

    ''' <summary>
    ''' Erzeugt aus den Schienen die Stückliste, berechnet aus der passenden Schiene den zu bestellenden Artikel
    ''' </summary>
    ''' <param name="p_Schienen"></param>
    ''' <param name="dz"></param>
    ''' <returns>Liste an Stücklisteneinträgen für die Schienen, Verbinder, Endkappen</returns>
    ''' <remarks></remarks>
    Public Shared Function GetSchienenUndVerbinderModultraeger(ByVal p_Schienen As List(Of Rail), ByVal dz As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_NurStangenware As Boolean, ByVal p_Schiene6MeterVerwenden As Boolean, ByVal p_Schienentyp As Schienentyp, ByVal p_GewuenschteStangenLaengeFuerStuecklistenBerechnung_m As Decimal, ByVal p_gestell As BasisGestellsystem) As System.Collections.Generic.IEnumerable(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)

        Dim stuecklistenEintraege As New List(Of IBillOfMaterialsItem)

        ' Millimetres already placed on the current 4000 mm bar in the bar-counting branch.
        Dim RestMeterAufgebraucht As Decimal = 0
        ' Position of the current piece, used to recognise the last one.
        Dim Zaehler As Integer = 0
        'gesamtzahl aller Verbinder je Dachzeichnung
        m_AnzahlVerbinder = 0
        ' Schienen generieren
        Dim querFuehrungsSchienenListe As List(Of IProfil) = getListeQuerschienenZugesaegt_IProfil(p_Schienen, CType(dz.PVModul, Galnelio.Artikel.PVModul), False, p_NurStangenware, p_Schienentyp, p_Schiene6MeterVerwenden, p_GewuenschteStangenLaengeFuerStuecklistenBerechnung_m, p_gestell)

        Dim SchienenStueckzahlListe As New List(Of Integer)
        For Each schienenProfil As IProfil In querFuehrungsSchienenListe
            ' The first two branches add the same entry: one per cut piece, carrying its length.
            ' Pieces are grouped into stock-bar articles only when getNur6MeterSchienen() is true.
            If (Not getNurStangenware() AndAlso Not getNur6MeterSchienen()) Then
                stuecklistenEintraege.Add(New BillOfMaterialsItem(-1, 1, schienenProfil.Laenge_m, schienenProfil, dz.ID))
            ElseIf (getNurStangenware() AndAlso Not getNur6MeterSchienen()) Then
                stuecklistenEintraege.Add(New BillOfMaterialsItem(-1, 1, schienenProfil.Laenge_m, schienenProfil, dz.ID))
            Else
                ' The stock-bar article is looked up by the piece's rail type; if the lookup is
                ' empty, the piece adds no entry.
                If getDatabaseSchieneCalnovia(CType(schienenProfil, Global.Calnovia.Artikel.Schiene).Schienentyp, Galnelio.Typ.Unit.STANGE, Not p_Schiene6MeterVerwenden, CType(dz.PVModul, Galnelio.Artikel.PVModul), p_gestell).Count > 0 Then
                    Dim stangenArtikel As Galnelio.Artikel.Artikel = getDatabaseSchieneCalnovia(CType(schienenProfil, Global.Calnovia.Artikel.Schiene).Schienentyp, Galnelio.Typ.Unit.STANGE, Not p_Schiene6MeterVerwenden, CType(dz.PVModul, Galnelio.Artikel.PVModul), p_gestell)(0)
                    ' The last piece adds its closing bar here; if it overflows the current
                    ' one, the general check below also runs for it and counts the full bar.
                    If Zaehler = querFuehrungsSchienenListe.Count - 1 Then
                        stuecklistenEintraege.Add(New BillOfMaterialsItem(-1, 1, stangenArtikel.Verpackungseinheit, stangenArtikel, dz.ID))
                    End If
                    ' Pieces are packed in order onto 4000 mm bars, and reaching 4000 counts the
                    ' bar just filled and starts the next with this piece. E.g. pieces of 2.5, 1.0
                    ' and 1.5 m raise the tally to 2500, then 3500; 5000 then reaches the limit,
                    ' so one bar is added and the tally becomes 1500. The last piece also adds the
                    ' closing bar, giving two bars.
                    If RestMeterAufgebraucht + (schienenProfil.Laenge_m * 1000) >= 4000 Then
                        stuecklistenEintraege.Add(New BillOfMaterialsItem(-1, 1, stangenArtikel.Verpackungseinheit, stangenArtikel, dz.ID))
                        RestMeterAufgebraucht = (schienenProfil.Laenge_m * 1000)
                    Else
                        RestMeterAufgebraucht += (schienenProfil.Laenge_m * 1000)

                    End If

                End If


            End If
            ' Every piece is counted, whatever branch it took, so the last-piece test stays
            ' correct.
            Zaehler += 1
        Next

        'Verbinder der Schienen aufnehmen
        stuecklistenEintraege.Add(New BillOfMaterialsItem(-1, BasisGestellCalnovia.calcAnzahlVerbinder(m_AnzahlVerbinder), 1, p_Schienentyp.getVerbinder(CType(dz.PVModul, Galnelio.Artikel.PVModul)), dz.ID))

        ' Rail types matched by designation or German description get an additional connector in
        ' the same quantity.
        If (p_Schienentyp.Bezeichnung = "MRS 2.2.x" AndAlso p_Schienentyp.Name.Beschreibung_de_DE.Contains(".stangenware")) OrElse p_Schienentyp.Bezeichnung.Contains("MRK") Then

            stuecklistenEintraege.Add(New BillOfMaterialsItem(-1, BasisGestellCalnovia.calcAnzahlVerbinder(m_AnzahlVerbinder), 1, p_Schienentyp.getZusatzVerbinder, dz.ID))
        End If

        'Anzahl Endkappen ermitteln.
        'Endkappenpositionen

        If p_Schienentyp.Bezeichnung = "MRS 4.3.x" OrElse p_Schienentyp.Bezeichnung = "MRS 4.1.x" OrElse (p_Schienentyp.Bezeichnung = "UNBEKANNT" AndAlso p_Schienen IsNot Nothing) Then
            ' End caps are derived from the number of input rails, not from the number of cut
            ' pieces.
            stuecklistenEintraege.Add(New BillOfMaterialsItem(-1, BasisGestellCalnovia.calcAnzahlEndKappen(p_Schienen.Count), 1, p_Schienentyp.getEndkappe(CType(dz.PVModul, Galnelio.Artikel.PVModul)), dz.ID))
        End If


        Return stuecklistenEintraege

    End Function


    ''' <summary>
    ''' Bereitstellung der zugeschnittenen Schienen (aufgrund des Zuschnittsalgorithmus
    ''' zunächst die Gesamtbelegung, dann die Querschienen auf die Gesamtbelegung ausgelegt. )
    ''' </summary>
    ''' <param name="p_ListeSchienen"></param>
    ''' <param name="p_BevorzugteSchiene"></param>
    ''' <returns>komplett zugeschnittene Schienenliste IProfil</returns>
    ''' <remarks></remarks>
    Private Shared Function berechneListeIProfilZugesaegt(ByVal p_ListeSchienen As List(Of Rail), ByVal p_BevorzugteSchiene As Object, ByVal p_nurStangenWare As Boolean) As List(Of IProfil)

        Dim listeZugeschnitteneSchienen As New List(Of IProfil)
        Dim schienenItem As Galnelio.Dachzeichnung.Data.Item
        Dim listeTempSchienen As List(Of IProfil)
        Dim zugeschnittenesProfil As IProfil
        ' The loop variable is typed as Item and is cast back to Rail for the converter.
        For Each schienenItem In p_ListeSchienen
            listeTempSchienen = New List(Of IProfil)
            ' Each rail is cut separately against the shared stock list and cut profile set by
            ' getListeQuerschienenZugesaegt_IProfil.
            listeTempSchienen = SchienenzuschnittCalnovia.getSchienenzuschnitt(Galnelio.Konverter.konvertiereRailOderCrossrailZuIProfil(CType(schienenItem, Rail)), p_nurStangenWare, c_MIN_SCHIENENLAENGE_M, CType(p_BevorzugteSchiene, IProfil))
            ' A rail split into n pieces needs n − 1 joins, e.g. the pieces 4.0 + 2.0 + 1.0 m add
            ' 2.
            m_AnzahlVerbinder += listeTempSchienen.Count - 1
            For Each zugeschnittenesProfil In listeTempSchienen
                ' getSchienenzuschnitt returns the shared cut profile itself after setting its
                ' length, and the same stock objects on every call, so each piece is stored as its
                ' Clone() result instead.
                listeZugeschnitteneSchienen.Add(CType(DirectCast(zugeschnittenesProfil, ICloneable).Clone(), IProfil))
            Next

        Next
        Return listeZugeschnitteneSchienen

    End Function
    ''' <summary>
    ''' Erstellt aus den Querschienen die Liste der zugeschnittenen Schienen
    ''' </summary>
    ''' <param name="p_ListeQuerschienen"></param>
    ''' <param name="p_PVModul"></param>
    ''' <param name="p_Mittelschiene"></param>
    ''' <returns>Liste der Schienen mit Länge > 0, zugeschnitten durch SchienenzuschnittCalnovia.getSchienenzuschnitt</returns>
    ''' <remarks></remarks>
    Private Shared Function getListeQuerschienenZugesaegt_IProfil(ByVal p_ListeQuerschienen As List(Of Rail), ByVal p_PVModul As Object, ByVal p_Mittelschiene As Boolean, ByVal p_nurStangenWare As Boolean, ByVal p_Schienentyp As Object, ByVal p_Schiene6MeterVerwenden As Boolean, ByVal p_GewuenschteStangenLaengeFuerStuecklistenBerechnung_m As Decimal, ByVal p_gestell As Object) As List(Of IProfil)

        Dim schienenListe As List(Of Global.Calnovia.Artikel.Schiene) = getDatabaseSchieneCalnovia(p_Schienentyp, Nothing, False, p_PVModul, p_gestell)
        'alle Schienen in PVModulen
        Dim schienenListeQF As New List(Of IProfil)
        Dim zuschnittProfil As Global.Calnovia.Artikel.Schiene = Nothing
        Dim kurzesteSchiene As Global.Calnovia.Artikel.Schiene = Nothing
        For Each _Schiene As Global.Calnovia.Artikel.Schiene In schienenListe

            ' A positive length makes a stock rail; a length of zero or less marks the cut
            ' profile, and if there are several, the copy of the last one is kept.
            If _Schiene.SchienenLaenge_mm > 0 Then
                ' Rails over 4000 mm are accepted only when 6 m rails are allowed; e.g. lengths
                ' 6000, 4000, 2000 and 0 with 6 m off give stock rails 4000 and 2000 plus a cut
                ' profile.
                If p_Schiene6MeterVerwenden = False AndAlso _Schiene.SchienenLaenge_mm > 4000 Then
                    'Nicht akzeptierte Schiene
                Else
                    schienenListeQF.Add(_Schiene)
                    ' kurzesteSchiene is replaced whenever a longer rail appears, so it ends as
                    ' the longest accepted rail, or Nothing if none is accepted.
                    If kurzesteSchiene Is Nothing OrElse kurzesteSchiene.SchienenLaenge_mm < _Schiene.SchienenLaenge_mm Then kurzesteSchiene = _Schiene
                End If
            Else
                zuschnittProfil = _Schiene.Copy
            End If
        Next

        ' These shared fields must be set before getSchienenzuschnitt runs; a Nothing cut profile
        ' turns cutting off there.
        SchienenzuschnittCalnovia.schienenListe = schienenListeQF
        SchienenzuschnittCalnovia.zuschnitt = zuschnittProfil

        Return berechneListeIProfilZugesaegt(p_ListeQuerschienen, kurzesteSchiene, p_nurStangenWare)


    End Function
    ''' <summary>
    ''' Zusammenrechnen der Reste mit einer Menge für eine 6000er Schiene
    ''' </summary>
    ''' <param name="stangenlaenge_m">Länge der Stangenware, üblicherweise 6m oder 6.5m</param>
    ''' <param name="restlaengen"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function getAnzahlSchienenAusReststuecken(ByVal stangenlaenge_m As Decimal, ByVal restlaengen As List(Of Decimal)) As Integer

        Dim anzahl As Integer = 0
        ' The copy leaves the caller's list unchanged.
        Dim restlaengenCopy As New List(Of Decimal)(restlaengen)

        ' Each round fills one bar first-fit: the first leftover always starts it, even if it is
        ' longer than the bar, and each later one joins while the sum stays within
        ' stangenlaenge_m. E.g. a 6 m bar with leftovers 4, 3, 2 and 1.5 takes 4 and 2, then 3 and
        ' 1.5, giving 2.
        Do
            If restlaengenCopy.Count = 1 Then
                'Die restliche Schiene wird übernommen
                anzahl += 1
                restlaengenCopy.RemoveAt(0)
            Else
                'Länge der aktuellen Schiene mit den weiteren zusammenzählen und
                'schauen, wie viele Reststücke eingebaut werden können.
                Dim idxReste As New List(Of Integer)
                Dim aktuelleLaenge As Decimal
                aktuelleLaenge = restlaengenCopy(0)
                idxReste.Add(0) 'Den Rest auf Position 0 kommt hinzu
                For idxRest As Integer = 1 To restlaengenCopy.Count - 1
                    If aktuelleLaenge + restlaengenCopy(idxRest) <= stangenlaenge_m Then
                        aktuelleLaenge += restlaengenCopy(idxRest)
                        idxReste.Add(idxRest)
                    End If
                Next
                anzahl += 1
                'Die Restelängen entfernen
                For idxReste_ID As Integer = idxReste.Count - 1 To 0 Step -1 'Absteigend entfernen
                    restlaengenCopy.RemoveAt(idxReste(idxReste_ID))
                Next
            End If

        Loop Until restlaengenCopy.Count = 0


        Return anzahl
    End Function

End Class

End Namespace
