' Moves customer data between a Kundendaten record and the form's fields, checks the entries,
' renames copied records and exports selected list rows to an XML file. schreibeWerte fills or
' clears the fields from a record, and getBenutzerKundendaten builds a record from them in the
' other direction. checkValues and the export both read the form's shared m_kundendatenListe. The
' duplicate check also uses m_aktuellZuEditierenderKontakt, so it applies only while no existing
' contact is being edited. The export wraps serialization in Settings.m_setting.datenAnlegen and
' datenLoeschen calls.
Imports Galnelio
Imports Galnelio.Kontakt

Partial Public Class FrmKundendaten
    Inherits FrmDatabase

    ''' <summary>
    ''' Schreibt die Werte des Ansprechpartner in die Felder
    ''' </summary>
    Private Sub schreibeWerte(ByVal p_Kontakt As Kundendaten)

        ' Passing Nothing empties every field, so no values from a previously shown customer stay
        ' on the form.
        If Not p_Kontakt Is Nothing Then
            With p_Kontakt
                ' The firm box shows Name2, and both tbNamePerson and tbNachname show the same
                ' Name value.
                Me.tbFirma.Text = p_Kontakt.Name2
                Me.tbNamePerson.Text = p_Kontakt.Name
                Me.tbNachname.Text = .Name
                Me.tbVorname.Text = .VorName
                Me.tbAnrede.Text = .Anrede
                Me.tbPLZ.Text = .Postleitzahl
                Me.TextBoxStrasseHausnummer.Text = .Strasse
                Me.mbIban.Text = .Bankverbindung1
                Me.tbOrtFirma.Text = .Ort
                Me.tbEmail.Text = .Email
                Me.mbTelefon1.Text = .Telefon
                Me.mbTelefon2.Text = .Mobil
                Me.TextBoxLaenderKurzel.Text = .LandISO
                Me.mbBic.Text = .Bankverbindung2
                Me.mbKundennummer.Text = p_Kontakt.Kundennummer

                ' Refresh repaints the form at once, so the new values show before further work on
                ' the UI thread.
                Me.Refresh()
            End With
        Else
            With Me
                .tbFirma.Text = String.Empty
                .tbNamePerson.Text = String.Empty
                .tbNachname.Text = String.Empty
                .tbVorname.Text = String.Empty
                .tbAnrede.Text = String.Empty
                .tbPLZ.Text = String.Empty
                .TextBoxStrasseHausnummer.Text = String.Empty
                .mbIban.Text = String.Empty
                .tbOrtFirma.Text = String.Empty
                .tbEmail.Text = String.Empty
                .mbTelefon1.Text = String.Empty
                .mbTelefon2.Text = String.Empty
                .TextBoxLaenderKurzel.Text = String.Empty
                .mbBic.Text = String.Empty
                .mbKundennummer.Text = String.Empty
            End With
        End If

    End Sub

    ''' <summary>
    ''' überprüft die Eingaben
    ''' </summary>
    Private Function checkValues() As Boolean
        Dim retWert As Boolean

        ' The result starts as valid, and each failed rule only sets it to False without
        ' returning, so every invalid field is coloured in one pass.
        retWert = True

        ' checken ob name gesetzt ist
        If String.IsNullOrEmpty(Me.tbNachname.Text) Then
            ' name fehlt
            Me.tbNachname.BackColor = Color.Red
            retWert = False
        Else
            Me.tbNachname.BackColor = Color.White
        End If

        ' As with the surname, an empty first name is marked red and a filled one is reset to
        ' white.
        If String.IsNullOrEmpty(Me.tbVorname.Text) Then
            Me.tbVorname.BackColor = Color.Red
            retWert = False
        Else
            Me.tbVorname.BackColor = Color.White
        End If

        ' The duplicate check runs only when a list is loaded and no existing contact is being
        ' edited.
        If (Not Me.m_kundendatenListe Is Nothing) AndAlso (Me.m_aktuellZuEditierenderKontakt Is Nothing) Then
            ' checken ob name in der liste noch vorhanden

            For Each zeile As Galnelio.Kontakt.Kundendaten In m_kundendatenListe
                ' Any record with the same customer number fails validation. String.Equals on
                ' strings compares ordinally and case-sensitively, so "K1" and "k1" do not match.
                If String.Equals(Me.mbKundennummer.Text, zeile.Kundennummer) Then
                    retWert = False

                    ' Inside a match, the colours set here replace those from the empty-field
                    ' checks above. The name fields turn red only if they also equal the record's
                    ' values.
                    If String.Equals(Me.tbNachname.Text, zeile.Name) Then
                        Me.tbNachname.BackColor = Color.Red
                    Else
                        Me.tbNachname.BackColor = Color.White
                    End If

                    If String.Equals(Me.tbVorname.Text, zeile.VorName) Then
                        Me.tbVorname.BackColor = Color.Red
                    Else
                        Me.tbVorname.BackColor = Color.White
                    End If

                    If String.Equals(Me.mbKundennummer.Text, zeile.Kundennummer) Then
                        Me.mbKundennummer.BackColor = Color.Red
                    Else
                        Me.mbKundennummer.BackColor = Color.White
                    End If
                End If
            Next
        End If

        ' Any failure shows the same status text, fetched through m_toString, whichever rule
        ' failed.
        If Not retWert Then
            setStatus(m_toString.Invoke(77172))
        End If

        Return retWert

    End Function

    ''' <summary>
    ''' löst den namen eines neu zu benennendesn kontaktes körrekt in die liste auf
    ''' </summary>
    Private Sub renameKundendatenWegenKopieren(ByRef p_kundendaten As Galnelio.Kontakt.Kundendaten, Optional ByVal p_i As Integer = -1)
        Dim txt As Object
        Dim nameVorhanden As Boolean

        ' Appending "" makes the text from m_toString a string, which is then used as a marker in
        ' both name fields.
        txt = m_toString.Invoke(75482) & ""

        nameVorhanden = False

        ' nameVorhanden is True when the marker is missing from Name or from VorName.
        nameVorhanden = (p_kundendaten.Name.IndexOf(txt) = -1) OrElse (p_kundendaten.VorName.IndexOf(txt) = -1)

        ' With no index given, or when either name lacks the marker, the marker is put in front of
        ' both names. Otherwise every occurrence of the marker gets the index appended, e.g. p_i =
        ' 2 turns marker + "Meier" into marker + "2Meier". The changes land in the caller's record
        ' because it is passed ByRef.
        If p_i = -1 OrElse nameVorhanden Then
            p_kundendaten.Name = txt & p_kundendaten.Name
            p_kundendaten.VorName = txt & p_kundendaten.VorName
        Else
            p_kundendaten.Name = p_kundendaten.Name.Replace(txt, txt & p_i)
            p_kundendaten.VorName = p_kundendaten.VorName.Replace(txt, txt & p_i)
        End If
    End Sub

    ''' <summary>
    ''' lädt die BenutzerKundendaten
    ''' </summary>
    Private Function getBenutzerKundendaten() As Galnelio.Kontakt.Kundendaten
        ' The arguments are positional and must keep the constructor's order (that of the
        ' Kontakt fields, as UserKundendaten passes them; the firm is Name2, IBAN and BIC the first
        ' two bank lines). Fields not on this form are passed as empty strings and the last one as
        ' Nothing; the country code has no slot and is set after.
        Dim kunde As New Galnelio.Kontakt.Kundendaten(Me.tbAnrede.Text, _
                            String.Empty, _
                            Me.tbVorname.Text, _
                            Me.tbNachname.Text, _
                            Me.tbFirma.Text, _
                            Me.TextBoxStrasseHausnummer.Text, _
                            Me.tbPLZ.Text, _
                            String.Empty, _
                            Me.tbOrtFirma.Text, _
                            String.Empty, _
                            Me.mbTelefon1.Text, _
                            String.Empty, _
                            Me.mbTelefon2.Text, _
                            Me.tbEmail.Text, _
                            Me.mbKundennummer.Text, _
                            String.Empty, _
                            Me.mbIban.Text, _
                            Me.mbBic.Text, _
                            String.Empty, _
                            String.Empty, _
                            String.Empty, _
                            String.Empty, _
                            String.Empty, _
                            Nothing)
        kunde.LandISO = Me.TextBoxLaenderKurzel.Text
        Return kunde

    End Function

    ''' <summary>
    ''' Exportiert die ausgewählten Kontakte als XML-Datei
    ''' </summary>
    Private Sub buExport_Click(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs)
        Dim exportString As String
        Dim exportFile As System.IO.FileInfo

        Dim saveFileDialogSTD As SaveFileDialog
        Dim exportliste As List(Of Galnelio.Kontakt.Kundendaten)
        Dim fstr As System.IO.FileStream
        Dim exportFileString As String

        ' The import/export panel is hidden before the export starts.
        Me.pImportExport.Visible = False

        ' If no rows are selected, the list stays empty and an empty list is still written when
        ' the dialog is confirmed.
        exportliste = New List(Of Galnelio.Kontakt.Kundendaten)

        ' nur die ausgewhälten kunden exportieren
        If Not Me.lvKunden.SelectedItems Is Nothing Then

            For Each kunde As System.Windows.Forms.ListViewItem In Me.lvKunden.SelectedItems

                For Each zeile As Galnelio.Kontakt.Kundendaten In m_kundendatenListe

                    ' Selected rows are matched to records by sub-items 1 and 2 (title and name,
                    ' as fillListView fills them), so each row needs at least three sub-items. Every record with the
                    ' same names is added for each selected row.
                    If String.Equals(zeile.Title, kunde.SubItems.Item(1).Text) Then

                        If String.Equals(zeile.Name, kunde.SubItems.Item(2).Text) Then

                            exportliste.Add(zeile)

                        End If

                    End If

                Next

            Next
        End If

        exportString = ModPfadangaben.getTempPath()

        saveFileDialogSTD = New SaveFileDialog

        exportFile = New System.IO.FileInfo(exportString)

        ' The temp directory is created if missing, so it can serve as the dialog's initial
        ' directory.
        If Not System.IO.Directory.Exists(ModPfadangaben.getTempPath()) Then
            System.IO.Directory.CreateDirectory(ModPfadangaben.getTempPath())
        End If

        exportFileString = ModPfadangaben.getTempPath()

        ' The file filter and the dialog title both come from m_toString.
        saveFileDialogSTD.Filter = m_toString.Invoke(77270)

        saveFileDialogSTD.InitialDirectory = exportFileString

        saveFileDialogSTD.Title = m_toString.Invoke(77320)

        If saveFileDialogSTD.ShowDialog() = Windows.Forms.DialogResult.OK Then

            ' datenAnlegen is called before writing, and datenLoeschen runs on every path: in
            ' Finally after a success, in both Catch and Finally after a failure, and in the Else
            ' branch on cancel.
            Settings.m_setting.datenAnlegen()

            fstr = Nothing

            Try

                ' The selected records are written to the chosen file as kundendaten. An exception
                ' from this call is caught and not passed on.
                Galnelio.Helper.XML.serialize(saveFileDialogSTD.FileName, exportliste, Galnelio.Helper.XML.enumSerialisationType.kundendaten, False)

            Catch ex As Exception

                Settings.m_setting.datenLoeschen()

            Finally

                Settings.m_setting.datenLoeschen()

                If Not fstr Is Nothing Then
                    fstr.Close()

                End If
            End Try

        Else
            ' nicht ausgeführt
            Settings.m_setting.datenLoeschen()

        End If
    End Sub

End Class
