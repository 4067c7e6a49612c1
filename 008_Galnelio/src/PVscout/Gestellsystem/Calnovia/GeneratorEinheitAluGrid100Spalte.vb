' Gathers the generator units of one column by following upper and lower neighbour links from a
' starting unit. The constructor passes the unit to the base column class, and erweitereSpalte
' recursively fills one shared list. Each call returns that list, and the caller keeps using it.
Imports System.Collections.Generic
Imports Galnelio.Dachzeichnung.Gestelle.AluGrid100Aufkorn
Imports Galnelio.Dachzeichnung.Controls


Namespace PVscout.Gestellsystem.Calnovia
Public Class GeneratorEinheitAluGrid100Spalte
    Inherits Galnelio.Dachzeichnung.Controls.PvGeneratorEinheitSpalte

    Public Sub New(ByVal p_Einheit As IGeneratorEinheit)
        MyBase.New(p_Einheit)
    End Sub


#Region " Methodes "

#Region " Einheiten "

    ''' <summary>
    ''' Depth-first from the middle unit M of Top-M-Bottom yields [M, Top, Bottom]. The upper chain
    ''' is listed before the lower chain.
    ''' </summary>
    Protected Overrides Function erweitereSpalte(ByVal p_Einheit As IGeneratorEinheit, ByVal p_Einheiten As List(Of IGeneratorEinheit)) As List(Of IGeneratorEinheit)

        If p_Einheiten Is Nothing Then p_Einheiten = New List(Of IGeneratorEinheit)

        If Not p_Einheiten.Contains(p_Einheit) Then p_Einheiten.Add(p_Einheit)

        ' Skipping neighbours already in the list ends the recursion, even when links point both
        ' ways. The cast fails for any other unit type.
        If CType(p_Einheit, GeneratorEinheitAluGrid100Control).hatOberenNachbar AndAlso Not p_Einheiten.Contains(CType(p_Einheit, GeneratorEinheitAluGrid100Control).ObererNachbar) Then
            p_Einheiten = Me.erweitereSpalte(CType(p_Einheit, GeneratorEinheitAluGrid100Control).ObererNachbar, p_Einheiten)
        End If

        If CType(p_Einheit, GeneratorEinheitAluGrid100Control).hatUnterenNachbar AndAlso Not p_Einheiten.Contains(CType(p_Einheit, GeneratorEinheitAluGrid100Control).UntererNachbar) Then
            p_Einheiten = Me.erweitereSpalte(CType(p_Einheit, GeneratorEinheitAluGrid100Control).UntererNachbar, p_Einheiten)
        End If

        Return p_Einheiten

    End Function

#End Region

#End Region

End Class
End Namespace
