' Models one connected group of PV modules mounted with a single-layer clamp system. The class
' lays out mounting rails, places fastening points where rails cross roof structure elements,
' selects which of those points are used, checks cantilever overhang and flags modules that need
' an extension. A shared grouping step links modules to their geometric neighbours and turns each
' connected set into its own instance. setzeGestellsystem runs the layout in a fixed order: rails,
' then points, then selection, then the cantilever check, then the error check.
' schienenVerlaengern repeats the point steps after an extension, and
' setzeGestellsystemInRoofelemente copies the rails and points into the roof and adds the clamp,
' fastener and holder counts to the demand list.
Option Strict On
Imports Galnelio.Gestellsystem
Imports PVscout.Gestellsystem
Imports Galnelio.Dachzeichnung
Imports Galnelio.Typ
Namespace LANDANEX.Modulfeld

    Public Class KlemmsystemEinlagig : Inherits StatischesModulfeld
        ''' <summary>
        ''' Gibt die Schienenobjekte zurück.
        ''' </summary>
        Public Property Schienen As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.Rail)
            Get
                ' Lazy creation means readers never see Nothing. Assigning Nothing through the
                ' setter simply yields a fresh empty list on the next read.
                If (m_Schienen Is Nothing) Then m_Schienen = New Generic.List(Of Galnelio.Dachzeichnung.Controls.Rail)
                Return m_Schienen
            End Get
            Set(value As Generic.List(Of Galnelio.Dachzeichnung.Controls.Rail))
                m_Schienen = value
            End Set
        End Property
        ''' <summary>
        ''' Holds the rails of this field. Every layout step reads and writes it through the
        ''' Schienen property.
        ''' </summary>
        Private m_Schienen As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.Rail)

        ''' <summary>
        ''' Gibt die Objekte für die dachmontage zurück.
        ''' </summary>
        Public Property BefestigungsPunkte As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
            Get
                ' Created on demand like the rail list. setzeGestellsystem and schienenVerlaengern
                ' clear and refill it.
                If (m_BefestigungsPunkte Is Nothing) Then m_BefestigungsPunkte = New Generic.List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
                Return m_BefestigungsPunkte
            End Get
            Set(value As Generic.List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
                m_BefestigungsPunkte = value
            End Set
        End Property
        Private m_BefestigungsPunkte As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)

        Public ReadOnly Property Gestellsystem() As LANDANEX.Gestellsystem.KlemmsystemEinlagig
            Get
                ' DirectCast throws InvalidCastException if the drawing holds a rack system of
                ' another type, so this field only works with a single-layer clamp system.
                Return DirectCast(DatenZeichnung.Gestellsystem, LANDANEX.Gestellsystem.KlemmsystemEinlagig)
            End Get
        End Property

        ''' <summary>
        ''' wird privat bereitgehalten
        ''' </summary>
        Private ReadOnly Property DachKonstruktionen As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
            Get
                ' Sonderfall hochsicken anzeigen wenn auf Blechdach
                If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung() Then Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)
                ' The case order matters: shown seams on a covering-fastened system win even on a
                ' rafter roof. Rafter roofs yield vertical elements, and every other roof falls
                ' through to the horizontal elements.
                If DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)

                Return getHorizontaleDk()
            End Get
        End Property

        ''' <summary>
        ''' Mirrors the case choice in DachKonstruktionen exactly, so the flag always describes the
        ''' list that property returns. Both conditions must stay in step when either one changes.
        ''' </summary>
        Private ReadOnly Property DachKonstruktionenAusrichtungVertikal As Boolean
            Get
                'wenn Hochsicken anzeigen liegen diese vertikal
                If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung() Then Return True
                ' Wenn kein Sparrendach gibt es kein vertikales zeichnungselement
                If DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then Return True

                Return False
            End Get
        End Property

        ''' <summary>
        ''' Recomputed on every read from getHakenProQmTheoretisch, so changed wind, snow or
        ''' orientation values take effect at once.
        ''' </summary>
        Private ReadOnly Property HakenProQm() As Double
            Get
                Return getHakenProQmTheoretisch()
            End Get
        End Property

        Private ReadOnly Property AbstandDK_cm() As Double
            Get
                ' The standing seam spacing only applies when the elements run vertically, seams
                ' are shown and the system fastens on the roof covering. Otherwise the roof element
                ' spacing is used.
                If Me.DachKonstruktionenAusrichtungVertikal AndAlso DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                    Return CDbl(DatenZeichnung.AbstandHochSicken_cm)
                End If

                Return CDbl(DatenZeichnung.AbstandDachkonstruktion_cm)
            End Get
        End Property

        ''' <summary>
        ''' Uses the same three-part condition as AbstandDK_cm, so spacing and width always come
        ''' from the same source, either seams or roof elements.
        ''' </summary>
        Private ReadOnly Property BreiteDK_cm() As Double
            Get
                If Me.DachKonstruktionenAusrichtungVertikal AndAlso DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                    Return CDbl(DatenZeichnung.BreiteHochSicke_cm)
                End If

                Return CDbl(DatenZeichnung.BreiteDachkonstruktion_cm)
            End Get
        End Property

        Public ReadOnly Property anzahlEndklemmen() As Integer
            Get
                ' Two end clamps per rail: 4 rails give 8.
                Return Schienen.Count * 2
            End Get
        End Property

        Public ReadOnly Property anzahlMittelklemmen() As Integer
            Get
                Dim anzahl As Integer = 0
                ' anzahlEndklemmen / 2 equals the rail count, so this is two clamps per module
                ' minus one per rail. Example: 6 modules on 4 rails give 12 - 4 = 8.
                anzahl = CInt((PvModule.Count * 2) - anzahlEndklemmen / 2)
                Return anzahl
            End Get
        End Property

        Public ReadOnly Property anzahlBefestigungsmittel() As Integer
            Get
                ' Only points marked Selected by DachhakenSelecktieren are counted. Unselected
                ' crossing points stay in the list but add nothing to the demand.
                Return BefestigungsPunkte.FindAll(Function(bfp) bfp.Selected).Count
            End Get
        End Property

        Public ReadOnly Property anzahlModulhalter() As Integer
            Get
                Dim anzahl As Integer
                Dim schienenHorizontal As Boolean
                anzahl = 0

                schienenHorizontal = True
                ' With no rails the rails are treated as horizontal, so only the orientation of
                ' the modules decides the count.
                If Schienen.Count > 0 Then
                    schienenHorizontal = Schienen(0).istHorizontal()
                End If

                ' Holders are counted only when the module orientation and the rail direction
                ' match one of these two pairs. In that case each module without a lower neighbour
                ' adds one holder; any other combination returns 0. Example: portrait modules in 3
                ' columns and 2 rows on horizontal rails give 3.
                If ModulausrichtungHochkant AndAlso schienenHorizontal Then
                    For Each mdl In PvModule
                        If mdl.hatUnterenNachbar = False Then
                            anzahl += 1
                        End If
                    Next
                ElseIf Not ModulausrichtungHochkant AndAlso Not schienenHorizontal Then
                    For Each mdl In PvModule
                        If mdl.hatUnterenNachbar = False Then
                            anzahl += 1
                        End If
                    Next
                End If

                Return anzahl
            End Get
        End Property

        ''' <summary>
        ''' Builds a new list on each read. It reflects the HasError flags set by
        ''' setzeGestellsystem, the extension check and schienenVerlaengern.
        ''' </summary>
        Public ReadOnly Property FehlerhafteModule() As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Get
                Dim fModule As New Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                For Each lModul In PvModule
                    If (lModul.HasError = True) Then fModule.Add(lModul)
                Next

                Return fModule
            End Get
        End Property

        Private ReadOnly Property BaseGestellsystem() As PVscout.BaseGestellsystem.LANDANEX
            Get
                ' DirectCast throws if the drawing's base system is of another type.
                Return DirectCast(DatenZeichnung.BaseGestellsystem, PVscout.BaseGestellsystem.LANDANEX)
            End Get
        End Property

        ''' <summary>Ein leeres Modulfeld, wie es der Getter IModulfeld des Gestellsystems anlegt.</summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Used only by the grouping function, which creates one instance per connected set of
        ''' modules.
        ''' </summary>
        Private Sub New(ByVal p_Module As Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_Roofelemente As Galnelio.Dachzeichnung.RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
            MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        End Sub

        ''' <summary>
        ''' Selects the fastening points that will be used among the crossing points already in
        ''' BefestigungsPunkte. The caller must therefore fill that list with
        ''' setzeBefestigungspunkteDkKreuzungsPunkt first.
        ''' </summary>
        Private Sub DachhakenSelecktieren(ByVal p_Dks As Generic.List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion))
            'Nur bei einlagigen Varianten drittes element
            Dim l_DrittesElement As Decimal = Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant)

            'ggf. setzung eine Drittes Element. Wenn ja reduzieren bei trapezblecheindeckung
            If Not (DatenZeichnung Is Nothing) AndAlso Not (DatenZeichnung.Dacheindeckung Is Nothing) AndAlso
                DatenZeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
                ' On trapezoidal sheet this fixed value replaces the system's maximum spacing. The
                ' same 0.7 divides the module width in getHakenProQmTheoretisch for this covering.
                l_DrittesElement = 0.7D
            End If

            ' Passes the roof element or seam spacing, the fastener density, the generator area
            ' and the edge zone sizes. All of these are converted to Decimal for the shared
            ' selection routine.
            GestellsystemFunktionen.selectiereBefestigungspunkte(BefestigungsPunkte, Schienen, p_Dks, RoofElemente,
                                                               CDec(AbstandDK_cm), CDec(HakenProQm), l_DrittesElement,
                                                               CDec(GeneratorFlaeche_m2),
                                                               CDec(getBreiteRandbereichVertikal_m()), CDec(getHoeheRandbereichHorizontal_m()), True, True, False)
        End Sub

        ''' <summary>
        ''' Chooses the hook type flag handed to the cantilever check. It starts out True.
        ''' </summary>
        Private Sub kragArmPruefen()
            Dim Hakenart As Boolean = True

            ' Together the two branches make the flag False on any purlin roof, except when seams
            ' are shown and the system fastens on the roof covering.
            If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso
                Not DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung() Then
                Hakenart = False
            ElseIf DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not DatenZeichnung.HochsickenAnzeigen Then
                Hakenart = False
            End If

            'Überschreiten prüfen
            Dim l_MaxErlaubterKragarm As Decimal = Gestellsystem.KragarmEindimensional_m * 1000D
            Dim l_ShieneAbstand As Decimal = Gestellsystem.EndklemmAbstand_m * 1000D

            ' The shared check receives the modules, rails and fastening points of this field and
            ' may change them or flag modules.
            Galnelio.Dachzeichnung.RoofElemente.UeberschrittenenKragarmPruefen(l_MaxErlaubterKragarm, l_ShieneAbstand, PvModule, Schienen, BefestigungsPunkte, DirectCast(Me.RoofElemente, Galnelio.Dachzeichnung.RoofElemente), Hakenart)
        End Sub

        ''' <summary>
        ''' Finds each module's left, right, upper and lower neighbours by edge distance. It then
        ''' splits the modules into connected sets and builds a new field for each set. It returns
        ''' Nothing for an empty collection.
        ''' </summary>
        Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_AbstandHorizontal_mm As Double, ByVal p_AbstandVertikal_mm As Double, ByRef r_dach As Galnelio.Dachzeichnung.UserRoofComplete) As System.Collections.Generic.ICollection(Of IModulFeld)
            Dim dblgenauigkeit As Double = 0.01
            ' Both gaps are widened by 1%, so 20 mm becomes 20.2 mm. A gap exactly equal to the
            ' nominal distance still counts as adjacent.
            p_AbstandHorizontal_mm *= (1 + dblgenauigkeit)
            p_AbstandVertikal_mm *= (1 + dblgenauigkeit)

            ' Old neighbour lists are replaced, so relations from earlier runs are dropped. Only
            ' modules inside this collection can become neighbours.
            For Each l_modul In p_ListeModule
                l_modul.LinkeNachbarn = New Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                l_modul.RechteNachbarn = New Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                l_modul.ObereNachbarn = New Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                l_modul.UntereNachbarn = New Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Next

            Dim mdlLinks, mdlRechts, mdlOben, mdlUnten As Double
            ' Compares every ordered pair, so the work is quadratic in the number of modules. Each
            ' pair is seen from both sides, which is why every add below is guarded by Contains.
            For Each refmodul In p_ListeModule
                mdlLinks = refmodul.PositionInMM.X
                mdlRechts = refmodul.PositionInMM.X + refmodul.sizeInMM.Width
                mdlOben = refmodul.PositionInMM.Y
                mdlUnten = refmodul.PositionInMM.Y + refmodul.sizeInMM.Height

                For Each vglmodul In p_ListeModule
                    If refmodul Is vglmodul Then Continue For

                    Dim vglmdlLinks, vglmdlRechts, vglmdlOben, vglmdlUnten As Double
                    vglmdlLinks = vglmodul.PositionInMM.X
                    vglmdlRechts = vglmodul.PositionInMM.X + vglmodul.sizeInMM.Width
                    vglmdlOben = vglmodul.PositionInMM.Y
                    vglmdlUnten = vglmodul.PositionInMM.Y + vglmodul.sizeInMM.Height

                    ' A left neighbour has its right edge strictly left of the reference's left
                    ' edge and within the widened gap. It must also have its top or bottom edge
                    ' inside the reference's vertical span, edges included. Example: with the
                    ' reference at X = 1000 and a 20.2 mm gap, a module ending at 990 qualifies
                    ' because 1010.2 >= 1000.
                    If vglmdlRechts + p_AbstandHorizontal_mm >= mdlLinks AndAlso vglmdlRechts < mdlLinks Then
                        If (vglmdlOben >= mdlOben AndAlso vglmdlOben <= mdlUnten) _
                            OrElse (vglmdlUnten >= mdlOben AndAlso vglmdlUnten <= mdlUnten) Then
                            If Not refmodul.LinkeNachbarn.Contains(vglmodul) Then refmodul.LinkeNachbarn.Add(vglmodul)
                            If Not vglmodul.RechteNachbarn.Contains(refmodul) Then vglmodul.RechteNachbarn.Add(refmodul)
                        End If
                    End If
                    ' Mirror of the left case. The module must start strictly right of the
                    ' reference's right edge but no farther than the gap, and the link is stored
                    ' on both modules.
                    If vglmdlLinks - p_AbstandHorizontal_mm <= mdlRechts AndAlso vglmdlLinks > mdlRechts Then
                        If (vglmdlOben >= mdlOben AndAlso vglmdlOben <= mdlUnten) _
                            OrElse (vglmdlUnten >= mdlOben AndAlso vglmdlUnten <= mdlUnten) Then
                            If Not refmodul.RechteNachbarn.Contains(vglmodul) Then refmodul.RechteNachbarn.Add(vglmodul)
                            If Not vglmodul.LinkeNachbarn.Contains(refmodul) Then vglmodul.LinkeNachbarn.Add(refmodul)
                        End If
                    End If
                    ' An upper neighbour ends strictly above the reference's top within the
                    ' vertical gap. Its left or right edge must also lie within the reference's
                    ' horizontal span.
                    If vglmdlUnten + p_AbstandVertikal_mm >= mdlOben AndAlso vglmdlUnten < mdlOben Then
                        If (vglmdlLinks >= mdlLinks AndAlso vglmdlLinks <= mdlRechts) _
                            OrElse (vglmdlRechts >= mdlLinks AndAlso vglmdlRechts <= mdlRechts) Then
                            If Not refmodul.ObereNachbarn.Contains(vglmodul) Then refmodul.ObereNachbarn.Add(vglmodul)
                            If Not vglmodul.UntereNachbarn.Contains(refmodul) Then vglmodul.UntereNachbarn.Add(refmodul)
                        End If
                    End If
                    ' Unlike the upward test this one uses >=, so a module whose top exactly
                    ' touches the reference's bottom edge counts as a lower neighbour. That
                    ' neighbour is what anzahlModulhalter looks for.
                    If vglmdlOben - p_AbstandVertikal_mm <= mdlUnten AndAlso vglmdlOben >= mdlUnten Then
                        If (vglmdlLinks >= mdlLinks AndAlso vglmdlLinks <= mdlRechts) _
                            OrElse (vglmdlRechts >= mdlLinks AndAlso vglmdlRechts <= mdlRechts) Then
                            If Not refmodul.UntereNachbarn.Contains(vglmodul) Then refmodul.UntereNachbarn.Add(vglmodul)
                            If Not vglmodul.ObereNachbarn.Contains(refmodul) Then vglmodul.ObereNachbarn.Add(refmodul)
                        End If
                    End If
                Next
            Next

            'Zusammenhängende Felder erzeugen
            Dim l_ListeZuZeichnenderModule As New Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            ' Remains Nothing when there are no modules, which is why the overriding caller checks
            ' each result for Nothing.
            Dim l_listeModulfelder As System.Collections.Generic.List(Of IModulFeld) = Nothing

            l_ListeZuZeichnenderModule.AddRange(p_ListeModule)

            While (l_ListeZuZeichnenderModule.Count > 0)
                Dim l_ergebnisModul As New System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                ' Starts from the first remaining module and receives the connected set for it.
                l_ergebnisModul = PVscout.Gestellsystem.StatischesModulfeld.erzeugeZusammenhaengendesFeld(l_ListeZuZeichnenderModule(0), l_ergebnisModul)
                If l_listeModulfelder Is Nothing Then l_listeModulfelder = New Generic.List(Of IModulFeld)
                ' Each set becomes a separate field that shares the roof's RoofElemente1 and
                ' drawing data. DirectCast throws if the drawing data is of another type.
                l_listeModulfelder.Add(New KlemmsystemEinlagig(l_ergebnisModul, r_dach.RoofElemente1, DirectCast(r_dach.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung)))

                For Each l_modul In l_ergebnisModul
                    ' Removing the grouped modules ensures later rounds start from a module that
                    ' is not yet in any field.
                    l_ListeZuZeichnenderModule.Remove(l_modul)
                Next
            End While

            Return l_listeModulfelder
        End Function

        ''' <summary>
        ''' Splits the modules by their Hochkant flag and groups each part with its own pair of gap
        ''' distances. As a result, portrait and landscape modules never share a field.
        ''' </summary>
        Public Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As System.Collections.Generic.ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul),
                                                                     ByVal p_HochkantAbstandHorizontal_mm As Double,
                                                                     ByVal p_HochkantAbstandVertikal_mm As Double,
                                                                     ByVal p_QuerAbstandHorizontal_mm As Double,
                                                                     ByVal p_QuerAbstandVertikal_mm As Double,
                                                                     ByRef r_Dach As Galnelio.Dachzeichnung.UserRoofComplete,
                                                                     ByVal p_EinrueckungMontageschieneProzent As Double
                                                                     ) As System.Collections.Generic.ICollection(Of IModulFeld)

            Dim l_listQuerModule As New Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim l_listHochkantModule As New Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul)

            For Each modul In p_ListeModule
                If modul.Hochkant Then
                    l_listHochkantModule.Add(modul)
                Else
                    l_listQuerModule.Add(modul)
                End If
            Next

            Dim l_ergebnis As New Generic.List(Of IModulFeld)
            ' The portrait group is processed first, so its fields come first in the result.
            Dim l_ergebnisQuer As System.Collections.Generic.ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(l_listHochkantModule, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
            If Not l_ergebnisQuer Is Nothing Then l_ergebnis.AddRange(l_ergebnisQuer)
            Dim l_ergebnisHochkant As System.Collections.Generic.ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(l_listQuerModule, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
            If Not l_ergebnisHochkant Is Nothing Then l_ergebnis.AddRange(l_ergebnisHochkant)

            Return l_ergebnis
        End Function

        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
            ' Without rails there is nothing to check and all error flags stay as they are.
            If Schienen.Count = 0 Then Exit Sub

            Dim lVertikal As Boolean = DachKonstruktionenAusrichtungVertikal
            ' Reads DachKonstruktionen(0), so it relies on at least one roof element;
            ' setzeGestellsystem calls it only after checking that. The end clamp distance is
            ' passed in centimetres, so 0.05 m becomes 5.
            GestellsystemFunktionen.fehlerhafteModuleAufVerlaengernPruefenEinlagig(PvModule, BefestigungsPunkte, Schienen, DirectCast(Me.RoofElemente, Galnelio.Dachzeichnung.RoofElemente).GesamteDachkonstruktionAufDach, ModulausrichtungHochkant, DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion, Gestellsystem.SchienenbreiteEindimensional_m, RoofElemente, outofroof, lVertikal, CDbl(Gestellsystem.EndklemmAbstand_m * 100D))
        End Sub

        ''' <summary>
        ''' Returns the theoretical number of fastening points per square metre. It starts at 0.5
        ''' and, if the fastener has a statics table, uses the table value for pitch, module height,
        ''' wind pressure and ground snow load.
        ''' </summary>
        Protected Overrides Function getHakenProQmTheoretisch() As Double
            Dim lHakenProQm As Double
            Dim dachNeigung_grad As Double = UserRoofComplete.DachNeigung_grad
            Dim modulHoehe_m As Double = CDbl(UserRoofComplete.PVModul.Laenge_mm / 1000D)
            Dim modulBreite_m As Double = CDbl(UserRoofComplete.PVModul.Breite_mm / 1000D)

            ' In landscape orientation height and width swap. The table lookup and the trapezoidal
            ' formula then use the dimension that matches how the module lies.
            If Not ModulausrichtungHochkant Then
                'Quer: Länge und Breite tauschen
                modulHoehe_m = CDbl(UserRoofComplete.PVModul.Breite_mm / 1000D)
                modulBreite_m = CDbl(UserRoofComplete.PVModul.Laenge_mm / 1000D)
            End If

            Dim windlast_kN_pro_m2 As Double = CDbl(Me.Gestellsystem.Winddruck_kN_pro_m2)
            Dim schneeLast_kN_pro_m2 As Double = CDbl(Me.Gestellsystem.SchneelastAmBoden_kN_pro_m2)

            lHakenProQm = 0.5
            If Me.Gestellsystem.Befestigungsmittel.StatikWerteTabelle IsNot Nothing Then
                lHakenProQm = CDbl(Me.Gestellsystem.Befestigungsmittel.StatikWerteTabelle.getTabellenwert(CDec(dachNeigung_grad),
                                                                                                      CDec(modulHoehe_m),
                                                                                                      CDec(windlast_kN_pro_m2),
                                                                                                      CDec(schneeLast_kN_pro_m2)))
            End If

            If DatenZeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
                ' Simplifies to 1 / (0.7 × module height). Example: width 1.0 m and height 1.7 m
                ' give 1.0 / 0.7 / 1.7 ≈ 0.84. This replaces any table value.
                lHakenProQm = modulBreite_m / 0.7 / (modulHoehe_m * modulBreite_m)
            End If

            ' Hooks and stock screws return the computed value even below 0.5. Only other fastener
            ' kinds reach the floor below.
            If Me.Gestellsystem.Befestigungsmittel.istHaken() Then Return lHakenProQm
            If Me.Gestellsystem.Befestigungsmittel.istStockSchraube() Then Return lHakenProQm

            If (lHakenProQm) < 0.5 Then Return 0.5 ' Wenn weniger als 0.5 Haken pro Quadratmeter auftreten dennoch mindestens 0.5 angeben
            Return lHakenProQm
        End Function

        ''' <summary>
        ''' Extends the rails at the edge of a module in the given direction. It then rebuilds the
        ''' fastening points only from roof elements near this field, repeats the selection and the
        ''' cantilever check, and clears the error flag of the extended modules.
        ''' </summary>
        Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)
            Dim lRoofField As Galnelio.Dachzeichnung.Controls.ModulField
            Dim lDk As Generic.List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
            Dim listeModuleVerlaengern As New Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim refModule As New Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul)

            'Verlängerungsmodule heraussuchen
            DirectCast(Me.RoofElemente, Galnelio.Dachzeichnung.RoofElemente).setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(p_Modul, p_Richtung, refModule, listeModuleVerlaengern)

            ' Each reference module is mapped to this field's own module by ID, and only modules
            ' that istModulRelevantZumVerlaengern accepts for the direction are kept.
            Dim lModuleZuVerlaengern As New Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            For Each lRefModul In refModule
                Dim lModul As Galnelio.Dachzeichnung.Controls.PVModul = DirectCast(getModul(lRefModul.ID), Galnelio.Dachzeichnung.Controls.PVModul)
                If istModulRelevantZumVerlaengern(lModul, p_Richtung) Then
                    lModuleZuVerlaengern.Add(lModul)
                End If
            Next

            Dim lVertikal As Boolean = DachKonstruktionenAusrichtungVertikal
            lRoofField = Nothing

            ' The field is looked up from the first module to extend. If nothing is to be
            ' extended, lRoofField stays Nothing.
            If Not lModuleZuVerlaengern Is Nothing AndAlso lModuleZuVerlaengern.Count > 0 Then
                Dim lModulFeldId As Integer = -1
                lModulFeldId = DirectCast(Me.RoofElemente, Galnelio.Dachzeichnung.RoofElemente).getModulFeldID(lModuleZuVerlaengern(0).ID)
                ' An invalid field ID raises an exception that is swallowed here. lRoofField then
                ' stays Nothing and is passed on that way.
                Try
                    lRoofField = DirectCast(Me.RoofElemente, Galnelio.Dachzeichnung.RoofElemente).ListeModulFelder(lModulFeldId)
                Catch ex As Exception
                End Try
            End If

            ' Without roof elements nothing is extended, because DachKonstruktionen(0) is read.
            If DachKonstruktionen.Count = 0 Then Exit Sub
            GestellsystemFunktionen.UeberkragungKoriegierenEinlagig(lModuleZuVerlaengern, p_Richtung, Schienen, DirectCast(Me.RoofElemente, Galnelio.Dachzeichnung.RoofElemente).GesamteDachkonstruktionAufDach, ModulausrichtungHochkant, DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion, Gestellsystem.SchienenbreiteEindimensional_m, lVertikal, CDbl(Gestellsystem.EndklemmAbstand_m * 100D), lRoofField)

            For Each lModul In lModuleZuVerlaengern
                ' Errors are cleared after the overhang correction and before the points are
                ' rebuilt, so kragArmPruefen can flag them again.
                lModul.HasError = False
            Next

            'Dachkonstruktionen im Bereich des Modulfeldes heraussuchen
            lDk = New Generic.List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
            ' Keeps only elements of the same kind as the first roof element that lie within the
            ' field's bounds extended by one spacing, with 1 cm of slack. Example: Links_m = 2 and
            ' a spacing of 80 cm accept a left edge of 119 cm or more.
            For Each lDach In DirectCast(Me.RoofElemente, Galnelio.Dachzeichnung.RoofElemente).GesamteDachkonstruktionAufDach
                If lDach.ArtDerDachkonstruktion <> DachKonstruktionen(0).ArtDerDachkonstruktion Then Continue For

                If DachKonstruktionenAusrichtungVertikal Then
                    If CDbl(lDach.left_cm + 1D) >= Links_m * 100 - AbstandDK_cm AndAlso
                        Rechts_m * 100 + AbstandDK_cm >= CDbl(lDach.right_cm - 1D) AndAlso
                        lDach.IstVertikal() Then
                        lDk.Add(lDach)
                    End If
                Else
                    If CDbl(lDach.top_cm(True) + 1D) >= Oben_m * 100 - AbstandDK_cm AndAlso
                        Unten_m * 100 + AbstandDK_cm >= CDbl(lDach.Bottom_cm(True) - 1D) AndAlso
                        lDach.istHorizontal() Then
                        lDk.Add(lDach)
                    End If
                End If
            Next

            'Dachhaken anpassen
            BefestigungsPunkte.Clear()
            ' Clearing first means points from the old rail layout cannot survive. New crossing
            ' points come only from the filtered elements.
            GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(BefestigungsPunkte, Schienen, lDk, RoofElemente, DachKonstruktionenAusrichtungVertikal, CDbl(DatenZeichnung.BreiteDachkonstruktion_cm))
            ' Selection must follow the crossing-point step, because it works on the points just
            ' created.
            DachhakenSelecktieren(lDk)

            'Kragarm ggf anpassen
            kragArmPruefen()
        End Sub

        ''' <summary>
        ''' Rebuilds the whole rack for this field from scratch. Rails and points are cleared before
        ''' anything else.
        ''' </summary>
        Public Overrides Sub setzeGestellsystem()
            Dim l_Vertikal As Boolean = DachKonstruktionenAusrichtungVertikal

            'Schienenanzahl anpassen
            Schienen.Clear()

            'Wenn bereits Dachhaken erstellt wurden vorher löschen
            BefestigungsPunkte.Clear()

            ' The clearing happens before this check, so a field that cannot be calculated ends up
            ' with no rails and no points.
            If Not BerechnungMoeglich(Gestellsystem.Modul) Then Exit Sub

            'schienen setzen
            GestellsystemFunktionen.setzeSchienenMontageSchiene(Schienen, ModulSpaltenVonLinks, ModulReihenVonOben, Gestellsystem.EndklemmAbstand_m, Gestellsystem.SchienenbreiteEindimensional_m, Skalierungsfaktor, RoofElemente, l_Vertikal, Gestellsystem.Toleranz_m, EinrueckungMontageschieneProzent)

            'Dachhaken setzen
            If DachKonstruktionen.Count > 0 Then
                ' Order matters: crossing points, then selection, then the cantilever check, then
                ' the extension check. Each step reads what the one before it produced.
                GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(BefestigungsPunkte, Schienen, DachKonstruktionen, RoofElemente, DachKonstruktionenAusrichtungVertikal, CDbl(DatenZeichnung.BreiteDachkonstruktion_cm))
                DachhakenSelecktieren(DachKonstruktionen)

                'Kragarm ggf anpassen
                kragArmPruefen()

                'fehlerhafte Module prüfen
                Me.fehlerhafteModuleAufVerlaengernPruefen()
            Else
                ' Keine Dachkonstruktionen gefunden. Alle Module als fehlerhaft kennzeichnen.
                For Each fehlModul In PvModule
                    ' Without roof elements no points can be placed, so every module in the field
                    ' is flagged.
                    fehlModul.HasError = True
                Next
            End If
        End Sub

        ''' <summary>
        ''' Appends this field's rails and points to the roof-wide lists and adds its counts to the
        ''' demand list. Counts are added, not set, so running this twice for one field doubles
        ''' them.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
            r_roofElemente.ListeSchienen.AddRange(Schienen)
            r_roofElemente.RafterPoints.AddRange(BefestigungsPunkte)

            'Montageelementliste updaten
            r_bedarfsListe.AnzahlEndklemmen_St += anzahlEndklemmen
            r_bedarfsListe.AnzahlMittelklemmen_St += anzahlMittelklemmen
            r_bedarfsListe.AnzahlBefestigungsmittel_St += anzahlBefestigungsmittel
            ' The module holder count is booked as mounting supports in the demand list.
            r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St += anzahlModulhalter
        End Sub

        Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As Generic.List(Of Galnelio.Dachzeichnung.Controls.Rail), ByVal p_bfm As Generic.List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
            ' Appends to the existing lists without clearing them, so calling this after
            ' setzeGestellsystem keeps both sets.
            Schienen.AddRange(p_schienen)
            BefestigungsPunkte.AddRange(p_bfm)
        End Sub

    End Class

End Namespace
