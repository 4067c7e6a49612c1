' Models one connected field of PV modules for a single-layer clamp mounting system. It chooses
' which roof structures the rails are fixed to (seams on sheet roofs, rafters, or horizontal
' structures), along with their orientation, spacing and width. From the field's rails and fixing
' points it derives end clamp, middle clamp, fastener and module-holder counts. The shared
' erzeugeZusammenGefassteModulFelder splits modules by orientation, links each module to its
' neighbours by edge gaps, and creates one instance per connected group. Those instances are later
' filled by setzeGestellsystem in the other part of this class.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Interface.Artikel
Imports System.Drawing
Imports Galnelio.Typ
Imports Galnelio.Artikel
Imports Galnelio.Dachzeichnung.BedarfsListe
Imports Galnelio.Interface.Zeichnung
Imports Galnelio.Statik
Imports Galnelio.Interface
Imports Renvotro.Gestellsystem
Imports Galnelio.Interface.Rechnung
Imports Galnelio.Rechnung
Imports PVscout.Dachzeichnung
Imports Renvotro.Artikel

Namespace Renvotro.Modulfeld
Public Class KlemmsystemEinlagigChronos
    Inherits PVscout.Gestellsystem.StatischesModulfeld

    Private m_Schienen As List(Of Rail)
    Private m_BefestigungsPunkte As List(Of RafterPoint)

    ''' <summary>
    ''' Created lazily, so the getter never returns Nothing. After the setter assigns Nothing, the
    ''' next read creates a fresh empty list.
    ''' </summary>
    Public Property Schienen() As List(Of Rail)
        Get
            If m_Schienen Is Nothing Then
                m_Schienen = New List(Of Rail)
            End If
            Return m_Schienen
        End Get
        Set(ByVal value As List(Of Rail))
            m_Schienen = value
        End Set
    End Property

    Public Property BefestigungsPunkte() As List(Of RafterPoint)
        Get
            If m_BefestigungsPunkte Is Nothing Then
                m_BefestigungsPunkte = New List(Of RafterPoint)
            End If
            Return m_BefestigungsPunkte
        End Get
        Set(ByVal value As List(Of RafterPoint))
            m_BefestigungsPunkte = value
        End Set
    End Property

    Public ReadOnly Property Gestellsystem() As Renvotro.Gestellsystem.EinlagigesKlemmsystemChronos
        Get
            Return DatenZeichnung.Gestellsystem
        End Get
    End Property

    ''' <summary>
    ''' Seams shown with fixing on the roof covering takes precedence and yields vertical sheet-roof
    ''' elements. Otherwise a rafter roof yields vertical rafters, and every other roof type yields
    ''' horizontal structures. DachKonstruktionenAusrichtungVertikal must follow the same branches.
    ''' </summary>
    Private ReadOnly Property DachKonstruktionen() As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
        Get
            If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)
            Else
                If DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
                Else
                    Return getHorizontaleDk()
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns True exactly in the two branches where DachKonstruktionen returns vertical elements.
    ''' This flag also decides which bounds the filter in schienenVerlaengern tests.
    ''' </summary>
    Private ReadOnly Property DachKonstruktionenAusrichtungVertikal() As Boolean
        Get
            If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                Return True
            End If
            If DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Recomputed on every read, so each access queries the statics table again.
    ''' </summary>
    Private ReadOnly Property HakenProQm() As Double
        Get
            Return getHakenProQmTheoretisch()
        End Get
    End Property

    ''' <summary>
    ''' The seam spacing is used only for vertical elements with seams shown and fixing on the roof
    ''' covering. In every other case the structure spacing is used.
    ''' </summary>
    Private ReadOnly Property AbstandDK_cm() As Double
        Get
            If DachKonstruktionenAusrichtungVertikal Then
                If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                    Return DatenZeichnung.AbstandHochSicken_cm
                Else
                    Return DatenZeichnung.AbstandDachkonstruktion_cm
                End If
            Else
                Return DatenZeichnung.AbstandDachkonstruktion_cm
            End If
        End Get
    End Property

    ''' <summary>
    ''' Makes the same branch choice as AbstandDK_cm, but for the element width.
    ''' </summary>
    Private ReadOnly Property BreiteDK_cm() As Double
        Get
            If DachKonstruktionenAusrichtungVertikal Then
                If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                    Return DatenZeichnung.BreiteHochSicke_cm
                Else
                    Return DatenZeichnung.BreiteDachkonstruktion_cm
                End If
            Else
                Return DatenZeichnung.BreiteDachkonstruktion_cm
            End If
        End Get
    End Property

    ''' <summary>
    ''' Two end clamps per rail. Example: 4 rails give 8.
    ''' </summary>
    Public ReadOnly Property anzahlEndklemmen() As Integer
        Get
            Return Schienen.Count * 2
        End Get
    End Property

    ''' <summary>
    ''' Since anzahlEndklemmen / 2 equals the rail count, the result is 2 × modules − rails.
    ''' Example: 6 modules on 4 rails give 12 − 4 = 8.
    ''' </summary>
    Public ReadOnly Property anzahlMittelklemmen() As Integer
        Get
            Dim retVal As Integer = 0
            ' -1 Modul, aufgrund von 2 Mittelklemmen
            retVal = Math.Round(PvModule.Count * 2 - (anzahlEndklemmen / 2))
            Return retVal
        End Get
    End Property

    ''' <summary>
    ''' Only points marked Selected count. Unselected crossing points stay in the list but are not
    ''' billed.
    ''' </summary>
    Public ReadOnly Property anzahlBefestigungsmittel() As Integer
        Get
            Return BefestigungsPunkte.FindAll(Function(bfp) bfp.Selected).Count
        End Get
    End Property

    ''' <summary>
    ''' Rail orientation is read from the first rail, and defaults to horizontal when there are
    ''' none. Holders are counted only for portrait modules on horizontal rails, or landscape
    ''' modules on vertical rails; any other combination gives 0. Example: portrait, horizontal
    ''' rails, two rows of three modules gives the 3 modules of the bottom row.
    ''' </summary>
    Public ReadOnly Property anzahlModulhalter() As Integer
        Get
            Dim anzahl As Integer
            Dim last As Boolean
            anzahl = 0
            last = True
            If Schienen.Count > 0 Then
                last = Schienen(0).istHorizontal
            End If
            If ModulausrichtungHochkant AndAlso last Then
                For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In PvModule
                    If modul.hatUnterenNachbar = False Then
                        anzahl += 1
                    End If
                Next
            ElseIf Not ModulausrichtungHochkant AndAlso Not last Then
                For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In PvModule
                    If modul.hatUnterenNachbar = False Then
                        anzahl += 1
                    End If
                Next
            End If
            Return anzahl
        End Get
    End Property

    ''' <summary>
    ''' Builds a new list on every read from the current HasError flags.
    ''' </summary>
    Public ReadOnly Property FehlerhafteModule() As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Get
            Dim fehlerhafteModuleListe As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            For Each modul In PvModule
                If modul.HasError = True Then
                    fehlerhafteModuleListe.Add(modul)
                End If
            Next
            Return fehlerhafteModuleListe

        End Get
    End Property

    Private ReadOnly Property BaseGestellsystem() As PVscout.BaseGestellsystem.Renvotro
        Get
            Return DatenZeichnung.BaseGestellsystem
        End Get
    End Property

    ''' <summary>Ein leeres Modulfeld, wie es der Getter IModulfeld des Gestellsystems anlegt.</summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Used only by erzeugeZusammenGefassteModulFelder to create one field per connected group.
    ''' </summary>
    Private Sub New(ByVal p_Module As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_Roofelemente As RoofElemente, ByVal p_DatenZeichnung As DatenDachzeichnung)
        MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
    End Sub

    ''' <summary>
    ''' Passes spacing, hooks per m², the maximum fastener spacing for the current orientation,
    ''' generator area and edge-zone sizes to the shared selection routine. It acts on the current
    ''' BefestigungsPunkte and Schienen.
    ''' </summary>
    Private Sub DachhakenSelecktieren(ByVal p_Dks As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion))
        'festlegen der Position der Befestigungspunkte
        GestellsystemFunktionen.selectiereBefestigungspunkte(BefestigungsPunkte, Schienen, p_Dks, RoofElemente, AbstandDK_cm, HakenProQm, Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant), GeneratorFlaeche_m2, getBreiteRandbereichVertikal_m, getHoeheRandbereichHorizontal_m, True, True, False)
    End Sub

    ''' <summary>
    ''' The flag is False for a purlin roof, unless seams are shown and fixing is on the roof
    ''' covering. In every other case it stays True. Lengths are passed in mm (m × 1000), whereas
    ''' schienenVerlaengern passes the end clamp distance in cm.
    ''' </summary>
    Private Sub kragArmPruefen()
        'Abfrage ob es sich um ein Pfettendach handelt
        Dim punkteFürFetteDasGleiche As Boolean = True
        If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
            punkteFürFetteDasGleiche = False
        ElseIf DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not DatenZeichnung.HochsickenAnzeigen Then
            punkteFürFetteDasGleiche = False
        End If

        'die überstehenden Kragarme nach maximaler Kragarmlänge abschneiden
        Galnelio.Dachzeichnung.RoofElemente.UeberschrittenenKragarmPruefen(Gestellsystem.KragarmEindimensional_m * 1000, Gestellsystem.EndklemmAbstand_m * 1000, PvModule, Schienen, BefestigungsPunkte, RoofElemente, punkteFürFetteDasGleiche)

    End Sub

#Region "Verbindungen zwischen Modulfeldern"
    ''' <summary>
    ''' Links neighbours pairwise within one collection, then peels off connected groups one at a
    ''' time. Returns Nothing, not an empty list, when the collection is empty.
    ''' </summary>
    Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_AbstandHorizontal_mm As Double, ByVal p_AbstandVertikal_mm As Double, ByRef r_dach As Galnelio.Dachzeichnung.UserRoofComplete) As ICollection(Of IModulFeld)
        'Toleranz vergrößert einbeziehen
        Dim toleranz As Double = 0.01 ' Prozent
        ' Both gaps grow by 1 %. Example: a 20 mm gap becomes 20.2 mm, so slight placement offsets
        ' still count as adjacent.
        p_AbstandHorizontal_mm *= (1 + toleranz)
        p_AbstandVertikal_mm *= (1 + toleranz)

        'Nachbarn zurücksetzen
        For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
            ' All four neighbour lists are reset for this collection only. Since pairs are formed
            ' within the collection, portrait and landscape modules never become neighbours.
            modul.LinkeNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            modul.RechteNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            modul.ObereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            modul.UntereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Next

        For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
            Dim modulLinks As Double = modul.PositionInMM.X
            Dim modulRechts As Double = modul.PositionInMM.X + modul.sizeInMM.Width
            Dim modulOben As Double = modul.PositionInMM.Y
            Dim modulUnten As Double = modul.PositionInMM.Y + modul.sizeInMM.Height

            ' Every ordered pair is visited, so each pair is tested from both sides. Each link is
            ' written in both directions with duplicate checks.
            For Each abstand As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                If modul Is abstand Then Continue For
                Dim abstandLinks As Double = abstand.PositionInMM.X
                Dim abstandRechts As Double = abstand.PositionInMM.X + abstand.sizeInMM.Width
                Dim abstandOben As Double = abstand.PositionInMM.Y
                Dim abstandUnten As Double = abstand.PositionInMM.Y + abstand.sizeInMM.Height

                'Links und rechts draußen
                If abstandRechts + p_AbstandHorizontal_mm >= modulLinks AndAlso abstandRechts < modulLinks Then
                    'Gehen sie sich irgendwie vertikal überlappen
                    If abstandOben >= modulOben AndAlso abstandOben <= modulUnten Then
                    ElseIf abstandUnten >= modulOben AndAlso abstandUnten <= modulUnten Then
                    Else : GoTo kl1
                    End If

                    ' Reached when the other module's right edge lies strictly left of this
                    ' module's left edge, within the gap. Example: left edge 1000, gap 20.2: a
                    ' right edge at 985 links, one at 975 does not. Overlap is tested only by
                    ' whether the other's top or bottom lies within this module's vertical span.
                    If modul.LinkeNachbarn.Contains(abstand) = False Then
                        modul.LinkeNachbarn.Add(abstand)
                    End If
                    If abstand.RechteNachbarn.Contains(modul) = False Then
                        abstand.RechteNachbarn.Add(modul)
                    End If
                End If
kl1:
                ' Mirrors the left test: the other module must start strictly right of this
                ' module's right edge and within the gap. Zero-gap modules side by side are
                ' therefore not linked.
                If abstandLinks - p_AbstandHorizontal_mm <= modulRechts AndAlso abstandLinks > modulRechts Then
                    'Gehen sie sich irgendwie vertikal überlappen
                    If abstandOben >= modulOben AndAlso abstandOben <= modulUnten Then
                    ElseIf abstandUnten >= modulOben AndAlso abstandUnten <= modulUnten Then
                    Else : GoTo kl2
                    End If

                    If modul.RechteNachbarn.Contains(abstand) = False Then
                        modul.RechteNachbarn.Add(abstand)
                    End If
                    If abstand.LinkeNachbarn.Contains(modul) = False Then
                        abstand.LinkeNachbarn.Add(modul)
                    End If
                End If
kl2:
                'Oben und unten draußen
                If abstandUnten + p_AbstandVertikal_mm >= modulOben AndAlso abstandUnten < modulOben Then
                    'Gehen sie sich irgendwie horizontal überlappen
                    If abstandLinks >= modulLinks AndAlso abstandLinks <= modulRechts Then
                    ElseIf abstandRechts >= modulLinks AndAlso abstandRechts <= modulRechts Then
                    Else : GoTo kl3
                    End If

                    ' Reached when the other module ends strictly above this module's top, within
                    ' the vertical gap, and its left or right edge lies within this module's
                    ' horizontal span.
                    If modul.ObereNachbarn.Contains(abstand) = False Then
                        modul.ObereNachbarn.Add(abstand)
                    End If
                    If abstand.UntereNachbarn.Contains(modul) = False Then
                        abstand.UntereNachbarn.Add(modul)
                    End If
                End If
kl3:
                ' Unlike the other three tests this one uses >=, so modules whose edges touch
                ' exactly are linked vertically. The link is made from the upper module's pass,
                ' through the mirrored adds.
                If abstandOben - p_AbstandVertikal_mm <= modulUnten AndAlso abstandOben >= modulUnten Then
                    'Gehen sie sich irgendwie horizontal überlappen
                    If abstandLinks >= modulLinks AndAlso abstandLinks <= modulRechts Then
                    ElseIf abstandRechts >= modulLinks AndAlso abstandRechts <= modulRechts Then
                    Else : Continue For
                    End If

                    If modul.UntereNachbarn.Contains(abstand) = False Then
                        modul.UntereNachbarn.Add(abstand)
                    End If
                    If abstand.ObereNachbarn.Contains(modul) = False Then
                        abstand.ObereNachbarn.Add(modul)
                    End If
                End If

            Next
        Next

        Dim listeModuleALLE As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        listeModuleALLE.AddRange(p_ListeModule)
        Dim ausgabeModulFelder As List(Of IModulFeld) = Nothing
        ' Each pass takes the first remaining module, collects its connected group through the
        ' base class, wraps it in a new field, and removes those modules. The loop ends when every
        ' module belongs to a field.
        While listeModuleALLE.Count > 0

            Dim listeModuleZusammen As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            listeModuleZusammen = PVscout.Gestellsystem.StatischesModulfeld.erzeugeZusammenhaengendesFeld(listeModuleALLE.Item(0), listeModuleZusammen)
            ' The list is created only once a group exists, which is why an empty input yields
            ' Nothing.
            If ausgabeModulFelder Is Nothing Then
                ausgabeModulFelder = New List(Of IModulFeld)
            End If
            ausgabeModulFelder.Add(New KlemmsystemEinlagigChronos(listeModuleZusammen, r_dach.RoofElemente1, r_dach.DatenZeichnung))
            For Each modulZusammen As Galnelio.Dachzeichnung.Controls.PVModul In listeModuleZusammen
                listeModuleALLE.Remove(modulZusammen)
            Next
        End While

        Return ausgabeModulFelder
    End Function


    ''' <summary>
    ''' Portrait and landscape modules are grouped separately, each with its own horizontal and
    ''' vertical gaps. The result lists portrait fields first, then landscape fields.
    ''' </summary>
    Public Overloads Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_HochkantAbstandHorizontal_mm As Double, ByVal p_HochkantAbstandVertikal_mm As Double, ByVal p_QuerAbstandHorizontal_mm As Double, ByVal p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As Galnelio.Dachzeichnung.UserRoofComplete, ByVal p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)
        Dim liste_Hochkant As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Dim liste_Quer As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

        Dim Ausgabe As New List(Of IModulFeld)

        'Querformat und Hochkant trennen
        For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
            If modul.Hochkant Then
                liste_Hochkant.Add(modul)
            Else
                liste_Quer.Add(modul)
            End If
        Next

        ' The private overload returns Nothing for an empty group, hence the checks before
        ' AddRange.
        Dim modulFelder_Hochkant As ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(liste_Hochkant, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
        If (Not modulFelder_Hochkant Is Nothing) Then
            Ausgabe.AddRange(modulFelder_Hochkant)
        End If
        Dim modulFelder_Quer = erzeugeZusammenGefassteModulFelder(liste_Quer, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
        If modulFelder_Quer IsNot Nothing Then
            Ausgabe.AddRange(modulFelder_Quer)
        End If

        Return Ausgabe
    End Function

#End Region

End Class

End Namespace
