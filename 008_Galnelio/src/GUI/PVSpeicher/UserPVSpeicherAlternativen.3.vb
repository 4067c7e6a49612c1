' Shows alternative PV-storage combinations either as a list overview or as a detail view of the
' one at m_index. Picking a row and pressing the details button or double-clicking maps that row
' to m_index and draws it, and Next/Last then step m_index while keeping the navigation buttons'
' visibility in step. Adopting a combination asks for confirmation, clears the project's
' combination list and raises schreibeKombinationInProjekt with the current item. Context-menu
' handlers open one info dialog with storage and one without, each replacing its predecessor.
Namespace GUI.PVSpeicher
Partial Class UserPVSpeicherAlternativen
    Inherits UserPVSpeicherErgebnis

#Region "Eigenstaendige Windows Form Designer generierte Kontrollinstanzvariablen "

#End Region

    ''' <summary>
    ''' Moves the four navigation buttons 10 pixels down, then raises Next, overview and Last above
    ''' overlapping controls.
    ''' </summary>
    Private Sub initButtonLocation()

        Me.butUebersichtAnzeigen.Location = New Point(Me.butUebersichtAnzeigen.Location.X, Me.butUebersichtAnzeigen.Location.Y + 10)
        Me.butLast.Location = New Point(Me.butLast.Location.X, Me.butLast.Location.Y + 10)
        Me.butNext.Location = New Point(Me.butNext.Location.X, Me.butNext.Location.Y + 10)
        Me.butAuslegungUebernehmen.Location = New Point(Me.butAuslegungUebernehmen.Location.X, Me.butAuslegungUebernehmen.Location.Y + 10)
        Me.butNext.BringToFront()
        Me.butUebersichtAnzeigen.BringToFront()
        Me.butLast.BringToFront()

    End Sub

    Private Sub lvListe_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        showDetails()
    End Sub

    ''' <summary>
    ''' Uses the same rule as the selection handler, so the details button stays enabled only while
    ''' a row is selected.
    ''' </summary>
    Private Sub lvListe_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        If lvListe.SelectedItems.Count > 0 Then
            butDetailsAnzeigen.Enabled = True
        Else
            butDetailsAnzeigen.Enabled = False
        End If
    End Sub

    Protected Sub lvListe_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If lvListe.SelectedItems.Count > 0 Then
            butDetailsAnzeigen.Enabled = True
        Else
            butDetailsAnzeigen.Enabled = False
        End If
    End Sub


    Private Sub butNext_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        getNextKombination()
    End Sub

    Private Sub butLast_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        getLastKombination()
    End Sub

    ''' <summary>
    ''' Each step back discards m_frmDialogAuslegung, since it belonged to the previously shown
    ''' combination. Last is hidden once m_index is no longer above 0.
    ''' </summary>
    Private Sub getLastKombination()
        If m_index >= 0 Then

            If (Me.m_index >= 0) Then
                Me.m_index = Me.m_index - 1
            End If

            m_frmDialogAuslegung = Nothing
            zeichneDieGeschriebenenWerte()
            butNext.Visible = True

            If m_index > 0 Then
                butLast.Visible = True
            Else
                butLast.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' m_index advances only while below m_maxIndex. Next is hidden once m_index equals m_maxIndex
    ''' - 1; with m_maxIndex = 3, moving from 1 to 2 hides it.
    ''' </summary>
    Private Sub getNextKombination()
        If (m_index < m_maxIndex) Then

            Me.m_index = Me.m_index + 1
            zeichneDieGeschriebenenWerte()
            m_frmDialogAuslegung = Nothing
            butLast.Visible = True

            If (Me.m_index = Me.m_maxIndex - 1) Then
                butNext.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' m_indexStart takes the current index whether the user answers Yes or No.
    ''' </summary>
    Private Sub butAuslegungUebernehmen_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim resultMessageAnswer = MsgBox(ModLanguage.getLanguageStringStatic(176158),
                                         MsgBoxStyle.Question + MsgBoxStyle.YesNo)

        If (resultMessageAnswer = MsgBoxResult.Yes) Then
            ' The storage data's list (a copy of the project's results) is emptied before the event fires.
            ModPVscout.g_projekt.getPVData.ListKombinationenMitAkku.DataList.Clear()
            RaiseEvent schreibeKombinationInProjekt(Me, m_KombinationMitAkkuList.Item(m_index))
        End If
        m_indexStart = m_index
    End Sub

    ''' <summary>
    ''' The first column holds a 1-based number, so "3" selects m_index 2. The list is hidden before
    ''' drawing, and the detail group is shown after drawing.
    ''' </summary>
    Private Sub showDetails()

        If lvListe.SelectedItems.Count > 0 Then
            m_index = CInt(lvListe.SelectedItems(0).SubItems(0).Text) - 1
            ListView2.Visible = False
            zeichneDieGeschriebenenWerte()
            grpAuslegungErgebnis.Visible = True
            pScrollerForItems.Focus()
        End If

    End Sub

    Private Sub butDetailsAnzeigen_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        showDetails()
    End Sub

    Private Sub butUebersichtAnzeigen_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        grpAuslegungErgebnis.Visible = False
        ListView2.Visible = True
    End Sub

    ''' <summary>
    ''' Navigation buttons are set up only while the group is visible and more than one combination
    ''' exists. At the last index only Last shows. Below index 1 only Next shows. Otherwise both
    ''' show.
    ''' </summary>
    Private Sub grpAuslegungErgebnis_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not m_KombinationMitAkkuList Is Nothing Then

            If grpAuslegungErgebnis.Visible Then
                If m_KombinationMitAkkuList.getKombinationen.Count > 1 Then
                    butUebersichtAnzeigen.Visible = True

                    If (m_index = Me.m_maxIndex - 1) Then
                        butNext.Visible = False
                        butLast.Visible = True
                    Else
                        If (m_index < 1) Then
                            butLast.Visible = False
                        Else
                            butLast.Visible = True
                        End If
                        butNext.Visible = True
                    End If
                End If
            End If

            ' Lays out the buttons right to left, flush against the adopt button and on its Y.
            ' With the adopt button at X=500, Next 80 wide, overview 100 wide and Last 80 wide,
            ' the buttons land at 420, 320 and 240. This runs whenever the list exists, even while
            ' the group is hidden.
            butNext.Location = New Point(butAuslegungUebernehmen.Location.X - butNext.Width(), butAuslegungUebernehmen.Location.Y)
            butUebersichtAnzeigen.Location = New Point(butNext.Location.X - butUebersichtAnzeigen.Width(), butAuslegungUebernehmen.Location.Y)
            butLast.Location = New Point(butUebersichtAnzeigen.Location.X - butLast.Width(), butAuslegungUebernehmen.Location.Y)
        End If

    End Sub

#Region "alternative Kombinationen - Kontextmenü"
    ''' <summary>
    ''' The sender's Name holds a 1-based number, so a Name of "2" opens item 1. Any still-open
    ''' dialog of this kind is disposed first, so only one stays open. The dialog gets True and is
    ''' owned by this control's form.
    ''' </summary>
    Private Sub ButtonDetailsMitAkku_Clicked(ByVal sender As Object, ByVal e As EventArgs)

        If Not m_KombinationMitAkkuList Is Nothing Then

            If Not m_frmDialogVerbrauchInfoMAkku Is Nothing Then

                If Not m_frmDialogVerbrauchInfoMAkku.IsDisposed() Then
                    m_frmDialogVerbrauchInfoMAkku.Dispose()
                End If
            End If

            Me.m_frmDialogVerbrauchInfoMAkku = New FrmPvSpeicherVerbrauchInfo(m_KombinationMitAkkuList.Item(sender.Name - 1), True, Me.FindForm)
            Me.m_frmDialogVerbrauchInfoMAkku.Show()
        End If

    End Sub
    ''' <summary>
    ''' Works like the handler above but passes False and first checks that the addressed item is
    ''' not Nothing.
    ''' </summary>
    Private Sub ButtonDetailsOhneAkku_Clicked(ByVal sender As Object, ByVal e As EventArgs)
        If Not m_KombinationMitAkkuList Is Nothing Then
            If Not m_KombinationMitAkkuList.Item(sender.Name - 1) Is Nothing Then
                If Not m_frmDialogVerbrauchInfoOAkku Is Nothing Then

                    If Not m_frmDialogVerbrauchInfoOAkku.IsDisposed() Then
                        m_frmDialogVerbrauchInfoOAkku.Dispose()
                    End If
                End If
                Me.m_frmDialogVerbrauchInfoOAkku = New FrmPvSpeicherVerbrauchInfo(m_KombinationMitAkkuList.Item(sender.Name - 1), False, Me.FindForm)
                Me.m_frmDialogVerbrauchInfoOAkku.Show()
            End If
        End If
    End Sub

#End Region

End Class
End Namespace
