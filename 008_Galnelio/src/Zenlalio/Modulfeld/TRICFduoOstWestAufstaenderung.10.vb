' Gathers every generator unit reachable from a start unit through left, right, upper and lower
' neighbour links, and narrows a module list to TRICF modules. The traversal is a recursive
' depth-first walk in which one list serves as both the visited set and the result, so every call
' adds to the same list.
Imports Galnelio
Imports System.Linq
Imports Galnelio.Dachzeichnung.Controls

Namespace Zenlalio.Modulfeld
Partial Public Class TRICFduoOstWestAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

    ''' <summary>
    ''' Marking each unit before descending stops neighbours that point back at each other from
    ''' looping. For example, in a chain A–B, A adds B and recurses, and B then finds A already
    ''' listed.
    ''' </summary>
    Protected Shared Function erzeugeZusammenhaengendesFeld(ByVal pvGeneratoreinheit As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl, ByVal p_ZusamemnHaengendeeinheiten As List(Of IGeneratorEinheit)) As List(Of IGeneratorEinheit)
        ' The caller's list may already hold the start unit, so it is added only if missing.
        If Not p_ZusamemnHaengendeeinheiten.Contains(pvGeneratoreinheit) Then
            p_ZusamemnHaengendeeinheiten.Add(pvGeneratoreinheit)
        End If


        If pvGeneratoreinheit.hatLinkenNachbar Then
            Dim ge1 As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl = pvGeneratoreinheit.LinkerNachbar
            If Not p_ZusamemnHaengendeeinheiten.Contains(ge1) Then
                p_ZusamemnHaengendeeinheiten.Add(ge1)
                ' Recursion depth grows with the length of the connected chain, and each Contains
                ' check scans the whole list.
                p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(ge1, p_ZusamemnHaengendeeinheiten)
            End If
        End If

        If pvGeneratoreinheit.hatRechtenNachbar Then
            Dim ge2 As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl = pvGeneratoreinheit.RechterNachbar
            If Not p_ZusamemnHaengendeeinheiten.Contains(ge2) Then
                p_ZusamemnHaengendeeinheiten.Add(ge2)
                p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(ge2, p_ZusamemnHaengendeeinheiten)
            End If
        End If

        If pvGeneratoreinheit.hatOberenNachbar Then
            Dim ge3 As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl = pvGeneratoreinheit.ObererNachbar
            If Not p_ZusamemnHaengendeeinheiten.Contains(ge3) Then
                p_ZusamemnHaengendeeinheiten.Add(ge3)
                p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(ge3, p_ZusamemnHaengendeeinheiten)
            End If
        End If

        If pvGeneratoreinheit.hatUnterenNachbar Then
            Dim ge4 As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl = pvGeneratoreinheit.UntererNachbar
            If Not p_ZusamemnHaengendeeinheiten.Contains(ge4) Then
                p_ZusamemnHaengendeeinheiten.Add(ge4)
                p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(ge4, p_ZusamemnHaengendeeinheiten)
            End If
        End If


        ' The same list instance passed in is returned, with the new units added.
        Return p_ZusamemnHaengendeeinheiten
    End Function

    ''' <summary>
    ''' Either every element converts or nothing is returned. Empty input gives an empty list.
    ''' </summary>
    Private Shared Function convert(pvmodule As List(Of PVModul)) As List(Of Dachzeichnung.Controls.PVModulTRICF)

        Dim result As List(Of Dachzeichnung.Controls.PVModulTRICF) = New List(Of Dachzeichnung.Controls.PVModulTRICF)

        Dim tricfModul As PVModul
        For Each tricfModul In pvmodule
            ' A Nothing element fails the TypeOf test, so it also throws.
            If TypeOf (tricfModul) Is Dachzeichnung.Controls.PVModulTRICF Then
                result.Add(DirectCast(tricfModul, Dachzeichnung.Controls.PVModulTRICF))
            Else
                Throw New Exception("in Objekt befinden sich andere Module als TRICFduoModule")
            End If
        Next

        Return result
    End Function

End Class
End Namespace
