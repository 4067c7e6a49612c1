' Groups PV modules into merged module fields, handling portrait and landscape modules separately.
' Each group goes to the four-argument overload with its own horizontal and vertical gap, and the
' resulting field lists are joined into one collection.
Imports PVscout.Gestellsystem
Imports PVscout.Gestellsystem.Welvotia
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung

Namespace Welvotia.Modulfeld
Partial Public Class StatischesModulfeldGarleren
    Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region " Modulfelder zusammenfassen "

    Public Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of PVModul), ByVal p_HochkantAbstandHorizontal_mm As Double, ByVal p_HochkantAbstandVertikal_mm As Double, ByVal p_QuerAbstandHorizontal_mm As Double, ByVal p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As UserRoofComplete, ByVal p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)
        Dim moduleQuer As New List(Of PVModul)
        Dim moduleHochkant As New List(Of PVModul)

        ' Each module goes into exactly one list, chosen by its Hochkant flag, so the two groups
        ' never overlap.
        For Each modul As PVModul In p_ListeModule
            If modul.Hochkant Then
                moduleHochkant.Add(modul)
            Else
                moduleQuer.Add(modul)
            End If
        Next

        Dim ergebnis As New List(Of IModulFeld)

        ' Portrait fields are built first with the portrait gaps; a Nothing result adds no fields.
        Dim felderHochkant As ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(moduleHochkant, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
        If felderHochkant IsNot Nothing Then
            ergebnis.AddRange(felderHochkant)
        End If

        ' Landscape fields come second, so the result lists portrait fields before landscape ones.
        Dim felderQuer As ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(moduleQuer, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
        If felderQuer IsNot Nothing Then
            ergebnis.AddRange(felderQuer)
        End If

        Return ergebnis
    End Function

#End Region

End Class
End Namespace
