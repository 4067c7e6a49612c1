' Gathers the generator units of one row by following left and right neighbour links outward from
' a starting unit. The constructor passes the unit to the base row class, and erweitereReihe
' recursively fills one shared list that is passed down and returned.
Imports System.Collections.Generic
Imports Galnelio.Dachzeichnung.Gestelle.AluGrid100Aufkorn
Imports Galnelio.Dachzeichnung.Controls

Namespace PVscout.Gestellsystem.Calnovia
Public Class GeneratorEinheitAluGrid100Reihe
    Inherits Galnelio.Dachzeichnung.Controls.PvGeneratorEinheitReihe

    Public Sub New(ByVal p_Einheit As IGeneratorEinheit)
        MyBase.New(p_Einheit)
    End Sub


#Region " Methodes "

#Region " Einheiten "

    ''' <summary>
    ''' Depth-first from unit B in A-B-C yields [B, A, C], so list order follows the visit, not the
    ''' position.
    ''' </summary>
    Protected Overrides Function erweitereReihe(ByVal p_Modul As IGeneratorEinheit, ByVal p_Module As List(Of IGeneratorEinheit)) As List(Of IGeneratorEinheit)

        If p_Module Is Nothing Then p_Module = New List(Of IGeneratorEinheit)

        If Not p_Module.Contains(p_Modul) Then p_Module.Add(p_Modul)

        ' The Contains check stops recursion returning to units already listed. The cast fails for
        ' any other unit type.
        If CType(p_Modul, GeneratorEinheitAluGrid100Control).hatLinkenNachbar AndAlso Not p_Module.Contains(CType(p_Modul, GeneratorEinheitAluGrid100Control).LinkerNachbar) Then
            p_Module = erweitereReihe(CType(p_Modul, GeneratorEinheitAluGrid100Control).LinkerNachbar, p_Module)
        End If

        If CType(p_Modul, GeneratorEinheitAluGrid100Control).hatRechtenNachbar AndAlso Not p_Module.Contains(CType(p_Modul, GeneratorEinheitAluGrid100Control).RechterNachbar) Then
            p_Module = erweitereReihe(CType(p_Modul, GeneratorEinheitAluGrid100Control).RechterNachbar, p_Module)
        End If

        Return p_Module

    End Function

#End Region

#End Region

End Class
End Namespace
