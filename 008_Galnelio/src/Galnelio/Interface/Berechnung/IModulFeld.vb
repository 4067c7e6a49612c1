' Extends the frame-system module field with the steps that put a mounting system onto it and with
' the geometry it exposes. PV modules and spacings go in. Rails, rafter points, roof elements and
' a requirements list come out. Bounds, sizes and area are in metres and square metres, while the
' module spacings are passed in millimetres.
Imports System.Collections.Generic

Namespace Galnelio.Interface.Berechnung

    ''' <summary>
    ''' Ein zusammenhaengendes Modulfeld auf dem Dach, auf das ein Gestellsystem gelegt wird
    ''' (umgesetzt von PVscout.Gestellsystem.StatischesModulfeld). Es ist zugleich das Modulfeld,
    ''' das das Gestellsystem über IGestellsystem.IModulfeld liefert.
    ''' </summary>
    Public Interface IModulFeld
        Inherits Galnelio.Interface.Gestellsystem.IModulfeld

        Sub setzeGestellsystem()
        ''' <summary>
        ''' Both arguments are ByRef, so an implementation may replace the caller's RoofElemente and
        ''' BedarfsListe objects, not only change them.
        ''' </summary>
        Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
        Sub schienenVerlaengern(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)
        Sub setzeGestellsystemInModulfeld(ByVal p_schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail), ByVal p_bfm As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
        ''' <summary>
        ''' Takes four spacings in millimetres, portrait (Hochkant) and landscape (Quer), each
        ''' horizontal and vertical. It returns the resulting fields as IModulFeld. The roof is
        ''' ByRef, so the caller's reference may be replaced.
        ''' </summary>
        Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_HochkantAbstandHorizontal_mm As Double, ByVal p_HochkantAbstandVertikal_mm As Double, ByVal p_QuerAbstandHorizontal_mm As Double, ByVal p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As Galnelio.Dachzeichnung.UserRoofComplete, ByVal p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)

        ReadOnly Property PvModule() As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul)
        ''' <summary>
        ''' SortedDictionary enumerates its keys in ascending order, and each key holds a list, so
        ''' several rows can share one position value.
        ''' </summary>
        ReadOnly Property ModulReihenVonOben() As SortedDictionary(Of Double, List(Of Galnelio.Dachzeichnung.Controls.ModulReihe))
        ReadOnly Property ModulSpaltenVonLinks() As SortedDictionary(Of Double, List(Of Galnelio.Dachzeichnung.Controls.ModulSpalte))
        ReadOnly Property AnzahlModule() As Integer
        ReadOnly Property Links_m() As Double
        ReadOnly Property Rechts_m() As Double
        ReadOnly Property Oben_m() As Double
        ReadOnly Property Unten_m() As Double
        ReadOnly Property MaximaleBreite_m() As Double
        ReadOnly Property MaximaleHoehe_m() As Double
        ReadOnly Property GeneratorFlaeche_m2() As Double

        Property nachLinksVerlaengertePvms() As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Property nachRechtsVerlaengertePvms() As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Property nachUntenVerlaengertePvms() As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Property nachObenVerlaengertePvms() As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Property EinrueckungMontageschieneProzent() As Double

    End Interface

End Namespace
