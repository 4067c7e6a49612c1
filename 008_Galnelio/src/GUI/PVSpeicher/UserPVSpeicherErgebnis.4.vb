' Shows the evaluation of one PV storage combination. The entry point reads the combination at
' m_index from m_KombinationMitAkkuList. It rebuilds pnlVerschaltungen with one UserAuslegungItem
' per wiring that is used at least once. It then fills or hides the yield and self-consumption
' fields, sizes the panels, and finally draws each item's warning labels. doPaintVerschaltung
' picks the drawing for each item using the two existence checks at the end. m_startY,
' m_item_sizeX, m_item_sizeY, m_index and m_maxIndex are fields of the class that are read here,
' and m_startY is also advanced here.
Imports GUI.Auslegung
Imports System.IO

Imports Galnelio.Auslegung.Verschaltung
Imports Galnelio.Auslegung.Kombination
Imports Galnelio.Ertragsprognose

Imports Galnelio.Serialisation
Imports Galnelio.Interface

Imports Galnelio.Auslegung.Stufe
Imports Galnelio.Artikel
Imports Galnelio.Typ
Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherErgebnis
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

    ''' <summary>
    ''' Layout of the control and the result group is suspended while the wiring panel is rebuilt.
    ''' layoutAngehalten records whether it is still suspended, so that the Catch resumes it only
    ''' when the failure came before the first resume.
    ''' </summary>
    Protected Overridable Sub zeichneDieGeschriebenenWerte()
        Dim layoutAngehalten As Boolean = False
        Try
            ' Numbers only the items that are actually drawn, starting at 1. It forms the suffix
            ' of the frequency path passed to setHaeufigkeit, so skipped wirings leave no gaps in
            ' the numbering.
            Dim index As Integer = 1 'verschaltungsindex
            Dim x As Integer = 0

            ' The alternatives view starts its items 25 pixels down instead of 5. m_startY then
            ' serves as the running y position and, at the end, as the panel height.
            If TypeOf Me Is UserPVSpeicherAlternativen Then
                m_startY = 25
            Else
                m_startY = 5
            End If

            ' Vertical gap in pixels added below each item when the next position is computed.
            Dim size_y As Integer = 5

            Me.SuspendLayout()
            Me.grpAuslegungErgebnis.SuspendLayout()
            layoutAngehalten = True

            'hier die grafiken zeichnen
            Me.pnlVerschaltungen.Controls.Clear()

            ' found is never set to True in this method, so its test in the condition below always
            ' passes.
            Dim found As Boolean = False 'founds just one verschaltung wirechselrichter
            Dim akku As Galnelio.Artikel.PvSpeicher = Nothing
            ' Only an index from 0 up to but excluding m_maxIndex builds items. Any other index
            ' leaves the panel empty.
            If Not m_index >= m_maxIndex And m_index >= 0 Then

                If Not Me.m_KombinationMitAkkuList Is Nothing Then

                    Dim kombination As Galnelio.Auslegung.Kombination.Data = Me.m_KombinationMitAkkuList.Item(m_index)

                    If Not kombination Is Nothing Then
                        ' hasModule becomes True as soon as the combination holds at least one
                        ' non-Nothing wiring, and it is passed to every item.
                        Dim hasModule As Boolean = False
                        For Each verschaltung As Galnelio.Auslegung.Verschaltung In kombination.getVerschaltungen(False)
                            If Not verschaltung Is Nothing Then
                                hasModule = True
                                Exit For
                            End If
                        Next

                        ' A storage unit is taken only when examineWR is set and has a non-empty
                        ' type designation. Otherwise akku stays Nothing for every item.
                        If Not kombination.examineWR Is Nothing AndAlso _
                           Not kombination.examineWR.TypnummerBezeichnung = "" AndAlso _
                            Not found Then

                            ' DirectCast throws if examineWR is not a PvSpeicher. The Catch then
                            ' traces the error and the remaining fields are not filled.
                            akku = DirectCast(kombination.examineWR, Galnelio.Artikel.PvSpeicher)
                        End If

                        ' m_listVerschaltungenWieOft and getVerschaltungen(False) are read with
                        ' the same index i, so both lists must stay aligned. A count of zero means
                        ' that wiring gets no item.
                        For i As Integer = 0 To kombination.m_listVerschaltungenWieOft.Count - 1

                            If kombination.m_listVerschaltungenWieOft(i) <> 0 Then 'Hier überprüfen ob es verschaltungen gibt

                                ' Each item stays hidden until it is sized, placed and painted.
                                ' For example, with m_item_sizeY of 100 and a start of 5, items
                                ' land at y = 5, 110 and 215, and m_startY ends at 320.
                                Dim verschaltung_item As GUI.Auslegung.UserAuslegungItem = New GUI.Auslegung.UserAuslegungItem
                                verschaltung_item.Visible = False
                                verschaltung_item.Size = New System.Drawing.Size(m_item_sizeX, m_item_sizeY)
                                verschaltung_item.Location = New System.Drawing.Point(x, m_startY)
                                m_startY = m_startY + (m_item_sizeY + size_y)

                                verschaltung_item.setVerschaltung(kombination.getVerschaltungen(False).Item(i), akku _
                                                    , hasModule)
                                ' The path is the startup folder combined with the frequency
                                ' folder, followed directly by the running item number. The item
                                ' also receives the repetition count, the 1-based combination
                                ' number and the 1-based wiring number.
                                verschaltung_item.setHaeufigkeit(Path.Combine(Application.StartupPath, ServerHaeufigkeit.FOLDER) & "" & CStr(index), _
                                                 kombination.m_listVerschaltungenWieOft(i), m_index + 1, i + 1)

                                Me.doPaintVerschaltung(kombination.getVerschaltungen(False).Item(i), verschaltung_item)

                                Me.pnlVerschaltungen.Controls.Add(verschaltung_item)
                                Me.pnlVerschaltungen.Width = m_item_sizeX
                                verschaltung_item.Visible = True

                                index = index + 1

                                ' Called after the item has been added to the panel, with the
                                ' upper bound of the combination index.
                                verschaltung_item.setzeKammLayoutEinesDaches(m_maxIndex)

                            End If
                        Next

                    End If
                End If
            End If

            ' Item gives Nothing for an index outside the list, so this check also covers m_index.
            ' An exception from any call below is traced in the Catch, which resumes the layout, and
            ' the remaining steps, including the warning labels, are skipped.
            If Not Me.m_KombinationMitAkkuList Is Nothing AndAlso Not Me.m_KombinationMitAkkuList.Item(m_index) Is Nothing Then

                Me.pgrAnlageErtrag.Visible = True
                ' This field and the specific yield below use the project's curtailment factor
                ' from ModPVscout.
                Me.pgrAnlageErtrag.Text = CStr(Galnelio.Auslegung.ErtragsberechnungHaufigkeiten.getPerfomanceRation_Kombinaion_Prozent(Me.m_KombinationMitAkkuList.Item(m_index), ModPVscout.getEinstrahlungsHaeufigkeitenarray, ModPVscout.getTemperatrurarray(), ModPVscout.getAbriegelungsfaktor()))

                Me.txtAnlageErtrag.Visible = True
                ' The total yields with and without storage (True/False) are shown divided by
                ' 1000. The same value without storage appears again, undivided, further down.
                Me.txtAnlageErtrag.Text = CStr(Me.m_KombinationMitAkkuList.Item(m_index).getGesamtErtrag_kWh(False) / 1000)

                Me.txtAnlageErtragMitAkku.Visible = True
                Me.txtAnlageErtragMitAkku.Text = CStr(Me.m_KombinationMitAkkuList.Item(m_index).getGesamtErtrag_kWh(True) / 1000)

                Me.labEigenverbrauch.Visible = True
                Me.grpEigenverbrach.Visible = True
                Dim waehrung_faktor As Decimal = 1
                waehrung_faktor = ModPVscout.g_projekt.waehrung

                ' Both flags are passed as True, and the project's currency factor is the last
                ' argument.
                Me.labEigenverbrauch.Text = CStr(Galnelio.Auslegung.Kombination.Data.getAnteilEinspeisungUndEigenverbrauch(Me.m_KombinationMitAkkuList.Item(m_index), True, True, waehrung_faktor))

                Me.txtAnlageSpezErtragMitAkku.Visible = True
                Me.txtAnlageSpezErtragMitAkku.Text = CStr(Galnelio.Auslegung.ErtragsberechnungHaufigkeiten.getSpezifischenErtrag_Kombinaion_kWh_Pro_kW(Me.m_KombinationMitAkkuList.Item(m_index), ModPVscout.getEinstrahlungsHaeufigkeitenarray(), ModPVscout.getTemperatrurarray, ModPVscout.getAbriegelungsfaktor()))

                Me.txtSelbstverbrauchEigenverbrauch.TabIndex = 70
                Me.txtSelbstverbrauchEigenverbrauch.Width = 165
                Me.txtSelbstverbrauchEigenverbrauch.Visible = True
                Me.txtSelbstverbrauchEigenverbrauch.Text = DirectCast(Me.m_KombinationMitAkkuList.Item(m_index), Galnelio.Auslegung.Kombination.Data).getModulAnzahlVerteilung(ModPVscout.getDachInfoListe, "")

                Me.labErtragOhneAriegelung.Visible = True
                ' This label shows the currency factor itself, not a yield.
                Me.labErtragOhneAriegelung.Text = CStr(waehrung_faktor)

                ' The same specific yield is computed with a curtailment factor of 1. It is shown
                ' only when the 70 or 60 percent feed-in rule applies.
                Me.txtAnlageSpezErtragOhneAkku.Text = CStr(Galnelio.Auslegung.ErtragsberechnungHaufigkeiten.getSpezifischenErtrag_Kombinaion_kWh_Pro_kW(Me.m_KombinationMitAkkuList.Item(m_index), ModPVscout.getEinstrahlungsHaeufigkeitenarray(), ModPVscout.getTemperatrurarray, 1))

                Me.txtAnlageErtragOhneAkku.Visible = True
                ' CInt rounds to the nearest integer, so 1234.5 and 1233.5 both become 1234.
                Me.txtAnlageErtragOhneAkku.Text = CStr(CInt(Me.m_KombinationMitAkkuList.Item(m_index).getGesamtErtrag_kWh(False)))

                If ModPVscout.g_projekt.einspeiseregelung = Galnelio.Typ.Einspeiseregelung.SIEBZIG_PROZENT_REGEL OrElse ModPVscout.g_projekt.einspeiseregelung = Galnelio.Typ.Einspeiseregelung.SECHSZIG_PROZENT_REGEL Then
                    Me.txtAnlageSpezErtragOhneAkku.Visible = True
                Else
                    Me.txtAnlageSpezErtragOhneAkku.Visible = False
                End If

                Me.txtSelbstverbrauchOhneAkku.Visible = True
                ' The product is parsed back from the text of two fields that are filled above, so
                ' both must be filled first. For example, a specific yield of 950 and a yield of
                ' 12.5 give 11875.
                Me.txtSelbstverbrauchOhneAkku.Text = CStr(CDbl(Me.txtAnlageSpezErtragMitAkku.Text) * CDbl(Me.txtAnlageErtrag.Text))

                Me.Visible = True
            Else
                ' Without a combination at m_index every result field is zeroed and hidden, and so
                ' is the whole control. grpGehaltenesDachgewichtRechts is hidden only in this
                ' branch.
                Me.pgrAnlageErtrag.Visible = False
                Me.pgrAnlageErtrag.Text = CStr(0)
                Me.txtAnlageErtrag.Visible = False
                Me.txtAnlageErtrag.Text = CStr(0)

                Me.txtAnlageErtragMitAkku.Visible = False
                Me.txtAnlageErtragMitAkku.Text = CStr(0)

                Me.labEigenverbrauch.Text = CStr(CInt(0))
                Me.labEigenverbrauch.Visible = False

                Me.txtAnlageSpezErtragMitAkku.Visible = False
                Me.txtAnlageSpezErtragMitAkku.Text = CStr(CInt(0))

                Me.txtSelbstverbrauchEigenverbrauch.Visible = False
                Me.txtSelbstverbrauchEigenverbrauch.Text = CStr(CInt(0))

                Me.txtAnlageErtragOhneAkku.Visible = False
                Me.txtAnlageErtragOhneAkku.Text = CStr(CInt(0))

                Me.labErtragOhneAriegelung.Visible = False
                Me.labErtragOhneAriegelung.Text = CStr(CInt(0))

                Me.grpEigenverbrach.Visible = False
                Me.grpGehaltenesDachgewichtRechts.Visible = False

                Me.txtAnlageSpezErtragOhneAkku.Visible = False
                Me.txtAnlageSpezErtragOhneAkku.Text = CStr(CInt(0))

                Me.txtSelbstverbrauchOhneAkku.Visible = False
                Me.txtSelbstverbrauchOhneAkku.Text = CStr(CInt(0))

                'restliche felder unsichtbar machen
                Me.Visible = False

            End If
            ' The first resume passes False, so no layout pass runs before the panel sizes below
            ' are set.
            Me.grpAuslegungErgebnis.ResumeLayout(False)
            Me.ResumeLayout(False)
            layoutAngehalten = False

            ' The panel height becomes the bottom of the last item plus one gap. With no items it
            ' is just the start offset.
            Me.pnlVerschaltungen.Height = m_startY
            Me.pnlVerschaltungen.Width = m_item_sizeX

            Me.pnlDachElemente.AutoScrollPosition = New Point(0, 0)
            Me.pnlDachElemente.AutoScrollMinSize = New Size(0, 0)

            Me.pnlDachElemente.AutoScroll = True
            ' The roof element panel is scrolled back to the top, and its height is set to 170
            ' pixels less than the result group's height.
            Me.pnlDachElemente.Size = New Size(pnlDachElemente.Size.Width, Me.grpAuslegungErgebnis.Size.Height - 170)

            Me.grpAuslegungErgebnis.ResumeLayout()
            Me.ResumeLayout()

            'At last refresh the Warunung, if Module width und Leistung dont Fit to the Dach
            Me.grpAuslegungErgebnis.Refresh()

            ' The panel was cleared above and holds only items added for a present combination. So
            ' Item(m_index) is read here only when the list exists.
            For Each ctrl As Control In Me.pnlVerschaltungen.Controls
                If TypeOf ctrl Is GUI.Auslegung.UserAuslegungItem Then
                    TryCast(ctrl, GUI.Auslegung.UserAuslegungItem).DrawWarningLabels(Me.m_KombinationMitAkkuList.Item(Me.m_index))
                End If
            Next

        Catch ex As Exception
            System.Diagnostics.Trace.TraceError(ex.ToString())
            ' layoutAngehalten is False once the layout has been resumed, which keeps the Catch
            ' from resuming a second time.
            If layoutAngehalten Then
                Me.grpAuslegungErgebnis.ResumeLayout()
                Me.ResumeLayout()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Chooses one of twelve drawings from three checks: whether the first module distributor
    ''' exists, whether the second one also exists, and whether a disconnect switch exists. Each
    ''' drawing has a Y-connector variant used when IsAccuVerschaltung is true. For example, a first
    ''' distributor and a switch, with no second distributor and a storage wiring, draw
    ''' zeichneWrMitGeneratorUndDCFUndErstenMVUndYStecker. p_verschaltung must not be Nothing,
    ''' because its getters are called directly.
    ''' </summary>
    Protected Sub doPaintVerschaltung(ByVal p_verschaltung As Galnelio.Auslegung.Verschaltung, ByVal p_obj As GUI.Auslegung.UserAuslegungItem)
        Dim conn As Galnelio.Auslegung.Verschaltung = Nothing

        p_obj.SuspendLayout()
        conn = p_verschaltung

        ' The second distributor is checked only when the first exists. A second one without a
        ' first is drawn as if neither existed.
        If Modulverteilerexist(conn.getFirstModulverteiler) Then
            If Modulverteilerexist(conn.getSecondModulverteiler) Then
                If Freischalterexist(conn.getFirstFreischalter) Then
                    If IsAccuVerschaltung(conn) Then
                        p_obj.zeichneWrMitGeneratorUndDCFUndZweiMVUndYStecker(True)
                    Else
                        p_obj.zeichneWrMitGeneratorUndDCFUndZweiMV(True)
                    End If
                Else
                    If IsAccuVerschaltung(conn) Then
                        p_obj.zeichneWrMitGeneratorUndZweiMVYStecker(True)
                    Else
                        p_obj.zeichneWrMitGeneratorUndZweiMV(True)
                    End If
                End If
            Else
                If Freischalterexist(conn.getFirstFreischalter) Then
                    If IsAccuVerschaltung(conn) Then
                        p_obj.zeichneWrMitGeneratorUndDCFUndErstenMVUndYStecker(True)
                    Else
                        p_obj.zeichneWrMitGeneratorUndDCFUndErstenMV(True)
                    End If
                Else
                    If IsAccuVerschaltung(conn) Then
                        p_obj.zeichneWrMitGeneratorUndErstenMVUndYStecker(True)
                    Else
                        p_obj.zeichneWrMitGeneratorUndErstenMV(True)
                    End If
                End If
            End If
        Else
            If Freischalterexist(conn.getFirstFreischalter) Then
                If IsAccuVerschaltung(conn) Then
                    p_obj.zeichneWrMitGeneratorUndDCFUndYStecker(True)
                Else
                    p_obj.zeichneWrMitGeneratorUndDCF(True)
                End If
            Else
                If IsAccuVerschaltung(conn) Then
                    p_obj.zeichneWrMitGeneratorUndYStecker(True)
                Else
                    p_obj.zeichneWrMitGenerator(True)
                End If
            End If
        End If

        conn = Nothing
        p_obj.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Returns True only when the distributor exists, has a PV component and has a count above
    ''' zero. In every other case it returns False, including a Nothing argument.
    ''' </summary>
    Private Function Modulverteilerexist(ByVal p_obj As Galnelio.Auslegung.Stufe.Modulverteiler) As Boolean
        Dim b As Boolean = False
        If Not p_obj Is Nothing Then
            If Not p_obj.PvKomponente Is Nothing Then
                If Not p_obj.getCount <= 0 Then
                    Return True
                End If
            End If
        End If

        Return b
    End Function

    ''' <summary>
    ''' Applies the same three conditions as Modulverteilerexist, but to a disconnect switch: it
    ''' must exist, have a PV component and have a count above zero.
    ''' </summary>
    Private Function Freischalterexist(ByVal p_obj As Galnelio.Auslegung.Stufe.Freischalter) As Boolean
        Dim b As Boolean = False
        If Not p_obj Is Nothing Then
            If Not p_obj.PvKomponente Is Nothing Then
                If Not p_obj.getCount <= 0 Then
                    Return True
                End If
            End If
        End If
        Return b
    End Function

End Class
End Namespace
