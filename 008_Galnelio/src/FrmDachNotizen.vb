Imports Galnelio.Dachzeichnung.Data

Imports Galnelio.Interface
Imports Galnelio.Sprache

Partial Public Class FrmDachNotizen
    Inherits FrmBase


    ''' <summary>
    ''' Initialisiert die Steuerelemente, die einzelnen Dächer aufzählen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub initDaten()
        ' Requires g_projekt to be set; the list must be a DaecherListe or the cast throws.
        Dim l_daecherListe As DaecherListe = CType(g_projekt.Daecherliste, DaecherListe)
        If l_daecherListe Is Nothing Then Exit Sub

        ' Combobox leeren
        comboDachauswahl.Items.Clear()

        For Each l_dachzeichung As PVscout.Dachzeichnung.DatenDachzeichnung In l_daecherListe
            ' Unnamed roofs are skipped because notes are found by name, so their notes cannot be
            ' edited here.
            If l_dachzeichung.Name <> String.Empty Then
                ' Combobox hinzufügen
                comboDachauswahl.Items.Add(l_dachzeichung.Name)
            End If
        Next

        ' Ersten Eintrag wählen, wenn Einträge vorhanden
        If comboDachauswahl.Items.Count > 0 Then
            ' Setting the index raises SelectedIndexChanged, which loads the note. Since the combo
            ' is sorted, index 0 is the alphabetically first name, not the first roof in the list.
            comboDachauswahl.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Blendet die Dachauswahl aus, wenn nicht mehrere Dächer aktiv sind
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub initMD()
        If ModStyleVerwaltungAutomatisch.MehrereDaecherAktiv() Then Exit Sub

        ' The combo stays filled and selected while hidden, so it still decides which roof's note
        ' is read and stored.
        labDachauswahl.Visible = False
        comboDachauswahl.Visible = False
        labUeberschriftFreitext.Text = Sprache.getText("html_section_notesaboutthe")
    End Sub


    ''' <summary>
    ''' Setzt die Notiz des gewählten Dachs.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub setDachNotiz()
        If ModStyleVerwaltungAutomatisch.MehrereDaecherAktiv() Then
            labUeberschriftFreitext.Text = Sprache.getText("html_section_notesaboutthe") & " " & comboDachauswahl.SelectedItem
        End If

        ' Freitext wenn vorhanden einsetzen
        tbDachnotiz.Text = getDachNotizVonName(CStr(comboDachauswahl.SelectedItem))
    End Sub

    ''' <summary>
    ''' Liefert die Notiz zum Dach
    ''' </summary>
    ''' <param name="p_selectedItem"></param>
    ''' <remarks></remarks>
    Private Function getDachNotizVonName(ByVal p_selectedItem As String) As String

        ' Check, ob ein Projekt geladen ist
        If g_projekt Is Nothing Then Return Nothing

        ' Check, ob eine Dachzeichnung verfügbar ist
        If g_projekt.Daecherliste Is Nothing Then Return Nothing

        ' Check, ob eine Dachzeichnung mit besagtem Namen verfügbar ist
        If CType(g_projekt.Daecherliste, DaecherListe).getDachzeichnung(p_selectedItem) Is Nothing Then Return Nothing

        ' A missing roof yields Nothing, which the text box shows as empty text.
        Return CType(g_projekt.Daecherliste, DaecherListe).getDachzeichnung(p_selectedItem).DruckDatenDachNotizen
    End Function

    Private Sub setDachNotizVonName(ByVal p_selectedItem As String)
        ' Check, ob ein Projekt geladen ist
        If g_projekt Is Nothing Then Exit Sub

        ' Check, ob eine Dachzeichnung verfügbar ist
        If g_projekt.Daecherliste Is Nothing Then Exit Sub

        ' Check, ob eine Dachzeichnung mit besagtem Namen verfügbar ist
        If CType(g_projekt.Daecherliste, DaecherListe).getDachzeichnung(p_selectedItem) Is Nothing Then Exit Sub

        CType(g_projekt.Daecherliste, DaecherListe).getDachzeichnung(p_selectedItem).DruckDatenDachNotizen = tbDachnotiz.Text
    End Sub


    Private Sub leseWerte()
        ' Stores into the roof selected right now. With nothing selected the name is Nothing, no
        ' roof is found and nothing is stored.
        setDachNotizVonName(CStr(comboDachauswahl.SelectedItem))
    End Sub


#Region "Ereignisprozeduren"

    ''' -------------------------------------------------------------------------------------
    ''' <summary>
    ''' Notiz des gewählten Dachs anzeigen
    ''' </summary>
    ''' <remarks></remarks>
    ''' -------------------------------------------------------------------------------------
    Private Sub comboDachauswahl_SelectedIndexChanged(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs) Handles comboDachauswahl.SelectedIndexChanged
        ' Loads the note of the newly selected roof. Unapplied edits for the previous roof are
        ' overwritten, so they must be applied before switching.
        setDachNotiz()
    End Sub

    ''' -------------------------------------------------------------------------------------
    ''' <summary>
    ''' OK - Fenster schließen und Werte übernehmen
    ''' </summary>
    ''' <remarks></remarks>
    ''' -------------------------------------------------------------------------------------
    Private Sub buFrmBaseOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buFrmBaseOk.Click
        leseWerte()
        Me.Cursor = Cursors.Default
    End Sub

    ''' -------------------------------------------------------------------------------------
    ''' <summary>
    ''' Schließen - Werte übernehmen
    ''' </summary>
    ''' <remarks></remarks>
    ''' -------------------------------------------------------------------------------------
    Private Sub buFrmBaseClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buFrmBaseClose.Click
        ' Closing stores the edit just like OK does.
        leseWerte()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub buNotizUebernehmen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buNotizUebernehmen.Click
        leseWerte()
    End Sub

#End Region

End Class
