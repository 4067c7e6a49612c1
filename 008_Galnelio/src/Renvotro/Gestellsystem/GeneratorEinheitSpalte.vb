' Gathers a unit and every unit reachable through upper and lower neighbour links into one list,
' walking depth-first.
Imports Galnelio.Dachzeichnung.Controls
Namespace Renvotro.Gestellsystem
Public Class GeneratorEinheitSpalte
    Inherits PvGeneratorEinheitSpalte


    Protected Overrides Function erweitereSpalte(ByVal p_Einheit As IGeneratorEinheit, ByVal p_Einheiten As System.Collections.Generic.List(Of IGeneratorEinheit)) As System.Collections.Generic.List(Of IGeneratorEinheit)
        If p_Einheiten Is Nothing Then p_Einheiten = New List(Of IGeneratorEinheit)
        ' Adding only absent units keeps each unit in the list once, even when it is reached
        ' twice.
        If (Not p_Einheiten.Contains(p_Einheit)) Then p_Einheiten.Add(p_Einheit)
        ' Each unit must cast to GeneratorEinheitControl; starting at the middle of a three-high
        ' stack yields middle, top, bottom, and Contains halts at mutual links.
        If CType(p_Einheit, GeneratorEinheitControl).hatOberenNachbar AndAlso (Not p_Einheiten.Contains(CType(p_Einheit, GeneratorEinheitControl).ObererNachbar)) Then p_Einheiten = Me.erweitereSpalte(CType(p_Einheit, GeneratorEinheitControl).ObererNachbar, p_Einheiten)
        If CType(p_Einheit, GeneratorEinheitControl).hatUnterenNachbar AndAlso (Not p_Einheiten.Contains(CType(p_Einheit, GeneratorEinheitControl).UntererNachbar)) Then p_Einheiten = Me.erweitereSpalte(CType(p_Einheit, GeneratorEinheitControl).UntererNachbar, p_Einheiten)

        Return p_Einheiten
    End Function
End Class
End Namespace
