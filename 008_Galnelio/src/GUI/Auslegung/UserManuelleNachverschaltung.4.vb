' Event handlers for a partial user control that lets the user edit PV wiring by hand, with a list
' of wirings (Verschaltung), a list of MPP trackers for the selected wiring, inverter manufacturer
' and type combo boxes, and numeric string-count inputs. Selecting a wiring stores its position in
' m_AktuelleGewählterVerschaltungsIndex and refills the tracker list. Selecting a tracker passes
' the wiring and m_AktuelleGewählterMPPIndex to updateAufSelectedVerschaltung. Changing the
' inverter type rebuilds the selected wiring's terminal list against a clone of
' m_AngepassteKombination and swaps it in. Most edits end with gruppieren(True), which regroups
' the display.
Imports Galnelio
Imports Velterex.Helper
Namespace GUI.Auslegung
Partial Public Class UserManuelleNachverschaltung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

#Region " Private Member "

#End Region

#Region " Control Events "

    ''' <summary>
    ''' Acts only when the sender is a ListView with exactly one selected item tagged with a
    ''' Verschaltung. It then stores that row's position, updates the terminal choice for the wiring
    ''' and refills the tracker list for it.
    ''' </summary>
    Private Sub lvVerschaltung_SelectedIndexChanged(ByVal p_Sender As System.Object, ByVal p_E As System.EventArgs)
        Dim lvVerschaltung As ListView
        Dim vrsch As Galnelio.Auslegung.Verschaltung

        If Not (TypeOf (p_Sender) Is ListView) Then
            Exit Sub
        End If

        lvVerschaltung = CType(p_Sender, ListView)
        ' Multi-selection and an empty selection both leave the current state untouched.
        If lvVerschaltung.SelectedItems Is Nothing OrElse lvVerschaltung.SelectedItems.Count <> 1 Then
            Exit Sub
        End If
        If TypeOf lvVerschaltung.SelectedItems(0).Tag Is Galnelio.Auslegung.Verschaltung Then
            m_AktuelleGewählterVerschaltungsIndex = lvVerschaltung.SelectedItems(0).Index
            vrsch = CType(lvVerschaltung.SelectedItems(0).Tag, Galnelio.Auslegung.Verschaltung)
            updateAnschlussklemmenAuswahl(vrsch)
            fillMppTrackerListView(m_AktuelleGewählterVerschaltungsIndex)
        End If

    End Sub

    ''' <summary>
    ''' Tracker rows are also tagged with a Verschaltung, and the row position is the tracker index.
    ''' The stored m_AktuelleGewählterMPPIndex and the three mOn flags are handed on unchanged to
    ''' updateAufSelectedVerschaltung.
    ''' </summary>
    Private Sub lvMppTracker_SelectedIndexChanged(ByVal p_Sender As System.Object, ByVal p_E As System.EventArgs)
        Dim lvMpp As ListView
        Dim vrsch As Galnelio.Auslegung.Verschaltung
        If Not (TypeOf (p_Sender) Is ListView) Then
            Exit Sub
        End If

        lvMpp = CType(p_Sender, ListView)
        If lvMpp.SelectedItems Is Nothing OrElse lvMpp.SelectedItems.Count <> 1 Then
            Exit Sub
        End If
        If TypeOf lvMpp.SelectedItems(0).Tag Is Galnelio.Auslegung.Verschaltung Then
            m_AktuelleGewählterMPPIndex = lvMpp.SelectedItems(0).Index
            vrsch = CType(lvMpp.SelectedItems(0).Tag, Galnelio.Auslegung.Verschaltung)
            updateAufSelectedVerschaltung((vrsch), m_AktuelleGewählterMPPIndex, mOnIndexChange, mOnWrHerstellertChange, mOnWrTypChange)
        End If

    End Sub

    Private Sub comboWrHerstellerSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The sender is late bound, so it must expose Name and SelectedIndex at run time. False is
        ' passed as the third argument before the view is regrouped.
        Me.onWechselrichterHerstellerChanged(sender.Name, sender.SelectedIndex, False)

        gruppieren(True)
    End Sub

    Private Sub comboWrTypSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            ' The wiring to change is always the selected row of lvVerschaltung, not the index
            ' taken from the combo box name, so a selection is required.
            If Me.lvVerschaltung.Items.Count = 0 Or Me.lvVerschaltung.SelectedItems.Count = 0 Then
                Exit Sub
            End If

            Dim nameIndex As Integer = 0
            Dim index As Integer
            Dim tempKombi As Galnelio.Auslegung.Kombination.Data
            Dim v As Galnelio.Auslegung.Verschaltung

            ' nameIndex, taken from the sending control's name, is used only for the bounds check
            ' that follows.
            If setIndexVonName(DirectCast(sender.Name, String), nameIndex) Then
                ' An index equal to the number of wirings lies past the last row, so nothing is
                ' changed.
                If Me.lvVerschaltung.Items.Count = nameIndex Then
                    Exit Sub
                End If

                ' The new inverter is set on the clone, while m_AngepassteKombination is still
                ' read below for the old tracker count and for the per-tracker module data.
                tempKombi = CType(Me.m_AngepassteKombination.Clone(), Galnelio.Auslegung.Kombination.Data)
                index = Me.lvVerschaltung.SelectedItems(0).Index

                If index <> -1 Then
                    tempKombi.getVerschaltungen(False)(index).setWechselrichter(CType(sender.SelectedItem, Galnelio.[Interface].Elektrik.IWechselrichter))
                End If

                'eine Kopie der Verschaltung erzeugen
                v = New Galnelio.Auslegung.Verschaltung
                'Name setzen...
                v.setName(tempKombi.getVerschaltungen(False)(index).getName())
                ' The new wiring gets the old name, the newly chosen inverter, a fresh Guid as id
                ' and an empty terminal list. One terminal per tracker of the new inverter is
                ' added below.
                v.setWechselrichter(tempKombi.getVerschaltungen(False)(index).getWechselrichter())
                v.setId(Guid.NewGuid().ToString())
                v.setAnschlussklemmen(New Galnelio.Auslegung.Anschlussklemme.DataList)

                ' There are three cases, comparing the new inverter's tracker count with the old
                ' one: equal, more or fewer. In each case the per-tracker data is taken from the
                ' old wiring.
                If tempKombi.getVerschaltungen(False)(index).getWechselrichter().AnzahlMppTracker = Me.m_AngepassteKombination.getVerschaltungen(False)(index).getWechselrichter().AnzahlMppTracker Then
                    Dim anzahlStraenge As Integer
                    For mpp As Integer = 0 To tempKombi.getVerschaltungen(False)(index).getWechselrichter().AnzahlMppTracker - 1
                        anzahlStraenge = Me.m_AngepassteKombination.getVerschaltungen(False)(index).getAnzahlStraenge(mpp)
                        ' The string count is made even for every tracker when the variant is
                        ' GeradeStrangAnzahl, or for tracker 0 only when it is
                        ' GeradeStrangAnzahlErsterMpp. An odd count of 1 rounds up to 2, and a
                        ' larger odd count rounds down: 3 becomes 2, 5 becomes 4.
                        If CType(tempKombi.getVerschaltungen(False)(index).getWechselrichter(), PVscout.Artikel.Wechselrichter).AuslegungsVariante = Galnelio.Auslegung.[Enum].AuslegungsVariante.GeradeStrangAnzahl OrElse _
                           (mpp = 0 AndAlso CType(tempKombi.getVerschaltungen(False)(index).getWechselrichter(), PVscout.Artikel.Wechselrichter).AuslegungsVariante = Galnelio.Auslegung.[Enum].AuslegungsVariante.GeradeStrangAnzahlErsterMpp) Then
                            If anzahlStraenge Mod 2 <> 0 Then
                                If anzahlStraenge <= 2 Then
                                    anzahlStraenge += 1
                                Else
                                    anzahlStraenge -= 1
                                End If
                            End If
                        End If
                        ' Passes the new inverter's Bezeichnung, the tracker index (twice), the
                        ' old modules per string, the adjusted string count, and the old module
                        ' field, module type and string length at getKlemmenIndex(mpp).
                        v.getAnschlussklemmen().addAnschlussklemme(tempKombi.getVerschaltungen(False)(index).getWechselrichter().Bezeichnung, mpp, _
                            Me.m_AngepassteKombination.getVerschaltungen(False)(index).getModuleProStrang(mpp), anzahlStraenge, mpp, Me.getKlemmenIndex(mpp), _
                            Me.m_AngepassteKombination.getVerschaltungen(False)(index).getModulfeld(Me.getKlemmenIndex(mpp)), _
                            Me.m_AngepassteKombination.getVerschaltungen(False)(index).getModulTyp(Me.getKlemmenIndex(mpp)), _
                            Me.m_AngepassteKombination.getVerschaltungen(False)(index).getStrangLaenge(Me.getKlemmenIndex(mpp)))
                    Next

                ElseIf tempKombi.getVerschaltungen(False)(index).getWechselrichter().AnzahlMppTracker > Me.m_AngepassteKombination.getVerschaltungen(False)(index).getWechselrichter().AnzahlMppTracker Then
                    ' The old tracker count decides which trackers can copy their own data.
                    Dim anzahlMppAlt As Integer = Me.m_AngepassteKombination.getVerschaltungen(False)(index).getWechselrichter().AnzahlMppTracker
                    Dim anzahlStraenge As Integer
                    Dim anzahlStraengeLetzterMpp As Integer
                    For mpp As Integer = 0 To tempKombi.getVerschaltungen(False)(index).getWechselrichter().AnzahlMppTracker - 1
                        ' Trackers that existed before keep their own data, with the same
                        ' even-count rule applied.
                        If anzahlMppAlt - 1 >= mpp Then
                            anzahlStraenge = Me.m_AngepassteKombination.getVerschaltungen(False)(index).getAnzahlStraenge(mpp)
                            If CType(tempKombi.getVerschaltungen(False)(index).getWechselrichter(), PVscout.Artikel.Wechselrichter).AuslegungsVariante = Galnelio.Auslegung.[Enum].AuslegungsVariante.GeradeStrangAnzahl OrElse _
                               (mpp = 0 AndAlso CType(tempKombi.getVerschaltungen(False)(index).getWechselrichter(), PVscout.Artikel.Wechselrichter).AuslegungsVariante = Galnelio.Auslegung.[Enum].AuslegungsVariante.GeradeStrangAnzahlErsterMpp) Then
                                If anzahlStraenge Mod 2 <> 0 Then
                                    If anzahlStraenge <= 2 Then
                                        anzahlStraenge += 1
                                    Else
                                        anzahlStraenge -= 1
                                    End If
                                End If
                            End If
                            v.getAnschlussklemmen().addAnschlussklemme(tempKombi.getVerschaltungen(False)(index).getWechselrichter().Bezeichnung, mpp, _
                                Me.m_AngepassteKombination.getVerschaltungen(False)(index).getModuleProStrang(mpp), anzahlStraenge, mpp, Me.getKlemmenIndex(mpp), _
                                Me.m_AngepassteKombination.getVerschaltungen(False)(index).getModulfeld(Me.getKlemmenIndex(mpp)), _
                                Me.m_AngepassteKombination.getVerschaltungen(False)(index).getModulTyp(Me.getKlemmenIndex(mpp)), _
                                Me.m_AngepassteKombination.getVerschaltungen(False)(index).getStrangLaenge(Me.getKlemmenIndex(mpp)))
                        Else
                            ' A tracker the old inverter lacked copies the data of the old last
                            ' tracker. For example, going from 2 to 3 trackers, tracker 2 receives
                            ' tracker 1's string count, modules per string and terminal data.
                            anzahlStraengeLetzterMpp = Me.m_AngepassteKombination.getVerschaltungen(False)(index).getAnzahlStraenge(anzahlMppAlt - 1)
                            If CType(tempKombi.getVerschaltungen(False)(index).getWechselrichter(), PVscout.Artikel.Wechselrichter).AuslegungsVariante = Galnelio.Auslegung.[Enum].AuslegungsVariante.GeradeStrangAnzahl OrElse _
                               (mpp = 0 AndAlso CType(tempKombi.getVerschaltungen(False)(index).getWechselrichter(), PVscout.Artikel.Wechselrichter).AuslegungsVariante = Galnelio.Auslegung.[Enum].AuslegungsVariante.GeradeStrangAnzahlErsterMpp) Then
                                If anzahlStraengeLetzterMpp Mod 2 <> 0 Then
                                    If anzahlStraengeLetzterMpp <= 2 Then
                                        anzahlStraengeLetzterMpp += 1
                                    Else
                                        anzahlStraengeLetzterMpp -= 1
                                    End If
                                End If
                            End If
                            ' The tracker index stays mpp, but every data argument comes from the
                            ' old last tracker (anzahlMppAlt - 1).
                            v.getAnschlussklemmen().addAnschlussklemme(tempKombi.getVerschaltungen(False)(index).getWechselrichter().Bezeichnung, mpp, _
                                Me.m_AngepassteKombination.getVerschaltungen(False)(index).getModuleProStrang(anzahlMppAlt - 1), anzahlStraengeLetzterMpp, mpp, Me.getKlemmenIndex(anzahlMppAlt - 1), _
                                Me.m_AngepassteKombination.getVerschaltungen(False)(index).getModulfeld(Me.getKlemmenIndex(anzahlMppAlt - 1)), _
                                Me.m_AngepassteKombination.getVerschaltungen(False)(index).getModulTyp(Me.getKlemmenIndex(anzahlMppAlt - 1)), _
                                Me.m_AngepassteKombination.getVerschaltungen(False)(index).getStrangLaenge(Me.getKlemmenIndex(anzahlMppAlt - 1)))
                        End If
                    Next

                ElseIf tempKombi.getVerschaltungen(False)(index).getWechselrichter().AnzahlMppTracker < Me.m_AngepassteKombination.getVerschaltungen(False)(index).getWechselrichter().AnzahlMppTracker Then
                    Dim anzahlStraenge As Integer
                    ' Only the first trackers up to the new count are carried over, and the data
                    ' of the surplus old trackers is dropped.
                    For mpp As Integer = 0 To tempKombi.getVerschaltungen(False)(index).getWechselrichter().AnzahlMppTracker - 1
                        anzahlStraenge = Me.m_AngepassteKombination.getVerschaltungen(False)(index).getAnzahlStraenge(mpp)
                        If CType(tempKombi.getVerschaltungen(False)(index).getWechselrichter(), PVscout.Artikel.Wechselrichter).AuslegungsVariante = Galnelio.Auslegung.[Enum].AuslegungsVariante.GeradeStrangAnzahl OrElse _
                           (mpp = 0 AndAlso CType(tempKombi.getVerschaltungen(False)(index).getWechselrichter(), PVscout.Artikel.Wechselrichter).AuslegungsVariante = Galnelio.Auslegung.[Enum].AuslegungsVariante.GeradeStrangAnzahlErsterMpp) Then
                            If anzahlStraenge Mod 2 <> 0 Then
                                If anzahlStraenge <= 2 Then
                                    anzahlStraenge += 1
                                Else
                                    anzahlStraenge -= 1
                                End If
                            End If
                        End If
                        v.getAnschlussklemmen().addAnschlussklemme(tempKombi.getVerschaltungen(False)(index).getWechselrichter().Bezeichnung, mpp, _
                            Me.m_AngepassteKombination.getVerschaltungen(False)(index).getModuleProStrang(mpp), anzahlStraenge, mpp, Me.getKlemmenIndex(mpp), _
                            Me.m_AngepassteKombination.getVerschaltungen(False)(index).getModulfeld(Me.getKlemmenIndex(mpp)), _
                            Me.m_AngepassteKombination.getVerschaltungen(False)(index).getModulTyp(Me.getKlemmenIndex(mpp)), _
                            Me.m_AngepassteKombination.getVerschaltungen(False)(index).getStrangLaenge(Me.getKlemmenIndex(mpp)))
                    Next
                End If

                ' Swaps the rebuilt wiring into the cloned combination at the selected position.
                ersetzeVerschaltung(index, tempKombi, v)
            End If

            ' Regrouping also runs when the sender's name yields no index.
            gruppieren(True)

        Catch ex As Exception
            ' Any failure is shown to the user with message and stack trace and is not passed on.
            UserMessages.showError(ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    Private Sub numStrangAnMppValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The selection handler is detached so that selection changes made by resetAuswahl do not
        ' run lvVerschaltung_SelectedIndexChanged. It is reattached right after.
        RemoveHandler Me.lvVerschaltung.SelectedIndexChanged, AddressOf lvVerschaltung_SelectedIndexChanged

        Dim changedIndex As Integer = 0
        If setIndexVonName(DirectCast(sender.Name, String), changedIndex) Then
            Me.resetAuswahl()
        End If

        AddHandler Me.lvVerschaltung.SelectedIndexChanged, AddressOf lvVerschaltung_SelectedIndexChanged

        ' A value of 0 removes the tracker at changedIndex before the terminals are updated.
        If sender.Value = 0 Then
            Me.removeMppTracker(changedIndex)
        End If

        Me.updateAnschlussklemmen()

        ' gruppieren(True) rebuilds the panel, so the vertical scroll position is saved and
        ' restored to keep the user's view in place.
        m_SaveScrollposition = Me.pnlVerschaltung.VerticalScroll.Value
        gruppieren(True)
        Me.pnlVerschaltung.VerticalScroll.Value = m_SaveScrollposition

        ' Refills the tracker list for the stored wiring, which may now have one tracker fewer.
        fillMppTrackerListView(Me.m_AktuelleGewählterVerschaltungsIndex)

        ' If the tracker at changedIndex was removed, the last remaining tracker in the
        ' refilled list is used instead.
        If changedIndex >= Me.lvMppTracker.Items.Count Then
            ' For example, if tracker 2 of 3 was removed, the list now holds 2 items and
            ' changedIndex becomes 1.
            changedIndex = Me.lvMppTracker.Items.Count - 1
        End If
        ' An empty tracker list gives -1 here, and then no tracker is reselected.
        If changedIndex >= 0 Then
            Me.updateAufSelectedVerschaltung(CType(Me.lvMppTracker.Items(changedIndex).Tag, Galnelio.Auslegung.Verschaltung), changedIndex, mOnIndexChange, mOnWrHerstellertChange, mOnWrTypChange)
        End If
    End Sub

#End Region ' Events

End Class
End Namespace
