' Builds the result view for the currently selected combination, the entry of m_KombinationsList
' at m_index. It adds one item control per interconnection whose repeat entry tests true, then
' fills the yield, power and economics labels from that combination and the project settings. When
' the index or the entry is invalid, it hides those labels and sets them to 0. m_startY is both
' the starting offset and the running y position of the item stack, and it ends as the panel
' height. doPaintVerschaltung picks the drawing for each item. Layout stays suspended while
' building and is resumed at the end and in the error path.
Imports Galnelio.Auslegung
Imports Galnelio.Artikel
Imports Galnelio.Typ


Namespace GUI.Auslegung
Partial Public Class UserAuslegung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable


#Region "protected Variablen"
#End Region

#Region "Auslegungsergebnis anzeigen"
    ''' <summary>
    ''' Overridable, so subclasses can change the rendering; this class only checks its own runtime
    ''' type to shift the start offset.
    ''' </summary>
    Protected Overridable Sub zeichneDieGeschriebenenWerte()
        Try
            ' zaehler numbers only the items actually shown, starting at 1. ianz + 1 is the raw
            ' list position. Example: repeat entries [2, 0, 1] give items labelled 1 and 2, with
            ' positions 1 and 3.
            Dim zaehler As Integer = 1
            Dim spalte As Integer = 0
            ' The alternative view starts the stack 20 pixels lower (25 instead of 5).
            If (TypeOf Me Is UserAuslegungAlternative) Then
                m_startY = 25
            Else
                m_startY = 5
            End If
            Dim delta_y As Integer = 5
            ' Suspending layout avoids a relayout for every added item. Both Resume calls must run
            ' on the normal path and in the Catch block, or the control stays suspended.
            Call Me.SuspendLayout()
            Call Me.LayoutPanel_AuslegungNeu.SuspendLayout()
            Me.LayoutPanel_AuslegungNeu.ColumnCount = 1
            ' untenAnzeigen is never changed in this method, so its test in the storage condition
            ' below always passes.
            Dim untenAnzeigen As Boolean = False

            ' Valid indices run from 0 to m_maxIndex - 1. Outside that range no items are built.
            If m_index < m_maxIndex And m_index >= 0 Then
                If Not m_KombinationsList Is Nothing Then
                    Dim kmb As Galnelio.Auslegung.Kombination.Data = DirectCast(m_KombinationsList(m_index), Galnelio.Auslegung.Kombination.Data)

                    Dim le_speicher As Galnelio.Artikel.PvSpeicher = Nothing
                    ' The storage is handed to the items only when it exists and its count is not
                    ' the string "0". Otherwise every item gets Nothing.
                    If (Not kmb Is Nothing) AndAlso (Not kmb.PvSpeicher Is Nothing) AndAlso (kmb.PvSpeicher.getAnzahl <> "0") AndAlso (untenAnzeigen = False) Then
                        le_speicher = DirectCast(kmb.PvSpeicher, Galnelio.Artikel.PvSpeicher)
                    End If

                    If Not kmb Is Nothing Then
                        Dim ls As Boolean = False
                        ' ls becomes True as soon as any interconnection's inverter has power
                        ' stages. It is computed once and passed to every item.
                        For Each le_verschaltung As Verschaltung In kmb.getVerschaltungen(False)
                            If (le_verschaltung.Wechselrichter.isLeistungsStufen) Then
                                ls = True
                                Exit For
                            End If
                        Next
                        ' The repeat list and getVerschaltungen(False) are indexed with the same
                        ' ianz, so both must share order and length.
                        For ianz = 0 To kmb.m_listVerschaltungenWieOft.Count - 1
                            If kmb.m_listVerschaltungenWieOft(ianz) Then
                                Dim le_Auslegung As New GUI.Auslegung.UserAuslegungItem()
                                le_Auslegung.Visible = False

                                le_Auslegung.Size = New System.Drawing.Size(m_item_sizeX, m_item_sizeY)
                                ' spalte stays 0, so all items sit in one column at x = 0.
                                le_Auslegung.Location = New System.Drawing.Point(spalte, m_startY)

                                ' Advances the stack position. Example: with a start of 5, item
                                ' height 100 and delta 5, items land at 5, 110 and 215, and
                                ' m_startY ends at 320, which becomes the panel height.
                                m_startY = m_startY + m_item_sizeY + delta_y

                                le_Auslegung.setVerschaltung(kmb.getVerschaltungen(False)(ianz), le_speicher, ls)

                                ' Caption is the localised "Anzahl", two line breaks and the
                                ' running number. It also passes the repeat entry, the 1-based
                                ' combination number and the 1-based position.
                                le_Auslegung.setSerienschaltung(Galnelio.Sprache.getInstance.getString("Anzahl") & vbNewLine & vbNewLine & zaehler,
                                                                     kmb.m_listVerschaltungenWieOft(ianz), m_index + 1, ianz + 1)


                                Call Me.doPaintVerschaltung(kmb.getVerschaltungen(False)(ianz), le_Auslegung)

                                ' Handlers are attached to each newly created item so its open,
                                ' scroll and group events reach this control.
                                AddHandler le_Auslegung.oeffneDieAuslegung_Auslegung, AddressOf Me.oeffneDieAuslegung
                                AddHandler le_Auslegung.scrolleNachOben, AddressOf Me.scrolleNachObenParent
                                AddHandler le_Auslegung.auslegungsItemGruppieren, AddressOf Me.gruppiereAuslegungItem_Click

                                Me.LayoutPanel_AuslegungNeu.Controls.Add(le_Auslegung)
                                Me.LayoutPanel_AuslegungNeu.Width = m_item_sizeX
                                ' Shown only after it is sized, positioned and added to the panel.
                                le_Auslegung.Visible = True
                                zaehler += 1

                                le_Auslegung.fill(kmb.toBeschreibungGalnelio)
                            End If
                        Next
                    End If
                End If
            End If

            ' Repeats the bounds check and also requires a non-empty entry. Any failure falls to
            ' the reset branch.
            If (Not m_KombinationsList Is Nothing) AndAlso (m_index >= 0) AndAlso (m_index < m_maxIndex) AndAlso Not (m_KombinationsList(m_index) Is Nothing) Then
                lbl_wirkungsgrad.Visible = True
                lbl_wirkungsgrad.Text = Galnelio.Auslegung.ErtragsberechnungHaufigkeiten.getPerfomanceRation_Kombinaion_Prozent(DirectCast(m_KombinationsList(m_index), Galnelio.Auslegung.Kombination.Data), getEinstrahlungsHaeufigkeitenarray(), getTemperatrurarray(), getAlbedoModul())
                lbl_ertragMax.Visible = True
                ' The annual yield in kWh is divided by 1000, so 12500 is shown as 12.5.
                lbl_ertragMax.Text = DirectCast(m_KombinationsList(m_index), Galnelio.Auslegung.Kombination.Data).JahresErtrag_kWh(False) / 1000

                lbl_ergebnis_PVAusgangswertMax.Visible = True
                lbl_ergebnis_PVAusgangswertMax.Text = DirectCast(m_KombinationsList(m_index), Galnelio.Auslegung.Kombination.Data).KwpAnspeisbar(True) / 1000


                Me.lbl_ertragMit9.Visible = True
                Dim facReduc9 As Decimal = 1
                ' The project's reduction factor scales the reduced yield here. The same factor is
                ' later shown in lbl_autarkieProzentMax.
                facReduc9 = g_projekt.FacReduc9PZ
                Me.lbl_ertragMit9.Text = DirectCast(m_KombinationsList(m_index), Kombination.Data).getJahresertrag_kWh(True, True, facReduc9)


                Me.lbl_ertrag30ohneZaehlerFac.Visible = True
                Me.lbl_ertrag30ohneZaehlerFac.Text = Galnelio.Auslegung.ErtragsberechnungHaufigkeiten.getSpezifischenErtrag_Kombinaion_kWh_Pro_kW(DirectCast(m_KombinationsList(m_index), Galnelio.Auslegung.Kombination.Data), getEinstrahlungsHaeufigkeitenarray(), getTemperatrurarray(), getAlbedoModul())


                Me.ClientMisc_progressBar.Visible = True
                ' The range is fixed at 70 to 165. The text is the module distribution string for
                ' the roof list.
                Me.ClientMisc_progressBar.minimum = 70
                Me.ClientMisc_progressBar.maximum = 165
                Me.ClientMisc_progressBar.Text = DirectCast(m_KombinationsList(m_index), Galnelio.Auslegung.Kombination.Data).getModulAnzahlVerteilung(getDachInfoListe(), "")

                Me.lbl_autarkieProzentMax.Visible = hasObjekt
                Me.lbl_autarkieProzentMax.Text = facReduc9

                ' Same specific yield as lbl_ertrag30ohneZaehlerFac, but with 1 in place of
                ' getAlbedoModul(). Its visibility depends only on the 70 or 60 percent feed-in
                ' rule checked below.
                Me.lbl_ertragegebnis40MitBegrenzung.Text = Galnelio.Auslegung.ErtragsberechnungHaufigkeiten.getSpezifischenErtrag_Kombinaion_kWh_Pro_kW(DirectCast(m_KombinationsList(m_index), Galnelio.Auslegung.Kombination.Data), getEinstrahlungsHaeufigkeitenarray(), getTemperatrurarray(), 1)
                lbl_EmpfopohlenerEinsatz.Visible = True
                lbl_EmpfopohlenerEinsatz.Text = DirectCast(m_KombinationsList(m_index), Galnelio.Auslegung.Kombination.Data).getHinweisWechselrichteranzahl


                If g_projekt.getOptionsErtragsberechnung.Einspeiisebegrenzung = Galnelio.Typ.Einspeiseregelung.SIEBZIG_PROZENT_REGEL OrElse g_projekt.getOptionsErtragsberechnung.Einspeiisebegrenzung = Galnelio.Typ.Einspeiseregelung.SECHSZIG_PROZENT_REGEL Then

                    Me.lbl_ertragegebnis40MitBegrenzung.Visible = True
                Else

                    Me.lbl_ertragegebnis40MitBegrenzung.Visible = False

                End If

                ' Parses the two label texts back with CDbl and multiplies them. Example: 950 and
                ' 12.5 give 11875. Text that is not numeric for the current culture throws and
                ' ends in the Catch block.
                Me.lbl_autarkieKwhMax.Text = CDbl(Me.lbl_ertrag30ohneZaehlerFac.Text) * CDbl(Me.lbl_ertragMax.Text)

                ' The first two branches make identical calls, so the outcome depends only on
                ' mit_HT_ST and a load profile type other than Gebäude.
                If (g_projekt.mit_HT_ST) AndAlso (g_projekt.LastgangTyp <> Galnelio.Berechnung.Elektrik.ModAllgemein.LastgangTyp.Gebäude.ToString) AndAlso (g_projekt.isBodenanlage) AndAlso (g_projekt.getOptionsErtragsberechnung IsNot Nothing) AndAlso (g_projekt.getOptionsErtragsberechnung.isEEGKonform) Then
                    Me.setWirtschaftlichkeitEeg(True)
                    Me.setWirtschaftlichkeitEegKonform(True, False)
                ElseIf (g_projekt.mit_HT_ST) AndAlso (g_projekt.LastgangTyp <> Galnelio.Berechnung.Elektrik.ModAllgemein.LastgangTyp.Gebäude.ToString) Then
                    Me.setWirtschaftlichkeitEeg(True)
                    Me.setWirtschaftlichkeitEegKonform(True, False)
                Else
                    Me.setWirtschaftlichkeitEeg(False)
                    Me.setWirtschaftlichkeitEegKonform(False, False)
                End If

                ' Writes the base message first; the checks below append ok entries to the same
                ' box.
                Me.writeDatenInTextboxes(Me.msg_SolarMaxUmppMin)

                For Each r As Verschaltung In CType(Me.m_KombinationsList(m_index), Galnelio.Auslegung.Kombination.Data).getVerschaltungen(False)
                    ' Only inverters with power stages or more than one MPP tracker are checked.
                    ' The check runs once with True and once with False, and each success writes
                    ' an ok entry.
                    If CType(r.Wechselrichter, PVscout.Artikel.Wechselrichter).isLeistungsStufen OrElse CType(r.Wechselrichter, PVscout.Artikel.Wechselrichter).AnzahlMppTracker > 1 Then
                        If Me.ByMinMaxUmppPruefung(r, True, -1) Then
                            Me.writeInTextBox_ok(msg_SolarMaxUmppMin)
                        End If
                        If Me.ByMinMaxUmppPruefung(r, False, -1) Then
                            Call Me.writeInTextBox_ok(msg_SolarMaxUmppMin)
                        End If
                    End If
                Next r

            Else
                ' Reset branch: every result label is hidden and set to 0, and the economics
                ' sections are switched off.
                lbl_wirkungsgrad.Visible = False
                lbl_wirkungsgrad.Text = 0
                lbl_ertragMax.Visible = False
                lbl_ertragMax.Text = 0
                lbl_ergebnis_PVAusgangswertMax.Visible = False
                lbl_ergebnis_PVAusgangswertMax.Text = 0
                lbl_ertragMit9.Text = 0
                lbl_ertragMit9.Visible = False
                lbl_ertrag30ohneZaehlerFac.Visible = False
                lbl_ertrag30ohneZaehlerFac.Text = 0
                ClientMisc_progressBar.Visible = False
                ClientMisc_progressBar.Text = 0
                lbl_EmpfopohlenerEinsatz.Visible = False
                lbl_EmpfopohlenerEinsatz.Text = 0
                lbl_autarkieProzentMax.Visible = False
                lbl_autarkieProzentMax.Text = 0
                lbl_ertragegebnis40MitBegrenzung.Visible = False
                lbl_ertragegebnis40MitBegrenzung.Text = 0
                Me.setWirtschaftlichkeitEeg(False)
                Me.setWirtschaftlichkeitEegKonform(False, False)
            End If
            ' Resumed without forcing layout. Height and width are then set explicitly from the
            ' final stack position and item width.
            Me.LayoutPanel_AuslegungNeu.ResumeLayout(False)
            Me.ResumeLayout(False)
            Me.LayoutPanel_AuslegungNeu.Height = m_startY
            Me.LayoutPanel_AuslegungNeu.Width = m_item_sizeX


            ' The bottom panel is kept visible but collapsed to zero size at the origin.
            Me.Panel_bottomberechnung_Ergebnisse.Location = New Point(0, 0)
            Me.Panel_bottomberechnung_Ergebnisse.Size = New Size(0, 0)
            Me.Panel_bottomberechnung_Ergebnisse.Visible = True

            ' Scroll buttons are refreshed for both the item panel and this control after the
            ' content size is known.
            Any_Panel_scrollen_ButtonSetzen(LayoutPanel_AuslegungNeu)
            Any_Panel_scrollen_ButtonSetzen(Me)

            Tabpage_Auslegung_scroll_button(Me.LayoutPanel_AuslegungNeu)


            Dim ctrl As Control
            ' Applies the current combination's caption to every item in the panel, including any
            ' added before this call.
            For Each ctrl In Me.LayoutPanel_AuslegungNeu.Controls
                If TypeOf ctrl Is UserAuslegungItem Then
                    TryCast(ctrl, UserAuslegungItem).setBeschreibungBtnBeschriftung(DirectCast(m_KombinationsList(m_index), Galnelio.Auslegung.Kombination.Data).BeschreibungSolarScoutBtn)
                End If
            Next
        Catch ex As Exception
            ' Shows the full exception text, then resumes both layouts so the control is not left
            ' suspended.
            MessageBox.Show(ex.ToString() & vbNewLine & vbNewLine & ex.StackTrace & vbNewLine & vbNewLine & ex.Message)
            Me.LayoutPanel_AuslegungNeu.ResumeLayout(False)
            Me.ResumeLayout(False)
        End Try

    End Sub


    ''' <summary>
    ''' Target of each item's scrolleNachOben event; it currently does nothing.
    ''' </summary>
    Public Sub scrolleNachObenParent(ByVal sender As Object)
    End Sub


    ''' <summary>
    ''' Chooses one of twelve drawings for an item. Consumer meters are only considered when a
    ''' feeder meter is present, a DCF meter adds the DCF variant, and NurWechselrichter selects the
    ''' Y-plug variant.
    ''' </summary>
    Protected Sub doPaintVerschaltung(ByVal p_verschaltung As Galnelio.Auslegung.Verschaltung, ByVal p_obj As GUI.Auslegung.UserAuslegungItem)


        ' Item layout is suspended across the drawing call and resumed without forcing layout at
        ' the end.
        p_obj.SuspendLayout()
        With p_verschaltung
            If Me.isDCFZaehlerleistungVorhanden(.getHaveFeederMeter()) Then
                If Me.isDCFZaehlerleistungVorhanden(.getHaveConsumerMeter()) Then
                    If Me.isVorhandenDCFZaehlerLeistung(.Wechselrichter) Then
                        If .NurWechselrichter Then
                            p_obj.zeichneWrMitGeneratorUndDCFUndZweiMVUndYStecker(True)
                        Else
                            p_obj.zeichneWrMitGeneratorUndDCFUndZweiMV(True)
                        End If
                    Else
                        If .NurWechselrichter Then
                            p_obj.zeichneWrMitGeneratorUndZweiMVYStecker(True)
                        Else
                            p_obj.zeichneWrMitGeneratorUndZweiMV(True)
                        End If
                    End If
                Else
                    If Me.isVorhandenDCFZaehlerLeistung(.Wechselrichter) Then
                        If .NurWechselrichter Then
                            p_obj.zeichneWrMitGeneratorUndDCFUndErstenMVUndYStecker(True)
                        Else
                            p_obj.zeichneWrMitGeneratorUndDCFUndErstenMV(True)
                        End If
                    Else
                        If .NurWechselrichter Then
                            p_obj.zeichneWrMitGeneratorUndErstenMVUndYStecker(True)
                        Else
                            p_obj.zeichneWrMitGeneratorUndErstenMV(True)
                        End If
                    End If
                End If
            Else
                If Me.isVorhandenDCFZaehlerLeistung(.Wechselrichter) Then
                    If .NurWechselrichter Then
                        p_obj.zeichneWrMitGeneratorUndDCFUndYStecker(True)
                    Else
                        p_obj.zeichneWrMitGeneratorUndDCF(True)
                    End If
                Else
                    If .NurWechselrichter Then
                        p_obj.zeichneWrMitGeneratorUndYStecker(True)
                    Else
                        p_obj.zeichneWrMitGenerator(True)
                    End If
                End If
            End If
        End With


        p_obj.ResumeLayout(False)


    End Sub
#End Region

End Class
End Namespace
