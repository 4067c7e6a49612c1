' Builds the rail layout and the parts counts for a PV module field on a support system. Generator
' units taken from the modules are linked to their left, right, upper and lower neighbours by
' comparing edges, then flood-filled into connected groups, and each group becomes its own field
' instance. Inside one field, units are gathered into rows keyed by top edge and columns keyed by
' left edge. Ground rails follow a support grid derived from a span looked up in a statics table,
' and mounting and cross rails are then laid per column. All rails collect in Schienen, which
' later feeds the roof elements and the bill of quantities.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.BedarfsListe
Namespace IXRATEC.Modulfeld
Public Class ReLightOstWestAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

    ''' <summary>
    ''' Backing store for Schienen, created lazily on first read so callers never see Nothing
    ''' through the property.
    ''' </summary>
    Private m_Schienen As List(Of Rail)

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Used by the grouping function to create one field per connected group of generator units.
    ''' </summary>
    Protected Sub New(ByVal p_Module As List(Of PVModul), ByVal p_Roofelemente As RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
        MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
    End Sub

    Public Property Schienen() As List(Of Rail)
        Get
            ' Lazy creation means Clear and AddRange on Schienen work even before any rail was
            ' set.
            If m_Schienen Is Nothing Then m_Schienen = New List(Of Rail)
            Return m_Schienen
        End Get
        Set(ByVal value As List(Of Rail))
            m_Schienen = value
        End Set
    End Property
    ''' <summary>
    ''' Builds a new filtered list on every read, so adding to the result does not change Schienen;
    ''' only rails of kind Grundschiene are kept.
    ''' </summary>
    Public ReadOnly Property GrundSchienen() As List(Of Rail)
        Get
            Dim res As New List(Of Rail)
            For Each s As Rail In Schienen
                If s.ArtDerSchiene = enumArtDerSchiene.Grundschiene Then
                    res.Add(s)
                End If
            Next
            Return res
        End Get
    End Property
    ''' <summary>
    ''' Distinct generator units of this field's modules, in the order their modules appear; several
    ''' modules can share one unit, and Contains removes the repeats.
    ''' </summary>
    Public ReadOnly Property PVGeneratorEinheiten() As List(Of IGeneratorEinheit)
        Get
            Dim res As New List(Of IGeneratorEinheit)
            For Each m As Controls.PVModul In PvModule
                If Not res.Contains(m.PvGeneratorEinheit) Then res.Add(m.PvGeneratorEinheit)
            Next
            Return res
        End Get
    End Property

    ''' <summary>
    ''' Fetches the rack system from the drawing data on each read; every geometric rule below, such
    ''' as rail width, spacing and wind and snow loads, comes from this object.
    ''' </summary>
    Public ReadOnly Property Gestellsystem() As PVscout.Gestellsystem.IXRATEC.ReLightOstWestAufstaenderung
        Get
            Return Me.DatenZeichnung.Gestellsystem
        End Get
    End Property

    ''' <summary>
    ''' Counts supports over all ground rails, so it only gives a meaningful value after
    ''' setzeGestellsystem has filled Schienen.
    ''' </summary>
    Private ReadOnly Property AnzahlStuetzen As Integer
        Get
            Dim stuetzen As Integer = 0
            Dim aufhaengerAbstand As Single = Gestellsystem.HorizontalAbstand_m(False) * 100

            For Each s As Rail In GrundSchienen
                ' Per rail, the count is floor((rail length in cm + spacing) / (unit width in cm +
                ' spacing)). Example: a 500 cm rail, 2 cm spacing and a 100 cm unit give floor(502
                ' / 102) = 4.
                Dim anzahlSpanne As Integer = Math.Floor((s.Laenge_m * 100 + aufhaengerAbstand) / (Gestellsystem.getEinheit(Me.RoofElemente, False).Width_cm + aufhaengerAbstand))
                stuetzen = stuetzen + anzahlSpanne
            Next

            Return stuetzen
        End Get
    End Property

    ''' <summary>
    ''' Column starts are units without an upper neighbour, so the neighbour links set by the shared
    ''' grouping function must be current. The SortedDictionary yields columns by ascending left
    ''' edge in mm, and columns sharing a left edge share one list.
    ''' </summary>
    Protected ReadOnly Property ZusammenhaengendePvGeneratorEinheitenVonLinks() As SortedDictionary(Of Double, List(Of PVscout.Gestellsystem.IXRATEC.GeneratorEinheitSpalte))
        Get
            Dim res As New SortedDictionary(Of Double, List(Of PVscout.Gestellsystem.IXRATEC.GeneratorEinheitSpalte))
            Dim obersteEinheiten As New List(Of PVscout.Gestellsystem.IXRATEC.GeneratorEinheitControl)
            For Each einheit As PVscout.Gestellsystem.IXRATEC.GeneratorEinheitControl In PVGeneratorEinheiten
                If Not einheit.hatOberenNachbar Then obersteEinheiten.Add(einheit)
            Next
            For Each einheit As PVscout.Gestellsystem.IXRATEC.GeneratorEinheitControl In obersteEinheiten
                Dim spalte As New PVscout.Gestellsystem.IXRATEC.GeneratorEinheitSpalte(einheit)
                If Not res.ContainsKey(spalte.X_Links_mm) Then res.Add(spalte.X_Links_mm, New List(Of PVscout.Gestellsystem.IXRATEC.GeneratorEinheitSpalte))
                res(spalte.X_Links_mm).Add(spalte)
            Next
            Return res
        End Get
    End Property

    ''' <summary>
    ''' Row starts are units without a left neighbour, keyed and sorted by the top edge in mm;
    ''' several rows at the same height share one list.
    ''' </summary>
    Protected ReadOnly Property ZusammenhaengendePvGeneratorEinheitenReihenVonOben() As SortedDictionary(Of Double, List(Of PVscout.Gestellsystem.IXRATEC.GeneratorEinheitReihe))
        Get
            Dim res As New SortedDictionary(Of Double, List(Of PVscout.Gestellsystem.IXRATEC.GeneratorEinheitReihe))
            Dim linkeEinheiten As New List(Of IGeneratorEinheit)
            For Each einheit As PVscout.Gestellsystem.IXRATEC.GeneratorEinheitControl In PVGeneratorEinheiten
                If Not einheit.hatLinkenNachbar Then linkeEinheiten.Add(einheit)
            Next
            For Each einheit As PVscout.Gestellsystem.IXRATEC.GeneratorEinheitControl In linkeEinheiten
                Dim reihe As New PVscout.Gestellsystem.IXRATEC.GeneratorEinheitReihe(einheit)
                If Not res.ContainsKey(reihe.Y_Oben_mm) Then res.Add(reihe.Y_Oben_mm, New List(Of PVscout.Gestellsystem.IXRATEC.GeneratorEinheitReihe))
                res(reihe.Y_Oben_mm).Add(reihe)
            Next
            Return res
        End Get
    End Property

    Protected Overloads Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()

    End Sub
    Protected Overloads Overrides Function getHakenProQmTheoretisch() As Double
        Return Nothing
    End Function
    Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Controls.PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)

    End Sub
    
    ''' <summary>
    ''' Rebuilds the layout from scratch: the old rails are dropped, ground rails are appended first
    ''' and mounting rails after them.
    ''' </summary>
    Public Overrides Sub setzeGestellsystem()
        Schienen.Clear()
        setzeBodenschienen()
        setzeModulschienen()
    End Sub
    ''' <summary>
    ''' Appends the given rails without clearing, so calling it twice duplicates them; only the rail
    ''' list is taken over.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As List(Of Controls.Rail), ByVal p_bfm As List(Of Controls.RafterPoint))
        Schienen.AddRange(p_schienen)
    End Sub
    ''' <summary>
    ''' Needs the rails from setzeGestellsystem, because the support count is derived from the
    ''' ground rails. Clamps come from the module count: 10 modules give 10 end clamps and 20 mid
    ''' clamps.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
        r_roofElemente.ListeSchienen.AddRange(Schienen)
        With r_bedarfsListe
            .AnzahlEndklemmen_St = Me.PvModule.Count
            .AnzahlMittelklemmen_St = Me.PvModule.Count * 2
            .AnzahlAufstaenderungsStuetzen_St = Me.AnzahlStuetzen
        End With
    End Sub
    '''<Summary>
    '''Erzeugte ModulFelder aus übergebenen Modulen
    '''</Summary>
    Public Overloads Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As System.Collections.Generic.ICollection(Of Controls.PVModul), ByVal p_HochkantAbstandHorizontal_mm As Double, ByVal p_HochkantAbstandVertikal_mm As Double, ByVal p_QuerAbstandHorizontal_mm As Double, ByVal p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As UserRoofComplete, ByVal p_EinrueckungMontageschieneProzent As Double) As System.Collections.Generic.ICollection(Of IModulFeld)

        ' Modules that are not set upright are gathered here.
        Dim listeModule As New Generic.List(Of PVModul)
        For Each modul As Controls.PVModul In p_ListeModule
            If Not modul.Hochkant Then
                listeModule.Add(modul)
            End If
        Next

        ' Each generator unit is taken once, in first-seen order, and the grouping below works on
        ' units rather than modules.
        Dim pvGeneratoreinheiten As New List(Of PVscout.Gestellsystem.IXRATEC.GeneratorEinheitControl)
        For Each modul As Controls.PVModul In p_ListeModule
            If Not pvGeneratoreinheiten.Contains(modul.PvGeneratorEinheit) Then pvGeneratoreinheiten.Add(modul.PvGeneratorEinheit)
        Next
        ' Only the landscape spacings go into the neighbour test.
        Dim felder As ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(pvGeneratoreinheiten, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
        Dim pvGenfelder As New List(Of IModulFeld)
        ' The shared overload returns Nothing when it gets no units, so this check turns that case
        ' into an empty list.
        If felder IsNot Nothing Then pvGenfelder.AddRange(felder)
        Return pvGenfelder
    End Function

    Protected Sub setzeBodenschienen()
        ' The field's maximum height is passed as the field height that sets the support grid, and
        ' the span comes from the statics table.
        setzeBodenschienen(Gestellsystem.SchienenbreiteEindimensional_m, Gestellsystem.VertikalAbstand_m(False), Me.RoofElemente, Me.Skalierungsfaktor, getSpannweite_m(), Me.Oben_m, Me.Unten_m, Me.MaximaleHoehe_m)
    End Sub
    Private Sub setzeBodenschienen(ByVal SchienenbreiteEindimensional_m As Single, ByVal VertikalAbstand_m As Single, ByVal RoofElemente As RoofElemente, ByVal skalierungsFaktor As Single, ByVal p_Spannweite_m As Double, ByVal p_YPosModulfeldOben_m As Double, ByVal p_YPosModulfeldUnten_m As Double, ByVal p_ModulfeldHoehe As Double)
        Dim reihenStrecken As New SortedDictionary(Of Double, List(Of Strecke))
        Dim mA As SizeF = Gestellsystem.ModulAbmessungEffektiv_m(Me.ModulausrichtungHochkant)
        Dim modulRaster_mm As Double = mA.Width / 5 * 1000
        ' Support line positions in metres, sorted top to bottom; the loop below relies on that
        ' order.
        Dim stuetzenLinien As List(Of Double) = getStuetzenRaster(p_Spannweite_m, p_YPosModulfeldOben_m, p_YPosModulfeldUnten_m, p_ModulfeldHoehe)
        'setze die Grundschienen
        For Each listeReihen As List(Of PVscout.Gestellsystem.IXRATEC.GeneratorEinheitReihe) In ZusammenhaengendePvGeneratorEinheitenReihenVonOben.Values
            For Each reihe As PvGeneratorEinheitReihe In listeReihen
                For Each stuetzenreihe As Double In stuetzenLinien
                    ' Coordinates are in mm, so the line position in metres is multiplied by 1000.
                    ' The row band is widened by 25 mm above and below, and a matching line gets a
                    ' segment reaching 100 mm past the row on each side.
                    If between(reihe.Y_Oben_mm - 25, reihe.Y_Unten_mm + 25, stuetzenreihe * 1000) Then
                        If reihenStrecken.ContainsKey(stuetzenreihe * 1000) Then
                            reihenStrecken(stuetzenreihe * 1000).Add(New Strecke(reihe.X_Links_mm - 100, reihe.X_Rechts_mm + 100))
                        Else
                            reihenStrecken.Add(stuetzenreihe * 1000, New List(Of Strecke))
                            reihenStrecken(stuetzenreihe * 1000).Add(New Strecke(reihe.X_Links_mm - 100, reihe.X_Rechts_mm + 100))
                        End If
                    End If
                    ' The lines are sorted ascending, so once a line lies below the row's bottom
                    ' edge, no later line can fall within it.
                    If stuetzenreihe * 1000 > reihe.Y_Unten_mm Then Exit For
                Next
            Next
        Next

        For Each listeSpalten As List(Of PVscout.Gestellsystem.IXRATEC.GeneratorEinheitSpalte) In ZusammenhaengendePvGeneratorEinheitenVonLinks.Values
            For Each spalte As PVscout.Gestellsystem.IXRATEC.GeneratorEinheitSpalte In listeSpalten
                ' A column whose top is more than 5 mm below the field top gets an extra ground
                ' rail along its own top edge, keyed at that edge.
                If Math.Abs(spalte.Y_Oben_mm - Me.Oben_m * 1000) > 5 Then
                    If reihenStrecken.ContainsKey(spalte.Y_Oben_mm) Then
                        reihenStrecken(spalte.Y_Oben_mm).Add(New Strecke(spalte.X_Links_mm - 100, spalte.X_Rechts_mm + 100))
                    Else
                        reihenStrecken.Add(spalte.Y_Oben_mm, New List(Of Strecke))
                        reihenStrecken(spalte.Y_Oben_mm).Add(New Strecke(spalte.X_Links_mm - 100, spalte.X_Rechts_mm + 100))
                    End If
                End If
                ' Likewise, a column that ends more than 5 mm above the field bottom gets a ground
                ' rail 100 mm above its bottom edge.
                If Math.Abs(spalte.Y_Unten_mm - Me.Unten_m * 1000) > 5 Then
                    If reihenStrecken.ContainsKey(spalte.Y_Unten_mm - 100) Then
                        reihenStrecken(spalte.Y_Unten_mm - 100).Add(New Strecke(spalte.X_Links_mm - 100, spalte.X_Rechts_mm + 100))
                    Else
                        reihenStrecken.Add(spalte.Y_Unten_mm - 100, New List(Of Strecke))
                        reihenStrecken(spalte.Y_Unten_mm - 100).Add(New Strecke(spalte.X_Links_mm - 100, spalte.X_Rechts_mm + 100))
                    End If
                End If
            Next
        Next

        ' Each key is one horizontal rail line in mm. Its segments go through
        ' Strecke.bildeStrecken, and every segment returned becomes one rail, placed in cm (mm /
        ' 10) and sized in cm, with the rail width converted from m by 100.
        For Each akt As KeyValuePair(Of Double, List(Of Strecke)) In reihenStrecken
            Dim streckenZerhaften As List(Of Strecke) = Strecke.bildeStrecken(akt.Value)
            For Each akt1str As Strecke In streckenZerhaften
                Dim SPos As New PointF(akt1str.Start / 10, akt.Key / 10)
                Dim SGroesse As New SizeF(akt1str.Laenge / 10, SchienenbreiteEindimensional_m * 100)
                Dim Schiene As Controls.Rail = New Controls.Rail(SPos, skalierungsFaktor, RoofElemente, SGroesse, New List(Of Integer), enumArtDerSchiene.Grundschiene)
                Schiene.Selected = True
                Me.Schienen.Add(Schiene)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Both field edges are always support lines, and the inner lines split the height into equal
    ''' parts.
    ''' </summary>
    Public Function getStuetzenRaster(ByVal p_SpannweiteSchiene_m As Double, ByVal p_YPosModulfeldOben_m As Double, ByVal p_YPosModulfeldUnten_m As Double, ByVal p_FeldHoehe_m As Double) As List(Of Double)

        Dim resliste As New List(Of Double)
        Dim stuetzenwert As Integer
        ' Example: a 5 m field and a 2 m span give floor(2.5) + 1 = 3 parts of 1.667 m, so the
        ' lines lie at top, top + 1.667, top + 3.333 and bottom. A 4 m field gives 3 parts as
        ' well, because the + 1 applies even when the height divides exactly.
        stuetzenwert = Math.Floor(p_FeldHoehe_m / p_SpannweiteSchiene_m) + 1
        Dim SchienenHoehe As Double = p_FeldHoehe_m / stuetzenwert
        resliste.Add(p_YPosModulfeldOben_m)
        resliste.Add(p_YPosModulfeldUnten_m)
        For i As Integer = 0 To stuetzenwert - 1
            If i > 0 Then
                resliste.Add(p_YPosModulfeldOben_m + SchienenHoehe * i)
            End If
        Next
        resliste.Sort()
        Return resliste

    End Function

    ''' <summary>
    ''' Looks up the allowed rail span in the statics table of the rail type, using roof pitch,
    ''' module height in metres, wind pressure and ground snow load.
    ''' </summary>
    Private Function getSpannweite_m() As Single
        Dim modulhoehe As Decimal
        Dim dachneigung As Decimal
        Dim windlast As Decimal
        Dim schneelast As Decimal
        dachneigung = Me.UserRoofComplete.DachNeigung_grad
        modulhoehe = Me.UserRoofComplete.PVModul.Laenge_mm / 1000
        ' Module height is the module length when set upright and its width otherwise, because
        ' that side runs down the field.
        If Not Me.ModulausrichtungHochkant Then
            modulhoehe = Me.UserRoofComplete.PVModul.Breite_mm / 1000
        End If
        windlast = Gestellsystem.Winddruck_kN_pro_m2
        schneelast = Gestellsystem.SchneelastAmBoden_kN_pro_m2
        Return Gestellsystem.SchienenTyp.StatikWerteTabelle.getTabellenwert(dachneigung, modulhoehe, windlast, schneelast)
    End Function

    Public Sub setzeModulschienen()
        setzeModulschienen(Me.Schienen, Me.ZusammenhaengendePvGeneratorEinheitenVonLinks, Gestellsystem.SchienenbreiteEindimensional_m, Gestellsystem.HorizontalAbstand_m(False), Me.RoofElemente, Me.Skalierungsfaktor)
    End Sub
    ''' <summary>
    ''' For each column, two mounting rails run at its left edge and at its right edge minus one
    ''' rail width, and a cross rail runs centred on the column. Example: a column from 1000 to 2000
    ''' mm with a 0.04 m rail gives keys 1000, 1960 and 1000 + 500 - 20 = 1480.
    ''' </summary>
    Public Sub setzeModulschienen(ByRef Schienen As List(Of Controls.Rail), ByVal GenSpaltenVonLinks As SortedDictionary(Of Double, List(Of PVscout.Gestellsystem.IXRATEC.GeneratorEinheitSpalte)), ByVal SchienenbreiteEindimensional_m As Single, ByVal HorizontalAbstand_m As Single, ByVal RoofElemente As RoofElemente, ByVal skalierungsFaktor As Single)
        Dim vertikaleSchienen As New SortedDictionary(Of Double, List(Of Strecke))
        Dim horizontaleSchienen As New SortedDictionary(Of Double, List(Of Strecke))
        For Each lk As List(Of PVscout.Gestellsystem.IXRATEC.GeneratorEinheitSpalte) In GenSpaltenVonLinks.Values
            Dim referenz As Double = lk(0).X_Links_mm
            Dim anreferenz As Double = lk(0).X_Rechts_mm - SchienenbreiteEindimensional_m * 1000
            Dim bnreferenz As Double = lk(0).X_Links_mm + lk(0).Breite_mm * 0.5 - SchienenbreiteEindimensional_m * 500
            For Each einh As PVscout.Gestellsystem.IXRATEC.GeneratorEinheitSpalte In lk
                referenz = einh.X_Links_mm
                anreferenz = einh.X_Rechts_mm - SchienenbreiteEindimensional_m * 1000
                bnreferenz = einh.X_Links_mm + einh.Breite_mm * 0.5 - SchienenbreiteEindimensional_m * 500
                If Not vertikaleSchienen.ContainsKey(referenz) Then
                    vertikaleSchienen.Add(referenz, New List(Of Strecke))
                End If
                If Not vertikaleSchienen.ContainsKey(anreferenz) Then
                    vertikaleSchienen.Add(anreferenz, New List(Of Strecke))
                End If
                If Not horizontaleSchienen.ContainsKey(bnreferenz) Then
                    horizontaleSchienen.Add(bnreferenz, New List(Of Strecke))
                End If

                ' Every segment reaches 35 mm beyond the column's top and bottom, and columns
                ' sharing an x key are merged per key below.
                vertikaleSchienen(referenz).Add(New Strecke(einh.Y_Oben_mm - 35, einh.Y_Unten_mm + 35))
                vertikaleSchienen(anreferenz).Add(New Strecke(einh.Y_Oben_mm - 35, einh.Y_Unten_mm + 35))
                horizontaleSchienen(bnreferenz).Add(New Strecke(einh.Y_Oben_mm - 35, einh.Y_Unten_mm + 35))
            Next
        Next
        For Each kl As KeyValuePair(Of Double, List(Of Strecke)) In vertikaleSchienen
            Dim streckenzerteilt As List(Of Strecke) = Strecke.bildeStrecken(kl.Value)
            For Each kalt As Strecke In streckenzerteilt
                ' These rails run vertically: x is the key and y is the segment start, both
                ' converted from mm to cm.
                Dim spos As New PointF(kl.Key / 10, kalt.Start / 10)
                Dim sdimensionen As New SizeF(SchienenbreiteEindimensional_m * 100, kalt.Laenge / 10)
                Dim Schiene As New Controls.Rail(spos, skalierungsFaktor, RoofElemente, sdimensionen, New List(Of Integer), enumArtDerSchiene.Montageschiene)
                Schiene.Selected = True
                Schienen.Add(Schiene)
            Next
        Next
        For Each kl As KeyValuePair(Of Double, List(Of Strecke)) In horizontaleSchienen
            Dim streckenzerteilt As List(Of Strecke) = Strecke.bildeStrecken(kl.Value)
            For Each kalt As Strecke In streckenzerteilt
                ' The cross rails get the same vertical placement and size as the mounting rails
                ' and differ only in their kind.
                Dim spos As New PointF(kl.Key / 10, kalt.Start / 10)
                Dim sdimensionen As New SizeF(SchienenbreiteEindimensional_m * 100, kalt.Laenge / 10)
                Dim Schiene As New Controls.Rail(spos, skalierungsFaktor, RoofElemente, sdimensionen, New List(Of Integer), enumArtDerSchiene.Querschiene)
                Schiene.Selected = True
                Schienen.Add(Schiene)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns the first key within p_tol of p_ref, or p_ref itself when none is close enough;
    ''' Double.MinValue marks "not found".
    ''' </summary>
    Private Function findeKey(ByVal p_Keys As List(Of Double), ByVal p_ref As Double, ByVal p_tol As Double) As Double
        Dim erg As Double = Double.MinValue
        For Each key As Double In p_Keys
            If Math.Abs(key - p_ref) <= p_tol Then
                erg = key
                Exit For
            End If
        Next
        If erg = Double.MinValue Then erg = p_ref
        Return erg
    End Function


    ''' <summary>
    ''' Same search as findeKey: first key within the tolerance, else the reference value.
    ''' </summary>
    Private Function findeKeyLinks(ByVal p_Keys As List(Of Double), ByVal p_ref As Double, ByVal p_tol As Double) As Double
        Dim erg As Double = Double.MinValue
        For Each key As Double In p_Keys
            If Math.Abs(key - p_ref) <= p_tol Then
                erg = key
                Exit For
            End If
        Next
        If erg = Double.MinValue Then erg = p_ref
        Return erg
    End Function
    ''' <summary>
    ''' Flattens the units into their modules; Contains keeps a module that belongs to several units
    ''' from appearing twice.
    ''' </summary>
    Protected Shared Function getModuleAusGeneratorEinheiten(ByVal feld As List(Of IGeneratorEinheit)) As List(Of PVModul)
        Dim res As New List(Of PVModul)
        For Each ge As IGeneratorEinheit In feld
            For Each m As PVModul In ge.PV_Module
                If Not res.Contains(m) Then res.Add(m)
            Next
        Next
        Return res
    End Function

#Region "Zusammenfassen zusammenhängender Generatoreinheiten"

    Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal pvGeneratorEinheiten As ICollection(Of PVscout.Gestellsystem.IXRATEC.GeneratorEinheitControl), ByVal p_AbstandHorizontal_mm As Double, ByVal p_AbstandVertikal_mm As Double, ByRef r_dach As UserRoofComplete) As ICollection(Of IModulFeld)


        ' Widens both spacings by 1 % so that rounding in the edge positions does not break a
        ' neighbour match, for example 20 mm becomes 20.2 mm.
        Dim ToleranzProzent As Double = 0.01
        p_AbstandHorizontal_mm = p_AbstandHorizontal_mm * (1 + ToleranzProzent)
        p_AbstandVertikal_mm = p_AbstandVertikal_mm * (1 + ToleranzProzent)

        ' Verknüpfungen löschen
        For Each gem As PVscout.Gestellsystem.IXRATEC.GeneratorEinheitControl In pvGeneratorEinheiten
            ' Old links are cleared first, so only units passed in this call can be neighbours
            ' after the rebuild.
            gem.LinkerNachbar = Nothing
            gem.RechterNachbar = Nothing
            gem.ObererNachbar = Nothing
            gem.UntererNachbar = Nothing
        Next

        ' Verknüpfungen neu erzeugen
        Dim gemneu, gdere As PVscout.Gestellsystem.IXRATEC.GeneratorEinheitControl
        Dim g_links, g_rechts, g_oben, g_unten As Single
        Dim d_links, d_rechts, d_oben, d_unten As Single
        For Each gemneu In pvGeneratorEinheiten
            ' Edges are stored in cm and compared here in mm.
            g_links = gemneu.Left_cm * 10
            g_rechts = gemneu.Right_cm * 10
            g_oben = gemneu.Top_cm * 10
            g_unten = gemneu.Bottom_cm * 10
            For Each gdere In pvGeneratorEinheiten
                If gemneu Is gdere Then
                    Continue For
                Else
                    d_links = gdere.Left_cm * 10
                    d_rechts = gdere.Right_cm * 10
                    d_oben = gdere.Top_cm * 10
                    d_unten = gdere.Bottom_cm * 10

                    ' The other unit is the left neighbour when its right edge lies before this
                    ' unit's left edge by at most the horizontal spacing and both top and bottom
                    ' edges agree within 1 mm. Example: right edge 1000, left edge 1015, spacing
                    ' 20.2 gives 1020.2 >= 1015, a match. Links are set on both units.
                    If (d_rechts + p_AbstandHorizontal_mm >= g_links) AndAlso (d_rechts < g_links) AndAlso (Math.Abs(d_oben - g_oben) <= 1) AndAlso (Math.Abs(d_unten - g_unten) <= 1) Then
                        gemneu.LinkerNachbar = gdere
                        gdere.RechterNachbar = gemneu
                    End If

                    ' Mirror test for the right neighbour: the other unit's left edge lies after
                    ' this right edge by at most the spacing. When several units match, the last
                    ' one visited wins.
                    If (d_links - p_AbstandHorizontal_mm <= g_rechts) AndAlso (d_links > g_rechts) AndAlso (Math.Abs(d_oben - g_oben) <= 1) AndAlso (Math.Abs(d_unten - g_unten) <= 1) Then
                        gemneu.RechterNachbar = gdere
                        gdere.LinkerNachbar = gemneu
                    End If

                    ' Vertical neighbours must agree in left and right edge within 1 mm, and the
                    ' gap is checked loosely: the other's bottom plus the vertical spacing must
                    ' lie within 25 mm of this top. Example: bottom 2000 mm, spacing 303 mm, top
                    ' 2310 mm gives |2303 - 2310| = 7, a match.
                    If (Math.Abs((d_unten + p_AbstandVertikal_mm) - g_oben) < 25) AndAlso (d_unten < g_oben) AndAlso (Math.Abs(d_links - g_links) <= 1) AndAlso (Math.Abs(d_rechts - g_rechts) <= 1) Then
                        gemneu.ObererNachbar = gdere
                        gdere.UntererNachbar = gemneu
                    End If

                    ' Lower neighbour: the other unit's top minus the spacing must lie within 25
                    ' mm of this bottom, and the other must start further down.
                    If (Math.Abs((d_oben - p_AbstandVertikal_mm) - g_unten) < 25) AndAlso (d_oben > g_oben) AndAlso (Math.Abs(d_links - g_links) <= 1) AndAlso (Math.Abs(d_rechts - g_rechts) <= 1) Then
                        gemneu.UntererNachbar = gdere
                        gdere.ObererNachbar = gemneu
                    End If

                End If
            Next
        Next

        Dim generatoreinheiten As List(Of IGeneratorEinheit) = New List(Of IGeneratorEinheit)(pvGeneratorEinheiten)
        Dim res As List(Of IModulFeld) = Nothing
        ' Each pass takes the first remaining unit, collects everything reachable from it through
        ' the links, creates one field for that group and removes the group. The seed is always in
        ' its group, so the loop ends. With no units res stays Nothing.
        While generatoreinheiten.Count > 0
            Dim zusammenhaengendeModulFelder As List(Of IGeneratorEinheit) = New List(Of IGeneratorEinheit)
            zusammenhaengendeModulFelder = erzeugeZusammenhaengendesFeld(DirectCast(generatoreinheiten(0), PVscout.Gestellsystem.IXRATEC.GeneratorEinheitControl), zusammenhaengendeModulFelder)

            If res Is Nothing Then res = New List(Of IModulFeld)
            res.Add(New ReLightOstWestAufstaenderung(getModuleAusGeneratorEinheiten(zusammenhaengendeModulFelder), r_dach.RoofElemente1, r_dach.DatenZeichnung))

            For Each Genz As IGeneratorEinheit In zusammenhaengendeModulFelder
                generatoreinheiten.Remove(Genz)
            Next
        End While
        Return res
    End Function

   
    ''' <summary>
    ''' Depth-first flood fill over the four neighbour links. The same list instance is passed down
    ''' and returned, and the Contains checks stop cycles, since links always point both ways.
    ''' Recursion depth grows with the length of a connected chain.
    ''' </summary>
    Protected Shared Function erzeugeZusammenhaengendesFeld(ByVal pvGeneratoreinheit As PVscout.Gestellsystem.IXRATEC.GeneratorEinheitControl, ByVal p_ZusamemnHaengendeeinheiten As List(Of IGeneratorEinheit)) As List(Of IGeneratorEinheit)

        ' Adds the seed on the first call; on recursive calls the caller has already added the
        ' unit, so nothing changes here.
        If Not p_ZusamemnHaengendeeinheiten.Contains(pvGeneratoreinheit) Then p_ZusamemnHaengendeeinheiten.Add(pvGeneratoreinheit)

        If pvGeneratoreinheit.hatLinkenNachbar Then
            Dim links As PVscout.Gestellsystem.IXRATEC.GeneratorEinheitControl = pvGeneratoreinheit.LinkerNachbar
            If Not p_ZusamemnHaengendeeinheiten.Contains(links) Then
                p_ZusamemnHaengendeeinheiten.Add(links)
                p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(links, p_ZusamemnHaengendeeinheiten)
            End If
        End If

        If pvGeneratoreinheit.hatRechtenNachbar Then
            Dim rechts As PVscout.Gestellsystem.IXRATEC.GeneratorEinheitControl = pvGeneratoreinheit.RechterNachbar
            If Not p_ZusamemnHaengendeeinheiten.Contains(rechts) Then
                p_ZusamemnHaengendeeinheiten.Add(rechts)
                p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(rechts, p_ZusamemnHaengendeeinheiten)
            End If
        End If

        If pvGeneratoreinheit.hatOberenNachbar Then
            Dim oben As PVscout.Gestellsystem.IXRATEC.GeneratorEinheitControl = pvGeneratoreinheit.ObererNachbar
            If Not p_ZusamemnHaengendeeinheiten.Contains(oben) Then
                p_ZusamemnHaengendeeinheiten.Add(oben)
                p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(oben, p_ZusamemnHaengendeeinheiten)
            End If
        End If

        If pvGeneratoreinheit.hatUnterenNachbar Then
            Dim unten As PVscout.Gestellsystem.IXRATEC.GeneratorEinheitControl = pvGeneratoreinheit.UntererNachbar
            If Not p_ZusamemnHaengendeeinheiten.Contains(unten) Then
                p_ZusamemnHaengendeeinheiten.Add(unten)
                p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(unten, p_ZusamemnHaengendeeinheiten)
            End If
        End If

        Return p_ZusamemnHaengendeeinheiten

    End Function

#End Region

End Class
End Namespace
