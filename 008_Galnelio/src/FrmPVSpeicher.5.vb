Partial Public Class FrmPVSpeicher
    Inherits FrmDatabase

#Region "Events/Delegates"

#End Region

#Region "Attributes"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Speichert einen neuen PV-Speicher in der Datenbank.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub buSave_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' While the hint panel is showing, a click only hides it; nothing is validated or saved
        ' until the next click.
        If Me.panHinweis.Visible Then

            Me.panHinweis.Visible = False

        ElseIf Not Me.HasChanged Then

            Me.setStatus(Me.m_toString.Invoke(""))

        ElseIf Me.checkPflichteingaben() Then

            Me.resetStatus()

            ' If createPVSpeicher returns Nothing, the save ends with no events and no status
            ' message.
            Dim currentPVSpeicher As Galnelio.Artikel.PvSpeicher = Me.getBenutzerPVspeicher()

            If currentPVSpeicher IsNot Nothing Then

                If Me.m_aktuelzuEditierendesPVSpeicher Is Nothing Then

                    'Neuer PV-Speicher
                    If Not Me.testeObPVSpeicherSchonVorhandenIst(currentPVSpeicher) Then

                        ' Only entries accepted by istNeuerPVSpeicher get a fresh ID; others keep
                        ' the ID that createPVSpeicher gave them.
                        If Me.istNeuerPVSpeicher(currentPVSpeicher) Then
                            currentPVSpeicher.ID = Guid.NewGuid()
                        End If

                        Me.m_PVSpeicherListBenutzer.Add(currentPVSpeicher)

                        ' A new entry writes just the single storage unit, while an update writes
                        ' the whole list; both inverter lists are written in either case.
                        RaiseEvent schreibePVSpeicherInBenutzerDatenbank(Me, currentPVSpeicher)
                        RaiseEvent schreibeWechselrichterInBenutzerDatenbank(Me, Me.m_WechselrichterListBenutzer)
                        RaiseEvent schreibeWechselrichterInMelvaTo(Me, Me.m_WechselrichterListMelvaTo)

                        Me.setStatus(Me.m_toString.Invoke(""))
                        Me.userRegisterkarten.aktiviereRegisterkarte("")
                        Me.schreibeWerte(Nothing)

                    End If

                Else

                    'Aktualisierung von PV-Speicher
                    Me.m_PVSpeicherListBenutzer.Remove(Me.m_aktuelzuEditierendesPVSpeicher)
                    ' Remove then Add moves the edited entry to the end of the list, and Remove
                    ' only succeeds if the list still holds the object stored in
                    ' m_aktuelzuEditierendesPVSpeicher.
                    Me.m_PVSpeicherListBenutzer.Add(currentPVSpeicher)

                    RaiseEvent schreibePVSpeicherListeInBenutzerDatenbank(Me, Me.m_PVSpeicherListBenutzer)
                    RaiseEvent schreibeWechselrichterInBenutzerDatenbank(Me, Me.m_WechselrichterListBenutzer)
                    RaiseEvent schreibeWechselrichterInMelvaTo(Me, Me.m_WechselrichterListMelvaTo)

                    Me.setStatus(Me.m_toString.Invoke(""))

                    ' Cleared so the next save is treated as a new entry again.
                    m_aktuelzuEditierendesPVSpeicher = Nothing

                    Me.userRegisterkarten.aktiviereRegisterkarte("")
                    Me.schreibeWerte(Nothing)

                End If

                ' This also runs when existiertPVSpeicher found a duplicate, so the list view is
                ' refreshed even though nothing was added and no status was set.
                Me.fillListViewCopy(m_PVSpeicherListMelvaTo)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Beschreibt das Steuerelement mit den Daten des aktuell ausgewählten PV-Speichers neu.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub buReset_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' m_aktuelzuEditierendesPVSpeicher is not cleared here, so a later save still replaces
        ' that entry.
        Me.schreibeWerte(Nothing)

    End Sub

    ''' <summary>
    ''' Setzt die Werte auf die Standardwerte des Steuerelements.
    ''' </summary>
    ''' <param name="sender">Objekt, welches den Klick ausgelöst hat.</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub buDefaultModul_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Fields are loaded from the default first, then the manufacturer, type and module names
        ' are emptied, so only the technical values are taken over.
        Me.schreibeWerte(Me.m_defaultPVspeicher)

        Me.txtHersteller.Text = String.Empty
        Me.txtTypenbezeichnung.Text = String.Empty
        Me.txtModulbezeichnung.Text = String.Empty

        Me.pEdit.Refresh()

        Me.labStatus.Text = String.Empty

    End Sub

    ''' <summary>
    ''' Startet die Suche.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub StarteSuche(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The search runs over the MelvaTo catalogue list, not the user list. Entries are converted
        ' to Artikel for the generic search and back again for the list view.
        Dim ergebnis As List(Of Galnelio.Artikel.Artikel) = DirectCast(Me.upSuche, UserpartArtikelsuche).Suche(Me.m_PVSpeicherListMelvaTo.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModPVscout.ConvertPVSpeicherToArtikel))
        Me.fillListViewCopy(ergebnis.ConvertAll(Of Galnelio.Artikel.PvSpeicher)(AddressOf ModPVscout.ConvertArtikelToPVSpeicher))
    End Sub

    ''' <summary>
    ''' Abfangen des Key-Ups in Such-Checkliste.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub SucheKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            Me.StarteSuche(Me, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Nothing disables all four controls, and a value that cannot convert to Boolean throws
    ''' InvalidCastException.
    ''' </summary>
    Private Sub enableOverviewButtons(ByVal p_enabled As Object)

        Me.btSuchen.Enabled = CBool(p_enabled)
        Me.ComboBoxZuordnung.Enabled = CBool(p_enabled)
        Me.TabContainerDatensaetze.Enabled = CBool(p_enabled)
        Me.ListViewCopy.Enabled = CBool(p_enabled)

    End Sub

#End Region


End Class
