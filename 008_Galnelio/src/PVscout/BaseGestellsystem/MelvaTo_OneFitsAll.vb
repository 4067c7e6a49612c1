' Describes a PV mounting frame that the roof planning code asks for its mounting properties,
' stores and restores as XML, and uses to build a bill of materials. erzeugeIGestellsystem picks
' and builds an inner IGestellsystem object from the frame type and copies the module spacings
' into the m_Abstand… fields. The getAbstandPVModule… methods read spacings from that inner object
' when one exists, and from those fields otherwise. berechneStueckliste looks up the roof drawing
' by ID and adds rail, plate, clamp, hook or support items to the passed bill, depending on roof
' type and construction. WriteXml and ReadXml persist the same settings, and ReadXml rebuilds the
' inner object from its stored type name before reapplying the spacings it has already read.
Imports Galnelio.Interface.Gestellsystem


Namespace PVscout.BaseGestellsystem
''' <summary>
''' Frame whose tilt and layer answers come from Anstellwinkel_grad and AnzahlSchienenLagen held by
''' the base class; many other property members return fixed values.
''' </summary>
Public Class MelvaTo_OneFitsAll
    Inherits Global.PVscout.Dachzeichnung.BaseGestellsystem

#Region "Auslegung Berechnen"


    ''' <summary>
    ''' Prüft ob das Element, auf welchen die Befestigungsart aufgesetzt wird
    ''' aus der Dacheindeckung besteht und evtl die Montagevarianten Hochkant
    '''  oder Quer aus geometrischen Gründen entfällt
    ''' </summary>
    Public Overrides Function istBefestiungAufDachEindeckung() As Boolean
        ' Fixed False, so callers never rule out upright or landscape mounting on the grounds of
        ' this check.
        Return False
    End Function


    ''' <summary>
    ''' Builds the inner frame object for p_Art and stores it in m_IGestellsystem, replacing any
    ''' earlier one. Nothing or EinlagigesKlemmsystem yields an EinlagigMelvaTo, and
    ''' AufstaenderungWinkel yields an AufstaenderungMelvaTo that also gets the sun, tilt and roof
    ''' angles. The 22 mm spacing defaults matter only on the single-layer path.
    ''' </summary>
    Public Sub erzeugeIGestellsystem(ByVal p_Art As Galnelio.Typ.Gestellsystem, ByVal p_modul As Galnelio.Artikel.PVModul, ByVal p_Sonneneinfallswinkel As Double, ByVal p_Aufstaenderungswinkel As Double, ByVal p_Dachneigung As Double, Optional ByVal p_HorizontalerAbstand_mm As Double = 22, Optional ByVal p_VertikalerAbstand_mm As Double = 22, Optional ByVal p_Endklemmabstand_mm As Double = 22)
        Dim gestell As IGestellsystem = Nothing

        ' Nothing is tested first, and OrElse short-circuits, so the equality comparison never
        ' runs against Nothing.
        If p_Art Is Nothing OrElse p_Art = Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem Then
            Dim modul As Galnelio.Artikel.PVModul
            modul = p_modul
            gestell = New Global.PVscout.Gestellsystem.EinlagigMelvaTo(modul)

            ' Spacings are pushed into the inner object and mirrored into the fields only when it
            ' derives from BasisGestellsystem. The fields later act as the fallback in
            ' getAbstandPVModule… and are what WriteXml stores.
            If TypeOf gestell Is Global.PVscout.Gestellsystem.BasisGestellsystem Then
                ' setzeModulAbstaend_mm takes the vertical spacing before the horizontal one,
                ' which is the reverse of this method's parameter order.
                TryCast(gestell, Global.PVscout.Gestellsystem.BasisGestellsystem).setzeModulAbstaend_mm(CDec(p_VertikalerAbstand_mm), CDec(p_HorizontalerAbstand_mm), CDec(p_Endklemmabstand_mm))
                m_AbstandPVModuleHorizontal_mm = CSng(p_HorizontalerAbstand_mm)
                m_AbstandPVModuleVertikal_mm = CSng(p_VertikalerAbstand_mm)
                m_Endklemmabstand_mm = CSng(p_Endklemmabstand_mm)
            End If
        ElseIf p_Art = Galnelio.Typ.Gestellsystem.AufstaenderungWinkel Then
            Dim modul As Galnelio.Artikel.PVModul
            modul = p_modul
            ' On the tilted path the three spacing fields keep whatever values they had before,
            ' because only the single-layer branch writes them.
            gestell = New Global.PVscout.Gestellsystem.AufstaenderungMelvaTo(modul, p_Sonneneinfallswinkel, p_Aufstaenderungswinkel, p_Dachneigung)
        Else
            ' Thrown before the assignment below, so an unsupported type leaves the previous inner
            ' object in place.
            Throw New NotImplementedException
        End If

        m_IGestellsystem = gestell

    End Sub


    ''' <summary>
    ''' funktion prüft ob ein Ueberarbeitung der Zuweisung der Dachhaken 
    ''' nötig ist und führt diese gegebenenfalls durch
    ''' führt nur bei der Klasse MelvaTo_ZweiFitsAll effektive Funktionen aus
    ''' </summary>
    Public Overrides Sub vereinheitlicheDachhackenVerteilung(ByVal p_roofElement As Galnelio.Dachzeichnung.RoofElemente)


    End Sub

    ''' <summary>
    ''' Berechnet die Stückliste der im Gestellsystem
    ''' verwendeten  Artikel
    ''' </summary>
    Public Overrides Function berechneStueckliste(ByRef r_DachDaten As System.Collections.Generic.IList(Of Galnelio.Dachzeichnung.Data.Dachzeichnung), ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials

        ' Without drawings the bill comes back unchanged and nothing is added.
        If r_DachDaten Is Nothing Then
            Return r_bill
        End If

        Dim aktuelleDachzeichnung As Global.PVscout.Dachzeichnung.DatenDachzeichnung = Nothing
        ' Only the first drawing whose ID matches is used. The cast goes through Object to the
        ' project's DatenDachzeichnung type and throws if the matching drawing is of another type.
        For Each dz As Galnelio.Dachzeichnung.Data.Dachzeichnung In r_DachDaten
            If dz.ID = p_DachID Then
                aktuelleDachzeichnung = CType(CObj(dz), Global.PVscout.Dachzeichnung.DatenDachzeichnung)
                Exit For
            End If
        Next

        ' No drawing with ID p_DachID means the bill is returned untouched.
        If aktuelleDachzeichnung Is Nothing Then
            Return r_bill
        End If

        ' Only single-layer frames are handled; any other AnzahlSchienenLagen value reaches the
        ' NotImplementedException at the end.
        If Me.AnzahlSchienenLagen = 1 Then

            ' On a flat roof, the module field with ID p_FeldID gets rails, plates and clamps from
            ' berechneStuecklisteStuetzen. If no field matches, nothing is added for it, but the
            ' support item below can still be added.
            If Galnelio.Typ.Dachart.Equals(Galnelio.Typ.Dachart.FLACHDACH, aktuelleDachzeichnung.Dachart) Then

                For Each feld As Galnelio.Dachzeichnung.Data.Modulfield In aktuelleDachzeichnung.ListeModulfelder
                    If feld.ID = p_FeldID Then
                        r_bill = berechneStuecklisteStuetzen(feld, r_bill)
                        Exit For
                    End If
                Next

                If aktuelleDachzeichnung.BedarfsListe IsNot Nothing Then
                    Dim anzahlDachhaken As Integer
                    ' The support count comes from the drawing's demand list, even though the
                    ' variable is named for hooks. It becomes the item quantity, with
                    ' anzahlStuetzen = 1 as the factor.
                    anzahlDachhaken = aktuelleDachzeichnung.BedarfsListe.AnzahlAufstaenderungsStuetzen_St
                    Dim anzahlStuetzen As Integer
                    anzahlStuetzen = 1

                    Dim p_Stuetze As Galnelio.Artikel.Artikel
                    p_Stuetze = CType(getStuetzenAusDB(Galnelio.Typ.Artikeltyp.Stuetze), Galnelio.Artikel.Artikel)

                    ' Added only when BedarfsListe exists, so a flat roof without a demand list
                    ' gets no support item.
                    r_bill.addItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, anzahlDachhaken, anzahlStuetzen, p_Stuetze, aktuelleDachzeichnung.ID))
                End If

            ElseIf p_FeldID > 0 Then
                ' On pitched roofs a positive p_FeldID adds nothing. The rail-based tally below
                ' runs only when p_FeldID is zero or less and covers every rail of the drawing.
                Return r_bill

            Else
                Dim anzMittelKlemmen As Integer = 0
                Dim anzMontageplatten As Integer = 0
                Dim schienenLaengen As New System.Collections.Generic.SortedList(Of Double, Integer)
                ' The hook count is fetched once for the whole drawing, with -1 as the argument.
                Dim anzahlHaken As Integer = aktuelleDachzeichnung.GetAnzahlHaken(-1)

                ' Each rail adds its length in metres to schienenLaengen, two mounting plates, and
                ' one middle clamp fewer than the module bays it spans. A Sparrendach uses the
                ' rail's Width and a Pfettendach its Height; rails on any other construction add
                ' nothing.
                For Each schiene As Galnelio.Dachzeichnung.Data.Rail In aktuelleDachzeichnung.ListeSchienen
                    Dim abmessungen As System.Drawing.SizeF

                    If Galnelio.Typ.Base.Equals(Galnelio.Typ.Dachkonstruktion.SPARRENDACH, aktuelleDachzeichnung.DachKonstruktion) Then
                        ' Lengths are keyed in metres so that equal rails share one entry with a
                        ' count. For example, three rails of 4200 mm give the entry 4.2 → 3.
                        If schienenLaengen.ContainsKey(schiene.getAbmessungen_mm().Width * 0.001) Then
                            Dim anzVorhanden As Integer = schienenLaengen(schiene.getAbmessungen_mm().Width * 0.001)
                            schienenLaengen(schiene.getAbmessungen_mm().Width * 0.001) = anzVorhanden + 1
                        Else
                            schienenLaengen.Add(schiene.getAbmessungen_mm().Width * 0.001, 1)
                        End If

                        'Montageplatten an beiden Schienenenden
                        anzMontageplatten = anzMontageplatten + 2

                        abmessungen = schiene.getAbmessungen_mm()
                        ' Bays are the rail length divided by module width plus 20 mm, and CInt
                        ' rounds to the nearest integer. For example, a 4200 mm rail with 1000 mm
                        ' modules gives 4200 / 1020 ≈ 4.12, so 4 bays and 3 middle clamps.
                        Dim anzFelder As Integer = CInt(abmessungen.Width / CSng(aktuelleDachzeichnung.PVModul.Breite_mm + 20))
                        anzMittelKlemmen = anzMittelKlemmen + (anzFelder - 1)

                    ElseIf Galnelio.Typ.Base.Equals(Galnelio.Typ.Dachkonstruktion.PFETTENDACH, aktuelleDachzeichnung.DachKonstruktion) Then
                        ' Same length bookkeeping as above, but keyed by the rail's Height.
                        If schienenLaengen.ContainsKey(schiene.getAbmessungen_mm().Height * 0.001) Then
                            Dim anzVorhanden As Integer = schienenLaengen(schiene.getAbmessungen_mm().Height * 0.001)
                            schienenLaengen(schiene.getAbmessungen_mm().Height * 0.001) = anzVorhanden + 1
                        Else
                            schienenLaengen.Add(schiene.getAbmessungen_mm().Height * 0.001, 1)
                        End If

                        'Montageplatten an beiden Schienenenden
                        anzMontageplatten = anzMontageplatten + 2

                        abmessungen = schiene.getAbmessungen_mm()
                        ' Same bay count as on the Sparrendach, measured along the Height but
                        ' still divided by the module's Breite_mm plus 20 mm.
                        Dim anzFelder As Integer = CInt(abmessungen.Height / CSng(aktuelleDachzeichnung.PVModul.Breite_mm + 20))
                        anzMittelKlemmen = anzMittelKlemmen + (anzFelder - 1)
                    End If
                Next

                Dim p_anz As Decimal = 0
                Dim p_faktor As Decimal = 0
                Dim p_Artikel As Galnelio.Artikel.Artikel = Nothing
                Dim summeSchienenlaenge_m As Decimal = 0

                For Each laenge As System.Collections.Generic.KeyValuePair(Of Double, Integer) In schienenLaengen
                    ' Each length times its count is rounded to three decimals before summing. For
                    ' example, entries 4.2 → 3 and 2.1 → 2 give 12.6 + 4.2 = 16.8 m.
                    summeSchienenlaenge_m = CDec(summeSchienenlaenge_m + Math.Round(laenge.Key * laenge.Value, 3))
                Next

                ' Schienen
                If summeSchienenlaenge_m > 0 Then
                    ' All rails go in as a single item with quantity 1 and the total metres as
                    ' factor, not as one item per length.
                    p_anz = 1
                    p_Artikel = CType(getSchieneDatabase(Galnelio.Typ.Artikeltyp.AluSchieneLang), Galnelio.Artikel.Artikel)
                    p_faktor = Math.Round(summeSchienenlaenge_m, 3)
                    r_bill.addItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, p_anz, p_faktor, p_Artikel, aktuelleDachzeichnung.ID))
                End If

                'Rafter fixing bridge DB: Montageplatte
                If anzMontageplatten > 0 Then
                    ' Two plates per rail, so ten rails give 20 plates; the item is skipped when
                    ' no rail was counted.
                    p_anz = anzMontageplatten
                    p_faktor = 1
                    p_Artikel = CType(getKlemmenAusDB(Galnelio.Typ.Artikeltyp.KlemmeMontageplatte), Galnelio.Artikel.Artikel)
                    r_bill.addItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, p_anz, p_faktor, p_Artikel, aktuelleDachzeichnung.ID))
                End If

                'Clamps DB: Klammer
                If anzMittelKlemmen > 0 Then
                    ' Middle clamps summed over all rails; the item is added only for a positive
                    ' total.
                    p_anz = anzMittelKlemmen
                    p_faktor = 1
                    p_Artikel = CType(getKlemmenAusDB(Galnelio.Typ.Artikeltyp.KlemmeMittel), Galnelio.Artikel.Artikel)
                    r_bill.addItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, p_anz, p_faktor, p_Artikel, aktuelleDachzeichnung.ID))
                End If

                'Dachhaken
                If anzahlHaken > 0 Then
                    ' Hook count from GetAnzahlHaken; no hook item is added when it is zero or
                    ' negative.
                    p_anz = anzahlHaken
                    p_faktor = 1
                    p_Artikel = CType(getHakenAusDB(Galnelio.Typ.Artikeltyp.HakenSchraubeHolzbalken), Galnelio.Artikel.Artikel)
                    r_bill.addItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, p_anz, p_faktor, p_Artikel, aktuelleDachzeichnung.ID))
                End If
            End If
        Else
            ' Reached for every frame that is not single-layer, whatever the roof type.
            Throw New NotImplementedException
        End If

        ' The same bill object that was passed in is returned, with the new items added.
        Return r_bill
    End Function

    ''' <summary>
    ''' Berechnet die Stückliste der im Gestellsystem
    ''' verwendeten Artikel (Schienen/Stützen/Querverbinder!)
    ''' </summary>
    Public Overrides Function berechneStueckliste(ByRef r_DachDaten As System.Collections.Hashtable, ByVal p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials

        ' This overload adds nothing and returns Nothing rather than r_bill.
        Return Nothing


    End Function

    ''' <summary>
    ''' Berechnet die Stückliste der im Gestellsystem
    ''' verwendeten Artikel (Schienen/Stützen/Querverbinder!)
    ''' </summary>
    Public Overrides Function berechneStueckliste(ByRef r_DachDaten As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials

        ' Like the Hashtable overload, this one adds nothing and returns Nothing.
        Return Nothing


    End Function

    ''' <summary>
    ''' Per-field bill for a single-layer Sparrendach: two rails per module row, each as long as the
    ''' field width, four plates per row, two middle clamps per pair of side-by-side modules in each
    ''' row, and the given hook count. For example, 3 rows of 5 modules give 6 rails × Breite_m, 12
    ''' plates and (5−1)×2×3 = 24 clamps.
    ''' </summary>
    Private Function berechneStuecklisteSparrendachEinlagig(ByVal p_PVModulfeldInformation As Galnelio.Dachzeichnung.Data.Modulfield, ByVal p_AnzahlDachhaken As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials, dach_id As Integer) As Galnelio.Stueckliste.BillOfMaterials
        Dim p_anz As Decimal = 0
        Dim p_faktor As Decimal = 0
        Dim p_Artikel As Galnelio.Artikel.Artikel = Nothing

        ' Schienen
        p_anz = p_PVModulfeldInformation.PVModuleUebereinander * 2
        ' p_anz holds the rail count and p_faktor the length of each rail in metres.
        p_Artikel = CType(getSchieneDatabase(Galnelio.Typ.Artikeltyp.AluSchieneLang), Galnelio.Artikel.Artikel)
        p_faktor = CDec(p_PVModulfeldInformation.Breite_m)
        r_bill.addItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, p_anz, p_faktor, p_Artikel, dach_id))

        'Verschraubungen für die Querklammern an der Schiene
        p_anz = 4 * p_PVModulfeldInformation.PVModuleUebereinander
        p_faktor = 1
        p_Artikel = CType(getKlemmenAusDB(Galnelio.Typ.Artikeltyp.KlemmeMontageplatte), Galnelio.Artikel.Artikel)
        r_bill.addItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, p_anz, p_faktor, p_Artikel, dach_id))

        'Klemmen zwischen den Modulen
        p_anz = (p_PVModulfeldInformation.PVModuleNebeneinander - 1) * 2 * p_PVModulfeldInformation.PVModuleUebereinander
        p_faktor = 1
        p_Artikel = CType(getKlemmenAusDB(Galnelio.Typ.Artikeltyp.KlemmeMittel), Galnelio.Artikel.Artikel)
        r_bill.addItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, p_anz, p_faktor, p_Artikel, dach_id))

        'Dachhaken
        p_anz = p_AnzahlDachhaken
        p_faktor = 1
        p_Artikel = CType(getHakenAusDB(Galnelio.Typ.Artikeltyp.HakenSchraubeHolzbalken), Galnelio.Artikel.Artikel)
        r_bill.addItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, p_anz, p_faktor, p_Artikel, dach_id))

        Return r_bill
    End Function

    ''' <summary>
    ''' Same scheme as the Sparrendach helper turned by 90°: rails run along the field depth
    ''' Tiefe_m, plates come four per module column, and clamps sit between modules stacked above
    ''' each other. For example, 3 rows of 5 modules give 6 rails × Tiefe_m, 20 plates and (3−1)×2×5
    ''' = 20 clamps.
    ''' </summary>
    Private Function berechneStuecklistePfettendachEinlagig(ByVal p_PVModulfeldInformation As Galnelio.Dachzeichnung.Data.Modulfield, ByVal p_AnzahlDachhaken As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials, dach_id As Integer) As Galnelio.Stueckliste.BillOfMaterials
        Dim p_anz As Decimal = 0
        Dim p_faktor As Decimal = 0
        Dim p_Artikel As Galnelio.Artikel.Artikel = Nothing

        ' Schienen
        p_anz = p_PVModulfeldInformation.PVModuleUebereinander * 2
        p_Artikel = CType(getSchieneDatabase(Galnelio.Typ.Artikeltyp.AluSchieneLang), Galnelio.Artikel.Artikel)
        p_faktor = CDec(p_PVModulfeldInformation.Tiefe_m)
        r_bill.addItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, p_anz, p_faktor, p_Artikel, dach_id))

        'Querklammer verschraubungen
        p_anz = 4 * p_PVModulfeldInformation.PVModuleNebeneinander
        p_faktor = 1
        p_Artikel = CType(getKlemmenAusDB(Galnelio.Typ.Artikeltyp.KlemmeMontageplatte), Galnelio.Artikel.Artikel)
        r_bill.addItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, p_anz, p_faktor, p_Artikel, dach_id))

        'Klemmen zwischen den Modulen
        p_anz = (p_PVModulfeldInformation.PVModuleUebereinander - 1) * 2 * p_PVModulfeldInformation.PVModuleNebeneinander
        p_faktor = 1
        p_Artikel = CType(getKlemmenAusDB(Galnelio.Typ.Artikeltyp.KlemmeMittel), Galnelio.Artikel.Artikel)
        r_bill.addItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, p_anz, p_faktor, p_Artikel, dach_id))

        'Dachhaken
        p_anz = p_AnzahlDachhaken
        ' p_faktor is not reset here; it carries over as 1 from the clamp item.
        p_Artikel = CType(getHakenAusDB(Galnelio.Typ.Artikeltyp.HakenSchraubeHolzbalken), Galnelio.Artikel.Artikel)
        r_bill.addItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, p_anz, p_faktor, p_Artikel, dach_id))

        Return r_bill
    End Function

    ''' <summary>
    ''' berechnet die Stückliste der Stuetzen
    ''' Dabei sind die Modulfeldinformationen f. Richtig zu wählen!
    ''' </summary>
    Private Function berechneStuecklisteStuetzen(ByVal p_PVModulfeldInformation As Galnelio.Dachzeichnung.Data.Modulfield, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
        Dim p_anz As Decimal = 0
        Dim p_faktor As Decimal = 0
        Dim p_Artikel As Galnelio.Artikel.Artikel = Nothing

        Dim f_winkel As Integer
        ' The value passed as the item's last argument is the field's DachID converted with CInt,
        ' where the other helpers pass the roof ID.
        f_winkel = CInt(p_PVModulfeldInformation.DachID)

        ' Schienen
        p_anz = p_PVModulfeldInformation.PVModuleUebereinander * 2
        p_Artikel = CType(getSchieneDatabase(Galnelio.Typ.Artikeltyp.AluSchieneLang), Galnelio.Artikel.Artikel)
        p_faktor = CDec(p_PVModulfeldInformation.Breite_m)
        r_bill.addItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, p_anz, p_faktor, p_Artikel, f_winkel))

        'Montageplatten
        p_anz = 4 * p_PVModulfeldInformation.PVModuleUebereinander
        p_faktor = 1
        p_Artikel = CType(getKlemmenAusDB(Galnelio.Typ.Artikeltyp.KlemmeMontageplatte), Galnelio.Artikel.Artikel)
        r_bill.addItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, p_anz, p_faktor, p_Artikel, f_winkel))

        'Klemmen zwischen den Modulen
        p_anz = (p_PVModulfeldInformation.PVModuleNebeneinander - 1) * 2 * p_PVModulfeldInformation.PVModuleUebereinander
        p_faktor = 1
        p_Artikel = CType(getKlemmenAusDB(Galnelio.Typ.Artikeltyp.KlemmeMittel), Galnelio.Artikel.Artikel)
        r_bill.addItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, p_anz, p_faktor, p_Artikel, f_winkel))

        Return r_bill
    End Function
#End Region

#Region "Eigenschaften Gestellsystem"

    Public Overrides Function istAufstaenderung() As Boolean
        ' Any positive Anstellwinkel_grad marks a tilted frame; zero or a negative angle counts as
        ' flat-mounted.
        If Me.Anstellwinkel_grad > 0 Then
            Return True
        End If
        Return False
    End Function

    Public Overrides Function istEinlagig() As Boolean
        ' One rail layer means single-layer; berechneStueckliste accepts only this case.
        If Me.AnzahlSchienenLagen = 1 Then
            Return True
        End If
        Return False
    End Function

    Public Overrides Function istEinlege() As Boolean
        ' Fixed False regardless of settings.
        Return False
    End Function

    Public Overrides Function istIndach() As Boolean
        ' Fixed False regardless of settings.
        Return False
    End Function

    Public Overrides Function istZweilagig() As Boolean
        ' Only exactly two layers count; any other count makes both istEinlagig and istZweilagig
        ' False.
        If Me.AnzahlSchienenLagen = 2 Then
            Return True
        End If
        Return False
    End Function

    Public Overrides Function istHochkantMontageZulaessig() As Boolean
        ' Upright mounting is allowed in every configuration.
        Return True
    End Function

    Public Overrides Function istQuerMontageZulaessig() As Boolean
        ' Landscape mounting is refused exactly when the frame is tilted, so the tilt angle
        ' decides both answers.
        If Me.istAufstaenderung() Then
            Return False
        End If
        Return True
    End Function

    Public Overrides Function getIllu() As System.Drawing.Bitmap
        ' No illustration is supplied; callers receive Nothing.
        Return Nothing
    End Function

    Public Overrides Function getMaxDachNeigung_Grad() As Integer
        ' Together with the minimum below, the accepted roof pitch range is 10 to 90 degrees.
        Return 90
    End Function

    Public Overrides Function getMinDachNeigung_Grad(Optional ByVal p_schwelle As Integer = 0) As Integer
        ' p_schwelle has no effect; the minimum is always 10 degrees.
        Return 10
    End Function

    Public Overrides Function getErrorTextKeyNeigung() As String
        ' No error text key is given for pitch violations; callers get an empty string.
        Return String.Empty
    End Function

    Public Overrides Function istDachkonstruktionFuerStatikWichtig() As Boolean
        ' Fixed True, so the roof construction type is reported as relevant for the structural
        ' checks.
        Return True
    End Function

    Public Overrides Function getMaximalzuUberspringendeSparrenOderPfetten(ByVal p_gesamtRafter As Integer, ByVal p_SchrittWeiteDurchSpannweite As Integer, ByVal p_index As Integer, ByVal p_anzHakenProRafter As Integer, ByVal p_anzRest As Integer, ByVal p_zuvielRafter As Integer, ByVal p_restNoetigeRafter As Integer) As Integer
        ' Returns 0 whatever rafter counts are passed in.
        Return 0
    End Function

    ''' <summary>
    ''' Performs no structural calculation and sets nothing.
    ''' </summary>
    Public Overrides Sub berechneUndSetzeStatik()
    End Sub

    Public Overrides Function getAbstandPVModuleVertikal_mm(ByVal p_istHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Single
        ' The inner object reports metres, converted here to mm; for example, 0.022 m becomes 22
        ' mm. Without an inner object the field set by erzeugeIGestellsystem or ReadXml is used.
        ' p_PVModul is not read.
        If Me.IGestellsystem IsNot Nothing Then
            Return CSng(Me.IGestellsystem.VertikalAbstand_m(p_istHochkant) * 1000)
        End If
        Return m_AbstandPVModuleVertikal_mm
    End Function

    Public Overrides Function getAbstandPVModuleHorizontal_mm(ByVal p_istHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Single
        ' Same conversion and fallback as the vertical spacing, using HorizontalAbstand_m and
        ' m_AbstandPVModuleHorizontal_mm.
        If Me.IGestellsystem IsNot Nothing Then
            Return CSng(Me.IGestellsystem.HorizontalAbstand_m(p_istHochkant) * 1000)
        End If
        Return m_AbstandPVModuleHorizontal_mm
    End Function

#End Region

    Public Overrides ReadOnly Property GestellsystemName() As String
        Get
            ' Fixed display name. WriteXml stores it, but ReadXml skips it on load.
            Return "Aufständerung Winkel SchiZi"
        End Get
    End Property


    ''' <summary>
    ''' gibt den Typ der Benutzeroberfläche des Gestellsystems an
    ''' </summary>
    Public Overrides ReadOnly Property TypeGestellsystemGUI() As System.Type
        Get
            ' The settings UI type is UserGestellsystemDummy.
            Return GetType(UserGestellsystemDummy)
        End Get
    End Property


#Region " IXmlSerializable "


    ''' <summary>
    ''' Schreibt die Einstellungen des Gestellsystems als XML.
    ''' </summary>
    ''' <param name="p_writer">Die zum Schreiben zu verwendende VB.XMLWriter-instanz, welche das Objekt im XML-Format serialisiert.</param>
    Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
        Dim p_typeGestell As Type

        ' Values are written as flat child elements of the caller's current element, with numbers
        ' formatted through XmlConvert so the text does not depend on the current culture.
        p_writer.WriteElementString("AbstandPVModuleHorizontal_mm", System.Xml.XmlConvert.ToString(Me.m_AbstandPVModuleHorizontal_mm))
        p_writer.WriteElementString("AbstandPVModuleVertikal_mm", System.Xml.XmlConvert.ToString(Me.m_AbstandPVModuleVertikal_mm))
        p_writer.WriteElementString("Endklemmabstand_mm", System.Xml.XmlConvert.ToString(Me.m_Endklemmabstand_mm))
        p_writer.WriteElementString("Anstellwinkel_grad", System.Xml.XmlConvert.ToString(Me.Anstellwinkel_grad))
        p_writer.WriteElementString("AnzahlSchienenLagen", System.Xml.XmlConvert.ToString(Me.AnzahlSchienenLagen))
        ' Manufacturer and name are written for reference only; ReadXml reads and discards both.
        p_writer.WriteElementString("GestellsystemHersteller", Me.GestellsystemHersteller)
        p_writer.WriteElementString("GestellsystemName", Me.GestellsystemName())
        p_writer.WriteElementString("StuetzenAbstand_m", System.Xml.XmlConvert.ToString(Me.StuetzenAbstand_m))
        p_writer.WriteElementString("StuetzenBreite_m", System.Xml.XmlConvert.ToString(Me.StuetzenBreite_m))
        p_writer.WriteElementString("SonnenEinfallwinkel_grad", System.Xml.XmlConvert.ToString(Me.SonnenEinfallwinkel_grad))

        ' TypeIGestellsystem must stay after the spacing elements. ReadXml uses the spacings
        ' already read when it restores an EinlagigMelvaTo.
        If Me.m_IGestellsystem IsNot Nothing Then
            ' The inner object gets its own wrapper element carrying its assembly-qualified type
            ' name, which ReadXml resolves with Type.GetType. The CType below throws if that
            ' object does not implement IXmlSerializable.
            p_writer.WriteStartElement("TypeIGestellsystem")
            p_typeGestell = Me.m_IGestellsystem.GetType()
            p_writer.WriteAttributeString("TypeIGestellsystem", p_typeGestell.AssemblyQualifiedName)
            CType(Me.m_IGestellsystem, System.Xml.Serialization.IXmlSerializable).WriteXml(p_writer)
            p_writer.WriteEndElement()
        End If
    End Sub

    ''' <summary>
    ''' Reads the element written by WriteXml, matching children by name so their order matters only
    ''' for TypeIGestellsystem. Any exception is caught and printed to the console, so fields
    ''' already read stay set and the caller receives no error.
    ''' </summary>
    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        Dim p_startElement As String
        Dim p_typeGestell As Type
        Dim sType As String
        Dim p_name As String
        Try
            ' An empty element carries no settings; it is consumed so the reader moves past it.
            If p_reader.IsEmptyElement() Then
                p_reader.ReadElementString()
                Exit Sub
            End If

            ' The wrapper's name is remembered so the loop can stop at its matching end tag.
            p_startElement = p_reader.LocalName
            p_reader.ReadStartElement(p_startElement)

            While Not (p_reader.LocalName = p_startElement And p_reader.NodeType = System.Xml.XmlNodeType.EndElement)

                ' Only element nodes are dispatched by name. Other nodes, such as whitespace, are
                ' stepped over with Read.
                If p_reader.NodeType = System.Xml.XmlNodeType.Element Then
                    p_name = p_reader.LocalName

                    Select Case p_name
                        Case "AbstandPVModuleHorizontal_mm"
                            Me.m_AbstandPVModuleHorizontal_mm = Galnelio.Helper.XML.XMLStringToSingle(p_reader.ReadElementString(), 0)
                        Case "AbstandPVModuleVertikal_mm"
                            Me.m_AbstandPVModuleVertikal_mm = Galnelio.Helper.XML.XMLStringToSingle(p_reader.ReadElementString(), 0)
                        Case "Endklemmabstand_mm"
                            Me.m_Endklemmabstand_mm = Galnelio.Helper.XML.XMLStringToSingle(p_reader.ReadElementString(), 2)
                        Case "Anstellwinkel_grad"
                            ' Tilt angle and layer count go straight into the base fields read by
                            ' istAufstaenderung, istEinlagig and berechneStueckliste.
                            Me.m_Anstellwinkel_grad = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 0)
                        Case "AnzahlSchienenLagen"
                            Me.m_AnzahlSchienenLagen = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 0)
                        Case "GestellsystemHersteller"
                            ' Read and discarded; the manufacturer is not restored from XML.
                            p_reader.ReadElementString()
                        Case "GestellsystemName"
                            ' Discarded, because the name is a fixed property of this class.
                            p_reader.ReadElementString()
                        Case "StuetzenAbstand_m"
                            Me.m_StuetzenAbstand_m = Galnelio.Helper.XML.XMLStringToSingle(p_reader.ReadElementString(), 0)
                        Case "StuetzenBreite_m"
                            Me.m_StuetzenBreite_m = Galnelio.Helper.XML.XMLStringToSingle(p_reader.ReadElementString(), 0)
                        Case "SonnenEinfallwinkel_grad"
                            ' Parsed as Single and then rounded to an integer by CInt.
                            Me.m_SonnenEinfallwinkel_grad = CInt(Galnelio.Helper.XML.XMLStringToSingle(p_reader.ReadElementString(), 0))
                        Case "TypeIGestellsystem"
                            ' The type attribute is read while the reader is still on the start
                            ' tag, before the element is consumed.
                            sType = p_reader.GetAttribute("TypeIGestellsystem")
                            p_typeGestell = Type.GetType(sType)

                            'nur Gestellsysteme instanziieren
                            If p_typeGestell IsNot Nothing AndAlso Not GetType(IGestellsystem).IsAssignableFrom(p_typeGestell) Then
                                p_typeGestell = Nothing
                            End If

                            If p_typeGestell Is Nothing Then
                                ' Unknown types are skipped with ReadInnerXml, which also moves
                                ' the reader past the whole element.
                                p_reader.ReadInnerXml()
                            Else
                                ' Created through its public parameterless constructor via
                                ' reflection; a type without such a constructor throws, and the
                                ' whole read ends in the catch.
                                m_IGestellsystem = CType(p_typeGestell.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), IGestellsystem)
                                CType(m_IGestellsystem, System.Xml.Serialization.IXmlSerializable).ReadXml(p_reader)

                                If m_IGestellsystem IsNot Nothing Then
                                    If TypeOf m_IGestellsystem Is Global.PVscout.Gestellsystem.EinlagigMelvaTo Then
                                        ' The spacings read earlier are pushed into a restored
                                        ' EinlagigMelvaTo, vertical first, as
                                        ' erzeugeIGestellsystem does.
                                        TryCast(m_IGestellsystem, Global.PVscout.Gestellsystem.EinlagigMelvaTo).setzeModulAbstaend_mm(CDec(m_AbstandPVModuleVertikal_mm), CDec(m_AbstandPVModuleHorizontal_mm), CDec(m_Endklemmabstand_mm))
                                    End If
                                End If
                            End If
                        Case Else
                            ' Unknown elements are skipped: empty ones with Read, others with
                            ' ReadElementString, which expects text-only content.
                            If p_reader.IsEmptyElement() Then
                                p_reader.Read()
                            Else
                                p_reader.ReadElementString()
                            End If
                    End Select
                Else
                    ' End of input ends the method without reading the closing tag.
                    If Not p_reader.Read() Then
                        Exit Sub
                    End If
                End If
            End While

            ' Consumes the wrapper's end tag so the caller's reader continues after this element.
            p_reader.ReadEndElement()
        Catch ex As Exception
            ' Failures are only logged; nothing is rethrown, so the caller can receive a partly
            ' loaded frame.
            Console.WriteLine("Failed to load Dachzeichnung... " & ex.Message & " stack: " & ex.StackTrace)
        End Try
    End Sub

#End Region


End Class

End Namespace
