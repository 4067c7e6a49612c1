' Handles editing of user-defined module distributors on this form. Selecting an overview row and
' pressing edit loads that entry into the input fields, and save builds a fresh Modulverteiler
' from the fields. Save then either replaces the entry being edited or appends a new one, raises
' an event so the user database is written, and refills the lists. The field
' m_aktuelzuEditierenderModulverteiler is the shared state: buEdit_Click sets it,
' getBenutzerModulverteiler and buSave_Click branch on it, and a successful edit-save clears it
' again.
Imports Galnelio
Imports Galnelio.Datentypen

Partial Public Class FrmModulverteiler
    Inherits FrmDatabase

    Private Sub buEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The overview buttons are switched off first, and no path in this method switches them
        ' back on.
        Me.enableOverviewButtons(False)
        If Not Me.m_ModulverteilerListBenutzer Is Nothing AndAlso Not Me.lvListeOverview.SelectedItems(0) Is Nothing Then
            For Each z_Modul As Artikel.Modulverteiler In Me.m_ModulverteilerListBenutzer
                ' A row is matched by name in column 1 and connection in column 2 (as fillListViewOverview
                ' lists them), and the first match wins.
                If Object.Equals(z_Modul.Name, Me.lvListeOverview.SelectedItems(0).SubItems(1).Text) AndAlso Object.Equals(z_Modul.Anschluss.ToString(), Me.lvListeOverview.SelectedItems(0).SubItems(2).Text) Then
                    ' The matched instance itself is kept, so that buSave_Click can later remove
                    ' exactly this object from the list.
                    Me.m_aktuelzuEditierenderModulverteiler = z_Modul
                    Me.schreibeWerte(z_Modul)
                    Me.userRegisterkarten.aktiviereRegisterkarte("")
                    Exit Sub
                End If
            Next
        End If
        ' Reached when the list is Nothing or no row matched, so a later save is treated as a new
        ' entry rather than an edit.
        Me.m_aktuelzuEditierenderModulverteiler = Nothing
    End Sub

    Private Sub buNewClose_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub buSave_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.checkName() Then
            Me.resetStatus()
            Dim z_benutzerModul As Artikel.Modulverteiler = Me.getBenutzerModulverteiler()
            If Not z_benutzerModul Is Nothing Then
                ' Edit path: the old object is swapped for the one built from the fields. It keeps
                ' the old Artikelnummer, and the whole list is raised for writing.
                If Not Me.m_aktuelzuEditierenderModulverteiler Is Nothing Then
                    Me.m_ModulverteilerListBenutzer.Remove(Me.m_aktuelzuEditierenderModulverteiler)
                    z_benutzerModul.setArtikelnummer(Me.m_aktuelzuEditierenderModulverteiler.Artikelnummer)
                    Me.m_ModulverteilerListBenutzer.Add(z_benutzerModul)
                    RaiseEvent schreibeModulverteilerListeInBenutzerDatenbank(Me, Me.m_ModulverteilerListBenutzer)
                    Me.setStatus(Me.m_toString(""))
                    Me.m_aktuelzuEditierenderModulverteiler = Nothing
                    Me.userRegisterkarten.aktiviereRegisterkarte("")
                    Me.schreibeWerte(Nothing)
                Else
                    ' New-entry path: when the entry already exists, nothing is added, the form
                    ' keeps its values and only the lists are refilled.
                    If Not Me.testeObModulverteilerSchonVorhandenIst(z_benutzerModul) Then
                        ' A new number is drawn when the entered Artikelnummer collides with an
                        ' existing one or is empty.
                        If Me.testeObModulverteilerArtikelnummerSchonVorhandenIst(z_benutzerModul) Then
                            z_benutzerModul.setArtikelnummer(getNeueArtikelnummer())
                        End If
                        Me.m_ModulverteilerListBenutzer.Add(z_benutzerModul)
                        ' Unlike the edit path, only the single added entry is raised, not the
                        ' whole list.
                        RaiseEvent schreibeModulverteilerInBenutzerDatenbank(Me, z_benutzerModul)
                        Me.setStatus(Me.m_toString(""))
                        Me.userRegisterkarten.aktiviereRegisterkarte("")
                        Me.schreibeWerte(Nothing)
                    End If
                End If
                ' Runs after both paths, so the list views reflect the changed
                ' m_ModulverteilerListBenutzer.
                Me.fillListViews()
            End If
        End If
    End Sub

    Private Sub buReset_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.schreibeWerte(Nothing)
    End Sub

    ''' <summary>
    ''' The default entry's values serve as a template, while name, manufacturer and type are
    ''' cleared afterwards and must be typed in.
    ''' </summary>
    Private Sub buDefaultModul_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.schreibeWerte(Me.m_defaultModul)
        Me.txtBezeichnung.Text = String.Empty
        Me.txtHerstellername.Text = String.Empty
        Me.txtTyp.Text = String.Empty
    End Sub

    Private Sub initListViews()
        Me.liestAlleModuleAusBenutzerDatenbankEin()
        Me.initDGVArtikel()
        Me.initDGVVerteiler()
    End Sub

    Private Sub enableOverviewButtons(ByVal p_enabled As Object)
        Me.buNew.Enabled = CBool(p_enabled)
        Me.buEdit.Enabled = CBool(p_enabled)
        Me.buDelete.Enabled = CBool(p_enabled)
        Me.buCopy.Enabled = CBool(p_enabled)
    End Sub

    ''' <summary>
    ''' With Nothing, only the text boxes are emptied; the two checkboxes and the connection combo
    ''' box keep their current state.
    ''' </summary>
    Private Sub schreibeWerte(ByVal p_zuEditierenderModulverteiler As Artikel.Modulverteiler)
        If p_zuEditierenderModulverteiler Is Nothing Then
            Me.txtBezeichnung.Text = String.Empty
            Me.txtHerstellername.Text = String.Empty
            Me.txtTyp.Text = String.Empty
            Me.txtHoehe.Text = String.Empty
            Me.txtWidth.Text = String.Empty
            Me.txtTiefe.Text = String.Empty
            Me.txtAnzAnschlusse.Text = String.Empty
            Me.txtMaxModule.Text = String.Empty
            Me.txtStk.Text = String.Empty
            Me.txtUnterkonstruktion.Text = String.Empty
            Me.txtpreis.Text = String.Empty
        Else
            With p_zuEditierenderModulverteiler
                Me.txtBezeichnung.Text = p_zuEditierenderModulverteiler.Bezeichnung.ToString()
                Me.txtHerstellername.Text = p_zuEditierenderModulverteiler.Hersteller
                Me.txtTyp.Text = Artikeltext_typ(p_zuEditierenderModulverteiler.Beschreibung2)
                Me.txtHoehe.Text = DB_String(.Hoehe)
                Me.txtWidth.Text = DB_String(.Breite)
                Me.txtTiefe.Text = DB_String(.Tiefe)
                Me.txtAnzAnschlusse.Text = DB_String(.Anzahl_Anschlüsse)
                Me.txtMaxModule.Text = DB_String(.maxModule)
                Me.txtStk.Text = DB_String(.Stückzahl)
                Me.chkUeberspannungsschutz.Checked = .Ueberspannungsschutz
                Me.chkTrennschalter.Checked = .Trennschalter
                Me.CmBxAnschlussType.SelectedItem = .Anschluss
                Me.txtpreis.Text = DB_String(.Preis)
                Me.txtUnterkonstruktion.Text = DB_String(.UnterkonstruktionFestpreis)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Always builds a new object from the current field contents, never modifying the entry under
    ''' edit; buSave_Click copies the Artikelnummer over where needed.
    ''' </summary>
    Private Function getBenutzerModulverteiler() As Artikel.Modulverteiler
        Dim z_neuerAnzuschreibenderModulverteiler As Artikel.Modulverteiler
        z_neuerAnzuschreibenderModulverteiler = New Artikel.Modulverteiler
        With z_neuerAnzuschreibenderModulverteiler
            z_neuerAnzuschreibenderModulverteiler.setBezeichnung(Me.txtBezeichnung.Text)
            .Hersteller = Me.txtHerstellername.Text
            ' Only the first text slot carries the type text; the remaining five are empty
            ' strings.
            .Beschreibung2 = New Galnelio.Datentypen.ArtikelText(Me.txtTyp.Text, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty)
            .setHoehe(Me.txtHoehe.getValueAsDouble(0))
            .setBreite(Me.txtWidth.getValueAsDouble(0))
            .setHoehe(Me.txtHoehe.getValueAsDouble(0))
            .setTiefe(Me.txtTiefe.getValueAsDouble(0))
            .setAnzahl_Anschlüsse(Me.txtAnzAnschlusse.getValueAsDouble(0))
            .setMaxModule(Me.txtMaxModule.getValueAsDouble(0))
            .setStückzahl(Me.txtStk.getValueAsInteger(0))
            .setUnterkonstruktionFestpreis(Me.txtUnterkonstruktion.getValueAsDouble(0))
            .setPreis(Me.txtpreis.getValueAsDouble(0))
            .setAnschluss(CType(Me.CmBxAnschlussType.SelectedItem, Galnelio.Typ.Anschluss))
            .setUeberspannungsschutz(Me.chkUeberspannungsschutz.Checked)
            .setTrennschalter(Me.chkTrennschalter.Checked)
            .setUnit(Typ.Unit.STUECK)
            ' Each build stamps the current time, so an edited entry gets a new date on every
            ' save.
            .setDatum(Now)
        End With
        ' The duplicate check applies only when creating. Returning Nothing makes buSave_Click
        ' skip adding, raising and refilling entirely.
        If Me.m_aktuelzuEditierenderModulverteiler Is Nothing Then
            If Me.testeObModulverteilerSchonVorhandenIst(z_neuerAnzuschreibenderModulverteiler) Then
                Return Nothing
            End If
        End If
        Return z_neuerAnzuschreibenderModulverteiler
    End Function

    ''' <summary>
    ''' True means the Artikelnummer cannot be used as is: either an existing entry already has it,
    ''' or it is empty. For example, with an empty list and Artikelnummer "", the loop is skipped
    ''' and the check below returns True.
    ''' </summary>
    Private Function testeObModulverteilerArtikelnummerSchonVorhandenIst(ByVal p_BenutzerModul As Artikel.Modulverteiler) As Boolean
        If Not Me.m_ModulverteilerListBenutzer Is Nothing Then
            If Me.m_ModulverteilerListBenutzer.Count > 0 Then
                For Each z_moduel As Artikel.Modulverteiler In Me.m_ModulverteilerListBenutzer
                    ' Object.Equals treats two Nothing numbers as equal, so a Nothing number also
                    ' matches any existing entry whose number is Nothing.
                    If Object.Equals(z_moduel.Artikelnummer, p_BenutzerModul.Artikelnummer) Then
                        Return True
                    End If
                Next
            End If
        End If
        ' Checked after the loop, so an empty or missing number is reported even when the list is
        ' Nothing or empty.
        If String.IsNullOrEmpty(p_BenutzerModul.Artikelnummer) Then
            Return True
        End If
        Return False
    End Function
End Class
