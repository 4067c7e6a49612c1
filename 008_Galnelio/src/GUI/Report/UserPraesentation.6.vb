' Fills the print-selection checkboxes of the presentation control with fixed presets, counts the
' checked boxes to refresh a summary label and the print buttons, and passes print, preview, PDF,
' extension and custom-page actions on. The preset routines all start by switching the isAnzeigeRB
' state off through SetAnzeigeRB(False) and then tick their own set of boxes.
' getAnzahlCheckedCheckboxen feeds setButtonsDruckMoeglich, which enables the three print buttons
' together. The print handlers always raise eventSetMultipageanzahlen with dictAnzahlen before
' starting output, so listeners receive the page counts first.
Namespace GUI.Report
Partial Class UserPraesentation
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

    ''' <summary>
    ''' prüft Checkboxen
    ''' </summary>
    Private Sub checkBaustellenmappe()
        ' Preset for the site folder; boxes set directly are ticked only when enabled, so disabled
        ' options stay unchecked.
        If Me.isAnzeigeRB Then
            Me.SetAnzeigeRB(False)
        End If
        Me.checkControl(True, Me.checkKostenplan)
        Me.checkControl(True, Me.checkOffe)
        Me.checkControl(True, Me.check_Ertragsberechnung)
        Me.checkControl(True, Me.checkKWR)
        If Me.check_Enersure.Enabled Then
            Me.check_Enersure.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' prüft Checkboxen
    ''' </summary>
    Private Sub checkKundenmappe()
        ' Same as the site-folder preset plus the site plan box.
        If Me.isAnzeigeRB Then
            Me.SetAnzeigeRB(False)
        End If
        Me.checkControl(True, Me.checkKostenplan)
        Me.checkControl(True, Me.checkOffe)
        Me.checkControl(True, Me.check_Ertragsberechnung)
        Me.checkControl(True, Me.checkKWR)
        Me.checkControl(True, Me.checkLageplan)
        If Me.check_Enersure.Enabled Then
            Me.check_Enersure.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' prüft Checkboxen
    ''' </summary>
    Private Sub checkPrivaRen()
        ' Preset that, besides the cost plan, ticks the offer, site folder print and certificate
        ' boxes where enabled.
        If Me.isAnzeigeRB Then
            Me.SetAnzeigeRB(False)
        End If
        Me.checkControl(True, Me.checkKostenplan)
        If Me.checkAngebot.Enabled Then
            Me.checkAngebot.Checked = True
        End If
        If Me.checkBaustellenMappeDruck.Enabled Then
            Me.checkBaustellenMappeDruck.Checked = True
        End If
        If Me.checkZERT_NL.Enabled Then
            Me.checkZERT_NL.Checked = True
        End If
        If Me.checkZertVersElement.Enabled Then
            Me.checkZertVersElement.Checked = True
        End If
        If Me.checkZertifikat.Enabled Then
            Me.checkZertifikat.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' prüft Checkboxen
    ''' </summary>
    Private Sub checkIxdalin()
        ' Largest preset; the cost plan and KWR boxes go through checkControl, all others are
        ' ticked only if enabled.
        If Me.isAnzeigeRB Then
            Me.SetAnzeigeRB(False)
        End If
        Me.checkControl(True, Me.checkKostenplan)
        If Me.cbxPräsentation.Enabled Then
            Me.cbxPräsentation.Checked = True
        End If
        If Me.chkAnsprechpartner.Enabled Then
            Me.chkAnsprechpartner.Checked = True
        End If
        If Me.check_ÜberblickBatterie.Enabled Then
            Me.check_ÜberblickBatterie.Checked = True
        End If
        If Me.checkAngebot.Enabled Then
            Me.checkAngebot.Checked = True
        End If
        If Me.checkBaustellenMappeDruck.Enabled Then
            Me.checkBaustellenMappeDruck.Checked = True
        End If
        If Me.cB_LieferscheinBaumarkt.Enabled Then
            Me.cB_LieferscheinBaumarkt.Checked = True
        End If
        Me.checkControl(True, Me.checkKWR)
        If Me.checkZERT_NL.Enabled Then
            Me.checkZERT_NL.Checked = True
        End If
        If Me.chk_Anwendungsbedingungen.Enabled Then
            Me.chk_Anwendungsbedingungen.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' gibt die Anzahl der gecheckten Checkboxen zurück
    ''' </summary>
    Private Function getAnzahlCheckedCheckboxen() As Int32
        ' Only CheckBoxLanguage controls sitting directly in a GroupBoxLanguage on panelAuswahl
        ' are counted; boxes placed elsewhere or nested deeper are ignored.
        Dim anzahlCheckboxen = 0
        Dim anzahl = 0
        Dim anzahlNoBound = 0
        Try
            For Each tmpControl As Windows.Forms.Control In Me.panelAuswahl.Controls
                If TypeOf tmpControl Is Galnelio.Controls.GroupBoxLanguage Then
                    For Each control As Windows.Forms.Control In CType(tmpControl, Galnelio.Controls.GroupBoxLanguage).Controls
                        If TypeOf control Is Galnelio.Controls.CheckBoxLanguage Then
                            anzahlCheckboxen += 1
                            If TryCast(control, Galnelio.Controls.CheckBoxLanguage).Checked Then
                                anzahl += 1
                            Else
                                ' Every counted box is either checked or unchecked, so the two
                                ' counters always add up to anzahlCheckboxen.
                                anzahlNoBound += 1
                            End If
                        End If
                    Next
                End If

            Next

            ' While the label shows one of the four automatic-preview texts it is left untouched,
            ' and only the count is returned.
            If (Me.labelSelected.Text <> "Mappen_PrintPreview_Automatik_Einz1" And
              Me.labelSelected.Text <> "Mappen_PrintPreview_Automatik_Einz2" And
              Me.labelSelected.Text <> "Mappen_PrintPreview_Automatik_Einz3" And
              Me.labelSelected.Text <> "Mappen_PrintPreview_Automatik_Einz4") Then


                ' Example: 6 boxes with 6 checked gives "Alle ausgewählt", 0 checked gives "Alle
                ' abgewählt", 2 checked gives "Auswahl"; with no boxes at all both counts are 0
                ' and the first branch wins.
                If anzahlCheckboxen = anzahl Then
                    Me.labelSelected.Text = "Alle ausgewählt"
                ElseIf anzahlCheckboxen = anzahlNoBound Then
                    Me.labelSelected.Text = "Alle abgewählt"
                Else
                    Me.labelSelected.Text = "Auswahl"
                End If
            End If
        Catch ex As Exception
        End Try

        ' Any exception is swallowed, and the count reached up to that point is returned.
        Return anzahl
    End Function

    ''' <summary>
    ''' setzt die Druckbuttons
    ''' </summary>
    Private Sub setButtonsDruckMoeglich()
        ' Calling the count also refreshes labelSelected as a side effect; all three buttons share
        ' the same enabled state.
        Me.buPrint.Enabled = Me.getAnzahlCheckedCheckboxen > 0
        Me.buPrintPreview.Enabled = Me.buPrint.Enabled
        Me.buPrintToPdf.Enabled = Me.buPrint.Enabled
    End Sub

    ''' <summary>
    ''' exportiert als PDF
    ''' </summary>
    Private Sub buPrintToPdf_Click(ByVal p_sender As Object, ByVal e As System.EventArgs)
        RaiseEvent eventSetMultipageanzahlen(p_sender, Me.dictAnzahlen)
        ' PDF export does not go through eventStarteAusdruck but asks the project directly to
        ' build the presentation pages with the given flags.
        ModPVscout.g_projekt.praesentationSeitenErzeugen(True, True, True, False)
    End Sub

    ''' <summary>
    ''' startet die Druckvorschau
    ''' </summary>
    Private Sub buPrintPreview_Click(ByVal p_sender As Object, ByVal e As System.EventArgs)
        RaiseEvent eventSetMultipageanzahlen(p_sender, Me.dictAnzahlen)
        ' True requests the preview; buPrint_Click passes False for real printing.
        RaiseEvent eventStarteAusdruck(p_sender, True)
    End Sub

    ''' <summary>
    ''' druckt die Präsentationsseiten
    ''' </summary>
    Private Sub buPrint_Click(ByVal p_sender As Object, ByVal e As System.EventArgs)
        RaiseEvent eventSetMultipageanzahlen(p_sender, Me.dictAnzahlen)
        RaiseEvent eventStarteAusdruck(p_sender, False)
    End Sub


    ''' <summary>
    ''' startet die Erweiterungen
    ''' </summary>
    Private Sub buErweiterungen_Click(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs)
        RaiseEvent eventStarteErweiterung(p_sender, p_e)
    End Sub

    ''' <summary>
    ''' öffnet Manager für eigene Ausdruckseite
    ''' </summary>
    Private Sub buEigeneAusdruckseite_Click(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs)
        ' RaiseEvent runs the handlers synchronously, so custom pages created in the manager
        ' already exist when they are checked next.
        RaiseEvent eventStarteEigeneSeiten(p_sender, p_e)
        If eigeneSeitenVorhanden() Then
            Me.checkEigeneAusdruckseite.Enabled = True
            Me.checkEigeneAusdruckseite.Checked = True
            ' The change handler is called explicitly so the new selection is processed right
            ' away, before aktualisiereAuswahl updates the whole selection.
            Me.checkBoxen_CheckedChanged(Me.checkEigeneAusdruckseite, p_e)
        End If
        Me.aktualisiereAuswahl()
    End Sub

End Class
End Namespace
