' Adds a combination's articles to a caller's bill of materials, scaled by how often each of its
' Verschaltungen occurs. m_arrVerschaltungen and m_arrVerschaltungenWieOft are read as parallel
' arrays, so the count for entry i sits at the same index. For each used entry,
' calcBillOfMaterials adds inverter, data logger, AC, disconnector or combiner, cable and
' connector items, all filed under the combinations list name with the roof and field IDs. The
' connector items come from a private helper that builds MC4 socket and plug pairs from each
' wiring's cable segment lists and stores them on that wiring, so the helper must run before those
' lists are read.
Namespace Galnelio
Partial Public Class Kombination
    Implements System.Xml.Serialization.IXmlSerializable
    Implements [Interface].Strangverschaltung.Kombination.IData

#Region "Verschaltung"
#End Region



#Region "Stückliste"
    ''' <summary>
    ''' Items are added to p_bill itself, and that same object is returned.
    ''' p_AnzahlZusaetzlicherStecker arrives as a total and is spread over the Verschaltungen.
    ''' </summary>
    Public Function calcBillOfMaterials(ByRef p_bill As Stueckliste.BillOfMaterials, ByRef p_DachID As Integer, ByRef p_FeldID As Integer, ByVal p_AnzahlZusaetzlicherStecker As Integer) As Stueckliste.BillOfMaterials
        ' The roof ID is copied here and passed as the last argument of every item this method
        ' creates.
        Dim akkumulatoren As Integer = p_DachID
        ' Holds only the cable segment items of one Verschaltung before they are moved into
        ' p_bill.
        Dim bill As New Stueckliste.BillOfMaterials

        If m_arrVerschaltungen.Count > 0 Then
            ' CInt rounds half to even, so 5 extra plugs over 2 Verschaltungen gives 2.5, which
            ' becomes 2. The divisor also counts entries with a zero count, even though those are
            ' skipped below.
            p_AnzahlZusaetzlicherStecker = CInt(p_AnzahlZusaetzlicherStecker / m_arrVerschaltungen.Count)
        End If

        For index As Integer = 0 To m_arrVerschaltungen.Count - 1
            ' m_arrVerschaltungenWieOft must have at least as many entries as m_arrVerschaltungen,
            ' because it is indexed the same way.
            Dim AnzahlString As Integer = m_arrVerschaltungenWieOft(index)

            ' An unused entry adds nothing, not even its share of the extra plugs.
            If AnzahlString = 0 Then Continue For

            ' The Modulwechselrichter article is counted once per occurrence of this Verschaltung.
            addArtikelZuStueckliste(p_bill, Projekt.StuecklistenNameKombinationen, p_DachID, p_FeldID, New Stueckliste.BillOfMaterialsItem(-1, AnzahlString, 1, m_arrVerschaltungen(index).Modulwechselrichter, akkumulatoren), True)

            If m_arrVerschaltungen(index).WR IsNot Nothing Then
                addArtikelZuStueckliste(p_bill, Projekt.StuecklistenNameKombinationen, p_DachID, p_FeldID, New Stueckliste.BillOfMaterialsItem(-1, AnzahlString * m_arrVerschaltungen(index).WR.Anzahl, 1, m_arrVerschaltungen(index).WR.Artikel, akkumulatoren), True)
            End If
            If m_arrVerschaltungen(index).DatenSammler IsNot Nothing Then
                addArtikelZuStueckliste(p_bill, Projekt.StuecklistenNameKombinationen, p_DachID, p_FeldID, New Stueckliste.BillOfMaterialsItem(-1, AnzahlString * m_arrVerschaltungen(index).DatenSammler.Anzahl, 1, m_arrVerschaltungen(index).DatenSammler.Artikel, akkumulatoren), True)
            End If
            If m_arrVerschaltungen(index).AC_Coj2 IsNot Nothing Then
                ' The quantity is fixed at 1 for each Verschaltung and does not depend on
                ' AnzahlString.
                addArtikelZuStueckliste(p_bill, Projekt.StuecklistenNameKombinationen, p_DachID, p_FeldID, New Stueckliste.BillOfMaterialsItem(-1, 1, 1, m_arrVerschaltungen(index).AC_Coj2, akkumulatoren), True)
            End If

            Dim freischalterVorhanden As Boolean = False
            ' The disconnector lookup runs only when both kombiniererMPP and MppKabel are set. If
            ' a disconnector is found, it replaces both of them.
            If Not m_arrVerschaltungen(index).kombiniererMPP Is Nothing And Not m_arrVerschaltungen(index).MppKabel Is Nothing Then
                ' The voltage is Uoc at the project's minimum temperature times the module count
                ' of the first string entry. The current is Isc at the maximum temperature times
                ' the number of string entries. For example, 40 V × 20 modules gives 800 V, and 10
                ' A × 2 entries gives 20 A. This path reads WR.Anzahl, so WR must be set here.
                Dim freischalter As Artikel.Freischalter = ModPVscout.getDCFreischalterAusDB(CDbl(m_arrVerschaltungen(index).Modul.getUoc_V(g_projekt.TemperaturMin, 1000D, False) * m_arrVerschaltungen(index).StringModule(0).Anzahl), CDbl(m_arrVerschaltungen(index).Modul.getIsc_A(g_projekt.TemperaturMax, 1000D, False) * m_arrVerschaltungen(index).StringModule.Count), m_arrVerschaltungen(index).WR.Anzahl, False, True)
                If freischalter IsNot Nothing Then
                    freischalterVorhanden = True
                    ' The disconnector's accessory article is added once per inverter for each
                    ' occurrence.
                    addArtikelZuStueckliste(p_bill, Projekt.StuecklistenNameKombinationen, p_DachID, p_FeldID, New Stueckliste.BillOfMaterialsItem(-1, AnzahlString * m_arrVerschaltungen(index).WR.Anzahl, 1, freischalter.Zubehoer.Artikel, akkumulatoren), True)
                Else
                    freischalterVorhanden = False
                End If
            End If

            ' This branch is also reached when the lookup returned Nothing, so the combiner and
            ' the cable are used as a fallback.
            If Not freischalterVorhanden Then
                If m_arrVerschaltungen(index).kombiniererMPP IsNot Nothing Then
                    addArtikelZuStueckliste(p_bill, Projekt.StuecklistenNameKombinationen, p_DachID, p_FeldID, New Stueckliste.BillOfMaterialsItem(-1, AnzahlString * m_arrVerschaltungen(index).kombiniererMPP.Anzahl, 1, m_arrVerschaltungen(index).kombiniererMPP.Artikel, akkumulatoren), True)
                End If
                If m_arrVerschaltungen(index).MppKabel IsNot Nothing Then
                    ' MppKabel.Anzahl goes into the third argument, the per-item factor, instead
                    ' of multiplying the quantity.
                    addArtikelZuStueckliste(p_bill, Projekt.StuecklistenNameKombinationen, p_DachID, p_FeldID, New Stueckliste.BillOfMaterialsItem(-1, AnzahlString, m_arrVerschaltungen(index).MppKabel.Anzahl, m_arrVerschaltungen(index).MppKabel.Artikel, akkumulatoren), True)
                End If
            End If

            If m_arrVerschaltungen(index).AcVerbindung IsNot Nothing Then
                addArtikelZuStueckliste(p_bill, Projekt.StuecklistenNameKombinationen, p_DachID, p_FeldID, New Stueckliste.BillOfMaterialsItem(-1, AnzahlString * m_arrVerschaltungen(index).AcVerbindung.Anzahl, 1, m_arrVerschaltungen(index).AcVerbindung.Stecker, akkumulatoren), True)
            End If
            ' This repeats the previous condition so that the plug and the socket are added in
            ' equal quantities.
            If m_arrVerschaltungen(index).AcVerbindung IsNot Nothing Then
                addArtikelZuStueckliste(p_bill, Projekt.StuecklistenNameKombinationen, p_DachID, p_FeldID, New Stueckliste.BillOfMaterialsItem(-1, AnzahlString * m_arrVerschaltungen(index).AcVerbindung.Anzahl, 1, m_arrVerschaltungen(index).AcVerbindung.Buchse, akkumulatoren), True)
            End If

            If m_arrVerschaltungen(index).Verkabelung IsNot Nothing AndAlso m_arrVerschaltungen(index).Verkabelung.KabelStreckeListeArr IsNot Nothing AndAlso m_arrVerschaltungen(index).Verkabelung.KabelStreckeListeArr.getkabelstreckenlistenarr() IsNot Nothing Then
                For Each strecke As Global.Datentypen.KabelStreckeListe In m_arrVerschaltungen(index).Verkabelung.KabelStreckeListeArr.getkabelstreckenlistenarr()
                    For Each kabel As Global.PVscout.Artikel.KabelStrecke In strecke.getKabelStreckenListen
                        If kabel.StreckenTyp = Galnelio.Typ.Strecke.ANSCHLUSSLEITUNG Then
                            ' Connection leads are counted as AnzahlString pieces of the single
                            ' length. For example, with AnzahlString 3 and a length of 10 m, this
                            ' gives 3 pieces of 10.
                            addArtikelZuStueckliste(bill, Projekt.StuecklistenNameKombinationen, p_DachID, p_FeldID, New Stueckliste.BillOfMaterialsItem(-1, AnzahlString, kabel.EinfacheLaenge_m, kabel, akkumulatoren), True)
                        ElseIf kabel.StreckenTyp = Galnelio.Typ.Strecke.METERWARE Then
                            ' Bulk cable puts the whole length into the quantity with a factor of
                            ' 1. With the same example, that is 3 × 2 × 10 = 60.
                            addArtikelZuStueckliste(bill, Projekt.StuecklistenNameKombinationen, p_DachID, p_FeldID, New Stueckliste.BillOfMaterialsItem(-1, AnzahlString * 2 * kabel.EinfacheLaenge_m, 1, kabel, akkumulatoren), True)
                        Else
                            ' Every other segment type is counted as twice AnzahlString pieces of
                            ' the single length, which gives 6 pieces of 10 in the example.
                            addArtikelZuStueckliste(bill, Projekt.StuecklistenNameKombinationen, p_DachID, p_FeldID, New Stueckliste.BillOfMaterialsItem(-1, AnzahlString * 2, kabel.EinfacheLaenge_m, kabel, akkumulatoren), True)
                        End If
                    Next
                Next
                ' Copies this Verschaltung's cable items from the scratch bill into the caller's
                ' bill.
                For Each item As Stueckliste.BillOfMaterialsItem In bill.Items
                    addArtikelZuStueckliste(p_bill, Projekt.StuecklistenNameKombinationen, p_DachID, p_FeldID, item, True)
                Next
                ' Resetting the scratch bill keeps the next Verschaltung from copying these items
                ' into p_bill a second time.
                bill = New Stueckliste.BillOfMaterials
            End If

            ' The DC plug and the DC socket get the same quantity.
            If m_arrVerschaltungen(index).DcVerbindung IsNot Nothing Then
                addArtikelZuStueckliste(p_bill, Projekt.StuecklistenNameKombinationen, p_DachID, p_FeldID, New Stueckliste.BillOfMaterialsItem(-1, AnzahlString * m_arrVerschaltungen(index).DcVerbindung.Anzahl, 1, m_arrVerschaltungen(index).DcVerbindung.Stecker, akkumulatoren), True)
                addArtikelZuStueckliste(p_bill, Projekt.StuecklistenNameKombinationen, p_DachID, p_FeldID, New Stueckliste.BillOfMaterialsItem(-1, AnzahlString * m_arrVerschaltungen(index).DcVerbindung.Anzahl, 1, m_arrVerschaltungen(index).DcVerbindung.Buchse, akkumulatoren), True)
            End If

            ' This fills the wiring's plug list (Verkabelung.SteckerBuchseListe) for all Verschaltungen, and it must run before
            ' the list is read below.
            calcbuchsenundSteckerAlvavel()

            If m_arrVerschaltungen(index).Verkabelung IsNot Nothing AndAlso m_arrVerschaltungen(index).Verkabelung.SteckerBuchseListe IsNot Nothing AndAlso m_arrVerschaltungen(index).Verkabelung.SteckerBuchseListe.getSteckerBuchseListe() IsNot Nothing Then
                For Each buchse As Global.Datentypen.SteckerBuchse In m_arrVerschaltungen(index).Verkabelung.SteckerBuchseListe.getSteckerBuchseListe()
                    ' Each entry adds its socket and its plug, its Anzahl times the occurrence
                    ' count. For example, an entry made from a 3-segment list has Anzahl 6, so
                    ' with AnzahlString 2 this gives 12 of each.
                    addArtikelZuStueckliste(p_bill, Projekt.StuecklistenNameKombinationen, p_DachID, p_FeldID, New Stueckliste.BillOfMaterialsItem(-1, AnzahlString * buchse.Anzahl, 1, buchse.Buchse, akkumulatoren), True)
                    addArtikelZuStueckliste(p_bill, Projekt.StuecklistenNameKombinationen, p_DachID, p_FeldID, New Stueckliste.BillOfMaterialsItem(-1, AnzahlString * buchse.Anzahl, 1, buchse.Stecker, akkumulatoren), True)
                Next

                ' The per-Verschaltung share of extra plugs is added once, without scaling by
                ' AnzahlString, and uses the connector types of the first entry.
                If m_arrVerschaltungen(index).Verkabelung.SteckerBuchseListe.getLength() > 0 Then
                    addArtikelZuStueckliste(p_bill, Projekt.StuecklistenNameKombinationen, p_DachID, p_FeldID, New Stueckliste.BillOfMaterialsItem(-1, p_AnzahlZusaetzlicherStecker, 1, m_arrVerschaltungen(index).Verkabelung.SteckerBuchseListe.getSteckerBuchse(0).Buchse, akkumulatoren), True)
                    addArtikelZuStueckliste(p_bill, Projekt.StuecklistenNameKombinationen, p_DachID, p_FeldID, New Stueckliste.BillOfMaterialsItem(-1, p_AnzahlZusaetzlicherStecker, 1, m_arrVerschaltungen(index).Verkabelung.SteckerBuchseListe.getSteckerBuchse(0).Stecker, akkumulatoren), True)
                End If
            End If
        Next
        Return p_bill
    End Function


#End Region

    ''' <summary>
    ''' Covers every Verschaltung, not only the one being processed by the caller, and turns each
    ''' cable segment list into one MC4 socket and plug entry on that Verschaltung's wiring.
    ''' </summary>
    Private Sub calcbuchsenundSteckerAlvavel()
        For Each aktVerschaltung As Verschaltung In Verschaltungen
            If aktVerschaltung.Verkabelung IsNot Nothing AndAlso aktVerschaltung.Verkabelung.KabelStreckeListeArr IsNot Nothing AndAlso aktVerschaltung.Verkabelung.KabelStreckeListeArr.getkabelstreckenlistenarr() IsNot Nothing Then
                For Each kabel As Global.Datentypen.KabelStreckeListe In aktVerschaltung.Verkabelung.KabelStreckeListeArr.getkabelstreckenlistenarr()
                    'll MPPBuchse
                    Dim buchse1 As Galnelio.Artikel.Verbindung
                    'll MPPStecker
                    Dim buchse2 As Galnelio.Artikel.Verbindung

                    Dim buchse As Global.Datentypen.SteckerBuchse

                    ' Both connectors are MC4, whatever cable the segments use.
                    buchse2 = New Artikel.Verbindung(Galnelio.Typ.Anschluss.MC4, Galnelio.Typ.Stecker.STECKER)
                    buchse1 = New Artikel.Verbindung(Galnelio.Typ.Anschluss.MC4, Galnelio.Typ.Stecker.BUCHSE)
                    If buchse2 IsNot Nothing AndAlso buchse1 IsNot Nothing Then
                        ' The entry keeps the list's start index and a count of two per segment,
                        ' so a list of 3 segments gives 6.
                        buchse = New Global.Datentypen.SteckerBuchse(buchse1, buchse2, kabel.StartIndex, kabel.getKabelStreckenListen.GetLength(0) * 2)
                        ' The list is only created when the first entry is added, so a wiring
                        ' without cable lists keeps Nothing, which calcBillOfMaterials checks for.
                        If aktVerschaltung.Verkabelung.SteckerBuchseListe Is Nothing Then
                            aktVerschaltung.Verkabelung.SteckerBuchseListe = New Global.Datentypen.SteckerBuchseListe
                        End If
                        aktVerschaltung.Verkabelung.SteckerBuchseListe.addSteckerBuchsen(buchse)
                    End If
                Next
            End If
        Next
    End Sub

End Class
End Namespace
