' Collects the units of one vertical column by following upper and lower neighbour links
' recursively from a start unit, using one shared list so each unit appears once.
Imports Galnelio.Dachzeichnung.Controls

Namespace PVscout.Gestellsystem.Obrotor

Public Class GeneratorEinheitSpalte
    Inherits PvGeneratorEinheitSpalte

    Public Sub New(ByVal p_Einheit As IGeneratorEinheit)
        MyBase.New(p_Einheit)
    End Sub


    Protected Overrides Function erweitereSpalte(p_Einheit As IGeneratorEinheit, p_Einheiten As List(Of IGeneratorEinheit)) As List(Of IGeneratorEinheit)

        ' A Nothing list starts a new collection. A list passed in by the caller is extended in
        ' place and then returned.
        If p_Einheiten Is Nothing Then p_Einheiten = New List(Of IGeneratorEinheit)

        If Not p_Einheiten.Contains(p_Einheit) Then p_Einheiten.Add(p_Einheit)

        ' Checking Contains before recursing stops the walk from looping between an upper and a
        ' lower unit that point back at each other.
        If CType(p_Einheit, GeneratorEinheitControl).hatOberenNachbar AndAlso Not p_Einheiten.Contains(CType(p_Einheit, GeneratorEinheitControl).ObererNachbar) Then
            p_Einheiten = erweitereSpalte(CType(p_Einheit, GeneratorEinheitControl).ObererNachbar, p_Einheiten)
        End If

        If CType(p_Einheit, GeneratorEinheitControl).hatUnterenNachbar AndAlso Not p_Einheiten.Contains(CType(p_Einheit, GeneratorEinheitControl).UntererNachbar) Then
            p_Einheiten = erweitereSpalte(CType(p_Einheit, GeneratorEinheitControl).UntererNachbar, p_Einheiten)
        End If

        Return p_Einheiten

    End Function

End Class

End Namespace
