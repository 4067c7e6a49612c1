' Handles the events of the contact-person form's list views, panels and buttons, and keeps the
' in-memory list m_AnsprechpartnerListe in step with the GUI. Saving and copying both change that
' shared list, raise SchreibeAnsprechpartnerListeInBenutzerDatenbank with the whole list, and then
' rebuild the views through fillListViews. The VisibleChanged handlers of the overview, edit, copy
' and import/export panels clear the status and switch which buttons are shown. Each panel handler
' first checks that its controls exist, because the event can fire while a control field is still
' Nothing.
Imports Galnelio.Kontakt
Imports System.Windows.Forms.Form
Imports Galnelio.Verwaltung
Imports Galnelio.Translations.Translation.Language
Imports Galnelio.Projektierung.clsPersist
Imports Galnelio.Serialization


Partial Public Class FrmAnsprechpartner
    Inherits FrmDatabase


#Region "Events: Listview control and buttons"

#Region "Liste der vorhandenen Ansprechpartner"


    Protected Sub lvListeOverview_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvListeOverview.SelectedIndexChanged
        ' Nothing happens until the edit and delete buttons and the overview panel exist. After
        ' that, the overview buttons are enabled exactly when at least one row is selected.
        If buEdit IsNot Nothing AndAlso buDelete IsNot Nothing AndAlso pOverview IsNot Nothing Then
            If (lvListeOverview.SelectedItems.Count > 0) Then
                enableOverviewButtons(True)
            Else
                enableOverviewButtons(False)
            End If
        End If
    End Sub

#End Region

#Region "Aktueller Ansprechpartner"

    ''' <summary>
    ''' Changes are kept in memory only until the list event is raised near the end of this method.
    ''' </summary>
    Private Sub buSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buSave.Click

        Dim ansprechpartner As Ansprechpartner = Nothing
        Dim gefunden As Boolean = False

        ' Save stops here, with nothing changed, when checkValues reports invalid input.
        If Not checkValues() Then
            Exit Sub
        End If
        ' A missing list and an empty list are both replaced by a fresh instance.
        If m_AnsprechpartnerListe Is Nothing OrElse m_AnsprechpartnerListe.Count = 0 Then
            m_AnsprechpartnerListe = New List(Of Ansprechpartner)
        End If

        ansprechpartner = getBenutzerAnsprechpartnerVonGUI()

        ' A duplicate, as judged by testeObAnsprechpartnerSchonVorhandenIst, ends the save before
        ' the list is changed or the event is raised.
        If testeObAnsprechpartnerSchonVorhandenIst(ansprechpartner, False) Then
            Call setStatus(Galnelio.Language.Translation.getTranslation("Neuen Ansprechpartner hinzugefügt."))
            Exit Sub
        End If
        If ansprechpartner Is Nothing Then
            Exit Sub
        End If

        gefunden = False
        ' Entries match on surname and first name, ignoring case under the current culture. Every
        ' matching entry is updated, not only the first one.
        For index As Integer = 0 To m_AnsprechpartnerListe.Count - 1
            'Den alten Ansprechpartner in der Liste suchen und ersetzen
            If Me.m_AnsprechpartnerListe(index).Nachname.Equals(ansprechpartner.Nachname, StringComparison.CurrentCultureIgnoreCase) Then
                If Me.m_AnsprechpartnerListe(index).Vorname.Equals(ansprechpartner.Vorname, StringComparison.CurrentCultureIgnoreCase) Then
                    gefunden = True
                    ' Phone, mobile and e-mail are copied from the labels, not from the object
                    ' built from the GUI.
                    Me.m_AnsprechpartnerListe(index).Telefon = labPhone.Text
                    Me.m_AnsprechpartnerListe(index).Mobil = labMobile.Text
                    Me.m_AnsprechpartnerListe(index).Email = labEmail.Text
                End If
            End If
        Next

        'Wenn die Abbruchbedingung von oben (Ansprechpartner schon vorhanden) nimmer gegeben ist, fuege den neuen Ansprechpartner der Liste hinzu.
        If Not gefunden Then
            m_AnsprechpartnerListe.Add(ansprechpartner)
        End If

        ' Subscribers receive the complete list, not only the entry that changed.
        RaiseEvent SchreibeAnsprechpartnerListeInBenutzerDatenbank(Me, m_AnsprechpartnerListe)

        ' Rewrites the input fields with Nothing, then switches the tab and refreshes the list
        ' views.
        schreibeWerte(Nothing)

        userRegisterkarten.selectRegisterkarte("")

        Call fillListViews()

    End Sub


    Private Sub p_Copy(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pCopy.VisibleChanged

        If buCopy Is Nothing Then
            Exit Sub
        End If

        resetStatus()

    End Sub

#End Region

#Region ""

    Private Sub p_ImportExport(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pImportExport.VisibleChanged

        If pImportExport IsNot Nothing AndAlso lvListeImportExport IsNot Nothing AndAlso buExport IsNot Nothing Then

            resetStatus()

            ' The import/export list and the export button are shown only together with the panel.
            ' Export is also disabled on hide, so it starts disabled the next time the panel
            ' appears.
            If (pImportExport.Visible()) Then
                lvListeImportExport.Visible = True
                buExport.Visible = True
            Else
                lvListeImportExport.Visible = False
                buExport.Visible = False
                buExport.Enabled = False
            End If

        End If

    End Sub


#End Region

#Region "Button Overview"
    Private Sub p_Overview(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pOverview.VisibleChanged

        If buEdit IsNot Nothing AndAlso buDelete IsNot Nothing AndAlso pOverview IsNot Nothing Then

            resetStatus()

            ' Edit/delete and buNew2Close are never visible at the same time. On hide, the
            ' overview buttons are disabled as well.
            If (pOverview.Visible()) Then
                buEdit.Visible = True
                buDelete.Visible = True
                buNew2Close.Visible = False
                buNew2Close.Enabled = False
            Else
                buEdit.Visible = False
                buDelete.Visible = False
                enableOverviewButtons(False)
                buNew2Close.Visible = True
                buNew2Close.Enabled = True
            End If

        End If

    End Sub


#End Region

#Region "Button edit"
    Private Sub p_Edit(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pEdit.VisibleChanged

        If buEdit Is Nothing Then
            Exit Sub
        End If

        resetStatus()

    End Sub


#End Region

#Region "buttons to close the page etc."
    Private Sub buNew2Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buNew2Close.Click
        ' Tells listeners that no contact person was taken over, then closes without saving.
        RaiseEvent uebernehmeAnsprechpartner(Me, Nothing)
        closeWithoutSaving()
    End Sub

    Private Sub buReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buReset.Click
        schreibeWerte(Nothing)
    End Sub

    Private Sub buCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buCopy.Click

        Dim ansprechpartner As Ansprechpartner = Nothing
        ' Assigning Nothing to an Integer gives 0.
        Dim countLoopChildren As Integer = Nothing
        Dim ansprechpartnerKopie As Ansprechpartner = Nothing

        ' The overview buttons stay disabled after the copy, even if no copy is made.
        enableOverviewButtons(False)

        If m_AnsprechpartnerListe Is Nothing Then Exit Sub
        If lvListeOverview.SelectedItems(0) Is Nothing Then Exit Sub

        ' Kopien erstellen
        For Each ansprechpartner In m_AnsprechpartnerListe

            ' Unlike in buSave_Click, this match is case-sensitive. It compares against the
            ' surname and first-name columns (sub-items 1 and 2) of the first selected row, and
            ' only the first name is trimmed.
            If ansprechpartner.Nachname.Equals(lvListeOverview.SelectedItems(0).SubItems(1).Text) Then
                If ansprechpartner.Vorname.Trim().Equals(lvListeOverview.SelectedItems(0).SubItems(2).Text) Then

                    'kopiere Ansprechpartner aus einer im Programm abgelegten Liste in eine anderen
                    ansprechpartnerKopie = ansprechpartner.Copy()

                    ' The first rename passes -1. Numbering with 1, 2, … starts only if that name
                    ' is already taken.
                    Call renameAnsprechpartnerWegenKopieren(ansprechpartnerKopie, -1)

                    ' Zaehler auf 1 setzen (fuer das Numerieren)
                    countLoopChildren = 1

                    ' Example: if the names produced by -1 and by 1 both exist, the loop renames
                    ' with 1 and then 2. It stops when the name from 2 is free, leaving the
                    ' counter at 3.
                    While testeObAnsprechpartnerSchonVorhandenIst(ansprechpartnerKopie, False)
                        Call renameAnsprechpartnerWegenKopieren(ansprechpartnerKopie, countLoopChildren)
                        countLoopChildren += 1
                    End While

                    ' Only the first matching entry is copied, because the method exits right
                    ' after adding it.
                    m_AnsprechpartnerListe.Add(ansprechpartnerKopie)

                    If m_AnsprechpartnerListe IsNot Nothing Then
                        RaiseEvent SchreibeAnsprechpartnerListeInBenutzerDatenbank(Me, m_AnsprechpartnerListe)
                        setStatus(m_toString(""))
                    End If

                    Call fillListViews()

                    Exit Sub

                End If
            End If

        Next

    End Sub

#End Region

#Region "Mit DoubleClick laden - analog EWR"


    ''' <summary>
    ''' A double click behaves like the edit button and passes on the same sender and arguments.
    ''' </summary>
    Private Sub lvListeOverview_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvListeOverview.DoubleClick

        buEdit_Click(sender, e)

    End Sub

#End Region

#End Region



End Class
