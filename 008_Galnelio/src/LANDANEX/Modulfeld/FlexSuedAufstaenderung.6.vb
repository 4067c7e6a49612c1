' Groups a roof's PV modules into combined module fields, keeping portrait and landscape modules
' apart. The override splits the input by each module's Hochkant flag, passes each subset with its
' own horizontal and vertical spacing to the four-argument overload, and joins the returned fields
' with the portrait ones first.
Imports Calnovia.Montagesysteme.Flexsued
Imports Infragistics.Win.UltraWinGrid
Imports Calnovia.Montagesysteme.Flexsued.Artikel
Imports PVscout.Memento
Imports Renvotro.Gestellsystem
Imports Renvotro.Gestellsystem.WindlastBerechnungen
Imports Renvotro.Infrastruktur

Namespace LANDANEX.Modulfeld
Partial Public Class FlexSuedAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

    Public Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_HochkantAbstandHorizontal_mm As Double, _
                                                       ByVal p_HochkantAbstandVertikal_mm As Double, ByVal p_QuerAbstandHorizontal_mm As Double, ByVal p_QuerAbstandVertikal_mm As Double, _
                                                       ByRef r_Dach As Galnelio.Dachzeichnung.UserRoofComplete, ByVal p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)


        Dim listeHochkantModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Dim listeQuerModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

        ' Each module lands in exactly one list, so no module is grouped twice; an empty input
        ' gives two empty lists.
        For Each p_Modul In p_ListeModule
            If p_Modul.Hochkant Then
                listeHochkantModule.Add(p_Modul)
            Else
                listeQuerModule.Add(p_Modul)
            End If
        Next

        'die zusammengefassten Modulfelder
        Dim listeGefasstModulfelder As New List(Of IModulFeld)
        'zunächst die Hochkantmodule gruppieren
        Dim hochkantModulfelder = erzeugeZusammenGefassteModulFelder(listeHochkantModule, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
        ' The overload may return Nothing, and then that orientation adds no fields.
        If hochkantModulfelder IsNot Nothing Then
            listeGefasstModulfelder.AddRange(hochkantModulfelder)
        End If

        'dann die querModule gruppieren
        Dim querModulfelder = erzeugeZusammenGefassteModulFelder(listeQuerModule, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
        If querModulfelder IsNot Nothing Then
            listeGefasstModulfelder.AddRange(querModulfelder)
        End If

        ' The result is never Nothing; without any grouped fields it is an empty list.
        Return listeGefasstModulfelder

    End Function

End Class
End Namespace
