' Collects every unit linked into one horizontal row by walking left and right neighbour links
' recursively, with all calls filling one shared list that is returned.
Imports Galnelio.Dachzeichnung.Controls

Namespace LANDANEX.Gestellsystem
Public Class GeneratorEinheitReihe
    Inherits PvGeneratorEinheitReihe

#Region "- Methods -"
    ''' <summary>
    ''' Methode zum selektieren von assoziierten Elementen einer Reihe
    ''' </summary>
    ''' <param name="p_Modul"></param>
    ''' <param name="p_Module"></param>
    Protected Overrides Function erweitereReihe(ByVal p_Modul As IGeneratorEinheit, ByVal p_Module As List(Of IGeneratorEinheit)) As List(Of IGeneratorEinheit)
        ' A Nothing list starts a new one, so the first call may pass Nothing.
        If p_Module Is Nothing Then
            p_Module = New List(Of IGeneratorEinheit)
        End If
        If Not p_Module.Contains(p_Modul) Then
            p_Module.Add(p_Modul)
        End If

        ' The cast means each unit must be a GeneratorEinheitControl, or an InvalidCastException
        ' is thrown.
        If DirectCast(p_Modul, GeneratorEinheitControl).hatLinkenNachbar Then
            ' The Contains check stops the walk from going back through two-way links. For the row
            ' A–B–C, starting at B gives [B, A, C].
            If Not p_Module.Contains(DirectCast(p_Modul, GeneratorEinheitControl).LinkerNachbar) Then
                p_Module = erweitereReihe(DirectCast(p_Modul, GeneratorEinheitControl).LinkerNachbar, p_Module)
            End If
        End If
        If DirectCast(p_Modul, GeneratorEinheitControl).hatRechtenNachbar Then
            If Not p_Module.Contains(DirectCast(p_Modul, GeneratorEinheitControl).RechterNachbar) Then
                p_Module = erweitereReihe(DirectCast(p_Modul, GeneratorEinheitControl).RechterNachbar, p_Module)
            End If
        End If

        Return p_Module
    End Function
#End Region

End Class
End Namespace
