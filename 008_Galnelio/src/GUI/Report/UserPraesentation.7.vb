' Handles the print-selection part of the report control. A button shows or hides a block of
' optional print panels and slides the panels below it by the block's height. Paired checkbox and
' number handlers record which documents are to be printed and how many copies of each. Each
' document has one handler shared by its CheckBoxLanguage and its NumericUpDown: the checkbox path
' marks the selection change and enables the count, and the number path stores the count in
' dictAnzahlen through setAnzahlenMultipage. Printing the copies goes through mPresenter before
' the mail client opens, and two buttons only re-raise their click as events for listeners outside
' this control.
Imports Calnovia.Typ.Databases
Imports Galnelio.Controls
Imports Galnelio.Navigation.Logistik
Imports Galnelio.Dachzeichnung
Imports Galnelio.Drawing.Primitives
Imports Galnelio.Exceptions
Imports Galnelio.Formulare
Imports Galnelio.Translations

Namespace GUI.Report
Partial Public Class UserPraesentation
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

#Region "Events"
    'Dach
#End Region

#Region "Durch oPresenter bedient"
    Private Sub buShowHideOptionaleAusdrucke_Click(sender As System.Object, e As System.EventArgs)
        Dim sngFaktor As Single
        Dim strText As String
        Dim bSichtbar As Boolean

        ' The new state is the inverse of the current visibility of pnlOptionaleAusdrucke alone,
        ' so that panel drives the toggle even if the other two panels were shown or hidden
        ' elsewhere.
        bSichtbar = Not Me.pnlOptionaleAusdrucke.Visible
        ' The factor is +1 when showing and -1 when hiding, so multiplying the combined height by
        ' it moves the lower panels down or up by the same amount.
        sngFaktor = CSng(IIf(bSichtbar, 1, -1))
        'Bezeichnung für Button Ausdrucke aktualisieren bei Klick
        strText = CStr(IIf(bSichtbar, r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(240534), r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(239160)))

        Me.pnlOptionaleAusdrucke.Visible = bSichtbar
        Me.pnlAusdruckeOptional.Visible = bSichtbar
        Me.pnlDetailBereich.Visible = bSichtbar

        ' The offset is the sum of the three toggled panels' heights. With heights 100 + 50 + 30 =
        ' 180, pnlDruckAktionen moves from Y 400 to 580 on show and back to 400 on hide. The round
        ' trip only ends where it started if those heights do not change between clicks. CInt
        ' rounds the Single product to a whole pixel.
        Me.pnlDruckAktionen.Location = New System.Drawing.Point(Me.pnlDruckAktionen.Location.X, CInt(Me.pnlDruckAktionen.Location.Y + (Me.pnlOptionaleAusdrucke.Size.Height + Me.pnlAusdruckeOptional.Size.Height + Me.pnlDetailBereich.Size.Height) * sngFaktor))
        ' pnlExemplare, pnlVorschau and pnlVersand get the same shift as pnlDruckAktionen, so the
        ' four lower panels keep their spacing to each other.
        Me.pnlExemplare.Location = New System.Drawing.Point(Me.pnlExemplare.Location.X, CInt(Me.pnlExemplare.Location.Y + (Me.pnlOptionaleAusdrucke.Size.Height + Me.pnlAusdruckeOptional.Size.Height + Me.pnlDetailBereich.Size.Height) * sngFaktor))
        Me.pnlVorschau.Location = New System.Drawing.Point(Me.pnlVorschau.Location.X, CInt(Me.pnlVorschau.Location.Y + (Me.pnlOptionaleAusdrucke.Size.Height + Me.pnlAusdruckeOptional.Size.Height + Me.pnlDetailBereich.Size.Height) * sngFaktor))
        Me.pnlVersand.Location = New System.Drawing.Point(Me.pnlVersand.Location.X, CInt(Me.pnlVersand.Location.Y + (Me.pnlOptionaleAusdrucke.Size.Height + Me.pnlAusdruckeOptional.Size.Height + Me.pnlDetailBereich.Size.Height) * sngFaktor))

        ' The caption is set last, from one of two translated texts chosen by the new visibility.
        Me.buShowHideOptionaleAusdrucke.Text = strText
    End Sub

    Private Sub btnBuildAngebotsAusdruck_Click(sender As System.Object, e As System.EventArgs)
        ' The mail client is opened only if printing the copies did not throw; any exception is
        ' shown to the user and ends the click.
        Try
            Me.mPresenter.DruckeCopiesAusdrucken()
            Me.OpenMailClient()
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, String.Empty, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub
#End Region


    Private Sub buDachNotiz_Click(sender As Object, e As EventArgs)
        ' Only forwards the original sender and arguments; what happens next is up to the handlers
        ' subscribed to eventStarteDachNotizen.
        RaiseEvent eventStarteDachNotizen(sender, e)
    End Sub

    Private Sub buAngebotstext_Click(sender As Object, e As EventArgs)
        ' Only forwards the click to the subscribers of eventStarteAngebotstext, with the original
        ' sender and arguments.
        RaiseEvent eventStarteAngebotstext(sender, e)
    End Sub


#Region "Presenter"



#Region "Dokument einstellen"

    ''' <summary>
    '''   Setze die Exemplaranzahlen im Dictionay für die Multipage
    ''' </summary>
    Private Sub setAnzahlenMultipage(ByVal p_enumWasIstZuDrucken As DruckAuswahl.enumWasIstZuDrucken, p_decimal As Decimal)

        ' The dictionary is created on first use, so a document has no count until its number
        ' control has fired at least once.
        If Me.dictAnzahlen Is Nothing Then
            Me.dictAnzahlen = New Dictionary(Of Integer, Integer)
        End If

        ' Keys are the enum values as Integer. A repeat call for the same document overwrites the
        ' earlier count, so only the last value is kept. The Decimal is converted implicitly to
        ' Integer, which rounds to nearest with ties to even (2.5 becomes 2) and throws on values
        ' outside the Integer range.
        If Not Me.dictAnzahlen.ContainsKey(p_enumWasIstZuDrucken) Then
            Me.dictAnzahlen.Add(p_enumWasIstZuDrucken, p_decimal)
        Else
            Me.dictAnzahlen(p_enumWasIstZuDrucken) = p_decimal
        End If
    End Sub

#End Region

#End Region

#Region "Seitenanzahlberechnung"
    Private Sub cbIPadProjektdatenUebersicht_CheckedChanged(p_sender As Object, e As EventArgs)
        ' This handler is shared by the document's checkbox and its copies NumericUpDown. Any
        ' sender that is not a NumericUpDown is cast to CheckBoxLanguage, so a sender of another
        ' type makes DirectCast throw InvalidCastException.
        If Not TypeOf (p_sender) Is NumericUpDown Then
            setIsDruckAuswahlChange(Me, DirectCast(p_sender, CheckBoxLanguage), DruckAuswahl.enumWasIstZuDrucken.DruckeIPadDatenUebersicht)
            ' Passes the checkbox state to setAnzahlEnabled for the matching copies control,
            ' nudIPadProjektdaten.
            Me.setAnzahlEnabled(Me.nudIPadProjektdaten, DirectCast(p_sender, CheckBoxLanguage).Checked)
        Else
            ' Stores the current copies value for this document; the checked state of the checkbox
            ' is not consulted on this path.
            Me.setAnzahlenMultipage(DruckAuswahl.enumWasIstZuDrucken.DruckeIPadDatenUebersicht, DirectCast(p_sender, NumericUpDown).Value)
        End If
    End Sub

    Private Sub cbProjektUebersicht_CheckedChanged(p_sender As Object, e As EventArgs)
        ' Same checkbox/number split as the handler above, here for the summary document and
        ' nudProjektuebersicht.
        If Not TypeOf (p_sender) Is NumericUpDown Then
            setIsDruckAuswahlChange(Me, DirectCast(p_sender, CheckBoxLanguage), DruckAuswahl.enumWasIstZuDrucken.DruckeZusammenfassung)
            Me.setAnzahlEnabled(Me.nudProjektuebersicht, DirectCast(p_sender, CheckBoxLanguage).Checked)
        Else
            Me.setAnzahlenMultipage(DruckAuswahl.enumWasIstZuDrucken.DruckeZusammenfassung, DirectCast(p_sender, NumericUpDown).Value)
        End If
    End Sub

    Private Sub cbAuslegungInfo_CheckedChanged(p_sender As Object, e As EventArgs)
        ' Same split for the design info document; the checkbox path toggles nudAuslegungInfo.
        If Not TypeOf (p_sender) Is NumericUpDown Then
            setIsDruckAuswahlChange(Me, DirectCast(p_sender, CheckBoxLanguage), DruckAuswahl.enumWasIstZuDrucken.DruckeAuslegungInfo)
            Me.setAnzahlEnabled(Me.nudAuslegungInfo, DirectCast(p_sender, CheckBoxLanguage).Checked)
        Else
            Me.setAnzahlenMultipage(DruckAuswahl.enumWasIstZuDrucken.DruckeAuslegungInfo, DirectCast(p_sender, NumericUpDown).Value)
        End If
    End Sub

    Private Sub cbStrangverschaltung_CheckedChanged(p_sender As Object, e As EventArgs)
        ' Same split for the string-wiring roof drawing and nudDachzeichnungStrangverschaltung.
        If Not TypeOf (p_sender) Is NumericUpDown Then
            setIsDruckAuswahlChange(Me, DirectCast(p_sender, CheckBoxLanguage), DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungStrangverschaltung)
            Me.setAnzahlEnabled(Me.nudDachzeichnungStrangverschaltung, DirectCast(p_sender, CheckBoxLanguage).Checked)
        Else
            Me.setAnzahlenMultipage(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungStrangverschaltung, DirectCast(p_sender, NumericUpDown).Value)
        End If
    End Sub

    Private Sub cbElektronischeInformationen_CheckedChanged(p_sender As Object, e As EventArgs)
        ' Same split for the electronic information document and nudElektronischeInformation.
        If Not TypeOf (p_sender) Is NumericUpDown Then
            setIsDruckAuswahlChange(Me, DirectCast(p_sender, CheckBoxLanguage), DruckAuswahl.enumWasIstZuDrucken.DruckeElektronischeInformationen)
            Me.setAnzahlEnabled(Me.nudElektronischeInformation, DirectCast(p_sender, CheckBoxLanguage).Checked)
        Else
            Me.setAnzahlenMultipage(DruckAuswahl.enumWasIstZuDrucken.DruckeElektronischeInformationen, DirectCast(p_sender, NumericUpDown).Value)
        End If
    End Sub

    Private Sub cbElektronischesDiagramm_CheckedChanged(p_sender As Object, e As EventArgs)
        ' Same split for the electronic diagram; the copies control is nudElDiagramm.
        If Not TypeOf (p_sender) Is NumericUpDown Then
            setIsDruckAuswahlChange(Me, DirectCast(p_sender, CheckBoxLanguage), DruckAuswahl.enumWasIstZuDrucken.DruckeElektronischesDiagramm)
            Me.setAnzahlEnabled(Me.nudElDiagramm, DirectCast(p_sender, CheckBoxLanguage).Checked)
        Else
            Me.setAnzahlenMultipage(DruckAuswahl.enumWasIstZuDrucken.DruckeElektronischesDiagramm, DirectCast(p_sender, NumericUpDown).Value)
        End If
    End Sub

    Private Sub cbDCSchaltPlan_CheckedChanged(p_sender As Object, e As EventArgs)
        ' Same split for the DC circuit plan and nudDCSchaltPlan.
        If Not TypeOf (p_sender) Is NumericUpDown Then
            setIsDruckAuswahlChange(Me, DirectCast(p_sender, CheckBoxLanguage), DruckAuswahl.enumWasIstZuDrucken.DruckeDCSchaltPlan)
            Me.setAnzahlEnabled(Me.nudDCSchaltPlan, DirectCast(p_sender, CheckBoxLanguage).Checked)
        Else
            Me.setAnzahlenMultipage(DruckAuswahl.enumWasIstZuDrucken.DruckeDCSchaltPlan, DirectCast(p_sender, NumericUpDown).Value)
        End If
    End Sub

    Private Sub cbACAnschlussplan_CheckedChanged(p_sender As Object, e As EventArgs)
        ' Same split for the AC connection plan and nudACAnschlussplan.
        If Not TypeOf (p_sender) Is NumericUpDown Then
            setIsDruckAuswahlChange(Me, DirectCast(p_sender, CheckBoxLanguage), DruckAuswahl.enumWasIstZuDrucken.DruckeACAnschlussplan)
            Me.setAnzahlEnabled(Me.nudACAnschlussplan, DirectCast(p_sender, CheckBoxLanguage).Checked)
        Else
            Me.setAnzahlenMultipage(DruckAuswahl.enumWasIstZuDrucken.DruckeACAnschlussplan, DirectCast(p_sender, NumericUpDown).Value)
        End If
    End Sub

    Private Sub cbDruckeDachzeichnungPVGenerator_CheckedChanged(p_sender As Object, e As EventArgs)
        If Not TypeOf (p_sender) Is NumericUpDown Then
            setIsDruckAuswahlChange(Me, DirectCast(p_sender, CheckBoxLanguage), DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungPVGenerator)
            Me.setAnzahlEnabled(Me.nudeDachzeichnungPVGenerator, DirectCast(p_sender, CheckBoxLanguage).Checked)

            ' Only when the sender is pnlDachzeichnungPVGenerator does unchecking hide the colour
            ' dropdown, its label and its picture. Checking does not show them again in this
            ' handler.
            If (p_sender Is pnlDachzeichnungPVGenerator) Then
                If (Not CType(p_sender, System.Windows.Forms.CheckBox).Checked) Then
                    Me.drpDachzeichnungPVGeneratorFarbe.Visible = False
                    Me.lblDachzeichnungPVGeneratorFarbe.Visible = False
                    Me.picDachzeichnungPVGeneratorFarbe.Visible = False
                End If
            End If
        Else
            Me.setAnzahlenMultipage(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungPVGenerator, DirectCast(p_sender, NumericUpDown).Value)
        End If
    End Sub

    Private Sub cbDachzeichnungGestellsystem_CheckedChanged(p_sender As Object, e As EventArgs)
        ' Same split for the rack-system drawing and nudeDachzeichnungGestellsystem, without the
        ' extra colour handling.
        If Not TypeOf (p_sender) Is NumericUpDown Then
            setIsDruckAuswahlChange(Me, DirectCast(p_sender, CheckBoxLanguage), DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungGestellsystem)
            Me.setAnzahlEnabled(Me.nudeDachzeichnungGestellsystem, DirectCast(p_sender, CheckBoxLanguage).Checked)
        Else
            Me.setAnzahlenMultipage(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungGestellsystem, DirectCast(p_sender, NumericUpDown).Value)
        End If
    End Sub

#End Region
End Class
End Namespace
