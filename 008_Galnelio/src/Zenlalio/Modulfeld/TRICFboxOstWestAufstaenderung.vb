' Builds the mounting structure of an east-west racking field from its PV modules.
' setzeGestellsystem clears the rail and support lists and places supports per generator unit. It
' then calls setzeBodenschienen, setzeDehnungsfugen, setzeStuetzen and setzeKlemmen in that order.
' setzeGestellsystemInRoofelemente hands the rails to the roof elements and adds this field's
' rail, support and TRICF module counts to a shared demand list. Generator units are derived from
' the modules as a distinct list and can be grouped into columns by left x position or into rows
' by top y position, while erzeugeZusammenGefassteModulFelder reduces a module collection to its
' distinct generator units and delegates field building to an overload.
Option Explicit On
Option Infer Off
Option Strict On

Imports System.Collections.Generic
Imports System.Linq
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Data
Imports Zenlalio.Dachzeichnung

Imports PVscout.Gestellsystem.Zenlalio
Namespace Zenlalio.Modulfeld
Partial Public Class TRICFboxOstWestAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Fields"

    ''' <summary>
    ''' Backing store for Schienen; it stays Nothing until the property getter first runs, so code
    ''' in the class reads it through the property.
    ''' </summary>
    Private m_Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
    ''' <summary>
    ''' Backing store for Stuetzen, created lazily the same way; its count is what AnzahlStuetzen
    ''' reports to the demand list.
    ''' </summary>
    Private m_Stuetzen As List(Of Galnelio.Dachzeichnung.Controls.Rail)

    Public Sub New()
        MyBase.New()
    End Sub

    Private Sub New(ByVal p_Module As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_Roofelemente As Galnelio.Dachzeichnung.RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
        MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
    End Sub

#End Region 'Fields

#Region "Properties"

    Public Property Schienen() As List(Of Galnelio.Dachzeichnung.Controls.Rail)
        Get
            ' Because of the lazy creation, assigning Nothing through the setter leaves no gap:
            ' the next read creates a fresh empty list.
            If m_Schienen Is Nothing Then
                m_Schienen = New List(Of Galnelio.Dachzeichnung.Controls.Rail)
            End If
            Return m_Schienen
        End Get
        Set(ByVal value As List(Of Galnelio.Dachzeichnung.Controls.Rail))
            m_Schienen = value
        End Set
    End Property

    ''' <summary>
    ''' A new filtered list is built on every read, in the order of Schienen, so adding to the
    ''' result does not add to Schienen.
    ''' </summary>
    Public ReadOnly Property GrundSchienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
        Get
            Dim l_liste As New List(Of Galnelio.Dachzeichnung.Controls.Rail)
            For Each l_Schiene As Galnelio.Dachzeichnung.Controls.Rail In Schienen
                If l_Schiene.ArtDerSchiene = enumArtDerSchiene.Grundschiene Then
                    l_liste.Add(l_Schiene)
                End If
            Next
            Return l_liste
        End Get
    End Property

    ''' <summary>
    ''' ret. die Stützen die aufgrund der Querrichtung gelegt werden
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Stuetzen() As List(Of Galnelio.Dachzeichnung.Controls.Rail)
        Get
            ' Same lazy creation as Schienen, so readers never see Nothing.
            If m_Stuetzen Is Nothing Then
                m_Stuetzen = New List(Of Galnelio.Dachzeichnung.Controls.Rail)
            End If
            Return m_Stuetzen
        End Get
        Set(ByVal value As List(Of Galnelio.Dachzeichnung.Controls.Rail))
            m_Stuetzen = value
        End Set
    End Property

    ''' <summary>
    ''' Sammelt alle Generatoreinheiten
    ''' </summary>
    Public ReadOnly Property PVGeneratorEinheiten As List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)
        Get
            ' Duplicates are dropped with List.Contains, that is by Equals, keeping the order of
            ' first appearance in PvModule; modules with units A, A, B give [A, B].
            Dim l_generatorEinheiten As New List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)
            For Each l_Modul As Galnelio.Dachzeichnung.Controls.PVModul In PvModule
                If Not l_generatorEinheiten.Contains(l_Modul.PvGeneratorEinheit) Then
                    l_generatorEinheiten.Add(l_Modul.PvGeneratorEinheit)
                End If
            Next
            Return l_generatorEinheiten
        End Get
    End Property

    ''' <summary>
    ''' Ret.: das zur zeichnenden Roofelement gehörige GestellsystemIn.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Gestellsystem() As PVscout.Gestellsystem.Zenlalio.TRICFboxOstWestAufstaenderung
        Get
            ' CType on a reference passes Nothing through and throws InvalidCastException if the
            ' stored system is of another type.
            Return CType(Me.DatenZeichnung.Gestellsystem, PVscout.Gestellsystem.Zenlalio.TRICFboxOstWestAufstaenderung)
        End Get
    End Property


    Private ReadOnly Property AnzahlStuetzen() As Integer
        Get
            Dim l_ret As Integer = 0

            ' Derived on demand from the current Stuetzen list, so it reflects the state left by
            ' the last setzeGestellsystem.
            l_ret = CInt(Stuetzen.Count)

            Return l_ret
        End Get
    End Property

    ''' <summary>
    ''' '[gruppierte GeneratorEinheiten mittels der x-Position der linken Äste
    ''' </summary>
    Protected ReadOnly Property ZusammenhaengendePvGeneratorEinheitenVonLinks As SortedDictionary(Of Double, List(Of GeneratorEinheitSpalte))
        Get
            ' SortedDictionary keeps keys ascending, so iteration yields columns from the smallest
            ' left x upward, and columns starting at the same x share one list.
            Dim l_ret As New SortedDictionary(Of Double, List(Of GeneratorEinheitSpalte))

            ' die Generatoreinheiten in eine Spalte (GeneratorEinheitSpalte) wandeln,
            Dim l_PvGEDieAnfangsSpaltenSind As New List(Of GeneratorEinheitControl)
            ' Each element is converted to GeneratorEinheitControl to reach its neighbour and
            ' offset status.
            For Each l_GE As GeneratorEinheitControl In PVGeneratorEinheiten

                'finde alle Generatoreineinheiten, die oben nicht direkt beginnen
                If Not l_GE.hatOberenNachbar OrElse l_GE.StatusAbstandOben > EinrueckstandOben.Bündig Then
                    ' A unit starts a column when nothing lies directly above it or its top offset
                    ' status is beyond Bündig.
                    l_PvGEDieAnfangsSpaltenSind.Add(l_GE)
                End If
            Next
            ' nun die gefundenen Generatoreinheiten  in l_PvGEDieAnfangsSpaltenSind
            ' nach unten in die Spaltenliste aufnehmen
            For Each z_PvGE As GeneratorEinheitControl In l_PvGEDieAnfangsSpaltenSind

                ' The column is built from its start unit, and its X_Links_mm becomes the grouping
                ' key.
                Dim l_geSpalte As New GeneratorEinheitSpalte(z_PvGE)

                ' The bucket is created on the first sight of a key so the Add below always finds
                ' it; two columns both at x 1200 end up in one list under key 1200.
                If Not l_ret.ContainsKey(l_geSpalte.X_Links_mm) Then
                    l_ret.Add(l_geSpalte.X_Links_mm, New List(Of GeneratorEinheitSpalte))
                End If

                l_ret(l_geSpalte.X_Links_mm).Add(l_geSpalte)

            Next

            Return l_ret
        End Get
    End Property

    ''' <summary>
    ''' '[gruppierte GeneratorEinheiten mittels der y-Position der oberen Äste
    ''' </summary>
    Protected ReadOnly Property ZusammenhaengendePvGeneratorEinheitenReihenVonOben As SortedDictionary(Of Double, List(Of GeneratorEinheitReihe))
        Get
            ' Same pattern as the column grouping, keyed by each row's Y_Oben_mm in ascending
            ' order.
            Dim l_ret As New SortedDictionary(Of Double, List(Of GeneratorEinheitReihe))

            ' die Generatoreinheiten in eine Reihe (GeneratorEinheitReihe) wandeln,
            Dim l_PvGEDieAnfangsReihenSind As New List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)
            For Each l_GE As GeneratorEinheitControl In PVGeneratorEinheiten

                'finde alle Generatoreineinheiten, die links nicht direkt beginnen
                If Not l_GE.hatLinkenNachbar OrElse l_GE.StatusAbstandLinks > EinrueckstandLinks.Bündig Then
                    ' Stored through the interface type and converted back to
                    ' GeneratorEinheitControl by the loop below.
                    l_PvGEDieAnfangsReihenSind.Add(CType(CObj(l_GE), Galnelio.Dachzeichnung.Controls.IGeneratorEinheit))
                End If
            Next

            ' nun die gefundenen Generatoreinheiten  in l_PvGEDieAnfangsReihenSind
            ' nach unten in die Reihen-Liste aufnehmen
            For Each z_PvGE As GeneratorEinheitControl In l_PvGEDieAnfangsReihenSind

                Dim l_geReihe As New GeneratorEinheitReihe(z_PvGE)

                ' Rows that start at the same top y are collected in one list under that key.
                If Not l_ret.ContainsKey(l_geReihe.Y_Oben_mm) Then
                    l_ret.Add(l_geReihe.Y_Oben_mm, New List(Of GeneratorEinheitReihe))
                End If

                l_ret(l_geReihe.Y_Oben_mm).Add(l_geReihe)
            Next

            Return l_ret
        End Get
    End Property


    Public ReadOnly Property PvModuleTRICF() As List(Of Zenlalio.Dachzeichnung.Controls.PVModulTRICF)
        Get
            ' Rebuilt from PvModule by convert on every read, so it follows the current module
            ' list.
            Return convert(PvModule)
        End Get
    End Property

    Public Property UebersichtBereiche() As Dictionary(Of Point, Tuple(Of BasisGestellZenlalio.Bereich, Int32))

#End Region 'Properties

#Region "Methods"

    ''' <summary>
    ''' Empty override: no check of faulty modules runs for this system.
    ''' </summary>
    Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
    End Sub

    ''' <summary>
    ''' With no Return statement the function yields the Double default 0.
    ''' </summary>
    Protected Overrides Function getHakenProQmTheoretisch() As Double
    End Function

    ''' <summary>
    ''' Empty override: extending rails from a module in a direction has no effect here.
    ''' </summary>
    Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul,
                             p_Richtung As Galnelio.Typ.Richtung)

    End Sub


    ''' <summary>
    ''' setze das Gestellsystem.
    ''' </summary>
    Public Overrides Sub setzeGestellsystem()
        ' Clearing first makes a repeated call start from empty lists instead of appending to the
        ' previous result.
        Schienen.Clear()
        Stuetzen.Clear()

        If Gestellsystem IsNot Nothing Then
            ' A default expansion joint is created only when none is set, so an existing one is
            ' kept.
            If Gestellsystem.Dehnungsfuge Is Nothing Then
                Gestellsystem.Dehnungsfuge = New Galnelio.Dachzeichnung.Data.Dehnungsfuge(True, True, 100D, 100D, 18000D, 18000D)
            End If
        End If

        'Stützen setzen
        For Each l_Generatoreinheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit In PVGeneratorEinheiten
            Dim l_GEC As GeneratorEinheitControl
            ' Units that are not a GeneratorEinheitControl get no per-unit supports.
            l_GEC = TryCast(l_Generatoreinheit, GeneratorEinheitControl)
            If l_GEC IsNot Nothing Then
                ' Length and width are both read from the frame system for
                ' ModulausrichtungHochkant and divided by 100 before being passed.
                setzeGenerarorEinheitStuetzen(l_GEC, CDbl(Gestellsystem.Laenge(ModulausrichtungHochkant) / 100D), CDbl(Gestellsystem.Breite(ModulausrichtungHochkant) / 100D))
            End If
        Next

        ' The per-unit supports above are placed before these field-wide steps, which run in this
        ' fixed order.
        setzeBodenschienen()
        setzeDehnungsfugen()
        setzeStuetzen()
        setzeKlemmen()
    End Sub

    Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail), ByVal p_bfm As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
        ' Appends without clearing, so two calls with the same list put each rail in Schienen
        ' twice.
        Schienen.AddRange(p_schienen)
    End Sub

    'Ergaenzen der Inhalte des ModulFeldes in der roofelemente + Bedarfsstückliste
    Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As RoofElemente, ByRef r_bedarfsListe As BedarfsListe.BedarfsListe)
        'Schienen der Liste hinzufügen
        r_roofElemente.ListeSchienen.AddRange(Schienen)

        'Schienen
        r_bedarfsListe.AnzahlSchienenKurz = AnzahlSchienenKurz + r_bedarfsListe.AnzahlSchienenKurz
        ' Each count is added to the existing total, so several module fields can report into one
        ' demand list in turn; 4 long rails here plus 6 already listed give 10.
        r_bedarfsListe.AnzahlSchienenLang = AnzahlSchienenLang + r_bedarfsListe.AnzahlSchienenLang

        'Stützen
        r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St = AnzahlStuetzen + r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St

        'TRICF Module
        r_bedarfsListe.AnzahlTRICF = PvModule.Where(Function(pvm) TypeOf pvm Is Zenlalio.Dachzeichnung.Controls.PVModulTRICF).Count + r_bedarfsListe.AnzahlTRICF

        'PVModulTRICF 
        For Each l_ModulTRICF As Zenlalio.Dachzeichnung.Controls.PVModulTRICF In PvModule.OfType(Of Zenlalio.Dachzeichnung.Controls.PVModulTRICF)()
            'für jedes gültige PVModul eine TRICFKlemme
            For Each z_modul As Galnelio.Dachzeichnung.Controls.PVModul In r_roofElemente.ListePVModule
                ' Roof modules are matched to the TRICF module by GeneratorEinheitId.
                If l_ModulTRICF.GeneratorEinheitId = z_modul.GeneratorEinheitId Then
                    SetzeTricfKlemmenInModul(z_modul, l_ModulTRICF.getTRICFKlemme)
                    z_modul = l_ModulTRICF
                    ' Leaving at the first match means each TRICF module sets clamps in at most
                    ' one roof module, the first one of its unit in ListePVModule.
                    Exit For
                End If
            Next
        Next


    End Sub

#End Region 'Methods

#Region "dieses Gestellsystem kann zusammengesetze Modulfelder erzeugen"
    ''' <summary>
    ''' Combined fields are built from the generator units of the given modules rather than from
    ''' single modules.
    ''' </summary>
    Public Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul),
                                                     ByVal p_HochkantAbstandHorizontal_mm As Double,
                                                     ByVal p_HochkantAbstandVertikal_mm As Double,
                                                     ByVal p_QuerAbstandHorizontal_mm As Double,
                                                     ByVal p_QuerAbstandVertikal_mm As Double,
                                                     ByRef r_Dach As UserRoofComplete, ByVal p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)

        'erzeuge einen Bereich (Modulzeile) für ZusammenHängende Generatoreinheiten

        'alle Hochkanten raus
        Dim l_toRemoveModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        For Each l_pvm As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
            If l_pvm.Hochkant = False Then
                l_toRemoveModule.Add(l_pvm)
            End If
        Next

        Dim l_GE_traverse As GeneratorEinheitControl = Nothing
        Dim l_GE_s As New List(Of GeneratorEinheitControl)
        ' Each module's unit is converted to GeneratorEinheitControl and collected once, in order
        ' of first appearance.
        For Each l_pvm As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
            Dim l_pvge As GeneratorEinheitControl = CType(CObj(l_pvm.PvGeneratorEinheit), GeneratorEinheitControl)
            If Not l_GE_s.Contains(l_pvge) Then
                l_GE_s.Add(l_pvge)
                If l_GE_traverse Is Nothing Then
                    l_GE_traverse = l_pvge
                End If
            End If
        Next

        ' Fixed start values handed to the overload together with the units, the horizontal and
        ' vertical Quer spacings and the roof.
        Dim l_GE_Most_left As Double = 5000
        Dim l_GE_most_up As Double = 5000

        ' If the overload returns Nothing an empty list is used instead, so callers get a
        ' collection in every case, copied into a new List.
        Dim l_ret As New List(Of IModulFeld)(If(erzeugeZusammenGefassteModulFelder(l_GE_s, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach, l_GE_Most_left, l_GE_most_up), New List(Of IModulFeld)))
        Return l_ret
    End Function
#End Region

#Region "meins"
    ''' <summary>
    ''' setzt die Rails als Bodenschienen ein
    ''' </summary>
    Protected Sub setzeBodenschienen()
        ' Smallest cut rail for the short rail type of the frame system.
        Dim l_ZugeschnitteneMontageschiene As Galnelio.Dachzeichnung.Controls.Rail = Schnittoptimierung.KleinsteMontageschiene(Gestellsystem.TypeKurzeSchiene)
        ' The second rail is the smallest one for Laenge(False); both go to
        ' setzeBodenschienenMuster2 with the field's Quer spacings and rail indent percent.
        setzeBodenschienenMuster2(l_ZugeschnitteneMontageschiene, Schnittoptimierung.KleinsteMontageschiene(Gestellsystem.Laenge(False)), QuerAbstandHorizontal_mm, QuerAbstandVertikal_mm, EinrueckungMontageschieneProzent)

    End Sub

#End Region
End Class
End Namespace
