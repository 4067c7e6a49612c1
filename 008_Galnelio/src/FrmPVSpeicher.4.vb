' Button handlers for the overview list of the user's PV storage entries. Copy, delete and edit
' each switch edit mode off, look up the entry for the first selected row in
' m_PVSpeicherListBenutzer, act on it and return after the first match. Copy and delete change
' that list, raise schreibePVSpeicherListeInBenutzerDatenbank with the whole list and rebuild the
' overview through fillListViewOverview. Edit instead stores the found entry in
' m_aktuelzuEditierendesPVSpeicher, and delete checks against that entry to empty the editor.
' Before a copy is added, renamePVSpeicherWegenKopieren marks its texts with the copy marker.
Imports Galnelio.Artikel

Partial Public Class FrmPVSpeicher
    Inherits FrmDatabase

#Region "PV Speicherdatenbank (Eigene Datenbank)"

#End Region

#Region "Buttonklicks"
    ''' <summary>
    ''' Kopiert den ausgewählten PV Speicher und fügt die Kopie der Liste hinzu
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub buCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Edit mode is switched off before any checks, so it also ends when nothing is selected or
        ' no entry matches.
        setzeEditiermodus(False)
        If (Not m_PVSpeicherListBenutzer Is Nothing _
            AndAlso Me.lvListeOverview.SelectedItems.Count > 0 _
            AndAlso Not Me.lvListeOverview.SelectedItems(0) Is Nothing) Then

            Dim pvSelected As PvSpeicher
            Dim pvCopy As PvSpeicher

            ' The first entry whose name and article number equal columns 1 and 2 of the selected row
            ' is taken.
            For Each pvSelected In m_PVSpeicherListBenutzer
                If pvSelected.Name = Me.lvListeOverview.SelectedItems(0).SubItems(1).Text _
                    AndAlso pvSelected.ArtikelNr = Me.lvListeOverview.SelectedItems(0).SubItems(2).Text Then

                    ' Only the clone is renamed and added, so the selected entry keeps its texts.
                    pvCopy = CType(pvSelected.Clone(), PvSpeicher)

                    Call renamePVSpeicherWegenKopieren(pvCopy)

                    ' The clone carries the source's ID, and istIdVergeben decides whether it is
                    ' replaced by a fresh Guid.
                    If istIdVergeben(pvCopy) Then
                        pvCopy.ID = Guid.NewGuid()
                    End If

                    ' Adding inside the For Each over this same list works only because the loop
                    ' is left right after, since iterating a changed List further would throw.
                    m_PVSpeicherListBenutzer.Add(pvCopy)

                    If m_PVSpeicherListBenutzer IsNot Nothing Then
                        RaiseEvent schreibePVSpeicherListeInBenutzerDatenbank(Me, m_PVSpeicherListBenutzer)
                        setStatus(m_toString(""))
                    End If
                    fillListViewOverview()
                    Exit Sub
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Benennt den kopierten PV Speicher um
    ''' </summary>
    ''' <param name="p_i">Index, gibt eine fortlaufende Nummer mit</param>
    ''' <remarks></remarks>
    Private Sub renamePVSpeicherWegenKopieren(ByRef p_newPVspeicher As PvSpeicher, Optional p_i As Integer = -1)

        Dim istKopie As Boolean
        Dim kopieText As Object

        ' kopieText is the localized copy marker, which is both searched for and appended below.
        kopieText = "" & Galnelio.Sprache.Language.getText("") & ""
        istKopie = False
        ' istKopie is True when either Bezeichnung text or the Name already contains the marker,
        ' but Name is only checked here and never renamed.
        istKopie = p_newPVspeicher.ArtikelText.Bezeichnung.IndexOf(kopieText) <> -1 _
            OrElse p_newPVspeicher.Beschreibung.Bezeichnung.IndexOf(kopieText) <> -1 _
            OrElse p_newPVspeicher.Name.IndexOf(kopieText) <> -1

        ' With no index (p_i = -1, as in the call from buCopy_Click) or when no marker is present,
        ' the marker plus 1 is appended to both Bezeichnung texts.
        If p_i = -1 OrElse Not istKopie Then
            If Not IsNothing(p_newPVspeicher.ArtikelText.Bezeichnung) Then
                p_newPVspeicher.ArtikelText.Bezeichnung = p_newPVspeicher.ArtikelText.Bezeichnung & kopieText & 1
            End If
            If Not IsNothing(p_newPVspeicher.Beschreibung.Bezeichnung) Then
                p_newPVspeicher.Beschreibung.Bezeichnung = p_newPVspeicher.Beschreibung.Bezeichnung & kopieText & 1
            End If
        Else
            If Not IsNothing(p_newPVspeicher.ArtikelText.Bezeichnung) Then
                ' With an index, the previous number is swapped for the new one: for p_i = 3,
                ' marker & "2" becomes marker & "3", and for p_i = 0 the bare marker becomes
                ' marker & "0". A text without that exact suffix stays unchanged, because Replace
                ' finds nothing.
                p_newPVspeicher.ArtikelText.Bezeichnung = p_newPVspeicher.ArtikelText.Bezeichnung.Replace(kopieText & IIf(p_i >= 1, p_i - 1, ""), kopieText & p_i)
            End If
            If Not IsNothing(p_newPVspeicher.Beschreibung.Bezeichnung) Then
                p_newPVspeicher.Beschreibung.Bezeichnung = p_newPVspeicher.Beschreibung.Bezeichnung.Replace(kopieText & IIf(p_i >= 1, p_i - 1, ""), kopieText & p_i)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Löscht einen PV Speicher aus der Liste
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub buLoeschen_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim pvSpeicherliste As List(Of PvSpeicher)

        Dim pvSelected As PvSpeicher
        setzeEditiermodus(False)
        If (Not m_PVSpeicherListBenutzer Is Nothing _
            AndAlso Me.lvListeOverview.SelectedItems.Count > 0 _
            AndAlso Not Me.lvListeOverview.SelectedItems(0) Is Nothing) Then
            pvSpeicherliste = New List(Of PvSpeicher)
            ' pvSpeicherliste is the same list as m_PVSpeicherListBenutzer, so the Remove below
            ' changes the list being enumerated, and the Exit Sub after it stops the loop from
            ' continuing.
            pvSpeicherliste = m_PVSpeicherListBenutzer
            For Each pvSelected In pvSpeicherliste
                ' Delete matches by the item's Tag object, while copy and edit match by the name
                ' and article-number columns.
                If CType(Me.lvListeOverview.SelectedItems(0).Tag, PvSpeicher).Equals(pvSelected) Then
                    ' This is the entry stored by buEdit_Click. It is cleared before the
                    ' confirmation, so the editor is emptied even when the user answers No.
                    If pvSelected.Equals(m_aktuelzuEditierendesPVSpeicher) Then
                        m_aktuelzuEditierendesPVSpeicher = Nothing
                        schreibeWerte(Nothing)
                    End If
                    If ModMsgBox.MsgBox(Galnelio.Sprache.Language.getText(""), MsgBoxStyle.YesNo, Galnelio.Sprache.Language.getText(""), 0UI, 0US, 0) = MsgBoxResult.Yes Then
                        m_PVSpeicherListBenutzer.Remove(pvSelected)
                        setStatus(m_toString(""))
                    End If
                    ' The list is written and the overview refilled whether or not the deletion
                    ' was confirmed.
                    If m_PVSpeicherListBenutzer IsNot Nothing Then
                        RaiseEvent schreibePVSpeicherListeInBenutzerDatenbank(Me, m_PVSpeicherListBenutzer)
                    End If
                    fillListViewOverview()
                    Exit Sub
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Ruft einen Editierdialog auf um den PV Speicher editieren zu können
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub buEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        setzeEditiermodus(False)
        If (Not m_PVSpeicherListBenutzer Is Nothing _
            AndAlso Me.lvListeOverview.SelectedItems.Count > 0 _
            AndAlso Not Me.lvListeOverview.SelectedItems(0) Is Nothing) Then

            ' This is cleared first so that no earlier entry stays set when no row matches.
            m_aktuelzuEditierendesPVSpeicher = Nothing

            Dim pvSpeicherEintrag As PvSpeicher
            For Each pvSpeicherEintrag In m_PVSpeicherListBenutzer
                If pvSpeicherEintrag.Name = Me.lvListeOverview.SelectedItems(0).SubItems(1).Text _
                    AndAlso pvSpeicherEintrag.ArtikelNr = Me.lvListeOverview.SelectedItems(0).SubItems(2).Text Then

                    ' The list element itself is stored, not a copy, and buLoeschen_Click compares
                    ' against it with Equals.
                    m_aktuelzuEditierendesPVSpeicher = pvSpeicherEintrag
                    Call schreibeWerte(pvSpeicherEintrag)

                    Me.userRegisterkarten.zeigeRegisterkarte("")
                    Exit Sub
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Schließt das NewClose Formular
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub buNewClose_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' This only closes the form and raises no list write, unlike copy and delete.
        Me.Close()
    End Sub
#End Region

End Class
