' Decides which report sections can be chosen for printing and keeps the preview pages, checkboxes
' and the project's print selection in step. initWasIstMoeglicheZudrucken unchecks hidden
' checkboxes, raises eventTestWasIstErlaubtZuDrucken to collect permission flags, enables, hides
' or unchecks each box from those flags and license checks, and then refreshes the print selection
' and the page count. doEventDruckAuswahlChanged passes a checkbox change to listeners only while
' the box is enabled. checkCheckBoxIfEnabled applies a requested check state and writes False into
' the project's print selection for a section whose box is disabled. SetVisibleMultipage shows or
' hides all preview pages together.
Option Strict Off
Option Explicit On

Imports Galnelio.Controls

Namespace GUI.Report
    Partial Public Class UserPraesentation
        Inherits Galnelio.UserControl
        Implements Galnelio.Navigation.IControlUserMainFrame
        Implements Galnelio.Controls.IReloadable

#Region " EP Ausleitung "

#End Region

#Region " Methods "

        ''' <summary>
        ''' Each page's Visible is set and Refresh is called at once, so every page redraws in its
        ''' new state. The page list is fixed here, so a page left out of it keeps whatever
        ''' visibility it had.
        ''' </summary>
        Private Sub SetVisibleMultipage(ByVal p_Show As Boolean)
            pageTitelblatt.Visible = p_Show
            pageTitelblatt.Refresh()
            pagePraesentationDes.Visible = p_Show
            pagePraesentationDes.Refresh()
            pageImpressum.Visible = p_Show
            pageImpressum.Refresh()
            pageTechnischeUeberschreibungen.Visible = p_Show
            pageTechnischeUeberschreibungen.Refresh()
            pageFlachdachtraufe.Visible = p_Show
            pageFlachdachtraufe.Refresh()
            page1Belegplan.Visible = p_Show
            page1Belegplan.Refresh()
            pageTagesgang.Visible = p_Show
            pageTagesgang.Refresh()
            pageVerschattung.Visible = p_Show
            pageVerschattung.Refresh()
            pageVertrag.Visible = p_Show
            pageVertrag.Refresh()
            pageBaubeginn.Visible = p_Show
            pageBaubeginn.Refresh()
            PageAbspann.Visible = p_Show
            PageAbspann.Refresh()
            pageStrukturdetails.Visible = p_Show
            pageStrukturdetails.Refresh()
            page7Wirtschaftlichkeit.Visible = p_Show
            page7Wirtschaftlichkeit.Refresh()
            pageWirtschaftlichkeitBesondererAusbauOhneEEG.Visible = p_Show
            pageWirtschaftlichkeitBesondererAusbauOhneEEG.Refresh()
            pageMonetaerenErtrag.Visible = p_Show
            pageMonetaerenErtrag.Refresh()
            pageKreditzinsen.Visible = p_Show
            pageKreditzinsen.Refresh()
            pageRente.Visible = p_Show
            pageRente.Refresh()
            pageProduktdaten.Visible = p_Show
            pageProduktdaten.Refresh()
            pageEnvironment.Visible = p_Show
            pageEnvironment.Refresh()
            pageMaterialliste.Visible = p_Show
            pageMaterialliste.Refresh()
            pageTechnikRaumhoehe.Visible = p_Show
            pageTechnikRaumhoehe.Refresh()
            pageAnforderungenRaumhoehe.Visible = p_Show
            pageAnforderungenRaumhoehe.Refresh()
            pageGereicht.Visible = p_Show
            pageGereicht.Refresh()
            pageEinleitung.Visible = p_Show
            pageEinleitung.Refresh()
            pageTechnik.Visible = p_Show
            pageTechnik.Refresh()
            pageModulflaechenbrandklasse.Visible = p_Show
            pageModulflaechenbrandklasse.Refresh()
            pageMontageplanMehrseitig.Visible = p_Show
            pageMontageplanMehrseitig.Refresh()
            pagePlaeneVorlagen.Visible = p_Show
            pagePlaeneVorlagen.Refresh()
            page8Haftungsausschluss.Visible = p_Show
            page8Haftungsausschluss.Refresh()
            pageFaqFinanzierung.Visible = p_Show
            pageFaqFinanzierung.Refresh()
            pageVertragswerk.Visible = p_Show
            pageVertragswerk.Refresh()
        End Sub

        ''' <summary>
        ''' A change on a disabled box is ignored entirely: no eventDruckAuswahlChanged and no
        ''' DruckAuswahlChanged. The event is raised first, so listeners get the new checked state
        ''' before DruckAuswahlChanged runs.
        ''' </summary>
        Private Sub doEventDruckAuswahlChanged(ByVal p_sender As CheckBoxLanguage, ByVal p_WasIstZuDrucken As DruckAuswahl.enumWasIstZuDrucken)
            If p_sender.Enabled Then
                RaiseEvent eventDruckAuswahlChanged(Me, p_WasIstZuDrucken, p_sender.Checked)
                DruckAuswahlChanged()
            End If
        End Sub

        ''' <summary>
        ''' Passing Nothing does nothing, so callers may hand in a numeric field that is absent.
        ''' Only Enabled changes and the value stays as it was.
        ''' </summary>
        Private Sub doEventDruckAuswahlChangedSetNumeric(ByVal p_numeric As Galnelio.Controls.NumericUpDown, ByVal p_Enable As Boolean)
            If (p_numeric Is Nothing) Then Return
            p_numeric.Enabled = p_Enable
        End Sub

        ''' <summary>
        ''' The box is checked only if it is enabled and p_check is True. For example, p_check True
        ''' on a disabled box leaves it unchecked and writes False for p_was into the project's
        ''' print selection, so the project agrees with the box. If p_cb is Nothing, the project is
        ''' not touched either.
        ''' </summary>
        Private Sub checkCheckBoxIfEnabled(ByVal p_cb As CheckBoxLanguage, p_check As Boolean, ByVal p_was As DruckAuswahl.enumWasIstZuDrucken)
            If (Not p_cb Is Nothing) Then
                p_cb.Checked = (p_cb.Enabled AndAlso p_check)
                If (Not p_cb.Enabled AndAlso p_check) Then
                    ModPVscout.g_projekt.AddToDruckAuswahl(p_was, False)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Initialisiert die CheckBox-en welche Teile des Reports gedruckt werden sind solcher.
        ''' </summary>
        Private Sub initWasIstMoeglicheZudrucken()
            ' The loop reaches only direct child controls, not checkboxes nested in containers.
            ' Hidden boxes are unchecked so a section the user cannot see cannot stay selected.
            For Each c As Control In Me.Controls
                If TypeOf c Is System.Windows.Forms.CheckBox AndAlso Not c.Visible Then
                    CType(c, System.Windows.Forms.CheckBox).Checked = False
                End If
            Next

            ' All flags start False. If no handler is attached to the event, they stay False and
            ' every box that depends on them ends up disabled.
            Dim erstellenErlaubt As Boolean = False
            Dim datenschutzErlaubt As Boolean = False
            Dim projektbeschreibungErlaubt As Boolean = False
            Dim gebaeudedetailsErlaubt As Boolean = False
            Dim produktbeschreibungErlaubt As Boolean = False
            Dim produktraumerklärungErlaubt As Boolean = False
            Dim detailplaeneErlaubt As Boolean = False
            Dim verschattungErlaubt As Boolean = False
            Dim wirtschaftlichkeitErlaubt As Boolean = False
            Dim konfigurationszeichnungErlaubt As Boolean = False

            RaiseEvent eventTestWasIstErlaubtZuDrucken(Me, erstellenErlaubt, projektbeschreibungErlaubt, gebaeudedetailsErlaubt, _
                                                       produktbeschreibungErlaubt, produktraumerklärungErlaubt, _
                                                       detailplaeneErlaubt, verschattungErlaubt, _
                                                       wirtschaftlichkeitErlaubt, konfigurationszeichnungErlaubt, datenschutzErlaubt)

            ' The cover sheet and the table of contents are always enabled. Other boxes combine
            ' flags. For example, Gebaeudeansicht needs both erstellenErlaubt and
            ' gebaeudedetailsErlaubt, so True And False leaves it disabled. Because the operands
            ' are plain Booleans, And gives the same result as AndAlso here.
            CheckBoxDeckblatt.Enabled = True
            CheckBoxDatenschutz.Enabled = datenschutzErlaubt
            CheckBoxAnschreiben.Enabled = erstellenErlaubt
            CheckBoxGebaeudeansicht.Enabled = erstellenErlaubt And gebaeudedetailsErlaubt
            CheckBoxProjektdaten.Enabled = erstellenErlaubt
            CheckBoxProjektbeschreibung.Enabled = erstellenErlaubt And projektbeschreibungErlaubt
            CheckBoxAnlagenuebersicht.Enabled = erstellenErlaubt
            CheckBoxKomponenten.Enabled = erstellenErlaubt
            nodeGebaeudedetails.Enabled = gebaeudedetailsErlaubt
            CheckBoxDachansicht.Enabled = gebaeudedetailsErlaubt
            CheckBoxDachdetails.Enabled = gebaeudedetailsErlaubt
            CheckBoxProduktraumerklärung.Enabled = gebaeudedetailsErlaubt And produktraumerklärungErlaubt
            CheckBoxProduktbeschreibung.Enabled = produktbeschreibungErlaubt
            CheckBoxBelegungsplan.Enabled = gebaeudedetailsErlaubt
            CheckBoxModulfeld.Enabled = gebaeudedetailsErlaubt
            CheckBoxStatik.Enabled = gebaeudedetailsErlaubt
            CheckBoxLayoutMontageplan.Enabled = detailplaeneErlaubt
            CheckBoxNetzverteiler.Enabled = detailplaeneErlaubt
            CheckBoxVerschattung.Enabled = verschattungErlaubt
            CheckBoxHorizont.Enabled = verschattungErlaubt
            CheckBoxVerschattungsanalyse.Enabled = verschattungErlaubt
            CheckBoxVerschattungTabelle.Enabled = verschattungErlaubt
            CheckBoxSonnenstand.Enabled = verschattungErlaubt
            CheckBoxInhaltsverzeichnis.Enabled = True

            ' This only ever switches Bauantrag on. When it is not allowed, the box keeps its
            ' earlier Enabled and Visible state.
            If istBauantragErlaubt() Then
                CheckBoxBauantrag.Enabled = True
                CheckBoxBauantrag.Visible = True
            End If

            ' Lageplan needs both Bauantrag and Lageplan permission. Otherwise it is unchecked,
            ' hidden and disabled.
            If istBauantragErlaubt() AndAlso istLageplanErlaubt() Then
                checkBoxLageplan.Enabled = True
                checkBoxLageplan.Visible = True
            Else
                checkBoxLageplan.Checked = False
                checkBoxLageplan.Visible = False
                checkBoxLageplan.Enabled = False
            End If

            ' This runs after the permission branch and overrides it, so a locked Lageplan is
            ' hidden even when both permissions hold.
            If istLageplanGesperrt() Then
                checkBoxLageplan.Checked = False
                checkBoxLageplan.Visible = False
                checkBoxLageplan.Enabled = False
            End If

            ' Without the license, the Konfigurationszeichnung box keeps its current Enabled
            ' state.
            If istKonfigurationszeichnungLizenziert() Then
                CheckBoxKonfigurationszeichnung.Enabled = konfigurationszeichnungErlaubt
            End If

            If istWirtschaftlichkeitLizenziert() Then
                If Not wirtschaftlichkeitErlaubt Then
                    CheckBoxWirtschaftlichkeit.Checked = False
                    ' The handler is called directly so its follow-up work runs even if assigning
                    ' Checked raised no change event, for example when the box was already
                    ' unchecked.
                    CheckBoxWirtschaftlichkeit_CheckedChanged(CheckBoxWirtschaftlichkeit, EventArgs.Empty)
                End If
                CheckBoxWirtschaftlichkeit.Enabled = wirtschaftlichkeitErlaubt
            Else
                ' Unlicensed, the economics section is hidden and disabled. The Privatkunde
                ' variant is only hidden and its Enabled state stays as it was.
                CheckBoxWirtschaftlichkeit.Visible = False
                CheckBoxWirtschaftlichkeit.Enabled = False
                CheckBoxWirtschaftlichkeitPrivatkunde.Visible = False
            End If

            ' These run last, after every box has its final state, so the print selection and the
            ' page count reflect the permissions applied above.
            aktualisiereDruckauswahl()
            aktualisiereSeitenanzahl()
        End Sub

#End Region

    End Class
End Namespace
