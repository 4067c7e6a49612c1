' Helper routines of the PV module form estimate an expected cell count from the open-circuit
' voltage, run the article search over the form's module list and adjust tooltips, buttons and
' layout. The search converts each module to an article, filters through the search control, then
' converts the hits back to fill the copy list view. An Enter key press runs the same search.
Imports Infragistics.Win.UltraWinChart
Imports Infragistics.Win.UltraWinGrid
Imports Galnelio.Formeln
Imports Galnelio.Artikel
Imports Galnelio.Lizenz
Imports Galnelio.Übersetzt
Imports Galnelio.Forms

Partial Public Class FrmPVModule
    Inherits FrmDatabase


#Region " Felder "

#End Region ' Felder


#Region " Methoden "

    'Gibt die Anzahl zu erwartenden Zellen zurück
    Function berechneAnzahlZellen() As Integer
        ' Without IsSES the method returns -1.
        Dim anzahl As Integer = -1
        If IsSES Then
            ' m_AbweichungZellen must not be zero or the Decimal division throws. Example: (40 +
            ' 0.5) / 2 + 1 = 21.25 before Math.Ceiling.
            anzahl = Math.Ceiling((PVmoduleLeerlaufspannungTextbox.getValueAsDecimal(0) + m_Zellspannung) _
                                / m_AbweichungZellen + 1)
        End If
        Return anzahl
    End Function

    ' Starte die Suche
    Sub StarteSuche(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Die Suche ausführen
        Dim listPVmodule As List(Of Galnelio.Artikel.Artikel) = Me.UserpartArtikelsuche1.Suche(m_PVModuleListMelvaTo.ConvertAll(AddressOf ModPVscout.ConvertPVModulToArtikel))
        ' Die Ergebnisliste zurückgeben
        fillListViewCopy(listPVmodule.ConvertAll(AddressOf ModPVscout.ConvertArtikelToPVmodul))
    End Sub

    ' Starte die Suche per Tasteneingabe
    Sub SucheKeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' KeyData includes modifier flags, so Shift+Enter or Ctrl+Enter does not match and only a
        ' plain Enter starts the search.
        If e.KeyData = Keys.Enter Then
            ' StarteSuche reads neither argument, so Me and Nothing are enough.
            StarteSuche(Me, Nothing)
        End If
    End Sub

    ' Setzt die Tips bei den Textboxen ein
    Private Sub settootips()
        ' When tooltips are off, the sub exits before touching any textbox, leaving their current
        ' tooltips as they are.
        If m_ToolTipsEin = True Then
            PVmoduleKonfigurationTextbox.setToolTip(Galnelio.Sprache.Language.getText(83908))
        Else
            Exit Sub
        End If

        ' Both text ids here are formatted with the same two values, 0.000107 and 0.07, at their
        ' placeholders.
        PVmoduleIsTextbox.setToolTip(String.Format(Galnelio.Sprache.Language.getText(80730), 0.000107D, 0.07D))
        PVmodulesollTextbox.setToolTip(String.Format(Galnelio.Sprache.Language.getText(80786), 0.000107D, 0.07D))

        ' These two texts get the pair -0.8 and 0.
        PVmoduleWirkungsgradTextbox.setToolTip(String.Format(Galnelio.Sprache.Language.getText(80840), -0.8D, 0D))
        PVmoduleVormontiertTextbox.setToolTip(String.Format(Galnelio.Sprache.Language.getText(83950), -0.8D, 0D))

    End Sub

    ' Aktiviert oder deaktiviert die Übernahme und Suchbuttons
    Private Sub enableOverviewButtons(ByVal p_enabled As Object)
        ' Nothing converts to False, while a value CType cannot turn into Boolean throws here,
        ' before any control changes.
        SucheButton.Enabled = CType(p_enabled, Boolean)
        PVmoduleHinzufuegenButton.Enabled = CType(p_enabled, Boolean)
        PVmoduleKopierenButton.Enabled = CType(p_enabled, Boolean)
        ModuleMengeTextbox.Enabled = CType(p_enabled, Boolean)
    End Sub

    Private Sub setLocationsAndVisibility()
        ' Each call moves the four textboxes another 26 pixels up from where they are, so it must
        ' run only once per layout.
        PVmodulesollTextbox.Location = New System.Drawing.Point(PVmodulesollTextbox.Location.X, PVmodulesollTextbox.Location.Y - 26)
        PVmoduleVormontiertTextbox.Location = New System.Drawing.Point(PVmoduleVormontiertTextbox.Location.X, PVmoduleVormontiertTextbox.Location.Y - 26)
        PVmoduleZellenTextbox.Location = New System.Drawing.Point(PVmoduleZellenTextbox.Location.X, PVmoduleZellenTextbox.Location.Y - 26)
        PVmoduleSpannungTextbox.Location = New System.Drawing.Point(PVmoduleSpannungTextbox.Location.X, PVmoduleSpannungTextbox.Location.Y - 26)
        SollFluss.Visible = True
        SollFluss.CheckState = CheckState.Indeterminate
    End Sub

#End Region ' Methoden

End Class
