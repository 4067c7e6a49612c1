Imports System.Collections.Generic

Namespace Galnelio.Interface.Berechnung

    ''' <summary>
    ''' Ein zusammenhaengendes Modulfeld auf dem Dach, auf das ein Gestellsystem gelegt wird
    ''' (umgesetzt von PVscout.Gestellsystem.StatischesModulfeld).
    ''' </summary>
    Public Interface IModulFeld

        Sub setzeGestellsystem()
        Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
        Sub schienenVerlaengern(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)

        ReadOnly Property PvModule() As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul)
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
