' Lays out mounting rails and roof fasteners for one connected field of modules on a sheet-metal
' roof, and groups loose modules into such fields. The shared factory first links each module to
' its left, right, upper and lower neighbours within a gap tolerance. It then splits the modules
' into connected fields, and each field becomes an instance of this class. setzeGestellsystem
' picks one of two layouts by the fastener's article number, continuous rails per module row or
' short 45 cm pieces per module, and fills Schienen, Befestiger and the clamp counters.
' setzeGestellsystemInRoofelemente then copies those results into the roof elements and the bill
' of materials; rails must be built before fasteners because fastener placement reads Schienen.
Imports ReportPrintingFramework.Common
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.BedarfsListe
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Helfer
Imports Galnelio.Interface.Zeichnung
Imports Galnelio.Sprache
Imports Galnelio.Typ
Imports System.Drawing
Imports Galnelio.Typ.Base
Imports Zenlalio.Artikel
Imports Zenlalio.Typ

Namespace Zenlalio.Modulfeld

Public Class TRfixEinlagigTrapez
    Inherits PVscout.Gestellsystem.StatischesModulfeld
    ''' <summary>
    ''' Clamp counters filled as a side effect of the two rail builders and reported by
    ''' setzeGestellsystemInRoofelemente; setzeGestellsystem resets them before rebuilding.
    ''' </summary>
    Private m_AnzahlEndklemmen As Integer = 0
    Private m_AnzahlMittelklemmen As Integer = 0

    ''' <summary>
    ''' Looks up the required fasteners per square metre in the table of the fastener chosen for the
    ''' drawing's material type. The keys are roof pitch, module height, wind pressure and ground
    ''' snow load. Module height is the module length in portrait orientation and its width
    ''' otherwise, converted to metres, e.g. 1700 mm gives 1.7.
    ''' </summary>
    Protected Overrides Function getHakenProQmTheoretisch() As Double
        Dim Dachneigung As Decimal = UserRoofComplete.DachNeigung_grad
        Dim Modulhoehe_m As Decimal = UserRoofComplete.PVModul.Laenge_mm / 1000
        If Not Me.ModulausrichtungHochkant Then
            Modulhoehe_m = UserRoofComplete.PVModul.Breite_mm / 1000
        End If
        Dim MaximalAuftretendeWindlast_kN As Decimal = Gestellsystem.Winddruck_kN_pro_m2
        Dim MaximalAuftretendeSchneelast_kN As Decimal = Gestellsystem.SchneelastAmBoden_kN_pro_m2
        Return CDbl(Me.Gestellsystem.Befestigungsmittel(DatenZeichnung.Materialart).getTabellenwert(Dachneigung, Modulhoehe_m, MaximalAuftretendeWindlast_kN, MaximalAuftretendeSchneelast_kN))


    End Function

    Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)
        'wird nicht verwendet, da alle schienen über das gesamte Feld verlaufen und nicht verlängert oder gekürzt werden sollen
    End Sub

    ''' <summary>
    ''' Casts the drawing's generic rack system to this concrete type; the cast throws if the
    ''' drawing holds a different rack system.
    ''' </summary>
    Private ReadOnly Property Gestellsystem As PVscout.Gestellsystem.Zenlalio.TRfixEinlagigTrapez
        Get
            Return CType(DatenZeichnung.Gestellsystem, PVscout.Gestellsystem.Zenlalio.TRfixEinlagigTrapez)
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds rails and fasteners from scratch; the lists are cleared and the counters zeroed
    ''' because the rail builders add to the counters rather than set them.
    ''' </summary>
    Public Overrides Sub setzeGestellsystem()
        Schienen.Clear()
        Befestiger.Clear()
        Me.m_AnzahlEndklemmen = 0
        Me.m_AnzahlMittelklemmen = 0

        ' Two specific fastener article numbers select the continuous-rail layout; every other
        ' fastener gets the short-piece layout.
        If Gestellsystem.Befestigungsmittel.Artikelnummer = "UB-4002" OrElse Gestellsystem.Befestigungsmittel.Artikelnummer = "401033" Then

            If Gestellsystem IsNot Nothing AndAlso Gestellsystem.Dehnungsfuge Is Nothing Then
                ' Creates expansion-joint settings only when none exist, so configured ones are
                ' kept; getSchienenTRFixLang reads them and needs them set.
                Gestellsystem.Dehnungsfuge = New Dehnungsfuge(True, False, 50, 0, 6500, 0)
            End If

            ' Rails come first because both fastener builders read Schienen, and the short variant
            ' also receives the fresh list.
            Schienen = getSchienenTRFixLang()
            Befestiger = getBefestigerTRFixLang(False)
        Else

            Schienen = getSchienenTRFixKurz()
            Befestiger = getBefestigerTRFixKurz(Schienen)

        End If


    End Sub

    ''' <summary>
    ''' Appends this field's rails and fasteners to the roof elements and adds its clamp counts to
    ''' the bill of materials. Only fasteners marked Selected are counted as needed, while
    ''' unselected candidates still go into the drawing. The values are added, so calling this twice
    ''' for one field counts it twice.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
        r_roofElemente.ListeSchienen.AddRange(Schienen)
        r_roofElemente.RafterPoints.AddRange(Befestiger)
        r_bedarfsListe.AnzahlEndklemmen_St += Me.m_AnzahlEndklemmen
        r_bedarfsListe.AnzahlMittelklemmen_St += Me.m_AnzahlMittelklemmen
        r_bedarfsListe.AnzahlBefestigungsmittel_St += Befestiger.FindAll(Function(bfp As Galnelio.Dachzeichnung.Controls.RafterPoint) bfp.Selected).Count

    End Sub


    Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()

    End Sub

    ''' <summary>
    ''' Adds the given rails and fasteners to the existing lists without clearing them or changing
    ''' the clamp counters.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail), ByVal p_bfm As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
        Me.Schienen.AddRange(p_schienen)
        Me.Befestiger.AddRange(p_bfm)

    End Sub
    Private Function getAnzAbrutschsicherung() As Integer
        Dim anzahlAbrutschsicherung As Integer = 0
        Return anzahlAbrutschsicherung
    End Function

    Private m_Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
    ''' <summary>
    ''' The getter creates an empty list on first access or after Nothing was assigned, so callers
    ''' never receive Nothing.
    ''' </summary>
    Public Property Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
        Get
            If m_Schienen Is Nothing Then _
          m_Schienen = New List(Of Galnelio.Dachzeichnung.Controls.Rail)
            Return m_Schienen
        End Get
        Set(ByVal value As List(Of Galnelio.Dachzeichnung.Controls.Rail))
            m_Schienen = value
        End Set
    End Property
    Private m_Befestiger As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
    ''' <summary>
    ''' Same lazy creation as Schienen.
    ''' </summary>
    Public Property Befestiger As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
        Get
            If m_Befestiger Is Nothing Then _
          m_Befestiger = New List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
            Return m_Befestiger
        End Get
        Set(ByVal value As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
            m_Befestiger = value
        End Set
    End Property

    ''' <summary>
    ''' Vertical sheet-metal constructions take precedence when ribs are shown and fastening goes
    ''' onto the roof covering; a rafter roof gives vertical rafters; every other case falls back to
    ''' horizontal constructions.
    ''' </summary>
    Private ReadOnly Property DachKonstruktionen As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
        Get
            'Hier wird entschieden, ob die Schienen horizontal oder vertikal verlegt werden... aus Materialblatt 16 geht hervor, dass dies vom Hoch- bzw. Dachziegel bzw. von den Klemmhaken-einstellungen abhängt.

            If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung() Then
                Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)
            ElseIf DatenZeichnung.DachKonstruktion() = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
            Else
                Return getHorizontaleDk()

            End If

        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Called from the shared grouping function, which creates one field per connected group of
    ''' modules.
    ''' </summary>
    Private Sub New(ByVal p_Module As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_Roofelemente As Galnelio.Dachzeichnung.RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
        MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
    End Sub

    ''' <summary>
    ''' Groups modules of one orientation into connected fields. Each module's four neighbour lists
    ''' are first replaced with empty ones, so links from an earlier run cannot carry over. Then
    ''' every ordered pair is compared, and each link found is stored on both modules, with Contains
    ''' preventing duplicates when the pair comes up again in reverse. Returns Nothing for an empty
    ''' collection.
    ''' </summary>
    Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_AbstandHorizontal_mm As Double, ByVal p_AbstandVertikal_mm As Double, ByRef r_dach As Galnelio.Dachzeichnung.UserRoofComplete) As ICollection(Of IModulFeld)
        Dim i_listeModuleNochNichtInFeldVerwendet As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Dim abstand_fehlertoleranz As Double = 0.01
        ' Widens both gaps by 1 % as a tolerance, e.g. a 20 mm gap becomes 20.2 mm.
        p_AbstandHorizontal_mm = p_AbstandHorizontal_mm * (1 + abstand_fehlertoleranz)
        p_AbstandVertikal_mm = p_AbstandVertikal_mm * (1 + abstand_fehlertoleranz)

        For Each i_Module As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
            i_Module.LinkeNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            i_Module.RechteNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            i_Module.ObereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            i_Module.UntereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Next

        'Für jedes Modul alle Nachbaren heraussuchen
        For Each i_ModulA As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
            Dim AX As Double = i_ModulA.PositionInMM.X
            Dim AY As Double = i_ModulA.PositionInMM.Y
            Dim AXL As Double = i_ModulA.PositionInMM.X + i_ModulA.sizeInMM.Width
            Dim AYL As Double = i_ModulA.PositionInMM.Y + i_ModulA.sizeInMM.Height
            For Each i_ModulB As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                If i_ModulA Is i_ModulB Then Continue For
                Dim BX As Double = i_ModulB.PositionInMM.X
                Dim BY As Double = i_ModulB.PositionInMM.Y
                Dim BXL As Double = i_ModulB.PositionInMM.X + i_ModulB.sizeInMM.Width
                Dim BYL As Double = i_ModulB.PositionInMM.Y + i_ModulB.sizeInMM.Height

                ' B is a left neighbour when its right edge lies left of A's left edge by at most
                ' the widened gap; the inner test then requires B's top or bottom edge to fall
                ' within A's vertical span.
                If (BXL + p_AbstandHorizontal_mm) >= AX AndAlso BXL < AX Then
                    'Modulkanten liegen übereinander
                    If (BY >= AY AndAlso BY <= AYL) OrElse (BYL >= AY AndAlso BYL <= AYL) Then
                        If Not i_ModulA.LinkeNachbarn.Contains(i_ModulB) Then i_ModulA.LinkeNachbarn.Add(i_ModulB)
                        If Not i_ModulB.RechteNachbarn.Contains(i_ModulA) Then i_ModulB.RechteNachbarn.Add(i_ModulA)
                    End If
                End If

                ' Mirror case. Example: A at X 0 with width 1000 has AXL 1000; B at X 1015 with a
                ' widened gap of 20.2 gives 1015 − 20.2 = 994.8 ≤ 1000 and 1015 > 1000. So B
                ' becomes A's right neighbour if the two overlap vertically.
                If (BX - p_AbstandHorizontal_mm) <= AXL AndAlso BX > AXL Then
                    'Modulkanten liegen übereinander
                    If (BY >= AY AndAlso BY <= AYL) OrElse (BYL >= AY AndAlso BYL <= AYL) Then
                        If Not i_ModulA.RechteNachbarn.Contains(i_ModulB) Then i_ModulA.RechteNachbarn.Add(i_ModulB)
                        If Not i_ModulB.LinkeNachbarn.Contains(i_ModulA) Then i_ModulB.LinkeNachbarn.Add(i_ModulA)
                    End If
                End If

                ' Upper neighbour: B's bottom edge lies above A's top edge by at most the vertical
                ' gap, and B's left or right edge falls within A's horizontal span.
                If (BYL + p_AbstandVertikal_mm) >= AY AndAlso BYL < AY Then
                    'Modulkanten liegen nebeneinander
                    If (BX >= AX AndAlso BX <= AXL) OrElse (BXL >= AX AndAlso BXL <= AXL) Then
                        If Not i_ModulA.ObereNachbarn.Contains(i_ModulB) Then i_ModulA.ObereNachbarn.Add(i_ModulB)
                        If Not i_ModulB.UntereNachbarn.Contains(i_ModulA) Then i_ModulB.UntereNachbarn.Add(i_ModulA)
                    End If
                End If

                ' Lower neighbour: B's top edge is at most the vertical gap past A's bottom edge
                ' and lies below A's top edge.
                If (BY - p_AbstandVertikal_mm) <= AYL AndAlso BY > AY Then
                    'Modulkanten liegen nebeneinander
                    If (BX >= AX AndAlso BX <= AXL) OrElse (BXL >= AX AndAlso BXL <= AXL) Then
                        If Not i_ModulA.UntereNachbarn.Contains(i_ModulB) Then i_ModulA.UntereNachbarn.Add(i_ModulB)
                        If Not i_ModulB.ObereNachbarn.Contains(i_ModulA) Then i_ModulB.ObereNachbarn.Add(i_ModulA)
                    End If
                End If
            Next
        Next

        'Solange bearbeiten, bis liste leer ist
        i_listeModuleNochNichtInFeldVerwendet = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        ' Works on a copy, so the caller's collection is not changed while assigned modules are
        ' removed.
        i_listeModuleNochNichtInFeldVerwendet.AddRange(p_ListeModule)

        'Das erste Element der Liste irgendwo raussuchen und alle Nachbarn aus der Liste entfernen

        Dim returnFelder As List(Of IModulFeld) = Nothing

        ' Each pass takes the first unassigned module and collects the field connected to it
        ' through the neighbour links. It turns that group into a new field and removes its
        ' modules from the working list.
        While i_listeModuleNochNichtInFeldVerwendet.Count > 0

            Dim pListe As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            pListe = PVscout.Gestellsystem.StatischesModulfeld.erzeugeZusammenhaengendesFeld(i_listeModuleNochNichtInFeldVerwendet(0), pListe)

            'Für die restlichen folgen suchen...
            If returnFelder Is Nothing Then returnFelder = New List(Of IModulFeld)
            ' The new field shares the roof's elements and drawing data.
            returnFelder.Add(New TRfixEinlagigTrapez(pListe, r_dach.RoofElemente1, r_dach.DatenZeichnung))

            For Each pModul As Galnelio.Dachzeichnung.Controls.PVModul In pListe
                i_listeModuleNochNichtInFeldVerwendet.Remove(pModul)
            Next
        End While
        Return returnFelder
    End Function
    ''' <summary>
    ''' Splits modules by their Hochkant flag and groups each set separately, so the two
    ''' orientations never share a field. Modules with Hochkant set use the Hochkant gaps and the
    ''' others use the Quer gaps. Fields from the first set come first in the result. A grouping
    ''' returns Nothing when its set is empty, hence the checks.
    ''' </summary>
    Public Overloads Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_HochkantAbstandHorizontal_mm As Double, ByVal p_HochkantAbstandVertikal_mm As Double, ByVal p_QuerAbstandHorizontal_mm As Double, ByVal p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As Galnelio.Dachzeichnung.UserRoofComplete, ByVal p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)

        Dim hochKant As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Dim querHochkant As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

        For Each pModul As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
            If pModul.Hochkant Then
                querHochkant.Add(pModul)
            Else
                hochKant.Add(pModul)
            End If
        Next

        Dim returnFelder As New List(Of IModulFeld)

        Dim listHochkant As ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(querHochkant, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
        If listHochkant IsNot Nothing Then returnFelder.AddRange(listHochkant)

        Dim listQuer As ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(hochKant, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
        If listQuer IsNot Nothing Then returnFelder.AddRange(listQuer)

        Return returnFelder

    End Function

    ''' <summary>
    ''' Reads the rail span from the rail type's static table, using the same four inputs as
    ''' getHakenProQmTheoretisch, and returns it as Single.
    ''' </summary>
    Private Function getSpannweite_m() As Single
        Dim Dachneigung As Decimal = UserRoofComplete.DachNeigung_grad
        Dim Modulhoehe_m As Decimal = UserRoofComplete.PVModul.Laenge_mm / 1000
        If Not Me.ModulausrichtungHochkant Then
            Modulhoehe_m = UserRoofComplete.PVModul.Breite_mm / 1000
        End If
        Dim MaximalAuftretendeWindlast_kN As Decimal = Gestellsystem.Winddruck_kN_pro_m2
        Dim MaximalAuftretendeSchneelast_kN As Decimal = Gestellsystem.SchneelastAmBoden_kN_pro_m2
        Return CSng(Me.Gestellsystem.Schienentyp.StatikWerteTabelle.getTabellenwert(Dachneigung, Modulhoehe_m, MaximalAuftretendeWindlast_kN, MaximalAuftretendeSchneelast_kN))
    End Function

    ''' <summary>
    ''' Turns fastener density into a per-rail count. Clamps are half of area times fasteners per
    ''' square metre, rounded up, then shared across the rails and rounded up again. E.g. 20 m² at 3
    ''' per m² gives 30, and with 4 rails ceil(7.5) = 8. Needs at least one rail in Schienen.
    ''' </summary>
    Private Function getAnzahlBefestigerTRFixLang() As Integer
        Dim returnInt As Integer
        returnInt = 0
        Dim anzKlemmen As Integer = CInt(Math.Ceiling(Me.GeneratorFlaeche_m2 * (Me.Gestellsystem.HakenProQm / 2)))
        returnInt = CInt(Math.Ceiling(anzKlemmen / (Schienen.Count)))
        Return returnInt

    End Function

    ''' <summary>
    ''' Places a candidate fastener wherever a sheet-metal roof construction crosses a rail, then
    ''' marks enough of them as Selected; p_selectAll forces every candidate to be selected.
    ''' </summary>
    Private Function getBefestigerTRFixLang(ByVal p_selectAll As Boolean) As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
        Dim returnBfp As New List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)

        For Each i_Schiene As Galnelio.Dachzeichnung.Controls.Rail In Schienen
            ' A construction counts for a rail when its left or right edge lies inside the rail's
            ' horizontal span; ordering by left edge keeps the candidates left to right.
            Dim dachKonstruktionenSchiene As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion) = (From dk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In RoofElemente.GesamteDachkonstruktionAufDach Where modDachzeichnung.between(i_Schiene.Left_cm, i_Schiene.Right_cm, dk.left_cm) OrElse modDachzeichnung.between(i_Schiene.Left_cm, i_Schiene.Right_cm, dk.right_cm) Order By dk.left_cm).ToList

            Dim dks As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion) = (From d As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In dachKonstruktionenSchiene Where d.ArtDerDachkonstruktion = Galnelio.Typ.Dachkonstruktion.BLECHDACH).ToList

            For Each i_Dachkonstruktion As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In dks
                ' Each candidate sits at the construction's left edge, vertically at the rail's
                ' centre.
                Dim pLoc As New PointF(CSng(i_Dachkonstruktion.left_cm), i_Schiene.Top_cm + i_Schiene.Height * 0.5)
                Dim NewFoundRafterpoint As Galnelio.Dachzeichnung.Controls.RafterPoint = New Galnelio.Dachzeichnung.Controls.RafterPoint(pLoc, RoofElemente.GetFactor, RoofElemente)
                NewFoundRafterpoint.Selected = False
                returnBfp.Add(NewFoundRafterpoint)
            Next


        Next
        'Wie viele SCHNITTPUNKTE sind zu vergeben?
        Dim Anzahl_Schnittpunkte As Integer = CInt(Math.Ceiling(Me.GeneratorFlaeche_m2 * Me.Gestellsystem.HakenProQm))
        ' The required count is area times fasteners per square metre, rounded up; if the
        ' candidates do not exceed it, all of them are taken.
        If returnBfp.Count <= Anzahl_Schnittpunkte OrElse p_selectAll Then
            For Each i_BFP As Galnelio.Dachzeichnung.Controls.RafterPoint In returnBfp
                i_BFP.Selected = True
            Next
        Else
            'Content into Groups
            Dim divider As Integer = If(Anzahl_Schnittpunkte > 0, CInt(Math.Ceiling(returnBfp.Count / Anzahl_Schnittpunkte)), 1)
            ' The divider is candidates per required fastener, rounded up and capped at 5. E.g. 40
            ' candidates and 12 required give ceil(3.33) = 4; with zero required it is 1.
            If divider > 5 Then
                divider = 5
            End If
            ' The helper makes a first zig-zag pick over the rails with that divider; the loop
            ' below then adds more until the count is reached.
            GestellsystemFunktionen.selectiereBfpZickZack(returnBfp, Schienen, Nothing, divider)
            ' Groups candidates into columns by x position, ordered left to right. Candidates at
            ' the same construction edge share one exact Left_cm and so fall into one column.
            Dim GruppenCollection As Dictionary(Of Single, List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)) = (From rp As Galnelio.Dachzeichnung.Controls.RafterPoint In returnBfp Order By rp.Left_cm Group rp By rp.Left_cm Into Group Order By Left_cm).ToDictionary(Of Single, List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))(Function(rp) rp.Left_cm, Function(rp) rp.Group.ToList)

            'anzahl bfp > Anzahl_Schnittpunkte -> selektiere die "mittigen" bfp nach Verteilung der Schienen 
            'anzahl bfp < Anzahl_Schnittpunkte -> selektiere alle bfp 
            Dim currentfoo As Integer = 1
            ' Column pointers start at the second and the second-to-last column, so this loop
            ' never adds the outermost columns. They move inward in turns, e.g. with 8 columns: 1,
            ' 6, 2, 5, … until enough are selected or the pointers meet.
            Dim currentBar As Integer = GruppenCollection.Count - 2
            Dim currentCount As Integer = (From rp As Galnelio.Dachzeichnung.Controls.RafterPoint In returnBfp Where rp.Selected).Count
            While currentCount < Anzahl_Schnittpunkte
                If currentfoo >= currentBar Then Exit While

                For Each rp As Galnelio.Dachzeichnung.Controls.RafterPoint In GruppenCollection.Values(currentfoo)
                    rp.Selected = True
                Next
                currentCount = (From rp As Galnelio.Dachzeichnung.Controls.RafterPoint In returnBfp Where rp.Selected).Count
                currentfoo += 1
                ' Stops as soon as the count overshoots or the pointers meet, so a right-hand
                ' column is not added once the left one has already exceeded the target.
                If currentCount > Anzahl_Schnittpunkte OrElse currentfoo >= currentBar Then Exit While

                For Each rp As Galnelio.Dachzeichnung.Controls.RafterPoint In GruppenCollection.Values(currentBar)
                    rp.Selected = True
                Next
                currentBar -= 1
                currentCount = (From rp As Galnelio.Dachzeichnung.Controls.RafterPoint In returnBfp Where rp.Selected).Count
            End While
        End If

        Return returnBfp
    End Function


    ''' <summary>
    ''' Builds two continuous rails per module row: one a quarter of the first module's length below
    ''' the row top, one a quarter above its bottom. Each rail extends 2 cm past both row ends and
    ''' is 10 cm high. E.g. a 5000 mm row gives 500 + 4 = 504 cm, and with 1700 mm modules the rails
    ''' sit 42.5 cm in from top and bottom.
    ''' </summary>
    Private Function getSchienenTRFixLang() As List(Of Galnelio.Dachzeichnung.Controls.Rail)
        Dim returnRails As New List(Of Galnelio.Dachzeichnung.Controls.Rail)

        Dim laenge_Montageschiene_cm As Single = 2
        Dim factor As Single = RoofElemente.GetFactor()
        For Each length As Double In ModulReihenVonOben.Keys 'Modulreihe          

            For Each pmodulreihe As ModulReihe In ModulReihenVonOben(length)

                Dim laenge_Schiene_cm As Single = (CSng(pmodulreihe.Laenge_mm) / 10F) + (2 * laenge_Montageschiene_cm)
                Dim size As New SizeF(laenge_Schiene_cm, 10F)
                Dim abstandModulZuHoeheY_cm1 As Single = (pmodulreihe.Y_Oben_mm / 10) + (pmodulreihe.ModuleDerReihe(0).Laenge_mm / 10F * 0.25F)
                Dim abstandModulZuHoeheY_cm2 As Single = (pmodulreihe.Y_Unten_mm / 10) - (pmodulreihe.ModuleDerReihe(0).Laenge_mm / 10F * 0.25F)
                Dim abstandX_Anfang_cm As Single = (CSng(pmodulreihe.X_Links_mm) / 10F) - laenge_Montageschiene_cm
                Dim restlaengeSchiene_cm As Single = laenge_Schiene_cm
                ' A rail is split only when the X joint is active and the rail exceeds the joint's
                ' start distance. Pieces of start-distance length repeat every start distance plus
                ' joint width. Their count is rail length divided by that step, rounded up, minus
                ' one, and a last piece takes the rest. E.g. start 600 cm, width 5 cm, rail 1500
                ' cm: step 605, ceil(2.48) − 1 = 2 pieces at offsets 0 and 605, then a 290 cm
                ' piece at 1210.
                If laenge_Schiene_cm > CSng(Me.Gestellsystem.Dehnungsfuge.XAbstandBeginnNach_mm / 10) AndAlso Me.Gestellsystem.Dehnungsfuge.istXAktiv Then

                    Dim anzahlDehnungsfugen As Integer = CInt(Math.Ceiling(laenge_Schiene_cm / CSng(Me.Gestellsystem.Dehnungsfuge.XAbstandBeginnNach_mm / 10 + Me.Gestellsystem.Dehnungsfuge.xBreite_mm / 10))) - 1
                    'schienenteile verlegen 
                    For i As Integer = 0 To anzahlDehnungsfugen - 1
                        size = New SizeF(CSng(Me.Gestellsystem.Dehnungsfuge.XAbstandBeginnNach_mm / 10), 10F)
                        abstandX_Anfang_cm = CType((pmodulreihe.X_Links_mm / 10) - laenge_Montageschiene_cm + ((CSng(Me.Gestellsystem.Dehnungsfuge.XAbstandBeginnNach_mm / 10) + CSng(Me.Gestellsystem.Dehnungsfuge.xBreite_mm / 10)) * i), Single)
                        Dim Startpunkt As New PointF(abstandX_Anfang_cm, abstandModulZuHoeheY_cm1)

                        Dim teilRail As Galnelio.Dachzeichnung.Controls.Rail = New Galnelio.Dachzeichnung.Controls.Rail(Startpunkt, factor, RoofElemente, size)
                        teilRail.Selected = True
                        returnRails.Add(teilRail)

                        Startpunkt = New PointF(abstandX_Anfang_cm, abstandModulZuHoeheY_cm2)

                        Dim teilRail2 As Galnelio.Dachzeichnung.Controls.Rail = New Galnelio.Dachzeichnung.Controls.Rail(Startpunkt, factor, RoofElemente, size)
                        teilRail2.Selected = True
                        returnRails.Add(teilRail2)
                        restlaengeSchiene_cm -= CSng(Me.Gestellsystem.Dehnungsfuge.XAbstandBeginnNach_mm / 10 + Me.Gestellsystem.Dehnungsfuge.xBreite_mm / 10)
                    Next
                    'letztes stück smontieren

                    abstandX_Anfang_cm = CType((pmodulreihe.X_Links_mm / 10) - laenge_Montageschiene_cm + ((Me.Gestellsystem.Dehnungsfuge.XAbstandBeginnNach_mm / 10 + Me.Gestellsystem.Dehnungsfuge.xBreite_mm / 10) * anzahlDehnungsfugen), Single)
                    size = New SizeF(restlaengeSchiene_cm, 10F)


                    Dim lastStartpunkt As New PointF(abstandX_Anfang_cm, abstandModulZuHoeheY_cm1)

                    Dim lastRail As Galnelio.Dachzeichnung.Controls.Rail = New Galnelio.Dachzeichnung.Controls.Rail(lastStartpunkt, factor, RoofElemente, size)
                    lastRail.Selected = True
                    returnRails.Add(lastRail)

                    lastStartpunkt = New PointF(abstandX_Anfang_cm, abstandModulZuHoeheY_cm2)

                    Dim lastRail2 As Galnelio.Dachzeichnung.Controls.Rail = New Galnelio.Dachzeichnung.Controls.Rail(lastStartpunkt, factor, RoofElemente, size)
                    lastRail2.Selected = True
                    returnRails.Add(lastRail2)
                Else

                    Dim fooBarRail As Galnelio.Dachzeichnung.Controls.Rail = New Galnelio.Dachzeichnung.Controls.Rail(New PointF(abstandX_Anfang_cm, abstandModulZuHoeheY_cm1), factor, RoofElemente, size)
                    fooBarRail.Selected = True
                    returnRails.Add(fooBarRail)

                    Dim fooBarRail2 As Galnelio.Dachzeichnung.Controls.Rail = New Galnelio.Dachzeichnung.Controls.Rail(New PointF(abstandX_Anfang_cm, abstandModulZuHoeheY_cm2), factor, RoofElemente, size)
                    fooBarRail2.Selected = True
                    returnRails.Add(fooBarRail2)
                End If
                ' Clamps are counted per row, not per rail piece. Each row gets four end clamps,
                ' one at each end of its two rails. It also gets two middle clamps per gap between
                ' adjacent modules, e.g. 5 modules give 8.
                m_AnzahlEndklemmen += 4
                m_AnzahlMittelklemmen += (pmodulreihe.ModuleDerReihe.Count - 1) * 2
            Next
        Next

        Return returnRails

    End Function

    ''' <summary>
    ''' The required count is area times fasteners per square metre, rounded up. The branch test
    ''' counts Schienen while the loop walks schienenstuecke; setzeGestellsystem passes Schienen
    ''' itself, so both are the same list there.
    ''' </summary>
    Private Function getBefestigerTRFixKurz(ByVal schienenstuecke As IList(Of Galnelio.Dachzeichnung.Controls.Rail)) As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
        Dim anzahl_clips As Integer
        Dim returnBfp As New List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
        anzahl_clips = CInt(Math.Ceiling(Me.GeneratorFlaeche_m2 * Me.Gestellsystem.HakenProQm))
        ' When two fasteners per piece cover the required count, each piece gets exactly two,
        ' one at each end, at the centre of the piece's 10 cm height. Otherwise, the rib-based
        ' placement is used with all candidates selected.
        If Schienen.Count * 2 >= anzahl_clips Then
            For Each pSchiene As Galnelio.Dachzeichnung.Controls.Rail In schienenstuecke
                Dim pLoc As New PointF(pSchiene.Left_cm, pSchiene.Top_cm + 5F)
                Dim NewFoundRafterpoint As Galnelio.Dachzeichnung.Controls.RafterPoint = New Galnelio.Dachzeichnung.Controls.RafterPoint(pLoc, RoofElemente.GetFactor, RoofElemente)
                NewFoundRafterpoint.Selected = True
                Dim pLoc2 As New PointF(pSchiene.Right_cm, pSchiene.Top_cm + 5F)
                Dim RafterPointRight As Galnelio.Dachzeichnung.Controls.RafterPoint = New Galnelio.Dachzeichnung.Controls.RafterPoint(pLoc2, RoofElemente.GetFactor, RoofElemente)
                RafterPointRight.Selected = True
                returnBfp.Add(NewFoundRafterpoint)
                returnBfp.Add(RafterPointRight)
            Next
        Else
            ' In this fallback every rib-based candidate along the short pieces is selected, with
            ' no thinning.
            returnBfp = getBefestigerTRFixLang(True)
        End If

        Return returnBfp
    End Function

    ''' <summary>
    ''' Builds 45 cm by 10 cm rail pieces per module: a pair at its left edge at both clamp heights,
    ''' plus a pair at its right edge when it has no right neighbour. If there is a right neighbour,
    ''' that module's own left-edge pair sits at the shared edge instead.
    ''' </summary>
    Private Function getSchienenTRFixKurz() As List(Of Galnelio.Dachzeichnung.Controls.Rail)
        Dim returnRails As New List(Of Galnelio.Dachzeichnung.Controls.Rail)
        Dim laengeSchiene_cm As Single = 45F
        Dim laengeMontageSchiene_cm As Single = 0.25F
        Dim size As New SizeF(laengeSchiene_cm, 10F)
        Dim factor As Single = RoofElemente.GetFactor()
        For Each length As Double In ModulReihenVonOben.Keys 'Modulreihe
            For Each pmodulreihe As ModulReihe In ModulReihenVonOben(length)
                For Each i_Module As Galnelio.Dachzeichnung.Controls.PVModul In pmodulreihe.ModuleDerReihe
                    ' Here 0.25 is a fraction of the module length, so pieces sit a quarter of the
                    ' module length in from its top and bottom, e.g. 42.5 cm for a 1700 mm module.
                    Dim abstandModulZuHoeheY_cm1 As Single = (i_Module.Top_cm + i_Module.Laenge_mm / 10F * laengeMontageSchiene_cm)
                    Dim abstandModulZuHoeheY_cm2 As Single = (i_Module.Bottom_cm - i_Module.Laenge_mm / 10F * laengeMontageSchiene_cm)
                    ' Pieces are centred on the module's left edge, 22.5 cm to either side, but
                    ' never start left of zero.
                    Dim abstandX_Anfang_cm As Single = Math.Max(0F, (i_Module.Left_cm - laengeSchiene_cm / 2F))
                    ' The right-end pair is centred on the module's right edge, but is moved left
                    ' when needed so it ends no later than the roof's right edge.
                    Dim abstandX_Ende_cm As Single = Math.Min((i_Module.Right_cm - laengeSchiene_cm / 2F), (RoofElemente.Roofright_mm / 10F - laengeSchiene_cm))
                    Dim fooBarRail As Galnelio.Dachzeichnung.Controls.Rail = New Galnelio.Dachzeichnung.Controls.Rail(New PointF(abstandX_Anfang_cm, abstandModulZuHoeheY_cm1), factor, RoofElemente, size)
                    fooBarRail.Selected = True
                    Dim fooBarRail2 As Galnelio.Dachzeichnung.Controls.Rail = New Galnelio.Dachzeichnung.Controls.Rail(New PointF(abstandX_Anfang_cm, abstandModulZuHoeheY_cm2), factor, RoofElemente, size)
                    fooBarRail2.Selected = True
                    returnRails.Add(fooBarRail)
                    returnRails.Add(fooBarRail2)
                    If (Not i_Module.hatRechtenNachbar) Then
                        Dim fooBarRail3 As Galnelio.Dachzeichnung.Controls.Rail = New Galnelio.Dachzeichnung.Controls.Rail(New PointF(abstandX_Ende_cm, abstandModulZuHoeheY_cm1), factor, RoofElemente, size)
                        fooBarRail3.Selected = True
                        Dim fooBarRail4 As Galnelio.Dachzeichnung.Controls.Rail = New Galnelio.Dachzeichnung.Controls.Rail(New PointF(abstandX_Ende_cm, abstandModulZuHoeheY_cm2), factor, RoofElemente, size)
                        fooBarRail4.Selected = True
                        returnRails.Add(fooBarRail3)
                        returnRails.Add(fooBarRail4)
                    End If
                    ' Each module side takes two clamps: middle clamps where there is a neighbour,
                    ' end clamps where the side is free. Middle clamps are counted only on the
                    ' side with a left neighbour, so a shared edge is not counted twice. A row of
                    ' three modules therefore gets 4 end and 4 middle clamps, the same as the
                    ' long-rail formula.
                    If i_Module.hatLinkenNachbar AndAlso i_Module.hatRechtenNachbar Then
                        m_AnzahlMittelklemmen += 2
                    ElseIf i_Module.hatLinkenNachbar AndAlso (Not i_Module.hatRechtenNachbar) Then
                        'endklemmen, mittelklemmen
                        m_AnzahlMittelklemmen += 2
                        m_AnzahlEndklemmen += 2
                    ElseIf (Not i_Module.hatLinkenNachbar) AndAlso i_Module.hatRechtenNachbar Then
                        m_AnzahlEndklemmen += 2
                    Else
                        m_AnzahlEndklemmen += 4
                    End If
                Next
            Next
        Next
        Return returnRails
    End Function
End Class
End Namespace
