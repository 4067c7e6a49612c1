' Works out and displays the module-count differences between the adjusted combination
' (m_AngepassteKombination) and the selected one (m_GewaehlteKombination), either in total or per
' roof. It also builds a replacement wiring from the rows of ListView_Strings and hands it to
' ActivateNachverschaltungen. The remaining helpers compare the inverter combo boxes in
' ListView_Verschaltung against the selected combination and colour the value labels by limits.
' They also enable the apply and delete buttons and fill the header text. Every method reads the
' shared combinations, the list views and m_AktuelleGewählterVerschaltungsIndex rather than
' passing that state along.
Namespace GUI.Auslegung

    Partial Public Class UserManuelleNachverschaltung
        Inherits Galnelio.UserControl

#Region "Globale Variable"

#End Region

        ''' <summary>
        ''' Returns adjusted-minus-baseline module counts, one value per roof in list order, joined
        ''' by Trennzeichen. An empty string means either no roofs were given or every difference is
        ''' zero, and setDiffModule relies on that to hide its label.
        ''' </summary>
        Public Function getModulAnzahlDifferenzVerteilung(ByVal p_Dachinfo As List(Of Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo), Optional ByVal Trennzeichen As String = "/") As String
            Dim vReturn As String = String.Empty
            Dim vDiffVorhanden As Boolean = False
            If (p_Dachinfo Is Nothing OrElse p_Dachinfo.Count = 0) Then Return String.Empty

            Dim AnzahlModule As Integer = 0
            For i As Integer = 0 To p_Dachinfo.Count - 1
                AnzahlModule += p_Dachinfo(i).AnzahlModule
            Next
            ' Chooses the baseline. If the selected combination's total equals the sum of the
            ' roofs' AnzahlModule, each roof's baseline is the selected combination's count for
            ' that DachID. Otherwise the roof's own AnzahlModule is used. Example: roofs with 10
            ' and 14 modules (sum 24) and a selected total of 24, with adjusted per-roof counts 10
            ' and 12, give "0/-2".
            If m_GewaehlteKombination.getAnzahlPVModule(False) = AnzahlModule Then
                ' With a single roof, the whole-combination totals are compared and DachID is not
                ' used.
                If p_Dachinfo.Count = 1 Then
                    'es gibt nur 1 Dach
                    Dim Differenz As Integer = m_AngepassteKombination.getAnzahlPVModule(False) - m_GewaehlteKombination.getAnzahlPVModule(False)
                    If Differenz <> 0 Then vDiffVorhanden = True
                    vReturn = CStr(Differenz)
                Else
                    'es gibt mehr als 1 Dach
                    For x As Integer = 0 To p_Dachinfo.Count - 1
                        ' Only entries before the last one get a trailing separator, so three
                        ' roofs give "a/b/c" with no separator at the end.
                        If x < p_Dachinfo.Count - 1 Then
                            Dim tempDiff As Integer = m_AngepassteKombination.getAnzahlPVModuleAnInternerVerschaltung(p_Dachinfo(x).DachID) - m_GewaehlteKombination.getAnzahlPVModuleAnInternerVerschaltung(p_Dachinfo(x).DachID)
                            If tempDiff <> 0 Then vDiffVorhanden = True
                            vReturn &= CStr(tempDiff) & Trennzeichen
                        Else
                            Dim tempDiff As Integer = m_AngepassteKombination.getAnzahlPVModuleAnInternerVerschaltung(p_Dachinfo(x).DachID) - m_GewaehlteKombination.getAnzahlPVModuleAnInternerVerschaltung(p_Dachinfo(x).DachID)
                            If tempDiff <> 0 Then vDiffVorhanden = True
                            vReturn &= CStr(tempDiff)
                        End If
                    Next
                End If
            Else
                ' Same shape as the branch above, but here the baseline is always the roof's own
                ' AnzahlModule.
                If p_Dachinfo.Count = 1 Then
                    'es gibt nur 1 Dach
                    Dim Differenz As Integer = m_AngepassteKombination.getAnzahlPVModule(False) - p_Dachinfo(0).AnzahlModule
                    If Differenz <> 0 Then vDiffVorhanden = True
                    vReturn = CStr(Differenz)
                Else
                    'es gibt mehr als 1 Dach
                    For x As Integer = 0 To p_Dachinfo.Count - 1
                        If x < p_Dachinfo.Count - 1 Then
                            Dim tempDiff As Integer = m_AngepassteKombination.getAnzahlPVModuleAnInternerVerschaltung(p_Dachinfo(x).DachID) - p_Dachinfo(x).AnzahlModule
                            If tempDiff <> 0 Then vDiffVorhanden = True
                            vReturn &= CStr(tempDiff) & Trennzeichen
                        Else
                            Dim tempDiff As Integer = m_AngepassteKombination.getAnzahlPVModuleAnInternerVerschaltung(p_Dachinfo(x).DachID) - p_Dachinfo(x).AnzahlModule
                            If tempDiff <> 0 Then vDiffVorhanden = True
                            vReturn &= CStr(tempDiff)
                        End If
                    Next
                End If
            End If

            ' vDiffVorhanden is set once any single difference is non-zero. A string such as "0/0"
            ' is therefore dropped in favour of an empty result.
            If Not vDiffVorhanden Then Return String.Empty

            Return vReturn
        End Function

        ''' <summary>
        ''' Returns False only when the row index can be read from the name and either combo box for
        ''' that row is missing or shows a different value than the selected combination. A name
        ''' without a trailing number yields True. The row index must exist in the selected
        ''' combination's wiring list.
        ''' </summary>
        Private Function checkWrUndTyp(ByVal p_Name As String) As Boolean

            Dim index As Integer = 0

            If setIndexVonName(p_Name, index) Then
                Dim vNameAnschlusstyp As Object = "cbxAnschlusstyp" & index
                Dim vNameWechselrichterTyp As Object = "cbxWechselrichterTyp" & index

                'get type
                Dim vWrType As String = CStr(m_GewaehlteKombination.getVerschaltungen(False)(index).Wechselrichter.Wechselrichtertype)

                'get At type
                Dim vWrATType As String = m_GewaehlteKombination.getVerschaltungen(False)(index).Wechselrichter.Anschlusstyp.ToString()

                ' The embedded controls are found by name, built from the combo prefix plus the
                ' row index, for example "cbxAnschlusstyp3" for row 3.
                Dim vLVAnschluß As Galnelio.Controls.ListView.EmbeddedControl = ListView_Verschaltung.getEmbeddedControl(CStr(vNameAnschlusstyp))
                If vLVAnschluß.Control Is Nothing Then
                    Return False
                End If

                Dim vLVControl As Galnelio.Controls.ListView.EmbeddedControl = ListView_Verschaltung.getEmbeddedControl(CStr(vNameWechselrichterTyp))
                If vLVControl.Control Is Nothing Then
                    Return False
                End If

                Dim vLVWRType As Galnelio.Controls.ListView.EmbeddedControl = ListView_Verschaltung.getEmbeddedControl(CStr(vNameWechselrichterTyp))
                ' The inverter type and the connection type are both compared as displayed text
                ' against the string form of the values in the selected combination.
                If vLVWRType.Control.Text <> vWrType Or ListView_Verschaltung.getEmbeddedControl(CStr(vNameAnschlusstyp)).Control.Text <> vWrATType Then
                    Return False
                End If
            End If

            Return True
        End Function

        ''' <summary>
        ''' Reads all trailing digits. For example,
        ''' "cbxAnschlusstyp3" gives 3 and "cbx12" gives 12. An empty name makes Substring throw.
        ''' </summary>
        Private Function setIndexVonName(ByVal p_Name As String, ByRef index As Integer) As Boolean
            ' Scanning starts at the last character and always includes it, so a name ending in a
            ' non-digit gives a one-character string that fails to parse.
            Dim vStart As Integer = p_Name.Length - 1
            Do While vStart > 0 AndAlso Char.IsDigit(p_Name(vStart - 1))
                vStart -= 1
            Loop
            ' When parsing fails, TryParse sets index to 0 and the method returns False.
            Return Integer.TryParse(p_Name.Substring(vStart), index)
        End Function

        ''' <summary>
        ''' Rebuilds the currently selected wiring from the rows of ListView_Strings and passes it,
        ''' together with a clone of the adjusted combination, to ActivateNachverschaltungen.
        ''' </summary>
        Private Sub setModulAnzahl()

            ' The name, inverter and inverter count are read from the result of Clone, not from
            ' m_AngepassteKombination itself.
            Dim vKombi As Galnelio.Auslegung.Kombination.Data = CType(m_AngepassteKombination.Clone, Galnelio.Auslegung.Kombination.Data)
            Dim vVerschältung As New Galnelio.Auslegung.Verschaltung

            vVerschältung.Bezeichnung = vKombi.getVerschaltungen(False)(m_AktuelleGewählterVerschaltungsIndex).Bezeichnung
            vVerschältung.Wechselrichter = vKombi.getVerschaltungen(False)(m_AktuelleGewählterVerschaltungsIndex).Wechselrichter
            vVerschältung.Wechselrichteranzahl = vKombi.getVerschaltungen(False)(m_AktuelleGewählterVerschaltungsIndex).Wechselrichteranzahl
            ' The string list starts empty, so the new wiring holds exactly one entry per row of
            ' ListView_Strings.
            vVerschältung.StringListe = New Galnelio.Auslegung.Anschlussklemme.DataList

            Dim index As Integer
            ' Each row index is passed twice to Add, and it also selects the module count, string
            ' count and module field for that row.
            For index = 0 To ListView_Strings.Items.Count - 1
                vVerschältung.StringListe.Add(
                vKombi.getVerschaltungen(False)(m_AktuelleGewählterVerschaltungsIndex).Wechselrichter.ID, index,
                getAnzahlModule(index),
                getAnzahlStrings(index),
                index,
                getModulfeld(index),
                getModulfeld(index).Ausrichtung,
                getModulfeld(index).Neigung,
                CType(getModulfeld(index).PVModul, Galnelio.[Interface].Elektrik.IPVModul))
            Next

            ActivateNachverschaltungen(m_AktuelleGewählterVerschaltungsIndex,
                                       vKombi,
                                       vVerschältung)

        End Sub

        ''' <summary>
        ''' An empty difference hides the label. Any other value is inserted into the localized
        ''' "Ccm.Text.DifferenzModule" text and shown.
        ''' </summary>
        Private Sub setDiffModule(ByRef p_Differenz As String)
            Select Case True
                Case p_Differenz = String.Empty
                    Me.LabelDifferenzModultext2.Visible = False
                Case Else
                    Me.LabelDifferenzModultext2.Text = StrReplace(CT("Ccm.Text.DifferenzModule"), p_Differenz)
                    Me.LabelDifferenzModultext2.Visible = True
            End Select
            ' The colour is set to red in both cases, so the label is always red whenever it is
            ' visible.
            Me.LabelDifferenzModultext2.ForeColor = Color.Red
        End Sub

        ''' <summary>
        ''' Later assignments override earlier ones, which makes red win over orange and orange win
        ''' over green. For example, inside the limit but outside the warning band gives orange, and
        ''' outside the limit gives red even in high contrast.
        ''' </summary>
        Private Sub setForeColorLblDescValUnitLang(ByVal p_labelDescriptionValueUnitLanguage As Galnelio.Controls.LabelDescriptionValueUnitLanguage, ByVal p_innerhalbDerGrenze As Boolean, ByVal p_innerhalbDerGrenze_KeineWarnung As Boolean)
            ' In high contrast, a value inside the limit uses the system window text colour
            ' instead of green.
            If SystemInformation.HighContrast Then
                If p_innerhalbDerGrenze Then p_labelDescriptionValueUnitLanguage.LabelValue.ForeColor = SystemColors.WindowText
            ElseIf p_innerhalbDerGrenze Then
                p_labelDescriptionValueUnitLanguage.LabelValue.ForeColor = Color.Green
            End If

            If Not p_innerhalbDerGrenze_KeineWarnung Then
                p_labelDescriptionValueUnitLanguage.LabelValue.ForeColor = Color.Orange
            End If

            If Not p_innerhalbDerGrenze Then
                p_labelDescriptionValueUnitLanguage.LabelValue.ForeColor = Color.Red
            End If
        End Sub

        ''' <summary>
        ''' Resets the selection and the strings display when the index exceeds the list counts or
        ''' no wirings exist, then writes the numbered info text of that wiring into the header box.
        ''' </summary>
        Private Sub ZeigeSelectedVerschaltung(p_mAktuelleGewählterVerschaltungsIndex As Integer)
            If (
              ListView_Verschaltung.Items.Count < p_mAktuelleGewählterVerschaltungsIndex Or
              ListView_Verschaltung.Items.Count = 0 Or
              m_AngepassteKombination.getVerschaltungen(False) Is Nothing Or
              m_AngepassteKombination.getVerschaltungen(False).Count < p_mAktuelleGewählterVerschaltungsIndex
               ) Then
                ' This cleared text is overwritten right after the If block, because the header
                ' assignment runs in every case. It ends up empty only when
                ' GetVerschaltungsInfoTextByIndexOrLVItem returns an empty string.
                TextboxSelectedVerschaltung.Text = String.Empty
                ResetAuswahl()
                ZeigeAusgewählteStrings(Nothing, 0, SystemColors.Window, SystemColors.WindowText, SystemColors.Control)
            End If

            ' Anzeige in Headerleiste
            TextboxSelectedVerschaltung.Text = CStr(GetVerschaltungsInfoTextByIndexOrLVItem(p_mAktuelleGewählterVerschaltungsIndex, Nothing, True))
        End Sub

        ''' <summary>
        ''' AndAlso stops at the first False, so the apply button is enabled only when there are
        ''' unsaved changes, all modules are wired and no errors exist.
        ''' </summary>
        Private Sub ZeigeButtonUebernehmen()
            btnÜbernehmen.Enabled = CBool(UnsavedChanges _
                                          AndAlso
                                          AlleModuleVerschaltet _
                                          AndAlso
                                          KeineFehlerVorhanden)
        End Sub

        ''' <summary>
        ''' Needs at least two entries, so the last remaining wiring cannot be deleted with this
        ''' button.
        ''' </summary>
        Private Sub ZeigeButtonDelete()
            btnDeleteVerschaltung.Enabled = ListView_Verschaltung.Items.Count > 1
        End Sub

        ''' <summary>
        ''' Gibt die Informationen des Verschaltungsobjektes mit dem Index, von links nach rechts MIT / OHEN - (Trennzeichen)
        ''' </summary>
        ''' <param name="p_mAktuelleGewählterVerschaltungsIndex">Die Nr der Anzuzeigenden Verschaltung</param>
        ''' <returns>Gibt einen Formatierten String, der die Verschaltung des Wechselrichters ausgibt (rechnerisches Vorzeichen wird beachtet)</returns>
        Private Function GetVerschaltungsInfoTextByIndexOrLVItem(p_mAktuelleGewählterVerschaltungsIndex As Integer, p_LVItem As ListViewItem, p_MitNr As Boolean)
            ' Any exception, for example a Tag that is not a Verschaltung or a Nothing item, makes
            ' the function return an empty string instead of throwing.
            Try
                Dim Result As Object = String.Empty

                'Nur anzeigen, wenn das Kriterium zutreffend ist
                If Not p_mAktuelleGewählterVerschaltungsIndex = -1 AndAlso p_LVItem Is Nothing Then

                    ' Only the counts are checked here; an index equal to the count reaches Items
                    ' and throws, which the Catch turns into an empty string.
                    If ListView_Verschaltung.Items.Count < p_mAktuelleGewählterVerschaltungsIndex Or
                       ListView_Verschaltung.Items.Count = 0 _
                       Then
                        Return String.Empty
                    End If

                    ' With p_MitNr the text gets the localized "Ccm.Text.Fehler" prefix and a
                    ' 1-based number. Index 2 gives "<prefix>: 3 - <type> - <connection> -
                    ' <text>".
                    If p_MitNr Then Result = CT("Ccm.Text.Fehler") & ": "
                    If p_MitNr Then Result &= (p_mAktuelleGewählterVerschaltungsIndex + 1) & " - "
                    Result &= DirectCast(ListView_Verschaltung.Items(p_mAktuelleGewählterVerschaltungsIndex).Tag, Galnelio.Auslegung.Verschaltung).Wechselrichter.Wechselrichtertype & " - "
                    Result &= DirectCast(ListView_Verschaltung.Items(p_mAktuelleGewählterVerschaltungsIndex).Tag, Galnelio.Auslegung.Verschaltung).Wechselrichter.Anschlusstyp.ToString() & " - "
                    Result &= DirectCast(ListView_Verschaltung.Items(p_mAktuelleGewählterVerschaltungsIndex).Tag, Galnelio.Auslegung.Verschaltung).getLVText
                Else
                    ' This branch reads p_LVItem. If the index is -1 and p_LVItem is Nothing, the
                    ' access to Tag throws and an empty string is returned.
                    If p_MitNr Then Result = CT("Ccm.Text.Fehler") & ": "
                    If p_MitNr Then Result &= (p_mAktuelleGewählterVerschaltungsIndex + 1) & " - "
                    Result &= DirectCast(p_LVItem.Tag, Galnelio.Auslegung.Verschaltung).Wechselrichter.Wechselrichtertype & " - "
                    Result &= DirectCast(p_LVItem.Tag, Galnelio.Auslegung.Verschaltung).Wechselrichter.Anschlusstyp.ToString() & " - "
                    Result &= DirectCast(p_LVItem.Tag, Galnelio.Auslegung.Verschaltung).getLVText
                End If

                Return Result
            Catch ex As Exception
                Return String.Empty
            End Try
        End Function

    End Class
End Namespace
