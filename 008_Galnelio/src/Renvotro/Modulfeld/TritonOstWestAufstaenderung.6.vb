' Collects every generator unit reachable from a start unit through its left, right, upper and
' lower neighbour links into one list, forming a connected field. The single shared function walks
' the links depth-first by recursion. It mutates the caller's list in place and hands the same
' list back. Units already in the list count as visited.
Imports Galnelio
Imports Galnelio.Dachzeichnung.Controls.Roof
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data.Dachzeichnung
Imports Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe
Imports Galnelio.Typ
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Auslegung
Imports Galnelio.Interface
Imports System.Math
Imports Galnelio.Statik
Imports Galnelio.Helper
Imports Obrotor.Ballastberechnung
Imports Galnelio.Standort.Typ

Namespace Renvotro.Modulfeld

    Partial Public Class TritonOstWestAufstaenderung
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        ''' <summary>
        ''' The start unit's own links are followed in the fixed order left, right, upper, lower,
        ''' each branch fully before the next. Example: for a row A-B-C started at B, the list grows
        ''' [B], then [B, A], then [B, A, C].
        ''' </summary>
        Protected Shared Function erzeugeZusammenhaengendesFeld(pvGeneratoreinheit As Gestellsystem.GeneratorEinheitControl, p_ZusamemnHaengendeeinheiten As List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)) As List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)
            ' The start unit is added only if absent, so a caller may pass a list that already
            ' holds it.
            If p_ZusamemnHaengendeeinheiten.Contains(pvGeneratoreinheit) = False Then
                p_ZusamemnHaengendeeinheiten.Add(pvGeneratoreinheit)
            End If
            If (pvGeneratoreinheit.hatLinkenNachbar) Then
                Dim absd As Gestellsystem.GeneratorEinheitControl = pvGeneratoreinheit.LinkerNachbar
                ' Each neighbour is added before the recursive call, so mutual links such as A's
                ' right being B and B's left being A end at this check instead of recursing
                ' forever.
                If p_ZusamemnHaengendeeinheiten.Contains(absd) = False Then
                    p_ZusamemnHaengendeeinheiten.Add(absd)
                    p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(absd, p_ZusamemnHaengendeeinheiten)
                End If
            End If
            If (pvGeneratoreinheit.hatRechtenNachbar) Then
                Dim absd As Gestellsystem.GeneratorEinheitControl = pvGeneratoreinheit.RechterNachbar
                If p_ZusamemnHaengendeeinheiten.Contains(absd) = False Then
                    p_ZusamemnHaengendeeinheiten.Add(absd)
                    p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(absd, p_ZusamemnHaengendeeinheiten)
                End If
            End If
            If (pvGeneratoreinheit.hatOberenNachbar) Then
                Dim absd As Gestellsystem.GeneratorEinheitControl = pvGeneratoreinheit.ObererNachbar
                If p_ZusamemnHaengendeeinheiten.Contains(absd) = False Then
                    p_ZusamemnHaengendeeinheiten.Add(absd)
                    p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(absd, p_ZusamemnHaengendeeinheiten)
                End If
            End If
            If (pvGeneratoreinheit.hatUnterenNachbar) Then
                Dim absd As Gestellsystem.GeneratorEinheitControl = pvGeneratoreinheit.UntererNachbar
                If p_ZusamemnHaengendeeinheiten.Contains(absd) = False Then
                    p_ZusamemnHaengendeeinheiten.Add(absd)
                    p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(absd, p_ZusamemnHaengendeeinheiten)
                End If
            End If
            ' This is the same list object the caller passed in. All recursive calls filled it in
            ' place.
            Return p_ZusamemnHaengendeeinheiten
        End Function

    End Class

End Namespace
