' Lays out a single-layer clamp mounting for one module field and reports its material.
' setzeGestellsystem is the main path: it clears the rails and fastening points, lays rails over
' the module rows or columns, then, if roof structures exist, places points where rails cross
' them, selects the points in use, checks cantilevers and finally checks which modules need longer
' rails. schienenVerlaengern repeats the point, selection and cantilever steps after rails are
' extended in one direction. The Schienen and BefestigungsPunkte lists are shared state, handed to
' GestellsystemFunktionen through a local variable and assigned back. A shared factory splits
' modules into portrait and landscape groups and turns each connected group into its own field.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Typ = Galnelio.Typ

Namespace PVscout.Gestellsystem.Calnovia
  ''' <summary>
  ''' Each instance holds the rails and fastening points of one connected group of modules that
  ''' share an orientation.
  ''' </summary>
  Public Class StatischesModulfeldEinlagigKlemmen
    Inherits StatischesModulfeld

      Public Sub New()
          MyBase.New()
      End Sub


#Region "Attribute"
    ''' <summary>
    ''' Created lazily by the Schienen property and filled by setzeGestellsystem,
    ''' schienenVerlaengern or setzeGestellsystemInModulfeld.
    ''' </summary>
    Private m_Schienen As List(Of Rail)
    ''' <summary>
    ''' Crossing points of rails and roof structures; only entries with Selected set are counted as
    ''' fasteners.
    ''' </summary>
    Private m_BefestigungsPunkte As List(Of RafterPoint)
#End Region

#Region "Events"
    ''' <summary>
    ''' Runs last in setzeGestellsystem, after the cantilever check, and only marks modules once
    ''' rails exist. The end clamp spacing is passed in centimetres, e.g. 0.02 m times 100 gives 2
    ''' cm.
    ''' </summary>
    Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
      Dim managePosition As Boolean
      Dim listeModule As List(Of PVModul)

      ' With no rails there is nothing to measure against, so module error flags are left as they
      ' are.
      If Me.Schienen.Count <> 0 Then
        managePosition = Me.DachKonstruktionenAusrichtungVertikal
        listeModule = Me.PvModule

        'Fehlerhafte Module ermitteln
        GestellsystemFunktionen.fehlerhafteModuleAufVerlaengernPruefenEinlagig( _
                               listeModule, Me.BefestigungsPunkte, Me.Schienen, _
                               Me.RoofElemente.GesamteDachkonstruktionAufDach, Me.ModulausrichtungHochkant, _
                               Me.DachKonstruktionenAusrichtungVertikal, Me.DachKonstruktionen(0).ArtDerDachkonstruktion, _
                               Me.Gestellsystem.SchienenbreiteEindimensional_m, _
                               Me.RoofElemente, Me.outofroof, managePosition, _
                               CDbl(Me.Gestellsystem.EndklemmAbstand_m * 100))

        ' The possibly updated list is assigned back so PvModule carries the new error states.
        Me.PvModule = listeModule
      End If

    End Sub

    ''' <summary>
    ''' Builds the fasteners per square metre that DachhakenSelecktieren uses when the load dialog
    ''' is off. Module height is the side that runs down the slope: Laenge_mm in portrait and
    ''' Breite_mm in landscape, converted to metres, e.g. 1700 mm gives 1.7.
    ''' </summary>
    Protected Overrides Function getHakenProQmTheoretisch() As Double
      Dim wertHakenProQm As Double
      Dim modulhoehe_m As Double
      Dim dachneigung_grad As Double
      Dim schneelast_kN_pro_m2 As Double
      Dim windlast_kN_pro_m2 As Double

      dachneigung_grad = Me.UserRoofComplete.DachNeigung_grad
      modulhoehe_m = CDbl(Me.UserRoofComplete.PVModul.Laenge_mm / 1000)
      If Not Me.ModulausrichtungHochkant Then
        modulhoehe_m = CDbl(Me.UserRoofComplete.PVModul.Breite_mm / 1000)
      End If
      windlast_kN_pro_m2 = CDbl(Me.Gestellsystem.Winddruck_kN_pro_m2)
      schneelast_kN_pro_m2 = CDbl(Me.Gestellsystem.SchneelastAmBoden_kN_pro_m2)

      'Wert aus Tabelle auslesen
      wertHakenProQm = 1
      If Me.Gestellsystem.Befestigungsmittel(Me.Gestellsystem.Mitaufliegen) IsNot Nothing Then
        wertHakenProQm = CDbl(Me.Gestellsystem.Befestigungsmittel(Me.Gestellsystem.Mitaufliegen).getTabellenwert(CDec(dachneigung_grad), CDec(modulhoehe_m), CDec(windlast_kN_pro_m2), CDec(schneelast_kN_pro_m2)))
      End If

      ' For fasteners other than hooks and stock screws the value is raised to at least 1, e.g. a
      ' table value of 0.6 becomes 1; hooks and stock screws keep values below 1.
      If Not Me.Gestellsystem.Befestigungsmittel.istHaken AndAlso Not Me.Gestellsystem.Befestigungsmittel.istStockSchraube Then
        If wertHakenProQm < 1 Then
          Return 1
        End If
      End If

      Return wertHakenProQm

    End Function

    ''' <summary>
    ''' Extends rails at the module edge facing p_Richtung, then rebuilds fastening points from
    ''' every matching structure on the roof, not only those of this field, and reselects them
    ''' before rerunning the cantilever check.
    ''' </summary>
    Public Overrides Sub schienenVerlaengern(ByVal p_Modul As PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)
      Dim refModulfeld As ModulField
      Dim DKAlleVorhanden As List(Of Dachkonstruktion)
      Dim ObereReihe As List(Of PVModul)
      Dim UntereReihe As List(Of PVModul)
      Dim ModuleZumVerlaengern As List(Of PVModul)
      Dim outofroof As Boolean
      Dim refModul As PVModul
      Dim modulfeldID As Integer
      Dim listeBefestigungspunkte As List(Of RafterPoint)

      UntereReihe = New List(Of PVModul)()
      ObereReihe = New List(Of PVModul)()

      'Module zum Verlängern ermitteln
      Me.RoofElemente.setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(p_Modul, p_Richtung, ObereReihe, UntereReihe)

      ModuleZumVerlaengern = New List(Of PVModul)()
      For Each modul As PVModul In ObereReihe
        ' Each module is looked up again by ID so that this field's own module instances are
        ' changed and flagged.
        refModul = CType(Me.getModul(modul.ID), PVModul)
        If Me.istModulRelevantZumVerlaengern(refModul, p_Richtung) Then
          ModuleZumVerlaengern.Add(refModul)
        End If
      Next

      outofroof = Me.DachKonstruktionenAusrichtungVertikal
      refModulfeld = Nothing

      If ModuleZumVerlaengern IsNot Nothing AndAlso ModuleZumVerlaengern.Count > 0 Then
        'Modulfeldindex ausgewählter Module bestimmen
        modulfeldID = -1
        ' The field index comes from the first module to extend, so all of them are treated as
        ' belonging to that field.
        modulfeldID = Me.RoofElemente.getModulFeldID(ModuleZumVerlaengern(0).ID)

        ' If the index does not match an entry, the exception is caught and refModulfeld stays
        ' Nothing when passed on.
        Try
          refModulfeld = Me.RoofElemente.ListeModulFelder(modulfeldID)
        Catch ex As Exception
        End Try
      End If

      ' The correction below reads DachKonstruktionen(0), so at least one structure is needed to
      ' go on.
      If Me.DachKonstruktionen.Count = 0 Then Exit Sub
      GestellsystemFunktionen.UeberkragungKoriegierenEinlagig(ModuleZumVerlaengern, p_Richtung, Me.Schienen, Me.RoofElemente.GesamteDachkonstruktionAufDach, Me.ModulausrichtungHochkant, Me.DachKonstruktionenAusrichtungVertikal, Me.DachKonstruktionen(0).ArtDerDachkonstruktion, Me.Gestellsystem.SchienenbreiteEindimensional_m, outofroof, CDbl(Me.Gestellsystem.EndklemmAbstand_m * 100), refModulfeld)

      ' Extended modules lose their error flag here; kragArmPruefen then runs over all modules of
      ' the field again.
      For Each modul As PVModul In ModuleZumVerlaengern
        modul.HasError = False
      Next

      'Alle auf dem Dach vorhandenen Dachhaken bestimmen
      DKAlleVorhanden = New List(Of Dachkonstruktion)()

      For Each dk As Dachkonstruktion In Me.RoofElemente.GesamteDachkonstruktionAufDach
        ' Only structures of the same kind as the field's first structure are considered.
        If dk.ArtDerDachkonstruktion <> Me.DachKonstruktionen(0).ArtDerDachkonstruktion Then
          Continue For
        End If

        ' A structure is kept when it lies inside the field's span widened by one structure
        ' spacing on each side, with 1 cm of tolerance. Example: Links_m 2 and AbstandDK_cm 80
        ' give a lower bound of 120 cm, so a rafter with left_cm 119.5 passes because 120.5 is at
        ' least 120.
        If Me.DachKonstruktionenAusrichtungVertikal Then
          If CDbl(dk.left_cm + 1) >= Me.Links_m * 100 - Me.AbstandDK_cm AndAlso _
             Me.Rechts_m * 100 + Me.AbstandDK_cm >= CDbl(dk.right_cm - 1) AndAlso _
             dk.IstVertikal Then
            DKAlleVorhanden.Add(dk)
          End If
        Else
          ' The horizontal case applies the same widened-bounds test to the top and bottom edges
          ' of horizontal structures.
          If CDbl(dk.top_cm(True) + 1) >= Me.Oben_m * 100 - Me.AbstandDK_cm AndAlso _
             Me.Unten_m * 100 + Me.AbstandDK_cm >= CDbl(dk.Bottom_cm(True) - 1) AndAlso _
             dk.istHorizontal Then
            DKAlleVorhanden.Add(dk)
          End If
        End If
      Next

      ' Old points are dropped so the list is rebuilt from the rails and the collected structures
      ' alone.
      Me.BefestigungsPunkte.Clear()

      listeBefestigungspunkte = Me.BefestigungsPunkte
      GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(listeBefestigungspunkte, Me.Schienen, DKAlleVorhanden, Me.RoofElemente, Me.DachKonstruktionenAusrichtungVertikal, CDbl(Me.DatenZeichnung.BreiteDachkonstruktion_cm))
      Me.BefestigungsPunkte = listeBefestigungspunkte

      'Selektierte Dachhaken bestimmen
      Me.DachhakenSelecktieren(DKAlleVorhanden)

      'Kragarm prüfen
      Me.kragArmPruefen()

    End Sub

    ''' <summary>
    ''' Order matters: rails must exist before crossing points are made, points before selection,
    ''' and the cantilever check before the extension check.
    ''' </summary>
    Public Overrides Sub setzeGestellsystem()
      Dim managePostion As Boolean
      Dim schienenListe As List(Of Rail)
      Dim listeBefestigungspunkte As List(Of RafterPoint)

      managePostion = Me.DachKonstruktionenAusrichtungVertikal

      Me.Schienen.Clear()
      Me.BefestigungsPunkte.Clear()

      ' When calculation is not possible, the field keeps the empty rail and point lists cleared
      ' above.
      If Not Me.BerechnungMoeglich(Me.Gestellsystem.Modul) Then
        Exit Sub
      End If

      schienenListe = Me.Schienen
      ' Rails are laid along module columns or rows using end clamp spacing, rail width, scale,
      ' tolerance and the rail inset percentage.
      GestellsystemFunktionen.setzeSchienenMontageSchiene(schienenListe, Me.ModulSpaltenVonLinks, Me.ModulReihenVonOben, Me.Gestellsystem.EndklemmAbstand_m, Me.Gestellsystem.SchienenbreiteEindimensional_m, Me.Skalierungsfaktor, Me.RoofElemente, managePostion, Me.Gestellsystem.SchienenToleranz_m, Me.EinrueckungMontageschieneProzent)
      Me.Schienen = schienenListe

      ' Without any roof structure no points can be made, so every module of the field is flagged
      ' as faulty.
      If Me.DachKonstruktionen.Count > 0 Then
        'Befestigungsmittelpunkte bestimmen
        listeBefestigungspunkte = Me.BefestigungsPunkte
        GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(listeBefestigungspunkte, Me.Schienen, Me.DachKonstruktionen, Me.RoofElemente, Me.DachKonstruktionenAusrichtungVertikal, CDbl(Me.DatenZeichnung.BreiteDachkonstruktion_cm))
        Me.BefestigungsPunkte = listeBefestigungspunkte

        Me.DachhakenSelecktieren(Me.DachKonstruktionen)
        Me.kragArmPruefen()
        Me.fehlerhafteModuleAufVerlaengernPruefen()
      Else
        For Each modul As PVModul In Me.PvModule
          modul.HasError = True
        Next
      End If
    End Sub

    ''' <summary>
    ''' Adds this field's rails and points to the roof's lists and adds its clamp and fastener
    ''' counts to the requirement list that sums all partial areas.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)

      r_roofElemente.ListeSchienen.AddRange(Me.Schienen)
      r_roofElemente.RafterPoints.AddRange(Me.BefestigungsPunkte)

      'Bedarfsliste für die Summierung aller Teilflächen
      With r_bedarfsListe
        .AnzahlEndklemmen_St += Me.anzahlEndklemmen
      End With
      With r_bedarfsListe
        .AnzahlMittelklemmen_St += Me.anzahlMittelklemmen
      End With
      With r_bedarfsListe
        .AnzahlBefestigungsmittel_St += Me.anzahlBefestigungsmittel
      End With
    End Sub

    ''' <summary>
    ''' Appends the given rails and points to the existing lists without clearing them first.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As List(Of Rail), ByVal p_bfm As List(Of RafterPoint))
      Me.Schienen.AddRange(p_schienen)
      Me.BefestigungsPunkte.AddRange(p_bfm)
    End Sub
#End Region

#Region "Eigenschaften"
    ''' <summary>
    ''' The getter recreates an empty list when the field is Nothing, so assigning Nothing yields a
    ''' fresh empty list on the next read.
    ''' </summary>
    Public Property Schienen() As List(Of Rail)
      Get
        If Me.m_Schienen Is Nothing Then
          Me.m_Schienen = New List(Of Rail)
        End If
        Return m_Schienen
      End Get
      Set(ByVal value As List(Of Rail))
        m_Schienen = value
      End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy creation as Schienen.
    ''' </summary>
    Public Property BefestigungsPunkte() As List(Of RafterPoint)
      Get
        If Me.m_BefestigungsPunkte Is Nothing Then
          Me.m_BefestigungsPunkte = New List(Of RafterPoint)
        End If
        Return m_BefestigungsPunkte
      End Get
      Set(ByVal value As List(Of RafterPoint))
        m_BefestigungsPunkte = value
      End Set
    End Property

    ''' <summary>
    ''' CType throws InvalidCastException if the drawing's mounting system is not a
    ''' KlemmsystemEinlagig.
    ''' </summary>
    Public ReadOnly Property Gestellsystem() As KlemmsystemEinlagig
      Get
        Return CType(Me.DatenZeichnung.Gestellsystem, KlemmsystemEinlagig)
      End Get
    End Property

    ''' <summary>
    ''' Sheet-metal seams when seams are shown and fastening is on the roof covering, vertical
    ''' rafters on a rafter roof, otherwise horizontal structures. The list is fetched anew on each
    ''' access.
    ''' </summary>
    Private ReadOnly Property DachKonstruktionen() As List(Of Dachkonstruktion)
      Get
        If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
          Return Me.getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)
        ElseIf Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
          Return Me.getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
        Else
          Return Me.getHorizontaleDk
        End If
      End Get
    End Property

    ''' <summary>
    ''' Uses the same case order as DachKonstruktionen so that the orientation flag always matches
    ''' the structures returned there.
    ''' </summary>
    Private ReadOnly Property DachKonstruktionenAusrichtungVertikal() As Boolean
      Get
        If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
          Return True
        ElseIf Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
          Return True
        Else
          Return False
        End If
      End Get
    End Property

    ''' <summary>
    ''' Calls getHakenProQmTheoretisch, so the table lookup is repeated on every access.
    ''' </summary>
    Private ReadOnly Property HakenProQm() As Double
      Get
        Return Me.getHakenProQmTheoretisch
      End Get
    End Property

    ''' <summary>
    ''' Spacing comes from the seams only for vertical structures with seams shown and fastening on
    ''' the roof covering; every other case uses the structure spacing.
    ''' </summary>
    Private ReadOnly Property AbstandDK_cm() As Double
      Get
        ' This value widens the field bounds in schienenVerlaengern and is passed as the spacing
        ' to point selection.
        If Me.DachKonstruktionenAusrichtungVertikal Then
          If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
            Return CDbl(Me.DatenZeichnung.AbstandHochSicken_cm)
          Else
            Return CDbl(Me.DatenZeichnung.AbstandDachkonstruktion_cm)
          End If
        Else
          Return CDbl(Me.DatenZeichnung.AbstandDachkonstruktion_cm)
        End If
      End Get
    End Property

    ''' <summary>
    ''' Uses the same case split as AbstandDK_cm: seam width for seam fastening, otherwise structure
    ''' width.
    ''' </summary>
    Private ReadOnly Property BreiteDK_cm() As Double
      Get
        If Me.DachKonstruktionenAusrichtungVertikal Then
          If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
            Return CDbl(Me.DatenZeichnung.BreiteHochSicke_cm)
          Else
            Return CDbl(Me.DatenZeichnung.BreiteDachkonstruktion_cm)
          End If
        Else
          Return CDbl(Me.DatenZeichnung.BreiteDachkonstruktion_cm)
        End If
      End Get
    End Property

    ''' <summary>
    ''' Two end clamps per rail, e.g. 4 rails give 8.
    ''' </summary>
    Public ReadOnly Property anzahlEndklemmen() As Integer
      Get
        Return Me.Schienen.Count * 2
      End Get
    End Property

    ''' <summary>
    ''' Each line of n modules has n − 1 joints with two middle clamps each, e.g. a row of 5 modules
    ''' gives 8. Portrait fields count along rows and landscape fields along columns.
    ''' </summary>
    Public ReadOnly Property anzahlMittelklemmen() As Integer
      Get
        Dim einzelneReihe As ModulReihe
        Dim einzelneSpalte As ModulSpalte
        Dim count As Integer

        count = 0

        If Me.ModulausrichtungHochkant Then
          For Each reihe As List(Of ModulReihe) In Me.ModulReihenVonOben.Values
            For Each einzelneReihe In reihe
              count += (einzelneReihe.ModuleDerReihe.Count - 1) * 2
            Next
          Next
        Else
          For Each spalte As List(Of ModulSpalte) In Me.ModulSpaltenVonLinks.Values
            For Each einzelneSpalte In spalte
              count += (einzelneSpalte.PVModule.Count - 1) * 2
            Next
          Next
        End If

        Return count
      End Get
    End Property

    ''' <summary>
    ''' Only selected points count, so after selection this can be smaller than the number of
    ''' points.
    ''' </summary>
    Public ReadOnly Property anzahlBefestigungsmittel() As Integer
      Get
        Return Me.BefestigungsPunkte.FindAll(Function(bfp As RafterPoint) bfp.Selected).Count
      End Get
    End Property

    ''' <summary>
    ''' Builds a new list on each call, so changing it does not change the field.
    ''' </summary>
    Public ReadOnly Property FehlerhafteModule() As List(Of PVModul)
      Get
        Dim FehlerhafteListe As New List(Of PVModul)
        Dim modul As PVModul

        For Each modul In Me.PvModule
          If modul.HasError Then
            FehlerhafteListe.Add(modul)
          End If
        Next

        Return FehlerhafteListe
      End Get
    End Property

    ''' <summary>
    ''' Casts the drawing's base system to the Calnovia type, which throws if it is of another type.
    ''' </summary>
    Private ReadOnly Property BaseGestellsystem() As PVscout.BaseGestellsystem.Calnovia
      Get
        Return CType(Me.DatenZeichnung.BaseGestellsystem, PVscout.BaseGestellsystem.Calnovia)
      End Get
    End Property

#End Region

#Region "New"
    ''' <summary>
    ''' Used by the shared factory to create one field per connected group of modules.
    ''' </summary>
    Private Sub New(ByVal p_Module As List(Of PVModul), ByVal p_Roofelemente As RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
      MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
    End Sub
#End Region

    ''' <summary>
    ''' With the load dialog shown, every n-th structure is used, where Math.Max turns 0 or a
    ''' negative setting into 1; otherwise selection uses spacing, fasteners per m², maximum spacing
    ''' for the module orientation, generator area and edge zone sizes.
    ''' </summary>
    Private Sub DachhakenSelecktieren(ByVal p_Dks As List(Of Dachkonstruktion))
      Dim listeBefestigungspunkte As List(Of RafterPoint)
      If Me.DatenZeichnung.AuslastungsDlgAnzeigen Then
        listeBefestigungspunkte = Me.BefestigungsPunkte
        GestellsystemFunktionen.selectiereBfpDkkomplettFrei(listeBefestigungspunkte, Me.Schienen, p_Dks, Math.Max(Me.BaseGestellsystem.jedeXteDk, 1), Me.RoofElemente, False, Me.getBreiteRandbereichVertikal_m(), Me.getHoeheRandbereichHorizontal_m())
        Me.BefestigungsPunkte = listeBefestigungspunkte

      Else
        listeBefestigungspunkte = Me.BefestigungsPunkte
        GestellsystemFunktionen.selectiereBefestigungspunkte(listeBefestigungspunkte, Me.Schienen, p_Dks, Me.RoofElemente, Me.AbstandDK_cm, Me.HakenProQm, Me.Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(Me.ModulausrichtungHochkant), Me.GeneratorFlaeche_m2, Me.getBreiteRandbereichVertikal_m(), Me.getHoeheRandbereichHorizontal_m(), False, True, False)
        Me.BefestigungsPunkte = listeBefestigungspunkte
      End If

    End Sub

    ''' <summary>
    ''' A cantilever is allowed only on purlin roofs, either with seams hidden or with seams shown
    ''' but fastening not on the covering; every other case checks without a cantilever.
    ''' </summary>
    Private Sub kragArmPruefen()
      Dim ohneKragarm As Boolean
      Dim listeModule As List(Of PVModul)

      ohneKragarm = True
      If Me.DatenZeichnung.HochsickenAnzeigen AndAlso _
         Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso _
         Not Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
        ohneKragarm = False
      ElseIf Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso _
             Not Me.DatenZeichnung.HochsickenAnzeigen Then
        ohneKragarm = False
      End If

      ' Metres are converted to millimetres for the check, e.g. 0.3 m gives 300 mm.
      Dim kragarm_mm As Decimal = Me.Gestellsystem.KragarmEindimensional_m * 1000
      Dim endklemmAbstand_mm As Decimal = Me.Gestellsystem.EndklemmAbstand_m * 1000

      listeModule = Me.PvModule

      ' The module list is passed in and assigned back, so error flags set by the check reach
      ' PvModule.
      Galnelio.Dachzeichnung.RoofElemente.UeberschrittenenKragarmPruefen(kragarm_mm, endklemmAbstand_mm, listeModule, Me.Schienen, Me.BefestigungsPunkte, Me.RoofElemente, ohneKragarm)

      Me.PvModule = listeModule

    End Sub

    ''' <summary>
    ''' Finds edge neighbours among modules of one orientation and groups connected modules into
    ''' fields. Returns Nothing for an empty input.
    ''' </summary>
    Private Shared Overloads Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of PVModul), ByVal p_AbstandHorizontal_mm As Double, ByVal p_AbstandVertikal_mm As Double, ByRef r_dach As UserRoofComplete) As ICollection(Of IModulFeld)
      Dim offset As Double

      ' Both gaps are widened by 1 % so small rounding still counts as adjacent, e.g. 20 mm
      ' becomes 20.2 mm.
      offset = 0.01
      p_AbstandHorizontal_mm = p_AbstandHorizontal_mm * (1 + offset)
      p_AbstandVertikal_mm = p_AbstandVertikal_mm * (1 + offset)

      ' Neighbour lists are reset first so links from earlier calls do not remain.
      For Each modul As PVModul In p_ListeModule
        modul.LinkeNachbarn = New List(Of PVModul)
        modul.RechteNachbarn = New List(Of PVModul)
        modul.ObereNachbarn = New List(Of PVModul)
        modul.UntereNachbarn = New List(Of PVModul)
      Next

      'Alle Inline-Nachbarn bestimmen.
      'Auf die Ausrichtung kommt es nicht an.
      For Each modul As PVModul In p_ListeModule
        Dim horizontalImBereichDesFelds1 As Double = modul.PositionInMM.X
        Dim horizontalImBereichDesFelds2 As Double = modul.PositionInMM.X + modul.sizeInMM.Width
        Dim vertikalImBereichDesFelds1 As Double = modul.PositionInMM.Y
        Dim vertikalImBereichDesFelds2 As Double = modul.PositionInMM.Y + modul.sizeInMM.Height

        ' Every pair is compared in both orders, and each match is stored on both modules; the
        ' Contains checks keep the second match from adding duplicates.
        For Each m As PVModul In p_ListeModule
          If modul IsNot m Then
            Dim horizontalImBereichDesFelds21 As Double = m.PositionInMM.X
            Dim horizontalImBereichDesFelds22 As Double = m.PositionInMM.X + m.sizeInMM.Width
            Dim vertikalImBereichDesFelds21 As Double = m.PositionInMM.Y
            Dim vertikalImBereichDesFelds22 As Double = m.PositionInMM.Y + m.sizeInMM.Height

            ' m is a left neighbour when its right edge lies before modul's left edge but within
            ' the gap, and one of its top or bottom edges lies inside modul's vertical range.
            ' Example: modul at X 1000, m at X 0 with width 990, gap 20.2: 1010.2 ≥ 1000 and 990 <
            ' 1000, so it matches.
            If horizontalImBereichDesFelds22 + p_AbstandHorizontal_mm >= horizontalImBereichDesFelds1 AndAlso horizontalImBereichDesFelds22 < horizontalImBereichDesFelds1 Then
              'Links
              If (vertikalImBereichDesFelds21 >= vertikalImBereichDesFelds1 AndAlso vertikalImBereichDesFelds21 <= vertikalImBereichDesFelds2) OrElse _
                 (vertikalImBereichDesFelds22 >= vertikalImBereichDesFelds1 AndAlso vertikalImBereichDesFelds22 <= vertikalImBereichDesFelds2) Then
                If Not modul.LinkeNachbarn.Contains(m) Then
                  modul.LinkeNachbarn.Add(m)
                End If
                If Not m.RechteNachbarn.Contains(modul) Then
                  m.RechteNachbarn.Add(modul)
                End If
              End If
            End If

            If horizontalImBereichDesFelds21 - p_AbstandHorizontal_mm <= horizontalImBereichDesFelds2 AndAlso horizontalImBereichDesFelds21 > horizontalImBereichDesFelds2 Then
              'Rechts
              If (vertikalImBereichDesFelds21 >= vertikalImBereichDesFelds1 AndAlso vertikalImBereichDesFelds21 <= vertikalImBereichDesFelds2) OrElse _
                 (vertikalImBereichDesFelds22 >= vertikalImBereichDesFelds1 AndAlso vertikalImBereichDesFelds22 <= vertikalImBereichDesFelds2) Then
                If Not modul.RechteNachbarn.Contains(m) Then
                  modul.RechteNachbarn.Add(m)
                End If
                If Not m.LinkeNachbarn.Contains(modul) Then
                  m.LinkeNachbarn.Add(modul)
                End If
              End If
            End If

            ' Mirrors the left test on the Y axis: m lies above modul with its lower edge within
            ' the vertical gap of modul's top.
            If vertikalImBereichDesFelds22 + p_AbstandVertikal_mm >= vertikalImBereichDesFelds1 AndAlso _
               vertikalImBereichDesFelds22 < vertikalImBereichDesFelds1 Then
              'Oben
              If (horizontalImBereichDesFelds21 >= horizontalImBereichDesFelds1 AndAlso horizontalImBereichDesFelds21 <= horizontalImBereichDesFelds2) OrElse _
                 (horizontalImBereichDesFelds22 >= horizontalImBereichDesFelds1 AndAlso horizontalImBereichDesFelds22 <= horizontalImBereichDesFelds2) Then
                If Not modul.ObereNachbarn.Contains(m) Then
                  modul.ObereNachbarn.Add(m)
                End If
                If Not m.UntereNachbarn.Contains(modul) Then
                  m.UntereNachbarn.Add(modul)
                End If
              End If
            End If

            If vertikalImBereichDesFelds21 - p_AbstandVertikal_mm <= vertikalImBereichDesFelds2 AndAlso vertikalImBereichDesFelds21 >= vertikalImBereichDesFelds2 Then
              'Unten
              If (horizontalImBereichDesFelds21 >= horizontalImBereichDesFelds1 AndAlso horizontalImBereichDesFelds21 <= horizontalImBereichDesFelds2) OrElse _
                 (horizontalImBereichDesFelds22 >= horizontalImBereichDesFelds1 AndAlso horizontalImBereichDesFelds22 <= horizontalImBereichDesFelds2) Then
                If Not modul.UntereNachbarn.Contains(m) Then
                  modul.UntereNachbarn.Add(m)
                End If
                If Not m.ObereNachbarn.Contains(modul) Then
                  m.ObereNachbarn.Add(modul)
                End If
              End If
            End If
          End If
        Next
      Next

      Dim restliche As New List(Of PVModul)
      restliche.AddRange(p_ListeModule)
      Dim listeFelder As List(Of IModulFeld) = Nothing

      ' Each pass builds the field of the first remaining module, wraps it in a new instance and
      ' removes its members from the remaining list.
      While restliche.Count > 0
        Dim unterDach As New List(Of PVModul)
        unterDach = StatischesModulfeld.erzeugeZusammenhaengendesFeld(restliche(0), unterDach)

        If listeFelder Is Nothing Then listeFelder = New List(Of IModulFeld)
        listeFelder.Add(New StatischesModulfeldEinlagigKlemmen(unterDach, r_dach.RoofElemente1, CType(r_dach.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung)))

        For Each modul As PVModul In unterDach
          restliche.Remove(modul)
        Next
      End While

      Return listeFelder
    End Function

    ''' <summary>
    ''' Portrait and landscape modules are grouped separately, each with its own gaps, so no field
    ''' mixes orientations. The result is never Nothing: it is an empty list when neither group
    ''' yields fields.
    ''' </summary>
    Public Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of PVModul), ByVal p_HochkantAbstandHorizontal_mm As Double, ByVal p_HochkantAbstandVertikal_mm As Double, ByVal p_QuerAbstandHorizontal_mm As Double, ByVal p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As UserRoofComplete, ByVal p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)
      Dim modulequerliste As New List(Of PVModul) 'Einlagig quer
      Dim modulehochkantliste As New List(Of PVModul) 'Einlagig hochkant
      Dim modulfeldliste As List(Of IModulFeld)

      'Die Felder für quer und hochkant einzeln suchen
      For Each modul As PVModul In p_ListeModule
        If modul.Hochkant Then
          modulehochkantliste.Add(modul)
        Else
          modulequerliste.Add(modul)
        End If
      Next

      modulfeldliste = New List(Of IModulFeld)

      Dim hochkantliste As ICollection(Of IModulFeld)
      Dim querliste As ICollection(Of IModulFeld)

      'HochkantFeld suchen
      hochkantliste = erzeugeZusammenGefassteModulFelder(modulehochkantliste, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
      If hochkantliste IsNot Nothing Then modulfeldliste.AddRange(hochkantliste)

      'QuerFeld suchen
      querliste = erzeugeZusammenGefassteModulFelder(modulequerliste, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
      If querliste IsNot Nothing Then modulfeldliste.AddRange(querliste)

      Return modulfeldliste

    End Function

  End Class
End Namespace
