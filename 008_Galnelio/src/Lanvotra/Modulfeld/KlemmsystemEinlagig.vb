' Lays out a single-layer clamp mounting for one connected field of PV modules: rails, fastening
' points on the roof members, clamp and fastener counts, and the checks that flag faulty modules.
' setzeGestellsystem is the main path. It clears the field, places rails, places fastening points
' where rails cross the chosen roof members, selects which points carry hooks, and then checks
' cantilevers and faulty modules. The quantity properties read only the Schienen and
' BefestigungsPunkte lists, so they reflect the last layout run. setzeGestellsystemInRoofelemente
' then adds those lists and counts to roof-wide totals.
Imports Galnelio
Imports Galnelio.Auslegung.Modulfeld

Namespace Lanvotra.Modulfeld
Public Class KlemmsystemEinlagig
    Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region " >> Attribute "

    ''' <summary>
    ''' Created lazily by the Schienen getter, so callers never see Nothing even after the setter
    ''' stores Nothing.
    ''' </summary>
    Private m_Schienen As List(Of Dachzeichnung.Controls.Rail)
    ''' <summary>
    ''' Fastening points where rails cross roof members. Only entries with Selected set are counted
    ''' as fasteners.
    ''' </summary>
    Private m_BefestigungsPunkte As List(Of Dachzeichnung.Controls.RafterPoint)

#End Region

#Region " >> Properties "

    Public Property Schienen() As List(Of Dachzeichnung.Controls.Rail)
        Get
            If m_Schienen Is Nothing Then m_Schienen = New List(Of Dachzeichnung.Controls.Rail)
            Return m_Schienen
        End Get
        Set(ByVal value As List(Of Dachzeichnung.Controls.Rail))
            m_Schienen = value
        End Set
    End Property

    Public Property BefestigungsPunkte() As List(Of Dachzeichnung.Controls.RafterPoint)
        Get
            If m_BefestigungsPunkte Is Nothing Then m_BefestigungsPunkte = New List(Of Dachzeichnung.Controls.RafterPoint)
            Return m_BefestigungsPunkte
        End Get
        Set(ByVal value As List(Of Dachzeichnung.Controls.RafterPoint))
            m_BefestigungsPunkte = value
        End Set
    End Property

    ''' <summary>
    ''' Throws an InvalidCastException if the drawing's mounting system is not the single-layer
    ''' clamp type.
    ''' </summary>
    Public ReadOnly Property Gestellsystem() As PVscout.Gestellsystem.Lanvotra.EinlagigesKlemmsystem
        Get
            Return CType(MyBase.DatenZeichnung.Gestellsystem, PVscout.Gestellsystem.Lanvotra.EinlagigesKlemmsystem)
        End Get
    End Property

    ''' <summary>
    ''' Picks the roof members to fasten to. Standing seams shown with fastening on the covering
    ''' give vertical sheet-metal members, and a rafter roof gives vertical rafters. Every other
    ''' case uses horizontal members. The branch order matches
    ''' DachKonstruktionenAusrichtungVertikal, so both always agree.
    ''' </summary>
    Private ReadOnly Property DachKonstruktionen() As List(Of Dachzeichnung.Controls.Dachkonstruktion)
        Get
            If MyBase.DatenZeichnung.HochsickenAnzeigen AndAlso MyBase.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)
            ElseIf MyBase.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
            Else
                Return getHorizontaleDk()
            End If
        End Get
    End Property

    ''' <summary>
    ''' True in exactly the two cases where DachKonstruktionen returns vertical members.
    ''' </summary>
    Private ReadOnly Property DachKonstruktionenAusrichtungVertikal() As Boolean
        Get
            If MyBase.DatenZeichnung.HochsickenAnzeigen AndAlso MyBase.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then Return True
            If MyBase.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then Return True
            Return False
        End Get
    End Property

    Private ReadOnly Property HakenProQm() As Double
        Get
            Return getHakenProQmTheoretisch()
        End Get
    End Property

    ''' <summary>
    ''' Standing-seam spacing applies only to vertical members with seams shown and fastening on
    ''' the roof covering. Otherwise the general member spacing is used.
    ''' </summary>
    Private ReadOnly Property AbstandDK_cm() As Double
        Get
            If DachKonstruktionenAusrichtungVertikal Then
                If MyBase.DatenZeichnung.HochsickenAnzeigen AndAlso MyBase.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then Return CDbl(MyBase.DatenZeichnung.AbstandHochSicken_cm) Else Return CDbl(MyBase.DatenZeichnung.AbstandDachkonstruktion_cm)
            Else
                Return CDbl(MyBase.DatenZeichnung.AbstandDachkonstruktion_cm)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Follows the same case split as AbstandDK_cm. It returns seam width only for the seam case
    ''' and the general member width otherwise.
    ''' </summary>
    Private ReadOnly Property BreiteDK_cm() As Double
        Get
            If DachKonstruktionenAusrichtungVertikal Then
                If MyBase.DatenZeichnung.HochsickenAnzeigen AndAlso MyBase.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then Return CDbl(MyBase.DatenZeichnung.BreiteHochSicke_cm) Else Return CDbl(MyBase.DatenZeichnung.BreiteDachkonstruktion_cm)
            Else
                Return CDbl(MyBase.DatenZeichnung.BreiteDachkonstruktion_cm)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Ermittelt die Anzahl der benötigten Endklemmen zur Vollklemmung des Moduls
    ''' </summary>
    ''' <value>Anzahl Endklemmen</value>
    ''' <remarks>Anzahl Endklemmen = Anzahl in Längsrichtung verlegten Schienen x 2</remarks>
    Public ReadOnly Property anzahlEndklemmen() As Integer
        Get
            ' Every rail ends in two end clamps, e.g. 4 rails give 8.
            Return Schienen.Count * 2
        End Get
    End Property

    ''' <summary>
    ''' Ermittelt die Anzahl der benötigten Mittelklemmen zur Vollklemmung aller Module
    ''' </summary>
    ''' <value>Anzahl Mittelklemmen</value>
    Public ReadOnly Property anzahlMittelklemmen() As Integer
        Get
            ' Two clamp points per module, minus one per rail because the rail ends are taken by
            ' end clamps. anzahlEndklemmen is always even, so the halving is exact. Example: 6
            ' modules on 4 rails give 12 − 4 = 8 middle clamps.
            Dim anzahl As Integer = 0
            anzahl = CInt((PvModule.Count * 2) - (anzahlEndklemmen / 2))
            Return anzahl
        End Get
    End Property

    ''' <summary>
    ''' Ermittelt die Anzahl der benötigten Befestigungsmittel für die Sparrenkonstruktion
    ''' </summary>
    ''' <value>Anzahl Haken</value>
    Public ReadOnly Property anzahlBefestigungsmittel() As Integer
        Get
            Return BefestigungsPunkte.FindAll(Function(bfp As Dachzeichnung.Controls.RafterPoint) bfp.Selected).Count
        End Get
    End Property

    ''' <summary>
    ''' Counts one holder per bottom-edge module (no lower neighbour). This happens only for
    ''' portrait modules on horizontal rails or landscape modules on vertical rails; any other
    ''' combination yields 0. The first rail decides the rail direction. With no rails it defaults
    ''' to horizontal, so portrait fields still count.
    ''' </summary>
    Public ReadOnly Property anzahlModulhalter() As Integer
        Get
            Dim anzahl As Integer = 0
            Dim halter As Boolean = True

            If Schienen.Count > 0 Then
                halter = Schienen(0).istHorizontal()
            End If

            If ModulausrichtungHochkant AndAlso halter Then
                For Each m As Dachzeichnung.Controls.PVModul In PvModule
                    If Not m.hatUnterenNachbar Then
                        anzahl += 1
                    End If
                Next
            ElseIf Not ModulausrichtungHochkant AndAlso Not halter Then
                For Each m As Dachzeichnung.Controls.PVModul In PvModule
                    If Not m.hatUnterenNachbar Then
                        anzahl += 1
                    End If
                Next
            End If

            Return anzahl
        End Get
    End Property

    Public ReadOnly Property FehlerhafteModule() As List(Of Dachzeichnung.Controls.PVModul)
        Get
            ' Builds a new list on each call, so changes to it do not affect PvModule.
            Dim liste As New List(Of Dachzeichnung.Controls.PVModul)
            For Each m As Dachzeichnung.Controls.PVModul In PvModule
                If m.HasError Then liste.Add(m)
            Next
            Return liste
        End Get
    End Property

    Private ReadOnly Property BaseGestellsystem() As PVscout.BaseGestellsystem.Lanvotra
        Get
            Return CType(MyBase.DatenZeichnung.BaseGestellsystem, PVscout.BaseGestellsystem.Lanvotra)
        End Get
    End Property

#End Region

#Region " >> Konstruktor "

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Used only by the field builder below to wrap one connected group of modules.
    ''' </summary>
    Private Sub New(ByVal p_Module As List(Of Dachzeichnung.Controls.PVModul), ByVal p_Roofelemente As Dachzeichnung.RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
        MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
    End Sub

#End Region

#Region " >> Funktionen "

    ''' <summary>
    ''' Returns early without rails. Otherwise it indexes DachKonstruktionen(0), so at least one
    ''' roof member must exist; setzeGestellsystem calls it only inside its member-count branch. The
    ''' end-clamp distance is converted from metres to centimetres.
    ''' </summary>
    Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
        If Schienen.Count = 0 Then Return

        Dim halter As Boolean = DachKonstruktionenAusrichtungVertikal

        Dim module_temp As List(Of Dachzeichnung.Controls.PVModul) = PvModule
        GestellsystemFunktionen.fehlerhafteModuleAufVerlaengernPruefenEinlagig(module_temp, BefestigungsPunkte, Schienen, RoofElemente.GesamteDachkonstruktionAufDach, ModulausrichtungHochkant, DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion, Gestellsystem.SchienenbreiteEindimensional_m, RoofElemente, outofroof, halter, CDbl(Gestellsystem.EndklemmAbstand_m * 100))
        ' The local list is written back, so whichever list it holds after the helper becomes
        ' PvModule.
        PvModule = module_temp
    End Sub

    ''' <summary>
    ''' Looks up the required hooks per square metre from the fastener's static table. The inputs
    ''' are roof pitch, module height in metres (length in portrait, width in landscape), wind
    ''' pressure and ground snow load. Without a table the value stays 1.
    ''' </summary>
    Protected Overrides Function getHakenProQmTheoretisch() As Double
        Dim dachneigung_grad As Double = UserRoofComplete.DachNeigung_grad
        Dim modulhoehe_m As Double = CDbl(UserRoofComplete.PVModul.Laenge_mm / 1000)
        If Not ModulausrichtungHochkant Then
            modulhoehe_m = CDbl(UserRoofComplete.PVModul.Breite_mm / 1000)
        End If
        Dim windlast_kN As Double = CDbl(Gestellsystem.Winddruck_kN_pro_m2)
        Dim schneelast_kN As Double = CDbl(Gestellsystem.SchneelastAmBoden_kN_pro_m2)
        Dim hakenAnzahl As Double = 1

        If CType(Gestellsystem.Befestigungsmittel, Lanvotra.Artikel.Haken).StatikWerteTabelle IsNot Nothing Then
            hakenAnzahl = CDbl(CType(Gestellsystem.Befestigungsmittel, Lanvotra.Artikel.Haken).StatikWerteTabelle.getTabellenwert(CDec(dachneigung_grad), CDec(modulhoehe_m), CDec(windlast_kN), CDec(schneelast_kN)))
        End If

        ' Hooks and hanger bolts return the table value unchanged, even below 1. Only other
        ' fasteners are raised to a minimum of 1, e.g. a table value of 0.6 becomes 1.
        If CType(Gestellsystem.Befestigungsmittel, Galnelio.Artikel.Haken).istHaken() Then Return hakenAnzahl
        If CType(Gestellsystem.Befestigungsmittel, Lanvotra.Artikel.Haken).istStockSchraube() Then Return hakenAnzahl
        If hakenAnzahl < 1 Then Return 1
        Return hakenAnzahl
    End Function

    ''' <summary>
    ''' Marks which existing fastening points are used. The choice draws on member spacing, hooks
    ''' per m², the maximum fastener spacing for the current orientation, generator area and the
    ''' edge-zone sizes. It must run after the points have been placed at rail/member crossings.
    ''' </summary>
    Private Sub DachhakenSelecktieren(ByVal p_Dks As List(Of Dachzeichnung.Controls.Dachkonstruktion))
        Dim bfm_temp As List(Of Dachzeichnung.Controls.RafterPoint) = BefestigungsPunkte
        GestellsystemFunktionen.selectiereBefestigungspunkte(bfm_temp, Schienen, p_Dks, MyBase.RoofElemente, CDec(AbstandDK_cm), CDec(HakenProQm), Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant), CDec(GeneratorFlaeche_m2), CDec(getBreiteRandbereichVertikal_m), CDec(getHoeheRandbereichHorizontal_m), False, True, False)
        BefestigungsPunkte = bfm_temp
    End Sub

    ''' <summary>
    ''' Purlin roofs count as not permitted members when seams are shown without fastening on the
    ''' covering, and also when seams are not shown. Every other combination stays permitted.
    ''' </summary>
    Private Sub kragArmPruefen()
        Dim dkZulaessig As Boolean = True
        If MyBase.DatenZeichnung.HochsickenAnzeigen AndAlso MyBase.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not MyBase.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
            dkZulaessig = False
        ElseIf MyBase.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not MyBase.DatenZeichnung.HochsickenAnzeigen Then
            dkZulaessig = False
        End If

        ' Limits go to the check in millimetres, e.g. a 0.3 m cantilever gives 300. The end-clamp
        ' distance serves as the limit across the rails.
        Dim maxKragarm As Decimal = Me.Gestellsystem.KragarmEindimensional_m * 1000
        Dim maxKragarmQuer As Decimal = Me.Gestellsystem.EndklemmAbstand_m * 1000

        Dim module_temp As List(Of Dachzeichnung.Controls.PVModul) = Me.PvModule
        Dachzeichnung.RoofElemente.UeberschrittenenKragarmPruefen(maxKragarm, maxKragarmQuer, module_temp, Me.Schienen, BefestigungsPunkte, RoofElemente, dkZulaessig)
        Me.PvModule = module_temp
    End Sub

    ''' <summary>
    ''' Splits one orientation group into connected fields. First it rebuilds every module's four
    ''' neighbour lists from positions and allowed gaps. Then it repeatedly takes the first
    ''' unassigned module, collects its connected field through the base helper, and wraps that
    ''' field in a new instance. Returns Nothing for an empty input.
    ''' </summary>
    Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Dachzeichnung.Controls.PVModul), _
            ByVal p_AbstandHorizontal_mm As Double, _
            ByVal p_AbstandVertikal_mm As Double, _
            ByRef r_dach As Dachzeichnung.UserRoofComplete) As ICollection(Of IModulFeld)

        ' Widens both gaps by 1% so rounding in positions does not break adjacency, e.g. a 20 mm
        ' gap is accepted up to 20.2 mm.
        Dim toleranz As Double = 0.01
        p_AbstandHorizontal_mm = p_AbstandHorizontal_mm * (1 + toleranz)
        p_AbstandVertikal_mm = p_AbstandVertikal_mm * (1 + toleranz)

        '### nachbarn initialisieren
        For Each modul_ As Dachzeichnung.Controls.PVModul In p_ListeModule
            ' Lists are reset before linking, so neighbours from an earlier run never carry over.
            modul_.LinkeNachbarn = New List(Of Dachzeichnung.Controls.PVModul)
            modul_.RechteNachbarn = New List(Of Dachzeichnung.Controls.PVModul)
            modul_.ObereNachbarn = New List(Of Dachzeichnung.Controls.PVModul)
            modul_.UntereNachbarn = New List(Of Dachzeichnung.Controls.PVModul)
        Next

        '### nachbarschaftsbziehungen aufteilen
        For Each modul As Dachzeichnung.Controls.PVModul In p_ListeModule

            ' a..b and c..d are this module's horizontal and vertical extents in millimetres. e..f
            ' and g..h are the other module's.
            Dim a As Double = modul.PositionInMM.X
            Dim b As Double = modul.PositionInMM.X + modul.SizeInMM.Width
            Dim c As Double = modul.PositionInMM.Y
            Dim d As Double = modul.PositionInMM.Y + modul.SizeInMM.Height

            For Each modul_p As Dachzeichnung.Controls.PVModul In p_ListeModule
                If modul Is modul_p Then
                Else
                    Dim e As Double = modul_p.PositionInMM.X
                    Dim f As Double = modul_p.PositionInMM.X + modul_p.SizeInMM.Width
                    Dim g As Double = modul_p.PositionInMM.Y
                    Dim h As Double = modul_p.PositionInMM.Y + modul_p.SizeInMM.Height

                    ' Left neighbour: the other module's right edge lies strictly left of this
                    ' module's left edge, within the widened gap. Its top or bottom edge must also
                    ' fall inside this module's vertical extent. Each match also sets the reverse
                    ' link, and the Contains checks stop duplicates when the pair is seen again
                    ' from the other side.
                    If f + p_AbstandHorizontal_mm >= a AndAlso f < a AndAlso ((g >= c AndAlso g <= d) OrElse (h >= c AndAlso h <= d)) Then
                        If Not modul.LinkeNachbarn.Contains(modul_p) Then modul.LinkeNachbarn.Add(modul_p)
                        If Not modul_p.RechteNachbarn.Contains(modul) Then modul_p.RechteNachbarn.Add(modul)
                    End If

                    If e - p_AbstandHorizontal_mm <= b AndAlso e > b AndAlso ((g >= c AndAlso g <= d) OrElse (h >= c AndAlso h <= d)) Then
                        If Not modul.RechteNachbarn.Contains(modul_p) Then modul.RechteNachbarn.Add(modul_p)
                        If Not modul_p.LinkeNachbarn.Contains(modul) Then modul_p.LinkeNachbarn.Add(modul)
                    End If

                    ' Upper neighbour means the other module ends at a smaller Y, strictly before
                    ' this module's top and within the vertical gap. Its left or right edge must
                    ' lie within this module's horizontal extent.
                    If h + p_AbstandVertikal_mm >= c AndAlso h < c AndAlso ((e >= a AndAlso e <= b) OrElse (f >= a AndAlso f <= b)) Then
                        If Not modul.ObereNachbarn.Contains(modul_p) Then modul.ObereNachbarn.Add(modul_p)
                        If Not modul_p.UntereNachbarn.Contains(modul) Then modul_p.UntereNachbarn.Add(modul)
                    End If

                    ' Lower neighbour uses >= on the edge, so a module starting exactly at this
                    ' module's bottom edge also qualifies.
                    If g - p_AbstandVertikal_mm <= d AndAlso g >= d AndAlso ((e >= a AndAlso e <= b) OrElse (f >= a AndAlso f <= b)) Then
                        If Not modul.UntereNachbarn.Contains(modul_p) Then modul.UntereNachbarn.Add(modul_p)
                        If Not modul_p.ObereNachbarn.Contains(modul) Then modul_p.ObereNachbarn.Add(modul)
                    End If
                End If
            Next
        Next

        Dim modulliste As New List(Of Dachzeichnung.Controls.PVModul)
        modulliste.AddRange(p_ListeModule)
        Dim feldList As List(Of IModulFeld) = Nothing

        While modulliste.Count > 0
            Dim modulliste_temp As New List(Of Dachzeichnung.Controls.PVModul)
            ' The helper's result defines the field. Those modules are then removed from the work
            ' list, so each module ends up in exactly one field.
            modulliste_temp = PVscout.Gestellsystem.StatischesModulfeld.erzeugeZusammenhaengendesFeld(modulliste(0), modulliste_temp)

            If feldList Is Nothing Then feldList = New List(Of IModulFeld)
            feldList.Add(New KlemmsystemEinlagig(modulliste_temp, r_dach.RoofElemente1, CType(r_dach.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung)))

            For Each modul As Dachzeichnung.Controls.PVModul In modulliste_temp
                modulliste.Remove(modul)
            Next
        End While

        Return feldList
    End Function

    ''' <summary>
    ''' Portrait and landscape modules are grouped separately, each with its own gaps, so a mixed
    ''' row never forms one field. Portrait fields come first in the result; Nothing from either
    ''' group is skipped.
    ''' </summary>
    Public Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Dachzeichnung.Controls.PVModul), _
            ByVal p_HochkantAbstandHorizontal_mm As Double, _
            ByVal p_HochkantAbstandVertikal_mm As Double, _
            ByVal p_QuerAbstandHorizontal_mm As Double, _
            ByVal p_QuerAbstandVertikal_mm As Double, _
            ByRef r_Dach As Dachzeichnung.UserRoofComplete, _
            ByVal p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)

        Dim listeGesamtQuer As New List(Of Dachzeichnung.Controls.PVModul)
        Dim listeGesamtHoch As New List(Of Dachzeichnung.Controls.PVModul)

        For Each m As Dachzeichnung.Controls.PVModul In p_ListeModule
            If m.Hochkant Then listeGesamtHoch.Add(m) Else listeGesamtQuer.Add(m)
        Next

        Dim Felder As New List(Of IModulFeld)

        Dim feldList As ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(listeGesamtHoch, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
        If Not feldList Is Nothing Then Felder.AddRange(feldList)

        feldList = erzeugeZusammenGefassteModulFelder(listeGesamtQuer, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
        If Not feldList Is Nothing Then Felder.AddRange(feldList)

        Return Felder
    End Function

#End Region

    ''' <summary>
    ''' Extends rails at one edge of the field. It takes the modules sharing the reference module's
    ''' edge in the given direction and maps them to this field's instances by ID. Only those the
    ''' base check accepts are kept. It then corrects the overhang, clears their error flags, and
    ''' rebuilds fastening points, hook selection and cantilever check for the affected roof
    ''' members.
    ''' </summary>
    Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Dachzeichnung.Controls.PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)
        Dim module_s As Dachzeichnung.Controls.ModulField = Nothing
        Dim dachkonstrukionen_s As List(Of Dachzeichnung.Controls.Dachkonstruktion)

        Dim nModulliste1 As List(Of Dachzeichnung.Controls.PVModul) = Nothing
        Dim nModulliste2 As List(Of Dachzeichnung.Controls.PVModul) = Nothing
        Dim verlaengernModulliste As List(Of Dachzeichnung.Controls.PVModul) = Nothing

        nModulliste2 = New List(Of Dachzeichnung.Controls.PVModul)
        nModulliste1 = New List(Of Dachzeichnung.Controls.PVModul)

        RoofElemente.setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(p_Modul, p_Richtung, nModulliste1, nModulliste2)

        verlaengernModulliste = New List(Of Dachzeichnung.Controls.PVModul)

        For Each refModul As Dachzeichnung.Controls.PVModul In nModulliste1
            Dim modul As Dachzeichnung.Controls.PVModul

            modul = CType(getModul(refModul.ID), Dachzeichnung.Controls.PVModul)

            If istModulRelevantZumVerlaengern(modul, p_Richtung) Then
                verlaengernModulliste.Add(modul)
            End If
        Next

        Dim halter As Boolean = DachKonstruktionenAusrichtungVertikal

        If verlaengernModulliste IsNot Nothing AndAlso verlaengernModulliste.Count > 0 Then
            Dim indexBFM As Integer = -1
            ' The field is found from the first module to extend. If the index is invalid, the
            ' lookup exception is swallowed and module_s stays Nothing for the overhang
            ' correction.
            indexBFM = MyBase.RoofElemente.getModulFeldID(verlaengernModulliste(0).ID)

            Try
                module_s = RoofElemente.ListeModulFelder(indexBFM)
            Catch ex As Exception
            End Try
        End If

        GestellsystemFunktionen.UeberkragungKoriegierenEinlagig(verlaengernModulliste, p_Richtung, Schienen, RoofElemente.GesamteDachkonstruktionAufDach, ModulausrichtungHochkant, DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion, Gestellsystem.SchienenbreiteEindimensional_m, halter, CDbl(Gestellsystem.EndklemmAbstand_m * 100), module_s)

        For Each module_ As Dachzeichnung.Controls.PVModul In verlaengernModulliste
            module_.HasError = False
        Next

        dachkonstrukionen_s = New List(Of Dachzeichnung.Controls.Dachkonstruktion)

        ' Keeps members of the same kind as the first chosen member that lie within the field's
        ' bounds widened by one member spacing, with 1 cm slack. Example: a vertical layout with
        ' Links_m = 2 and a spacing of 80 cm accepts members whose left edge + 1 is at least 120
        ' cm.
        For Each dk As Dachzeichnung.Controls.Dachkonstruktion In RoofElemente.GesamteDachkonstruktionAufDach
            If dk.ArtDerDachkonstruktion <> DachKonstruktionen(0).ArtDerDachkonstruktion Then Continue For

            If DachKonstruktionenAusrichtungVertikal Then
                If CDbl(dk.left_cm + 1) >= Links_m * 100 - AbstandDK_cm AndAlso Rechts_m * 100 + AbstandDK_cm >= CDbl(dk.right_cm - 1) AndAlso dk.IstVertikal() Then
                    dachkonstrukionen_s.Add(dk)
                End If
            Else
                If CDbl(dk.top_cm(True) + 1) >= Oben_m * 100 - AbstandDK_cm AndAlso Unten_m * 100 + AbstandDK_cm >= CDbl(dk.Bottom_cm(True) - 1) AndAlso dk.istHorizontal() Then
                    dachkonstrukionen_s.Add(dk)
                End If
            End If
        Next

        ' Points are rebuilt from scratch so points from before the extension do not remain.
        BefestigungsPunkte.Clear()

        Dim bfm_temp As List(Of Dachzeichnung.Controls.RafterPoint) = BefestigungsPunkte
        GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(bfm_temp, Schienen, dachkonstrukionen_s, RoofElemente, DachKonstruktionenAusrichtungVertikal, CDbl(MyBase.DatenZeichnung.BreiteDachkonstruktion_cm))
        BefestigungsPunkte = bfm_temp

        DachhakenSelecktieren(dachkonstrukionen_s)

        kragArmPruefen()
    End Sub

    ''' <summary>
    ''' The order matters. Rails must exist before their crossings with members become fastening
    ''' points. Points must exist before hooks are selected. The cantilever and faulty-module checks
    ''' read both. When impossible, the method leaves the field empty; without roof members it marks
    ''' every module faulty.
    ''' </summary>
    Public Overrides Sub setzeGestellsystem()

        Dim halter As Boolean = DachKonstruktionenAusrichtungVertikal

        Schienen.Clear()
        BefestigungsPunkte.Clear()

        ' Returns after clearing, so a field that cannot be calculated has no rails or points.
        If Not BerechnungMoeglich(Gestellsystem.Modul) Then Return

        '### Montageschiene setzen

        Dim schienen_temp As List(Of Dachzeichnung.Controls.Rail) = Schienen

        GestellsystemFunktionen.setzeSchienenMontageSchiene(schienen_temp, ModulSpaltenVonLinks, ModulReihenVonOben, Gestellsystem.EndklemmAbstand_m, Gestellsystem.SchienenbreiteEindimensional_m, Skalierungsfaktor, MyBase.RoofElemente, halter, Gestellsystem.Toleranz_m, EinrueckungMontageschieneProzent)
        Schienen = schienen_temp

        ' DachKonstruktionen is recomputed on each access, so each use here filters the roof's
        ' members again.
        If DachKonstruktionen.Count > 0 Then
            Dim bfm_temp As List(Of Dachzeichnung.Controls.RafterPoint) = BefestigungsPunkte

            GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(bfm_temp, Schienen, DachKonstruktionen, RoofElemente, DachKonstruktionenAusrichtungVertikal, CDbl(MyBase.DatenZeichnung.BreiteDachkonstruktion_cm))

            BefestigungsPunkte = bfm_temp

            'Dachhaken positionieren.....
            DachhakenSelecktieren(DachKonstruktionen)

            'Überkragungen pürfen
            kragArmPruefen()

            fehlerhafteModuleAufVerlaengernPruefen()
        Else
            For Each modul As Dachzeichnung.Controls.PVModul In PvModule
                modul.HasError = True
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adds to roof-wide lists and counters with +=, so calling it once per field sums all fields.
    ''' The holder count is booked as mounting supports.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Dachzeichnung.BedarfsListe.BedarfsListe)

        ' Montageschienen RoofElemente auflisten
        r_roofElemente.ListeSchienen.AddRange(Schienen)
        ' Dachhaken eintragen
        r_roofElemente.RafterPoints.AddRange(BefestigungsPunkte)

        '--Endklemmen
        r_bedarfsListe.AnzahlEndklemmen_St += Me.anzahlEndklemmen
        '--Iner Klemmen
        r_bedarfsListe.AnzahlMittelklemmen_St += Me.anzahlMittelklemmen
        '--Befestigungsmittel
        r_bedarfsListe.AnzahlBefestigungsmittel_St += Me.anzahlBefestigungsmittel

        r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St += Me.anzahlModulhalter
    End Sub

    ''' <summary>
    ''' Appends without clearing, so calling it twice duplicates the entries.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As List(Of Dachzeichnung.Controls.Rail), ByVal p_bfm As List(Of Dachzeichnung.Controls.RafterPoint))

        Schienen.AddRange(p_schienen)
        BefestigungsPunkte.AddRange(p_bfm)

    End Sub

End Class
End Namespace
