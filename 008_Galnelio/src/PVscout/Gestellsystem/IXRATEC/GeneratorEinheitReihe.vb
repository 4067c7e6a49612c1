' Gathers the units linked into one horizontal row by recursively following left and right
' neighbour links from a start unit; one list collects the result and marks units already visited.
Imports Galnelio.Dachzeichnung.Controls

Namespace PVscout.Gestellsystem.IXRATEC
Public Class GeneratorEinheitReihe
    Inherits PvGeneratorEinheitReihe

    Public Sub New(ByVal p_Einheit As IGeneratorEinheit)
        MyBase.New(p_Einheit)
    End Sub


    ''' <summary>
    ''' For a chain A-B-C started at B, the result is B, A, C: A's right neighbour B is already
    ''' listed, so recursion stops there.
    ''' </summary>
    Protected Overrides Function erweitereReihe(p_Modul As IGeneratorEinheit, p_Module As List(Of IGeneratorEinheit)) As List(Of IGeneratorEinheit)
        If p_Module Is Nothing Then p_Module = New List(Of IGeneratorEinheit)
        If p_Module.Contains(p_Modul) = False Then
            p_Module.Add(p_Modul)
        End If
        ' DirectCast requires each unit to be a GeneratorEinheitControl; any other type throws.
        If DirectCast(p_Modul, GeneratorEinheitControl).hatLinkenNachbar Then
            If p_Module.Contains(DirectCast(p_Modul, GeneratorEinheitControl).LinkerNachbar) = False Then
                p_Module = erweitereReihe(DirectCast(p_Modul, GeneratorEinheitControl).LinkerNachbar, p_Module)
            End If
        End If
        If DirectCast(p_Modul, GeneratorEinheitControl).hatRechtenNachbar Then
            If p_Module.Contains(DirectCast(p_Modul, GeneratorEinheitControl).RechterNachbar) = False Then
                p_Module = erweitereReihe(DirectCast(p_Modul, GeneratorEinheitControl).RechterNachbar, p_Module)
            End If
        End If
        Return p_Module
    End Function

End Class
End Namespace
