' Gathers the units linked into one vertical column by recursively following upper and lower
' neighbour links from a start unit, with one shared list serving as both result and visited set.
Imports Galnelio.Dachzeichnung.Controls

Namespace PVscout.Gestellsystem.IXRATEC
Public Class GeneratorEinheitSpalte
    Inherits PvGeneratorEinheitSpalte

    Public Sub New(ByVal p_Einheit As IGeneratorEinheit)
        MyBase.New(p_Einheit)
    End Sub


    ''' <summary>
    ''' The Contains checks keep mutual links from recursing forever; a column C-D-E started at E
    ''' yields E, D, C, since C's lower neighbour D is already listed.
    ''' </summary>
    Protected Overrides Function erweitereSpalte(p_Einheit As IGeneratorEinheit, p_Einheiten As List(Of IGeneratorEinheit)) As List(Of IGeneratorEinheit)
        If p_Einheiten Is Nothing Then p_Einheiten = New List(Of IGeneratorEinheit)
        If p_Einheiten.Contains(p_Einheit) = False Then
            p_Einheiten.Add(p_Einheit)
        End If
        ' A unit that is not a GeneratorEinheitControl makes DirectCast throw.
        If DirectCast(p_Einheit, GeneratorEinheitControl).hatOberenNachbar Then
            If p_Einheiten.Contains(DirectCast(p_Einheit, GeneratorEinheitControl).ObererNachbar) = False Then
                p_Einheiten = erweitereSpalte(DirectCast(p_Einheit, GeneratorEinheitControl).ObererNachbar, p_Einheiten)
            End If
        End If
        If DirectCast(p_Einheit, GeneratorEinheitControl).hatUnterenNachbar Then
            If p_Einheiten.Contains(DirectCast(p_Einheit, GeneratorEinheitControl).UntererNachbar) = False Then
                p_Einheiten = erweitereSpalte(DirectCast(p_Einheit, GeneratorEinheitControl).UntererNachbar, p_Einheiten)
            End If
        End If
        Return p_Einheiten
    End Function

End Class
End Namespace
