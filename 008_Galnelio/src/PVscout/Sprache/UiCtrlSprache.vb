Namespace PVscout.Sprache

    ''' <summary>
    ''' Die angemeldeten mehrsprachigen Controls; SetzeSprache lässt jedes seine Texte in der
    ''' eingestellten Sprache neu setzen.
    ''' </summary>
    Public NotInheritable Class UiCtrlSprache

        Private Shared ReadOnly s_Controls As New List(Of Object)

        Private Sub New()
        End Sub

        ''' <summary>Meldet ein Control an (Galnelio.Language- oder Galnelio.Sprache.IControlMultiLanguage).</summary>
        Public Shared Sub Add(ByVal p_Control As Object)
            If p_Control Is Nothing Then Return
            SyncLock s_Controls
                If Not s_Controls.Contains(p_Control) Then s_Controls.Add(p_Control)
            End SyncLock
        End Sub

        Public Shared Sub Remove(ByVal p_Control As Object)
            SyncLock s_Controls
                s_Controls.Remove(p_Control)
            End SyncLock
        End Sub

        ''' <summary>
        ''' Ruft setLanguage jedes angemeldeten Controls auf; ein Control, das sich dabei ab- oder
        ''' anmeldet, ändert die Reihe erst für den nächsten Aufruf.
        ''' </summary>
        Public Shared Sub SetzeSprache()
            Dim l_Controls As Object()
            SyncLock s_Controls
                l_Controls = s_Controls.ToArray()
            End SyncLock
            For Each l_Control As Object In l_Controls
                If TypeOf l_Control Is Galnelio.Language.IControlMultiLanguage Then
                    DirectCast(l_Control, Galnelio.Language.IControlMultiLanguage).setLanguage()
                ElseIf TypeOf l_Control Is Galnelio.Sprache.IControlMultiLanguage Then
                    DirectCast(l_Control, Galnelio.Sprache.IControlMultiLanguage).setLanguage()
                End If
            Next
        End Sub

    End Class

End Namespace
