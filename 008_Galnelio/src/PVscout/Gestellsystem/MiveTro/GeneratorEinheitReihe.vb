' Two overrides collect the connected row or column of generator units around a starting unit by
' walking neighbour links of GeneratorEinheitControl. The row walk follows left and right
' neighbours and the column walk follows upper and lower neighbours, both recursively. The one
' list passed through the recursion is both the result and the visited set, so each unit appears
' once.
Imports Galnelio.Typ
Imports Galnelio.Dachzeichnung.Controls

Namespace PVscout.Gestellsystem.MiveTro
    Public Class GeneratorEinheitReihe : Inherits PvGeneratorEinheitReihe

        Public Sub New(ByVal p_Einheit As IGeneratorEinheit)
            MyBase.New(p_Einheit)
        End Sub


        ''' <summary>
        ''' Depth-first walk starting from p_Modul. With units A-B-C linked left to right and a
        ''' start at B, it adds B, then A, then C, and returns [B, A, C].
        ''' </summary>
        Protected Overrides Function erweitereReihe(ByVal p_Modul As IGeneratorEinheit, ByVal p_Module As List(Of IGeneratorEinheit)) As List(Of IGeneratorEinheit)
            If p_Module Is Nothing Then p_Module = New List(Of IGeneratorEinheit)
            If Not p_Module.Contains(p_Modul) Then p_Module.Add(p_Modul)
            ' Skipping units already in the list stops endless recursion between neighbours that
            ' point back at each other.
            If DirectCast(p_Modul, GeneratorEinheitControl).hatLinkenNachbar AndAlso Not p_Module.Contains(DirectCast(p_Modul, GeneratorEinheitControl).LinkerNachbar) Then p_Module = Me.erweitereReihe(DirectCast(p_Modul, GeneratorEinheitControl).LinkerNachbar, p_Module)
            If DirectCast(p_Modul, GeneratorEinheitControl).hatRechtenNachbar AndAlso Not p_Module.Contains(DirectCast(p_Modul, GeneratorEinheitControl).RechterNachbar) Then p_Module = Me.erweitereReihe(DirectCast(p_Modul, GeneratorEinheitControl).RechterNachbar, p_Module)

            Return p_Module
        End Function
    End Class
    Public Class GeneratorEinheitSpalte : Inherits PvGeneratorEinheitSpalte

        Public Sub New(ByVal p_Einheit As IGeneratorEinheit)
            MyBase.New(p_Einheit)
        End Sub


        ''' <summary>
        ''' Vertical counterpart of the row walk. The start unit comes first, then every unit
        ''' reached upward, then those reached downward.
        ''' </summary>
        Protected Overrides Function erweitereSpalte(ByVal p_Einheit As IGeneratorEinheit, ByVal p_Einheiten As List(Of IGeneratorEinheit)) As List(Of IGeneratorEinheit)
            If p_Einheiten Is Nothing Then p_Einheiten = New List(Of IGeneratorEinheit)
            If Not p_Einheiten.Contains(p_Einheit) Then p_Einheiten.Add(p_Einheit)
            If DirectCast(p_Einheit, GeneratorEinheitControl).hatOberenNachbar AndAlso Not p_Einheiten.Contains(DirectCast(p_Einheit, GeneratorEinheitControl).ObererNachbar) Then p_Einheiten = Me.erweitereSpalte(DirectCast(p_Einheit, GeneratorEinheitControl).ObererNachbar, p_Einheiten)
            If DirectCast(p_Einheit, GeneratorEinheitControl).hatUnterenNachbar AndAlso Not p_Einheiten.Contains(DirectCast(p_Einheit, GeneratorEinheitControl).UntererNachbar) Then p_Einheiten = Me.erweitereSpalte(DirectCast(p_Einheit, GeneratorEinheitControl).UntererNachbar, p_Einheiten)

            Return p_Einheiten
        End Function

    End Class
End Namespace
