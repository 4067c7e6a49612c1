Namespace GUI.Report
    ' Teile der Seite Präsentation, von ihren Aufrufern her geschrieben.
    Partial Class UserPraesentation

        ''' <summary>Der Protokollschreiber der Seite.</summary>
        Private Shared ReadOnly log As New Galnelio.Log.Logger

        ''' <summary>
        ''' Die Auswahl des Ausdrucks kommt über das Hauptfenster (eventWerteLaden und die Prüfungen,
        ''' die setAktiv auslöst): die Seite meldet sich bei ihm an, wie setDeaktiv sie abmeldet
        ''' (vorher ab, damit nichts doppelt hängt).
        ''' </summary>
        Private Sub ladeDruckAuswahl()
            If g_MainFrame Is Nothing Then Return
            g_MainFrame.removeHandlers(Me)
            g_MainFrame.addHandlers(Me)
        End Sub

        ''' <summary>Nach dem Laden der Werte die Anzeige der Auswahl und die Druckknöpfe nachführen.</summary>
        Private Sub ladeEinstellungen()
            Me.aktualisiereAuswahl()
        End Sub

        ''' <summary>Meldet die Seite beim Hauptfenster ab, das Gegenstück zu ladeDruckAuswahl.</summary>
        Private Sub RemoveMainFrameHandlers(ByVal p_seite As UserPraesentation)
            If g_MainFrame Is Nothing OrElse p_seite Is Nothing Then Return
            g_MainFrame.removeHandlers(p_seite)
        End Sub

        ''' <summary>Die Seite bedient ihre Knöpfe selbst.</summary>
        Private ReadOnly Property mPresenter As UserPraesentation
            Get
                Return Me
            End Get
        End Property

        ''' <summary>Druckt die Ausfertigungen des Angebots: der Ausdruck als PDF, wie der Knopf PDF.</summary>
        Private Sub DruckeCopiesAusdrucken()
            Me.buPrintToPdf_Click(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Öffnet das Mailprogramm des Systems (mailto:), um den Ausdruck zu versenden.</summary>
        Private Sub OpenMailClient()
            System.Diagnostics.Process.Start("mailto:")
        End Sub

    End Class
End Namespace
