' A module field for a roof mounting system that holds its own rail list and derives
' generator-unit groupings from the modules placed in it. setzeGestellsystemInModulfeld fills the
' shared Schienen list, and GrundSchienen reads it back. PVGeneratorEinheiten reduces PvModule to
' its distinct generator units, and the two grouping properties start from those units to build
' columns keyed by left edge and rows keyed by top edge. erzeugeZusammenGefassteModulFelder keeps
' only the landscape modules and passes their units to another overload with fixed 5000 mm limits.
' None of the derived properties is cached, so every read is rebuilt from the current modules.
Imports System.Windows.Forms
Imports PVscout
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Typ
Imports Zenlalio.Dachzeichnung.Controls
Imports System.Runtime.InteropServices
Imports System.Math
Imports System.Drawing

Namespace Zenlalio.Modulfeld
    Partial Public Class TRICFduoOstWestAufstaenderung
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        'Guts 1115 Bekannt: Bei TRICF nur Quer von Zenlalio

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes the modules, roof elements and drawing data straight to the base constructor and
        ''' adds no state of its own.
        ''' </summary>
        Private Sub New(ByVal p_Module As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_Roofelemente As Galnelio.Dachzeichnung.RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
            MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        End Sub

        Private m_Schienen As List(Of Rail)

        ''' <summary>
        ''' Created on first read. Setting it to Nothing is allowed, because the next read replaces
        ''' it with an empty list.
        ''' </summary>
        Public Property Schienen As List(Of Rail)
            Get
                If m_Schienen Is Nothing Then
                    m_Schienen = New List(Of Rail)
                End If
                Return m_Schienen
            End Get
            Set(value As List(Of Rail))
                m_Schienen = value
            End Set
        End Property

        ''' <summary>
        ''' Returns a new filtered list on every read, so adding to the result does not change
        ''' Schienen.
        ''' </summary>
        Public ReadOnly Property GrundSchienen As List(Of Rail)
            Get
                Dim listeGrundSchienen As New List(Of Rail)

                For Each schiene In Schienen
                    If (schiene.ArtDerSchiene = enumArtDerSchiene.grundschiene) Then
                        listeGrundSchienen.Add(schiene)
                    End If
                Next

                Return listeGrundSchienen
            End Get
        End Property

        ''' <summary>
        ''' Keeps each generator unit once, in the order its first module appears in PvModule. The
        ''' Contains check makes this quadratic in the number of modules.
        ''' </summary>
        Public ReadOnly Property PVGeneratorEinheiten As List(Of IGeneratorEinheit)

            Get
                Dim gelisteteEinheiten As New List(Of IGeneratorEinheit)
                For Each pvModul In PvModule
                    If Not gelisteteEinheiten.Contains(pvModul.PvGeneratorEinheit) Then
                        gelisteteEinheiten.Add(pvModul.PvGeneratorEinheit)
                    End If
                Next
                Return gelisteteEinheiten
            End Get

        End Property

        Public Overloads ReadOnly Property Gestellsystem As PVscout.Gestellsystem.Zenlalio.TRICFduoOstWestAufstaenderung
            Get
                ' DirectCast throws InvalidCastException if the drawing data holds any other
                ' mounting system type. This Overloads property hides the base member only when it
                ' is called through this class.
                Return DirectCast(Me.DatenZeichnung.Gestellsystem, PVscout.Gestellsystem.Zenlalio.TRICFduoOstWestAufstaenderung)
            End Get
        End Property

        ''' <summary>
        ''' A unit starts a column if it has no upper neighbour or if StatusAbstandOben is greater
        ''' than 1. Each column is keyed by its X_Links_mm, and the SortedDictionary orders the keys
        ''' ascending. Columns that share a left edge, for example two at 1200.0, go into one list
        ''' in the order they were found.
        ''' </summary>
        Protected ReadOnly Property ZusammenhaengendePvGeneratorEinheitenVonLinks As SortedDictionary(Of Double, List(Of PVscout.Gestellsystem.Zenlalio.GeneratorEinheitSpalte))
            Get

                Dim ergebnisVonLinks As New SortedDictionary(Of Double, List(Of PVscout.Gestellsystem.Zenlalio.GeneratorEinheitSpalte))

                Dim listeZuStartGeneratorEinheiten As New List(Of PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl)
                For Each modul In PVGeneratorEinheiten
                    ' Every unit must be a GeneratorEinheitControl, otherwise the DirectCast
                    ' throws.
                    If Not DirectCast(modul, PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl).hatOberenNachbar OrElse DirectCast(modul, PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl).StatusAbstandOben > 1 Then
                        listeZuStartGeneratorEinheiten.Add(DirectCast(modul, PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl))
                    End If
                Next


                For Each startModul In listeZuStartGeneratorEinheiten
                    Dim spalteStart As New PVscout.Gestellsystem.Zenlalio.GeneratorEinheitSpalte(startModul)
                    If Not ergebnisVonLinks.ContainsKey(spalteStart.X_Links_mm) Then
                        ergebnisVonLinks.Add(spalteStart.X_Links_mm, New List(Of PVscout.Gestellsystem.Zenlalio.GeneratorEinheitSpalte))
                    End If
                    ergebnisVonLinks(spalteStart.X_Links_mm).Add(spalteStart)
                Next
                Return ergebnisVonLinks
            End Get
        End Property

        ''' <summary>
        ''' This mirrors the column grouping. A unit starts a row if it has no left neighbour or if
        ''' StatusAbstandLinks is greater than 1. Rows are keyed by Y_Oben_mm in ascending key
        ''' order, and rows that share a key are listed together.
        ''' </summary>
        Protected ReadOnly Property ZusammenhaengendePvGeneratorEinheitenReihenVonOben As SortedDictionary(Of Double, List(Of PVscout.Gestellsystem.Zenlalio.GeneratorEinheitReihe))
            Get

                Dim ergebnisReihenVonOben As New SortedDictionary(Of Double, List(Of PVscout.Gestellsystem.Zenlalio.GeneratorEinheitReihe))

                Dim listeZuStartGeneratorEinheiten As New List(Of IGeneratorEinheit)
                ' The typed loop variable converts each unit to GeneratorEinheitControl, which
                ' fails for any other implementation.
                For Each modul As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl In PVGeneratorEinheiten
                    If Not modul.hatLinkenNachbar OrElse modul.StatusAbstandLinks > 1 Then
                        listeZuStartGeneratorEinheiten.Add(modul)
                    End If
                Next


                For Each startModul As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl In listeZuStartGeneratorEinheiten
                    Dim spalteStart As New PVscout.Gestellsystem.Zenlalio.GeneratorEinheitReihe(startModul)
                    If Not ergebnisReihenVonOben.ContainsKey(spalteStart.Y_Oben_mm) Then
                        ergebnisReihenVonOben.Add(spalteStart.Y_Oben_mm, New List(Of PVscout.Gestellsystem.Zenlalio.GeneratorEinheitReihe))
                    End If
                    ergebnisReihenVonOben(spalteStart.Y_Oben_mm).Add(spalteStart)
                Next
                Return ergebnisReihenVonOben
            End Get
        End Property

        Private ReadOnly Property IstModulfeldKleiner10Mal10 As Boolean
            Get
                Return True
            End Get
        End Property

        Public ReadOnly Property PvModuleTRICF As List(Of PVModulTRICF)
            Get

                Return convert(PvModule)

            End Get

        End Property

        'Guts 2192, Query "Uebersicht Bereiche"
        Private Property UebersichtBereiche As Dictionary(Of Point, Tuple(Of PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich, Integer))

        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
        End Sub

        Protected Overrides Function getHakenProQmTheoretisch() As Double
            Return 0
        End Function

        Public Overrides Sub schienenVerlaengern(p_Modul As PVModul, p_Richtung As Richtung)
        End Sub

        ''' <summary>
        ''' Appends to the existing list, so repeated calls add up and duplicate rails are kept.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInModulfeld(p_schienen As List(Of Rail), p_bfm As List(Of RafterPoint))
            Schienen.AddRange(p_schienen)
        End Sub

        Public Overrides Function erzeugeZusammenGefassteModulFelder(p_ListeModule As ICollection(Of PVModul), p_HochkantAbstandHorizontal_mm As Double, p_HochkantAbstandVertikal_mm As Double, p_QuerAbstandHorizontal_mm As Double, p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As UserRoofComplete, p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)
            ' Only modules with Hochkant False are grouped, in line with the landscape-only note
            ' at the top of the class.
            Dim querModule As New List(Of PVModul)
            For Each modul In p_ListeModule
                If Not modul.Hochkant Then
                    querModule.Add(modul)
                End If
            Next

            Dim ersteGeneratorEinheit As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl = Nothing
            Dim generatorEinheiten As New List(Of PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl)
            ' Collects distinct generator units in first-seen order. For example, modules A and B
            ' in unit U1, C in U2, and an upright module D give [U1, U2].
            For Each modul In querModule
                If Not generatorEinheiten.Contains(DirectCast(modul.PvGeneratorEinheit, PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl)) Then
                    generatorEinheiten.Add(DirectCast(modul.PvGeneratorEinheit, PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl))
                    If ersteGeneratorEinheit Is Nothing Then
                        ersteGeneratorEinheit = DirectCast(modul.PvGeneratorEinheit, PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl)
                    End If
                End If
            Next

            Dim grenzeHorizontal_mm As Double = 5000
            Dim grenzeVertikal_mm As Double = 5000
            ' Only the landscape spacings and the fixed 5000 mm limits are passed on. If() turns a
            ' Nothing result into an empty list, so callers always get a collection, possibly with
            ' no items.
            Dim modulFelder As New List(Of IModulFeld)(If(erzeugeZusammenGefassteModulFelder(DirectCast(generatorEinheiten, ICollection(Of PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl)), p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach, grenzeHorizontal_mm, grenzeVertikal_mm), New List(Of IModulFeld)))
            Return modulFelder
        End Function

    End Class
End Namespace
