' Gathers a unit and every unit reachable through left and right neighbour links into one list,
' walking depth-first.
Imports Galnelio.Dachzeichnung.Controls
Namespace Renvotro.Gestellsystem
Public Class GeneratorEinheitReihe
    Inherits PvGeneratorEinheitReihe

    Protected Overrides Function erweitereReihe(ByVal p_Modul As IGeneratorEinheit, ByVal p_Module As System.Collections.Generic.List(Of IGeneratorEinheit)) As System.Collections.Generic.List(Of IGeneratorEinheit)
        ' Recursive calls share this one list, which a Nothing argument starts.
        If p_Module Is Nothing Then p_Module = New List(Of IGeneratorEinheit)
        If (Not p_Module.Contains(p_Modul)) Then p_Module.Add(p_Modul)
        ' The Contains check stops recursion on mutual links, so starting from B in A-B-C gives B,
        ' A, C; the cast throws unless the unit is a GeneratorEinheitControl.
        If CType(p_Modul, GeneratorEinheitControl).hatLinkenNachbar AndAlso (Not p_Module.Contains(CType(p_Modul, GeneratorEinheitControl).LinkerNachbar)) Then p_Module = Me.erweitereReihe(CType(p_Modul, GeneratorEinheitControl).LinkerNachbar, p_Module)
        If CType(p_Modul, GeneratorEinheitControl).hatRechtenNachbar AndAlso (Not p_Module.Contains(CType(p_Modul, GeneratorEinheitControl).RechterNachbar)) Then p_Module = Me.erweitereReihe(CType(p_Modul, GeneratorEinheitControl).RechterNachbar, p_Module)

        Return p_Module
    End Function
End Class
End Namespace
