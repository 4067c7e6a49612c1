' Collects the units of one horizontal row by following left and right neighbour links recursively
' from a start unit. One list is passed through every call, so each unit is added only once and
' the walk ends where all neighbours are already listed.
Imports Galnelio.Dachzeichnung.Controls

Namespace PVscout.Gestellsystem.Obrotor

Public Class GeneratorEinheitReihe
    Inherits PvGeneratorEinheitReihe

    Public Sub New(ByVal p_Einheit As IGeneratorEinheit)
        MyBase.New(p_Einheit)
    End Sub



    Protected Overrides Function erweitereReihe(p_Modul As IGeneratorEinheit, p_Module As List(Of IGeneratorEinheit)) As List(Of IGeneratorEinheit)

        If p_Module Is Nothing Then p_Module = New List(Of IGeneratorEinheit)

        If Not p_Module.Contains(p_Modul) Then
            p_Module.Add(p_Modul)
        End If

        '----------------- rekursiv weitere Module der Reihe hinzufügen
        If CType(p_Modul, GeneratorEinheitControl).hatLinkenNachbar AndAlso Not p_Module.Contains(CType(p_Modul, GeneratorEinheitControl).LinkerNachbar) Then
            p_Module = erweitereReihe(CType(p_Modul, GeneratorEinheitControl).LinkerNachbar, p_Module)
        End If

        If CType(p_Modul, GeneratorEinheitControl).hatRechtenNachbar AndAlso Not p_Module.Contains(CType(p_Modul, GeneratorEinheitControl).RechterNachbar) Then
            p_Module = erweitereReihe(CType(p_Modul, GeneratorEinheitControl).RechterNachbar, p_Module)
        End If

        Return p_Module

    End Function

End Class



End Namespace
