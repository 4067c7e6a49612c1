' Reacts to a click on one of the per-row phase check boxes (L1, L2, L3) in the connection-plan
' list view and turns it into a consistent phase assignment for one distribution item. The handler
' reads the item number from the box name, finds the list-view subitem in the same row, gets the
' plan through the GetAnschlussPlan event, and applies a rule chosen by the item's phase count.
' The resulting flags are written into the three boxes and their text cells, then sent back
' through BeschaltungPhasen_AbWR_Changed. The plan is then fetched again so that the power,
' distribution, row and feed-in refreshes work on the updated data. A shared lock flag keeps the
' handler from re-entering while it sets the sibling boxes.
#Region "Imports"

Imports Galnelio
Imports Galnelio.ACAnschlussPlan
Imports Galnelio.Berechnung
Imports Galnelio.Controls.ListView
Imports Galnelio.Practices
Imports Galnelio.Typ
Imports Galnelio.Wirtschaftlichkeit

#End Region

Namespace GUI.ACAnschlussplan

    Partial Class UserACAnschlussplan
        Inherits Galnelio.UserControl

#Region "EventHandler"

#End Region


#Region "Methods"

#Region "CheckBox CheckedChanged"

        ''' <summary>
        ''' Aktualisieren der Änderung
        ''' </summary>
        Private Sub ControlNameCbL_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' Setting Checked on the sibling boxes below raises this handler again; while
            ' m_LockCbChange is set, those nested calls return at once, so only the user's click
            ' is processed.
            If m_LockCbChange Then Exit Sub
            m_LockCbChange = True
            Try

            ' Anlage- und Generatornummer bestimmen
            Dim ANANummer As Integer = -1
            Dim itm As System.Windows.Forms.ListViewItem.ListViewSubItem = Nothing
            ' The sender must be a Galnelio.Controls.CheckBox, otherwise each CType here throws
            ' InvalidCastException; its embedded wrapper supplies the text cell used to locate the
            ' row.
            Dim cbSender As EmbeddedControl = Me.ListViewAnschlussplan.FindControlName(CType(sender, Galnelio.Controls.CheckBox).Name)
            Dim typ As Integer = 0
            Dim output As String = String.Empty

            ' Phase L1
            If CType(sender, Galnelio.Controls.CheckBox).Name.IndexOf(NameCbField_AAnschlussL1) <> -1 Then
                ' The box name is the L1 prefix followed by the item number, so stripping the
                ' prefix leaves only the number, e.g. the prefix plus 7 gives 7; a remainder that
                ' is not numeric makes CInt throw.
                ANANummer = CInt(CType(sender, Galnelio.Controls.CheckBox).Name.Replace(NameCbField_AAnschlussL1, ""))

                ' subitem für anschluss-ausgabe bestimmen
                For i As Integer = 0 To Me.ListViewAnschlussplan.Items.Count - 1
                    ' The row is matched by vertical position: the item whose bounds share the top
                    ' edge of the box's text cell is taken, and column 2 holds L1 (3 for L2, 4 for
                    ' L3). If no row matches, itm stays Nothing; if several match, the last one
                    ' wins.
                    Dim rectItem As Rectangle = Me.ListViewAnschlussplan.Items(i).Bounds
                    If rectItem.Top = cbSender.ItemToWriteText.Bounds.Top Then
                        itm = Me.ListViewAnschlussplan.Items(i).SubItems(2)
                    End If
                Next

                output = CType(sender, Galnelio.Controls.CheckBox).Name
                ' typ records which phase was clicked (1 to 3) for the phase-count rules below.
                typ = 1
            End If

            ' Phase L2
            If CType(sender, Galnelio.Controls.CheckBox).Name.IndexOf(NameCbField_AAnschlussL2) <> -1 Then
                ANANummer = CInt(CType(sender, Galnelio.Controls.CheckBox).Name.Replace(NameCbField_AAnschlussL2, ""))

                ' subitem für anschluss-ausgabe bestimmen
                For i As Integer = 0 To Me.ListViewAnschlussplan.Items.Count - 1
                    Dim rectItem As Rectangle = Me.ListViewAnschlussplan.Items(i).Bounds
                    If rectItem.Top = cbSender.ItemToWriteText.Bounds.Top Then
                        itm = Me.ListViewAnschlussplan.Items(i).SubItems(3)
                    End If
                Next

                output = CType(sender, Galnelio.Controls.CheckBox).Name
                typ = 2
            End If

            ' Phase L3
            If CType(sender, Galnelio.Controls.CheckBox).Name.IndexOf(NameCbField_AAnschlussL3) <> -1 Then
                ANANummer = CInt(CType(sender, Galnelio.Controls.CheckBox).Name.Replace(NameCbField_AAnschlussL3, ""))

                ' subitem für anschluss-ausgabe bestimmen
                For i As Integer = 0 To Me.ListViewAnschlussplan.Items.Count - 1
                    Dim rectItem As Rectangle = Me.ListViewAnschlussplan.Items(i).Bounds
                    If rectItem.Top = cbSender.ItemToWriteText.Bounds.Top Then
                        itm = Me.ListViewAnschlussplan.Items(i).SubItems(4)
                    End If
                Next

                output = CType(sender, Galnelio.Controls.CheckBox).Name
                typ = 3
            End If

            ' A name that matches none of the three prefixes leaves the number at -1, and nothing
            ' changes.
            If ANANummer = -1 Then Exit Sub

            Dim phasen As Integer = 0

            ' Anschlussplan-Objekt
            Dim anschluss As Galnelio.ACAnschlussPlan.ACAnschlussPlan = Nothing

            ' Anschlussplan aus dem ListView abfragen
            RaiseEvent GetAnschlussPlan(GetANO(sender), anschluss, itm)

            ' The plan is expected to be filled in by a GetAnschlussPlan handler through the event
            ' argument; without one it stays Nothing and the click has no further effect.
            If anschluss Is Nothing Then Exit Sub
            If anschluss.GetUnterverteilungItem(ANANummer) Is Nothing Then Exit Sub

            ' Phasen
            phasen = CInt(anschluss.GetUnterverteilungItem(ANANummer).Phasenanzahl)
            ' These flags hold the stored state from before this click, not the box states, which
            ' already reflect it.
            Dim L1 As Boolean = anschluss.GetUnterverteilungItem(ANANummer).L1
            Dim L2 As Boolean = anschluss.GetUnterverteilungItem(ANANummer).L2
            Dim L3 As Boolean = anschluss.GetUnterverteilungItem(ANANummer).L3

            Dim cb As EmbeddedControl

            ' The phase count selects the rule: one phase allows exactly one box, two phases allow
            ' exactly two, and any other count toggles all three together.
            Select Case phasen
                Case 1
                    Dim bereitsGesetzt As Boolean = False
                    Select Case output
                        ' The full sender name is compared, so a case only matches when the name
                        ' is exactly the prefix plus the number.
                        Case NameCbField_AAnschlussL1 & ANANummer
                            bereitsGesetzt = L1
                        Case NameCbField_AAnschlussL2 & ANANummer
                            bereitsGesetzt = L2
                        Case NameCbField_AAnschlussL3 & ANANummer
                            bereitsGesetzt = L3
                    End Select

                    ' Clicking the phase that is already assigned clears the assignment entirely;
                    ' otherwise the clicked phase becomes the only one, e.g. stored L1 and a click
                    ' on L2 give L1 off, L2 on, L3 off.
                    If bereitsGesetzt Then
                        CType(sender, Galnelio.Controls.CheckBox).Checked = False
                        L1 = False
                        L2 = False
                        L3 = False
                    Else
                        ' CheckBoxen setzen
                        Select Case typ
                            Case 2
                                cb = Me.ListViewAnschlussplan.FindControlName(NameCbField_AAnschlussL1 & ANANummer)
                                CType(cb.Control, Galnelio.Controls.CheckBox).Checked = False
                                cb = Me.ListViewAnschlussplan.FindControlName(NameCbField_AAnschlussL2 & ANANummer)
                                CType(cb.Control, Galnelio.Controls.CheckBox).Checked = True
                                cb = Me.ListViewAnschlussplan.FindControlName(NameCbField_AAnschlussL3 & ANANummer)
                                CType(cb.Control, Galnelio.Controls.CheckBox).Checked = False
                                L1 = False
                                L2 = True
                                L3 = False
                            Case 3
                                cb = Me.ListViewAnschlussplan.FindControlName(NameCbField_AAnschlussL1 & ANANummer)
                                CType(cb.Control, Galnelio.Controls.CheckBox).Checked = False
                                cb = Me.ListViewAnschlussplan.FindControlName(NameCbField_AAnschlussL2 & ANANummer)
                                CType(cb.Control, Galnelio.Controls.CheckBox).Checked = False
                                cb = Me.ListViewAnschlussplan.FindControlName(NameCbField_AAnschlussL3 & ANANummer)
                                CType(cb.Control, Galnelio.Controls.CheckBox).Checked = True
                                L1 = False
                                L2 = False
                                L3 = True
                            Case 1
                                cb = Me.ListViewAnschlussplan.FindControlName(NameCbField_AAnschlussL1 & ANANummer)
                                CType(cb.Control, Galnelio.Controls.CheckBox).Checked = True
                                cb = Me.ListViewAnschlussplan.FindControlName(NameCbField_AAnschlussL2 & ANANummer)
                                CType(cb.Control, Galnelio.Controls.CheckBox).Checked = False
                                cb = Me.ListViewAnschlussplan.FindControlName(NameCbField_AAnschlussL3 & ANANummer)
                                CType(cb.Control, Galnelio.Controls.CheckBox).Checked = False
                                L1 = True
                                L2 = False
                                L3 = False
                        End Select
                    End If

                Case 2
                    ' With two phases, clicking an assigned phase swaps it for the free one, e.g.
                    ' stored L1 and L2 with a click on L1 give L2 and L3. Clicking the free phase
                    ' matches no branch, so the stored flags are written back and the click is
                    ' undone.
                    If typ = 1 AndAlso L1 Then
                        L1 = False
                        L2 = True
                        L3 = True
                    ElseIf typ = 2 AndAlso L2 Then
                        L1 = True
                        L2 = False
                        L3 = True
                    ElseIf typ = 3 AndAlso L3 Then
                        L1 = True
                        L2 = True
                        L3 = False
                    End If

                    ' CheckBoxen setzen
                    cb = Me.ListViewAnschlussplan.FindControlName(NameCbField_AAnschlussL1 & ANANummer)
                    CType(cb.Control, Galnelio.Controls.CheckBox).Checked = L1
                    cb = Me.ListViewAnschlussplan.FindControlName(NameCbField_AAnschlussL2 & ANANummer)
                    CType(cb.Control, Galnelio.Controls.CheckBox).Checked = L2
                    cb = Me.ListViewAnschlussplan.FindControlName(NameCbField_AAnschlussL3 & ANANummer)
                    CType(cb.Control, Galnelio.Controls.CheckBox).Checked = L3

                Case Else
                    ' CheckBoxen setzen
                    cb = Me.ListViewAnschlussplan.FindControlName(NameCbField_AAnschlussL1 & ANANummer)
                    ' Each phase is inverted from its stored value, e.g. three phases that are all
                    ' off become all on after any click, and all on become all off.
                    CType(cb.Control, Galnelio.Controls.CheckBox).Checked = Not L1
                    cb = Me.ListViewAnschlussplan.FindControlName(NameCbField_AAnschlussL2 & ANANummer)
                    CType(cb.Control, Galnelio.Controls.CheckBox).Checked = Not L2
                    cb = Me.ListViewAnschlussplan.FindControlName(NameCbField_AAnschlussL3 & ANANummer)
                    CType(cb.Control, Galnelio.Controls.CheckBox).Checked = Not L3
                    L1 = Not L1
                    L2 = Not L2
                    L3 = Not L3
            End Select

            ' Ausgabe der Phasen
            cb = Me.ListViewAnschlussplan.FindControlName(NameCbField_AAnschlussL1 & ANANummer)
            ' The text cells show the flags as Boolean.ToString text, True or False.
            cb.ItemToWriteText.Text = L1.ToString & ""
            cb = Me.ListViewAnschlussplan.FindControlName(NameCbField_AAnschlussL2 & ANANummer)
            cb.ItemToWriteText.Text = L2.ToString & ""
            cb = Me.ListViewAnschlussplan.FindControlName(NameCbField_AAnschlussL3 & ANANummer)
            cb.ItemToWriteText.Text = L3.ToString & ""

            RaiseEvent BeschaltungPhasen_AbWR_Changed(GetANO(sender), ANANummer, L1, L2, L3, itm)

            anschluss = Nothing

            ' Anschlussplan aus dem ListView abfragen
            RaiseEvent GetAnschlussPlan(GetANO(sender), anschluss, itm)

            ' After the change event the plan is requested again, so the following refreshes read
            ' the updated assignment rather than the copy fetched before the change.
            If anschluss Is Nothing Then Exit Sub

            ' The refreshes run in this order: phase powers, distribution values, this row, and
            ' then the feed-in points, but only when the plan has a distribution item array.
            Me.SchreibeLeistungenAufPhase(anschluss)
            Me.schreibeWerteUnterverteilungen(anschluss)
            Me.AktualisiereZeile(GetANO(sender), cbSender, ANANummer, itm)

            If anschluss.m_arrACAnschlussplanUnterverteilungItem IsNot Nothing Then
                Me.AktualisiereEinspeisepunkte(GetANO(sender))
            End If

            Finally
                ' The Finally block runs on every exit from the Try, including the early Exit Sub
                ' paths and exceptions, so the lock is always released.
                m_LockCbChange = False
            End Try
        End Sub

#End Region

#End Region

    End Class

End Namespace
