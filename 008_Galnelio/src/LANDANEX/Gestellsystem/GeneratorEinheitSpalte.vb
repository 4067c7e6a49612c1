' Collects every unit linked into one vertical column by walking upper and lower neighbour links
' recursively, with all calls filling one shared list that is returned.
Imports Galnelio.Dachzeichnung.Controls

Namespace LANDANEX.Gestellsystem
Public Class GeneratorEinheitSpalte
    Inherits PvGeneratorEinheitSpalte

#Region "- Methods -"
    ''' <summary>
    ''' Methode zum selektieren von assoziierten Elementen einer Spalte
    ''' </summary>
    ''' <param name="p_Einheit">Control welches zur einheit gehört</param>
    ''' <param name="p_Einheiten"></param>
    Protected Overrides Function erweitereSpalte(ByVal p_Einheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit, ByVal p_Einheiten As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)) As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)
        ' A Nothing list starts a new one, so the first call may pass Nothing.
        If p_Einheiten Is Nothing Then
            p_Einheiten = New List(Of IGeneratorEinheit)
        End If
        ' Adding only missing units keeps the list free of duplicates, even when the start unit is
        ' already in it.
        If Not p_Einheiten.Contains(p_Einheit) Then
            p_Einheiten.Add(p_Einheit)
        End If

        ' Each unit is cast to GeneratorEinheitControl for its neighbour links, so any other
        ' IGeneratorEinheit type throws InvalidCastException.
        If DirectCast(p_Einheit, GeneratorEinheitControl).hatOberenNachbar Then
            If Not p_Einheiten.Contains(DirectCast(p_Einheit, GeneratorEinheitControl).ObererNachbar) Then
                ' Skipping neighbours already in the list ends the recursion on two-way links. For
                ' O above M above U, starting at U gives [U, M, O].
                p_Einheiten = erweitereSpalte(DirectCast(p_Einheit, GeneratorEinheitControl).ObererNachbar, p_Einheiten)
            End If
        End If
        If DirectCast(p_Einheit, GeneratorEinheitControl).hatUnterenNachbar Then
            If Not p_Einheiten.Contains(DirectCast(p_Einheit, GeneratorEinheitControl).UntererNachbar) Then
                p_Einheiten = erweitereSpalte(DirectCast(p_Einheit, GeneratorEinheitControl).UntererNachbar, p_Einheiten)
            End If
        End If

        ' The same list object is returned from each call, so the caller gets the whole column.
        Return p_Einheiten
    End Function ' erweitereSpalte(p_Einheit, p_Einheiten)
#End Region

End Class ' GeneratorEinheitSpalte
End Namespace
