Namespace Galnelio.Controls.Navigation

    ''' <summary>
    ''' Die Namen, unter denen die Module die Maske im Inhaltsbereich lesen; beide führen auf
    ''' SelectedElement.
    ''' </summary>
    Partial Class UserMainFrame
        ' Das Dachmenü des Hauptfensters meldet den Inhaltsbereich als die Ansicht, deren Dach gewechselt wird
        ' (FrmMain.eventDachauswahlGeandert); er steht dabei für die Maske, die er zeigt.
        Implements Galnelio.Navigation.IControlUserMainFrame

        Private ReadOnly Property GezeigteMaske As Galnelio.Navigation.IControlUserMainFrame
            Get
                Return TryCast(Me.SelectedElement, Galnelio.Navigation.IControlUserMainFrame)
            End Get
        End Property

        Public Function allowToNavigate() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.allowToNavigate
            Return GezeigteMaske Is Nothing OrElse GezeigteMaske.allowToNavigate()
        End Function

        Public Sub setAktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setAktiv
            If GezeigteMaske IsNot Nothing Then GezeigteMaske.setAktiv()
        End Sub

        Public Sub setDeaktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setDeaktiv
            If GezeigteMaske IsNot Nothing Then GezeigteMaske.setDeaktiv()
        End Sub

        Public Function getDescription() As Galnelio.Controls.StatusMonitor.Message Implements Galnelio.Navigation.IControlUserMainFrame.getDescription
            If GezeigteMaske Is Nothing Then Return Nothing
            Return GezeigteMaske.getDescription()
        End Function

        Public Function showMenuItemMehrereDaecher() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher
            Return GezeigteMaske IsNot Nothing AndAlso GezeigteMaske.showMenuItemMehrereDaecher()
        End Function

        ''' <summary>Die Maske, die im Inhaltsbereich gerade gezeigt wird, wie SelectedElement.</summary>
        Public ReadOnly Property AktuellesControl As Object
            Get
                Return Me.SelectedElement
            End Get
        End Property

        ''' <summary>Die Maske, die im Inhaltsbereich gerade gezeigt wird, wie SelectedElement.</summary>
        Public ReadOnly Property AktivesPanel As Object
            Get
                Return Me.SelectedElement
            End Get
        End Property

        ''' <summary>Zeigt eine Warnung im Statusmonitor, wie StatusMonitor.EventHandling.setStatusMonitorSub.</summary>
        Public Sub zeigeWarning(ByVal p_obj As Galnelio.Controls.StatusMonitor.Objekt)
            Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(Me, p_obj)
        End Sub

        ''' <summary>Nimmt eine Warnung aus dem Statusmonitor, wie StatusMonitor.EventHandling.resetStatusMonitorSub.</summary>
        Public Sub entferneWarning(ByVal p_obj As Galnelio.Controls.StatusMonitor.Objekt)
            Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(Me, p_obj)
        End Sub

        ''' <summary>Die Maske, die im Inhaltsbereich gerade gezeigt wird (die Aufrufer prüfen, ob es die Dachzeichnung ist).</summary>
        Public Function getActiveUserDachZeichnung() As Object
            Return Me.SelectedElement
        End Function

        ''' <summary>Zeigt die Seite (Maske) p_name im Inhaltsbereich, wie setAktive.</summary>
        Public Sub zeigeSeite(ByVal p_name As String, ByVal p_VonHistory As Boolean)
            Me.setAktive(p_name)
        End Sub

        ''' <summary>
        ''' Übernimmt die Eingaben der gezeigten Maske ins Projekt, wenn sie ihre Werte speichern kann
        ''' (IReloadable; FrmMain.doResetControlBuffer: "der aktiven Maske"). Masken, die nie gezeigt wurden,
        ''' haben nichts geladen (die Finanzierung nicht einmal ihr Projekt) und speichern nicht.
        ''' </summary>
        Public Sub uebernehmeEingaben()
            Dim maske As Galnelio.Controls.IReloadable = TryCast(Me.SelectedElement, Galnelio.Controls.IReloadable)
            If maske IsNot Nothing Then maske.SaveMe()
        End Sub

    End Class

End Namespace
