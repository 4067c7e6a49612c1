' Builds a PvSpeicher from the storage editor's input controls and checks it against the form's
' user list before it is accepted. getBenutzerPVspeicher reads every field, turns percentages into
' fractions and scales the capacity. Only when no article is being edited does it call the
' duplicate test, returning Nothing on a match. The duplicate tests share the form-level lists; on
' a hit they set the status and paint the article number and both description boxes red, and on a
' miss they undo that, but only while the owning form is visible. The remaining helpers reload the
' list views and find a free numeric suffix for a name.
#Region "Imports"

Imports Galnelio.Typ
Imports Galnelio.Artikel
Imports Galnelio.Datentypen

#End Region 'Imports

Partial Public Class FrmPVSpeicher
    Inherits FrmDatabase

#Region "Variables"
#End Region 'Variables

#Region "Methods"

    ''' <summary>
    ''' Returns the entered storage, or Nothing when a new entry matches an existing user article,
    ''' so callers must check for Nothing.
    ''' </summary>
    Private Function getBenutzerPVspeicher() As PvSpeicher
        Dim neuerPVSpeicher As PvSpeicher
        Dim berechnungssystem As PVSpeicherBerechnungssystem
        Dim DerDArfWie As Boolean

        neuerPVSpeicher = New PvSpeicher()
        neuerPVSpeicher.ArtikelNummer = Trim(tb_Artikelnummer.Text)
        neuerPVSpeicher.ArtikelText = New ArtikelText(Trim(tb_Beschreibung_DE.Text), Trim(tb_Beschreibung_EN.Text), String.Empty, String.Empty, String.Empty, String.Empty)
        neuerPVSpeicher.Zyklen = CInt(tb_MaxZyklen.getValueAsDecimal(Decimal.Zero))
        neuerPVSpeicher.Lebensdauer = CInt(TextBoxDescValueUnit_Lebensdauer.getValueAsDecimal(Decimal.Zero))
        neuerPVSpeicher.Batterietyp = UltraTextEditor_Batterietyp.Text

        ' Usable capacity is the scaled capacity times the depth of discharge as a percentage,
        ' e.g. capacity 10 and DOD 80 give 10 * 1000 / 100 * 80 = 8000.
        If tb_DOD.getValueAsDecimal(Decimal.Zero) < 100 Then
            neuerPVSpeicher.Nutzkapazitaet = CDbl(tb_Kapazitaet.getValueAsDecimal(Decimal.Zero) * 1000 / 100 * tb_DOD.getValueAsDecimal(Decimal.Zero))
        Else
            neuerPVSpeicher.Nutzkapazitaet = 0.0
        End If

        neuerPVSpeicher.Hersteller = tb_Hersteller.Text
        ' Efficiencies are entered as percentages and stored as fractions, e.g. 95 becomes 0.95.
        neuerPVSpeicher.Ladewirkungsgrad = CDbl(tb_ETALaden.getValueAsDecimal(Decimal.Zero) / 100)
        neuerPVSpeicher.Entladewirkungsgrad = CDbl(tb_ETAEntladen.getValueAsDecimal(Decimal.Zero) / 100)
        ' Uses the same factor of 1000 as the usable capacity above, so both values share one
        ' scale.
        neuerPVSpeicher.Kapazitaet = CDbl(tb_Kapazitaet.getValueAsDecimal(Decimal.Zero) * 1000)
        neuerPVSpeicher.Nennladeleistung = CDbl(TextBoxDescValueUnit_Ladeleistung.getValueAsDecimal(Decimal.Zero))
        neuerPVSpeicher.Nennentladeleistung = CDbl(TextBoxDescValueUnit_Entladeleistung.getValueAsDecimal(Decimal.Zero))

        ' When the box is unchecked, the largest Decimal value converted to Double is stored
        ' instead of an entered limit; discharging below is handled the same way.
        If chkMaxLadeleistung.Checked Then
            neuerPVSpeicher.MaxLadeleistung = CDbl(tb_MaxLadeLesitung.getValueAsDecimal(Decimal.Zero))
        Else
            neuerPVSpeicher.MaxLadeleistung = CDbl(Decimal.MaxValue)
        End If

        If chkMaxEntladeleistung.Checked Then
            neuerPVSpeicher.MaxEntladeleistung = CDbl(tb_MaxEntladeLesitung.getValueAsDecimal(Decimal.Zero))
        Else
            neuerPVSpeicher.MaxEntladeleistung = CDbl(Decimal.MaxValue)
        End If

        neuerPVSpeicher.Garantie = CInt(TextBoxDescValueUnit_Garantie.getValueAsDecimal(Decimal.Zero))
        neuerPVSpeicher.Ersatzstrom = chkNotstrom.Checked
        neuerPVSpeicher.Inselfaehig = chkInselbetrieb.Checked
        neuerPVSpeicher.Dreiphasig = chkDreiphasig.Checked
        neuerPVSpeicher.Erweiterbar = CheckBox_Erweiterbar.Checked
        neuerPVSpeicher.WechselrichterIntegriert = CheckBox_Wechselrichter.Checked
        neuerPVSpeicher.LadereglerIntegriert = CheckBox_Laderegler.Checked
        neuerPVSpeicher.Einheit = Unit.STUECK
        neuerPVSpeicher.Erstellungsdatum = Now

        DerDArfWie = False
        ' Only a checked box makes the article eligible.
        If cb_Foerderfaehig.Checked Then
            DerDArfWie = True
        End If
        neuerPVSpeicher.Foerderfaehig = DerDArfWie

        ' DC is the default; Object.Equals also accepts a missing selection, which leaves DC in
        ' place.
        berechnungssystem = PVSpeicherBerechnungssystem.DC_SYSTEM
        If Object.Equals(comboSystemArt.SelectedItem, PVSpeicherBerechnungssystem.AC_SYSTEM) Then
            berechnungssystem = PVSpeicherBerechnungssystem.AC_SYSTEM
            ' This overrides the checkbox value read earlier, so an AC system is never stored with
            ' an integrated charge controller; keep it after that assignment.
            neuerPVSpeicher.LadereglerIntegriert = False
        End If
        neuerPVSpeicher.Berechnungssystem = berechnungssystem

        ' Editing an existing article skips the duplicate test and its status and colour side
        ' effects.
        If m_aktuelzuEditierendesPVSpeicher IsNot Nothing Then
            Return neuerPVSpeicher
        End If

        If testeObPVSpeicherSchonVorhandenIst(neuerPVSpeicher) Then
            Return Nothing
        End If

        Return neuerPVSpeicher
    End Function

    Private Function testeObPVSpeicherArtikelnummerSchonVorhandenIst(ByVal p_BenutzerPVSpeicher As PvSpeicher) As Boolean
        ' A missing or empty article number counts as already taken, so it can never pass as new.
        If String.IsNullOrEmpty(p_BenutzerPVSpeicher.ArtikelNummer) Then
            Return True
        End If

        If m_PVSpeicherListBenutzer Is Nothing Then
            Return False
        End If

        ' An empty list means no number can collide.
        If Not m_PVSpeicherListBenutzer.Count > 0 Then
            Return False
        End If

        Return m_PVSpeicherListBenutzer.Any(Function(pv) pv.ArtikelNummer = p_BenutzerPVSpeicher.ArtikelNummer)
    End Function

    ''' <summary>
    ''' Testet ob der übergebene PVSpeicher bereits in der Liste der Benutzer-PVSpeicher vorhanden ist.
    ''' Prüft anhand der ArtikelNummer und des Artikeltextes
    ''' </summary>
    ''' <param name="p_NeuesPVspeicher">Der einzutragende PVSpeicher.</param>
    ''' <returns>True, wenn der PVSpeicher bereits vorhanden ist. False, wenn der PVSpeicher noch nicht vorhanden ist.</returns>
    ''' <remarks></remarks>
    Private Function testeObPVSpeicherSchonVorhandenIst(ByVal p_NeuesPVspeicher As PvSpeicher) As Boolean
        ' A missing or empty user list means nothing can be a duplicate, and the status and
        ' colours are left untouched.
        If m_PVSpeicherListBenutzer Is Nothing Then
            Return False
        End If

        If m_PVSpeicherListBenutzer.Count <= 0 Then
            Return False
        End If

        Dim p_renriza As Boolean = False
        ' The loop does not stop at the first hit; a duplicate needs equal article number,
        ' Ergebnis and Bezeichnung at once, so the same number with another text passes.
        For Each renriza As PvSpeicher In m_PVSpeicherListBenutzer
            If renriza.ArtikelNummer = p_NeuesPVspeicher.ArtikelNummer Then
                If String.Equals(renriza.ArtikelText.Ergebnis, p_NeuesPVspeicher.ArtikelText.Ergebnis) Then
                    If String.Equals(renriza.ArtikelText.Bezeichnung, p_NeuesPVspeicher.ArtikelText.Bezeichnung) Then
                        p_renriza = True
                    End If
                End If
            End If
        Next

        ' Status and colours change only while the owning form is visible, so calls made while it
        ' is hidden just return the result.
        If p_renriza Then
            If Owner IsNot Nothing AndAlso Owner.Visible Then
                setStatus(m_toString.Invoke("1233456"))
                setErrorModulBereitsVorhanden()
            End If
        Else
            If Owner IsNot Nothing AndAlso Owner.Visible Then
                resetStatus()
                resetErrorModulBereitsVorhanden()
            End If
        End If

        Return p_renriza
    End Function

    ''' <summary>
    ''' Testet ob der übergebene PVSpeicher bereits in der Liste der PVSpeicher von Renriza vorhanden ist.
    ''' Prüft anhand der ArtikelNummer und des Artikeltextes
    ''' </summary>
    ''' <param name="p_BenutzerPVspeicher">Der einzutragende PVSpeicher.</param>
    ''' <returns>True, wenn der PVSpeicher bereits vorhanden ist. False, wenn der PVSpeicher noch nicht vorhanden ist.</returns>
    ''' <remarks></remarks>
    Private Function testeObPVSpeicherSchonVorhandenIst_Renriza(ByVal p_BenutzerPVspeicher As PvSpeicher) As Boolean
        Dim p_renriza As Boolean = False

        ' Unlike the user-list test, this one always reaches the status block, so a miss here also
        ' resets colours and status when the owner is visible.
        If m_PVSpeicherListMelvaTo IsNot Nothing AndAlso m_PVSpeicherListMelvaTo.Count > 0 Then
            For Each renriza As PvSpeicher In m_PVSpeicherListMelvaTo
                If String.Equals(renriza.ArtikelNummer, p_BenutzerPVspeicher.ArtikelNummer) Then
                    ' Matches on equal article number plus a match between the compared text
                    ' fields.
                    If String.Equals(renriza.ArtikelText.Ergebnis, p_BenutzerPVspeicher.ArtikelText.Ergebnis) OrElse String.Equals(renriza.ArtikelText.Bezeichnung, p_BenutzerPVspeicher.ArtikelText.Ergebnis) Then
                        p_renriza = True
                    End If
                End If
            Next
        End If

        If p_renriza Then
            If Owner IsNot Nothing AndAlso Owner.Visible Then
                setStatus(m_toString.Invoke("1233456"))
                setErrorModulBereitsVorhanden()
            End If
        Else
            If Owner IsNot Nothing AndAlso Owner.Visible Then
                resetStatus()
                resetErrorModulBereitsVorhanden()
            End If
        End If

        Return p_renriza
    End Function

    Private Function testeObPVspeicherArtikelnummerSchonVorhandenIst_Renriza(ByVal p_BenutzerPVspeicher As PvSpeicher) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Marks the three fields that identify an article; resetErrorModulBereitsVorhanden sets them
    ''' back to white.
    ''' </summary>
    Private Sub setErrorModulBereitsVorhanden()
        tb_Artikelnummer.BackColor = Color.Red
        tb_Beschreibung_DE.BackColor = Color.Red
        tb_Beschreibung_EN.BackColor = Color.Red
    End Sub

    Private Sub resetErrorModulBereitsVorhanden()
        tb_Artikelnummer.BackColor = Color.White
        tb_Beschreibung_DE.BackColor = Color.White
        tb_Beschreibung_EN.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Holt alle PVSpeicher aus DB und fügt sie in die ListViews ein
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub fillListViews()
        ' The database load runs before both list views are filled, and the copy view is filled
        ' from m_PVSpeicherListMelvaTo.
        DBAccAllePVSpeicherSonS()
        fillListViewCopy(m_PVSpeicherListMelvaTo)
        fillListViewOverview()
    End Sub

    ''' <summary>
    ''' Advances m_counter until no user article has the Ergebnis text followed by " - " and the
    ''' counter; the passed storage itself is not changed. The user list must not be Nothing, or the
    ''' loop throws.
    ''' </summary>
    Private Sub checkNameExists(ByRef p_PvSpeicher As PvSpeicher)
        For Each pv As PvSpeicher In m_PVSpeicherListBenutzer
            ' e.g. with "X - 1" and "X - 2" in the list and m_counter at 1, the first hit raises
            ' it to 2, the recursive call finds "X - 2" and raises it to 3, and the next pass
            ' finds no hit.
            If String.Equals(pv.ArtikelText.Ergebnis, p_PvSpeicher.ArtikelText.Ergebnis + " - " + m_counter.ToString()) Then
                m_counter += 1
                ' Restarts the scan with the new counter, because an earlier entry may match the
                ' new suffix; the Return stops the outer loop from continuing with the stale
                ' counter.
                checkNameExists(p_PvSpeicher)
                Return
            End If
        Next
    End Sub
#End Region 'Methods
End Class
