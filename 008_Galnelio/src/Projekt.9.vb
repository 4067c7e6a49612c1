' Builds the bill of materials for one inverter combination by adding every article it needs to
' the caller's bill under the combinations list name. The package-level articles are added first:
' the inverter package, a DC storage package matched from the chosen storage selections, and extra
' storage units. Then each circuit of the combination is walked, and its articles are added with
' quantities scaled by how often that circuit occurs. All additions go through
' addArtikelZuStueckliste with the same roof and field IDs, and the filled bill is returned.
Imports Galnelio.Stueckliste
Imports Galnelio.Auslegung.Verkabelung
Imports Galnelio.Auslegung.Stufe
Imports Galnelio.Interface.Elektrik
Imports Galnelio.Typ

Partial Public Class Projekt
    Implements System.Xml.Serialization.IXmlSerializable

#Region "Stückliste"

#Region "Stückliste Kombinationen"
    ''' <summary>
    ''' Adds all articles of p_Kombination to p_bill and returns that same bill object. A circuit
    ''' whose multiplicity is zero contributes nothing. Every quantity is the circuit multiplicity
    ''' times the per-unit count of the component. The exception is the extra plugs, which are
    ''' shared out evenly across the circuits.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Function calcBillOfMaterials_Kombination(ByVal p_Kombination As Galnelio.Auslegung.Kombination.Data, ByRef p_bill As BillOfMaterials, ByRef p_DachID As Integer, ByRef p_FeldID As Integer, ByVal p_AnzahlZusaetzlicherStecker As Integer) As BillOfMaterials

        ' Scratch bill for the cables of one circuit. It is replaced with a new instance before
        ' each circuit's cables are collected.
        Dim billingKombination As New BillOfMaterials
        Dim solarspeicherpaketArtikelnummernAlle() As String
        Dim lSpeicherpaket As PVscout.Artikel.Wechselrichterpaket
        Dim solarspeicherpaket As Galnelio.Artikel.PvSpeicher
        Dim lFreischalterErsetzt As Boolean
        Dim lFreischalter As Galnelio.Artikel.Freischalter

        ' The extra plugs are spread over all circuits, rounding up, so the total is never short.
        ' For example, 5 extra plugs over 2 circuits gives Ceiling(2.5) = 3 per circuit. Circuits
        ' that are later skipped for zero multiplicity still count in the divisor. With no
        ' circuits the value stays unchanged.
        If p_Kombination.getVerschaltungen(False).Count > 0 Then
            p_AnzahlZusaetzlicherStecker = CInt(Math.Ceiling(p_AnzahlZusaetzlicherStecker / p_Kombination.getVerschaltungen(False).Count))
        End If

        If p_Kombination.Wechselrichterpaket IsNot Nothing Then
            If p_Kombination.Wechselrichterpaket.Artikelnummer <> "" Then

                ' The inverter package itself goes in exactly once, with quantity 1, however many
                ' circuits the combination has.
                addArtikelZuStueckliste(p_bill, StuecklistenNameKombinationen, p_DachID, p_FeldID, New BillOfMaterialsItem(-1, Decimal.One, Decimal.One, p_Kombination.Wechselrichterpaket, p_DachID), True)

                ' Each selection entry is split into parts. The first part must equal the
                ' package's article number, and the second part names the storage package to look
                ' up. Entries with fewer than two parts are skipped.
                If GewaehltePVSpeicherArtikelnummern IsNot Nothing AndAlso GewaehltePVSpeicherArtikelnummern.Count > 0 Then
                    For Each solarspeicherpaketArtikelnummern As String In GewaehltePVSpeicherArtikelnummern
                        If solarspeicherpaketArtikelnummern.IndexOf("") = -1 Then Continue For

                        solarspeicherpaketArtikelnummernAlle = solarspeicherpaketArtikelnummern.Split("".ToCharArray())
                        If solarspeicherpaketArtikelnummernAlle.Length <= 1 Then Continue For

                        ' Nur das Speicherpaket zum gewählten Wechselrichterpaket
                        If solarspeicherpaketArtikelnummernAlle(0) <> p_Kombination.Wechselrichterpaket.Artikelnummer Then Continue For

                        ' An entry whose storage package cannot be found is ignored, and the next
                        ' entry is tried.
                        lSpeicherpaket = GibSpeicherpaket(solarspeicherpaketArtikelnummernAlle(1))
                        If lSpeicherpaket Is Nothing Then Continue For
                        If p_Kombination.Wechselrichterpaket Is Nothing Then Continue For

                        ' A storage package is listed only for a DC-coupled package. The first
                        ' match ends the search, so at most one storage package is added.
                        If p_Kombination.Wechselrichterpaket.Batterietyp = PVSpeicherBerechnungssystem.DC_SYSTEM Then
                            addArtikelZuStueckliste(p_bill, StuecklistenNameKombinationen, p_DachID, p_FeldID, New BillOfMaterialsItem(-1, Decimal.One, Decimal.One, lSpeicherpaket, p_DachID), True)
                            Exit For
                        End If
                    Next
                End If

                ' Extra storage units are added only when the package calls for more than one. The
                ' quantity is the full AnzahlSpeicher, for example 3 units for AnzahlSpeicher = 3.
                If p_Kombination.Wechselrichterpaket.AnzahlSpeicher > 1 Then
                    If Not String.IsNullOrEmpty(p_Kombination.Wechselrichterpaket.SpeicherArtikelnummer) Then
                        solarspeicherpaket = GibPvSpeicher(p_Kombination.Wechselrichterpaket.SpeicherArtikelnummer)
                        If solarspeicherpaket IsNot Nothing Then
                            addArtikelZuStueckliste(p_bill, StuecklistenNameKombinationen, p_DachID, p_FeldID, New BillOfMaterialsItem(-1, New Decimal(p_Kombination.Wechselrichterpaket.AnzahlSpeicher), Decimal.One, solarspeicherpaket, p_DachID), True)
                        End If
                    End If
                End If

            End If
        End If

        ' Stückliste für alle Verschaltungen in einer Kombination erstellen
        For lVerschaltungsIndex As Integer = 0 To p_Kombination.getVerschaltungen(False).Count - 1

            ' Continue For skips the whole circuit body, including its plugs and extra plugs.
            If p_Kombination.m_listVerschaltungenWieOft(lVerschaltungsIndex) = 0 Then Continue For

            ' Wechselrichter
            If p_Kombination.Wechselrichterpaket Is Nothing OrElse Not p_Kombination.Wechselrichterpaket.EnthaeltWechselrichter Then
                ' The inverter is only listed per circuit when the package does not already
                ' contain one; otherwise it would be counted twice.
                ' Der Preis ist der der Datenbank (Angebotsdaten), wie beim Öffnen des Projekts, nicht der beim Auslegen kopierte.
                Dim lWr As PVscout.Artikel.Wechselrichter = p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Wechselrichter
                ' The refreshed price is written into the circuit's own inverter object. The same
                ' object is passed to the bill on the next lines, so the bill carries the database
                ' price.
                Dim lWrAusDB As PVscout.Artikel.Wechselrichter = If(lWr Is Nothing, Nothing, ModPVscout.getWechselrichterAusDB(lWr.Artikelnummer))
                If lWrAusDB IsNot Nothing Then lWr.Preis = lWrAusDB.Preis
                ' The quantity is the circuit multiplicity, so a circuit used 3 times lists 3
                ' inverters.
                addArtikelZuStueckliste(p_bill, StuecklistenNameKombinationen, p_DachID, p_FeldID, New BillOfMaterialsItem(-1, New Decimal(p_Kombination.m_listVerschaltungenWieOft(lVerschaltungsIndex)), Decimal.One, p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Wechselrichter, p_DachID), True)
            End If

            ' Energiezähler
            If p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Energiezaehler IsNot Nothing AndAlso p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Energiezaehler.Zaehlerartikel IsNot Nothing Then
                If p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Wechselrichter.Artikelnummer <> "" AndAlso
                   p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Wechselrichter.Artikelnummer <> "" AndAlso
                   p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Wechselrichter.Artikelnummer <> "" Then
                    ' Meters are scaled by the multiplicity. For example, a circuit used 3 times
                    ' with 2 meters each gives 6.
                    addArtikelZuStueckliste(p_bill, StuecklistenNameKombinationen, p_DachID, p_FeldID, New BillOfMaterialsItem(-1, New Decimal(p_Kombination.m_listVerschaltungenWieOft(lVerschaltungsIndex) * p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Energiezaehler.Anzahl), Decimal.One, p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Energiezaehler.Zaehlerartikel, p_DachID), True)
                End If
            End If

            ' Freischalter
            If p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).DCFreischalter IsNot Nothing Then
                ' The DC isolator is listed from its own count before the replacement check below,
                ' which may add a looked-up isolator as well.
                addArtikelZuStueckliste(p_bill, StuecklistenNameKombinationen, p_DachID, p_FeldID, New BillOfMaterialsItem(-1, New Decimal(p_Kombination.m_listVerschaltungenWieOft(lVerschaltungsIndex) * p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).DCFreischalter.Anzahl), Decimal.One, p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).DCFreischalter.Schalterartikel, p_DachID), True)
            End If

            If p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).ACFreischalter IsNot Nothing Then
                addArtikelZuStueckliste(p_bill, StuecklistenNameKombinationen, p_DachID, p_FeldID, New BillOfMaterialsItem(-1, New Decimal(p_Kombination.m_listVerschaltungenWieOft(lVerschaltungsIndex) * p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).ACFreischalter.Anzahl), Decimal.One, p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).ACFreischalter.Schalterartikel, p_DachID), True)
            End If

            ' Sicherung und Überspannungsschutz ggf. durch einen passenden Freischalter ersetzen
            lFreischalterErsetzt = False
            ' The lookup runs only when a DC fuse, a surge protector and a DC isolator are all
            ' present.
            If Not p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).DCSicherung Is Nothing And Not p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Ueberspannungsschutz Is Nothing AndAlso p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).DCFreischalter IsNot Nothing Then
                ' The lookup is sized from the generator values. The voltage is the per-module
                ' maximum at the minimum temperature times the module count of the first string;
                ' the current is the per-string maximum at the maximum temperature times the
                ' number of strings. For example, 40 V × 20 modules = 800 V and 10 A × 2 strings =
                ' 20 A. Straenge must hold at least one string.
                lFreischalter = ModPVscout.getDCFreischalterAusDB(
                    CDbl(p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Generator.GibMaxSpannung(GibMinimaleTemperatur(), 1000D, False) * New Decimal(p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Straenge(0).AnzahlModule)),
                    CDbl(p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Generator.GibMaxStrom(GibMaximaleTemperatur(), 1000D, False) * New Decimal(p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Straenge.Count)),
                    p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).DCFreischalter.Anzahl, False, True)

                If lFreischalter IsNot Nothing Then
                    lFreischalterErsetzt = True
                    ' The found isolator uses the same quantity as the original isolator,
                    ' multiplicity × DCFreischalter.Anzahl.
                    addArtikelZuStueckliste(p_bill, StuecklistenNameKombinationen, p_DachID, p_FeldID, New BillOfMaterialsItem(-1, New Decimal(p_Kombination.m_listVerschaltungenWieOft(lVerschaltungsIndex) * p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).DCFreischalter.Anzahl), Decimal.One, lFreischalter.Variante.Artikel, p_DachID), True)
                Else
                    lFreischalterErsetzt = False
                End If
            End If

            ' The fuse and surge protector are listed separately only when no replacing isolator
            ' was found or the lookup did not run.
            If Not lFreischalterErsetzt Then
                If p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).DCSicherung IsNot Nothing Then
                    addArtikelZuStueckliste(p_bill, StuecklistenNameKombinationen, p_DachID, p_FeldID, New BillOfMaterialsItem(-1, New Decimal(p_Kombination.m_listVerschaltungenWieOft(lVerschaltungsIndex) * p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).DCSicherung.Anzahl), Decimal.One, p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).DCSicherung.Sicherungsartikel, p_DachID), True)
                End If

                If p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Ueberspannungsschutz IsNot Nothing Then
                    addArtikelZuStueckliste(p_bill, StuecklistenNameKombinationen, p_DachID, p_FeldID, New BillOfMaterialsItem(-1, New Decimal(p_Kombination.m_listVerschaltungenWieOft(lVerschaltungsIndex) * p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Ueberspannungsschutz.Anzahl), Decimal.One, p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Ueberspannungsschutz.Schutzartikel, p_DachID), True)
                End If
            End If

            ' Generatoranschlusskasten
            If p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Generatoranschlusskasten IsNot Nothing Then
                ' The junction box enclosure and its terminals are listed as two items, both with
                ' the box's count times the multiplicity.
                addArtikelZuStueckliste(p_bill, StuecklistenNameKombinationen, p_DachID, p_FeldID, New BillOfMaterialsItem(-1, New Decimal(p_Kombination.m_listVerschaltungenWieOft(lVerschaltungsIndex) * p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Generatoranschlusskasten.Anzahl), Decimal.One, p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Generatoranschlusskasten.Gehaeuse, p_DachID), True)
            End If

            If p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Generatoranschlusskasten IsNot Nothing Then
                addArtikelZuStueckliste(p_bill, StuecklistenNameKombinationen, p_DachID, p_FeldID, New BillOfMaterialsItem(-1, New Decimal(p_Kombination.m_listVerschaltungenWieOft(lVerschaltungsIndex) * p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Generatoranschlusskasten.Anzahl), Decimal.One, p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Generatoranschlusskasten.Klemmen, p_DachID), True)
            End If

            '#################################################
            '### Kabel-Liste abarbeiten
            '###########################
            If p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Verkabelung IsNot Nothing AndAlso p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Verkabelung.Kabellisten IsNot Nothing Then
                ' Cables are gathered in this fresh bill first, and then merged into p_bill item
                ' by item.
                billingKombination = New BillOfMaterials

                For Each lKabelListeImKomb As StreckeList In p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Verkabelung.Kabellisten.InArray
                    For Each lKabelImKomb As IStrecke In lKabelListeImKomb.InArray
                        ' Connection cables are listed as the cable run itself. There is one piece
                        ' per circuit occurrence, each with the run's single length.
                        If lKabelImKomb.Streckentyp = Galnelio.Typ.Strecke.ANSCHLUSSLEITUNG Then
                            addArtikelZuStueckliste(billingKombination, StuecklistenNameKombinationen, p_DachID, p_FeldID, New BillOfMaterialsItem(-1, New Decimal(p_Kombination.m_listVerschaltungenWieOft(lVerschaltungsIndex)), New Decimal(lKabelImKomb.EinfacheLaenge_m), lKabelImKomb, p_DachID), True)
                        ElseIf lKabelImKomb.Streckentyp = Galnelio.Typ.Strecke.METERWARE Then
                            ' Meterware: Plus- und Minusleitung
                            addArtikelZuStueckliste(billingKombination, StuecklistenNameKombinationen, p_DachID, p_FeldID, New BillOfMaterialsItem(-1, New Decimal(p_Kombination.m_listVerschaltungenWieOft(lVerschaltungsIndex) * 2) * lKabelImKomb.EinfacheLaenge_m, Decimal.One, lKabelImKomb.Kabel, p_DachID), True)
                        Else
                            ' Other cable types count two pieces per occurrence, each of the
                            ' single length. For example, multiplicity 2 gives 4 pieces of
                            ' EinfacheLaenge_m.
                            addArtikelZuStueckliste(billingKombination, StuecklistenNameKombinationen, p_DachID, p_FeldID, New BillOfMaterialsItem(-1, New Decimal(p_Kombination.m_listVerschaltungenWieOft(lVerschaltungsIndex) * 2), New Decimal(lKabelImKomb.EinfacheLaenge_m), lKabelImKomb.Kabel, p_DachID), True)
                        End If
                    Next
                Next

                ' Each collected cable item is handed to addArtikelZuStueckliste one at a time,
                ' under the same list name and IDs as the other articles.
                For Each billingKombination_bomitem As BillOfMaterialsItem In billingKombination.Items
                    addArtikelZuStueckliste(p_bill, StuecklistenNameKombinationen, p_DachID, p_FeldID, billingKombination_bomitem, True)
                Next
            End If

            ' Einspeisemanagement
            If p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Einspeisemanagement IsNot Nothing Then
                ' The feed-in management device and its accessory are both listed with the same
                ' quantity, multiplicity × Einspeisemanagement.Anzahl.
                addArtikelZuStueckliste(p_bill, StuecklistenNameKombinationen, p_DachID, p_FeldID, New BillOfMaterialsItem(-1, New Decimal(p_Kombination.m_listVerschaltungenWieOft(lVerschaltungsIndex) * p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Einspeisemanagement.Anzahl), Decimal.One, p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Einspeisemanagement.Geraet, p_DachID), True)
                addArtikelZuStueckliste(p_bill, StuecklistenNameKombinationen, p_DachID, p_FeldID, New BillOfMaterialsItem(-1, New Decimal(p_Kombination.m_listVerschaltungenWieOft(lVerschaltungsIndex) * p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Einspeisemanagement.Anzahl), Decimal.One, p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Einspeisemanagement.Zubehoer, p_DachID), True)
            End If

            ' This runs once for each circuit that is not skipped, after that circuit's articles
            ' are added and before its plugs are handled.
            pruefeKombination(p_Kombination)

            ' Plugs come last because a circuit without cabling or plug data leaves the iteration
            ' here, and only its plug items are missing.
            If p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Verkabelung Is Nothing Then Continue For
            If p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Verkabelung.SteckerBuchsen Is Nothing Then Continue For

            ' Stecker und Buchsen
            For Each lSteckerBuchse As SteckerBuchse In p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Verkabelung.SteckerBuchsen.InArray
                ' Plug and socket are listed as two separate items with the same quantity,
                ' multiplicity × pair count.
                addArtikelZuStueckliste(p_bill, StuecklistenNameKombinationen, p_DachID, p_FeldID, New BillOfMaterialsItem(-1, New Decimal(p_Kombination.m_listVerschaltungenWieOft(lVerschaltungsIndex) * lSteckerBuchse.Anzahl), Decimal.One, lSteckerBuchse.Stecker, p_DachID), True)
                addArtikelZuStueckliste(p_bill, StuecklistenNameKombinationen, p_DachID, p_FeldID, New BillOfMaterialsItem(-1, New Decimal(p_Kombination.m_listVerschaltungenWieOft(lVerschaltungsIndex) * lSteckerBuchse.Anzahl), Decimal.One, lSteckerBuchse.Buchse, p_DachID), True)
            Next

            ' Zusätzliche Stecker und Buchsen
            If p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Verkabelung.SteckerBuchsen.InArray.GetLength(0) > 0 Then
                ' The extra plugs and sockets use the types of the first pair. Their count is the
                ' per-circuit share from the top of the method and is not scaled by the
                ' multiplicity.
                addArtikelZuStueckliste(p_bill, StuecklistenNameKombinationen, p_DachID, p_FeldID, New BillOfMaterialsItem(-1, New Decimal(p_AnzahlZusaetzlicherStecker), Decimal.One, p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Verkabelung.SteckerBuchsen.InArray()(0).Stecker, p_DachID), True)
                addArtikelZuStueckliste(p_bill, StuecklistenNameKombinationen, p_DachID, p_FeldID, New BillOfMaterialsItem(-1, New Decimal(p_AnzahlZusaetzlicherStecker), Decimal.One, p_Kombination.getVerschaltungen(False)(lVerschaltungsIndex).Verkabelung.SteckerBuchsen.InArray()(0).Buchse, p_DachID), True)
            End If
        Next

        ' The caller's bill is returned after being filled in place. The scratch bill is used only
        ' for the cables.
        Return p_bill
    End Function
#End Region

#End Region
End Class
