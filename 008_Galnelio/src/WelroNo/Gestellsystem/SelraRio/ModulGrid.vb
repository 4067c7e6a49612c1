' Collects every generator unit that is linked to a starting unit along one direction: the row
' class follows left and right neighbours, and the column class follows upper and lower
' neighbours. Both walk the chain recursively and share a single list that grows as they go. That
' list both holds the result and marks units already visited.
Namespace PVscout.Gestellsystem.SelraRio

    Public Class GeneratorEinheitReihe
        Inherits Galnelio.Dachzeichnung.Controls.PvGeneratorEinheitReihe

        Public Sub New(ByVal p_Einheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)
            MyBase.New(p_Einheit)
        End Sub


        ''' <summary>
        ''' The result holds the start unit first, then the units to its left, then those to its
        ''' right. For a row A-B-C started at B, the list grows [B], then [B,A], then [B,A,C].
        ''' </summary>
        Protected Overrides Function erweitereReihe(p_Modul As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit, p_Module As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)) As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)
            ' Passing Nothing starts a fresh list, so the first call does not need to supply one.
            If p_Module Is Nothing = True Then p_Module = New List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)
            If p_Module.Contains(p_Modul) = False Then p_Module.Add(p_Modul)

            ' DirectCast throws InvalidCastException for any unit that is not a
            ' GeneratorEinheitControl.
            With DirectCast(p_Modul, GeneratorEinheitControl)

                ' The Contains check stops the walk from bouncing between two mutual neighbours
                ' forever.
                If .hatLinkenNachbar = True AndAlso p_Module.Contains(.LinkerNachbar) = False Then

                    p_Module = erweitereReihe(.LinkerNachbar, p_Module)

                End If

                If .hatRechtenNachbar = True AndAlso p_Module.Contains(.RechterNachbar) = False Then

                    p_Module = erweitereReihe(.RechterNachbar, p_Module)

                End If

            End With

            Return p_Module
        End Function

    End Class

    Public Class GeneratorEinheitSpalte
        Inherits Galnelio.Dachzeichnung.Controls.PvGeneratorEinheitSpalte

        Public Sub New(ByVal p_Einheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)
            MyBase.New(p_Einheit)
        End Sub


        ''' <summary>
        ''' This is the same walk run vertically: the upper chain is collected before the lower one.
        ''' </summary>
        Protected Overrides Function erweitereSpalte(p_Einheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit, p_Einheiten As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)) As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)
            If p_Einheiten Is Nothing Then p_Einheiten = New List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)
            If p_Einheiten.Contains(p_Einheit) = False Then p_Einheiten.Add(p_Einheit)

            With DirectCast(p_Einheit, GeneratorEinheitControl)

                If .hatOberenNachbar = True Then
                    If p_Einheiten.Contains(.ObererNachbar) = False Then
                        p_Einheiten = erweitereSpalte(.ObererNachbar, p_Einheiten)
                    End If

                End If

                If .hatUnterenNachbar Then
                    If p_Einheiten.Contains(.UntererNachbar) = False Then
                        p_Einheiten = erweitereSpalte(.UntererNachbar, p_Einheiten)
                    End If

                End If

            End With

            Return p_Einheiten
        End Function

    End Class

End Namespace
