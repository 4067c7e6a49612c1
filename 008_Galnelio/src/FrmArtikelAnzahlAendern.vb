' Dialog for changing an article's count. Typing in tbArtikelanzahl is checked against its maximum
' and stored as a difference to m_verpakungseinheit. Ok turns the packaging-unit box into a second
' difference against m_Startanzahl and passes both to the m_addArtikel callback. The form then
' closes with DialogResult OK. Status-monitor entries for empty or wrong input are raised and
' cleared along the way, once initHandler has wired the events.
Imports Galnelio.Typ
Imports Galnelio.Controls.StatusMonitor
Imports Galnelio.Helper.Parse
Imports Galnelio.Globals

Partial Public Class FrmArtikelAnzahlAendern
    Inherits FrmBase

    ''' <summary>
    ''' Ok passes Nothing for the group, m_verpDiff as the count and m_diff as the packaging unit.
    ''' </summary>
    Public Delegate Sub addArtikelHinzufuegen(ByVal p_Artikelnummer As String, ByVal p_ArtikelGruppe As ArtikelGruppe, ByVal p_Anzahl As Decimal, ByVal p_verpakungseinheit As Decimal)
    Private m_addArtikel As addArtikelHinzufuegen

    ''' <summary>
    ''' Set in buOk_Click from tbVerpackungseinheit and sent as the callback's last argument.
    ''' </summary>
    Private m_diff As Decimal
    Private m_Startanzahl As Decimal
    Private m_artikelnummer As String
    Private m_verpDiff As Decimal              '   <- Was wurde an der Verpackungseinheit geändert
    Private m_verpakungseinheit As Decimal     '   <- Was ist die Verpackungseinheit

    Private m_OrginalVPE As Integer

    Private objLeerEingabe As Objekt
    Private objEingabeZuHoch As Objekt
    Private objFalscheEingabe As Objekt


    ''' <summary>
    ''' AddHandler adds a subscription on every call, so calling this twice runs each handler twice.
    ''' </summary>
    Private Sub initHandler()
        AddHandler tbArtikelanzahl.Changed, AddressOf tbArtikelanzahl_Changed
        AddHandler Me.Ok, AddressOf buOk_Click
        AddHandler Me.Closing, AddressOf buClosing_Click
    End Sub

    Private Sub tbArtikelanzahl_Changed(ByVal p_sender As Object, ByVal e As EventArgs)

        ' An empty entry only raises the empty-input status; m_verpDiff keeps whatever value it
        ' last had.
        If String.IsNullOrEmpty(tbArtikelanzahl.TextKeyValue) Then

            setStatusMonitorSub(Nothing, objLeerEingabe)

        ElseIf CDec(tbArtikelanzahl.TextKeyValue) > tbArtikelanzahl.MaxValue Then

            ' Values above MaxValue are clamped by rewriting the text instead of being flagged.
            tbArtikelanzahl.TextKeyValue = tbArtikelanzahl.MaxValue.ToString()

        Else

            ' m_verpakungseinheit holds the start count (see the constructor): entering 12 where
            ' the count was 10 stores 2.
            tbArtikelanzahl.setBackColorTextbox(Style.Color.Textbox.getTextBoxDefaultBackColor)

            ' Verpackungseinheit anpassen und Ist-Wert speichern
            m_verpDiff = Convert.ToDecimal(tbArtikelanzahl.TextKeyValue) - m_verpakungseinheit

            '   status aufheben
            resetStatusMonitorSub(Nothing, objFalscheEingabe)

            tbArtikelanzahl.setBackColorTextbox(Style.Color.Textbox.getTextBoxDefaultBackColor)
            resetStatusMonitorSub(Nothing, objLeerEingabe)
            resetStatusMonitorSub(Nothing, objEingabeZuHoch)

        End If

    End Sub


    Private Sub buOk_Click(ByVal p_sender As Object, ByVal e As EventArgs)

        ' A zero difference falls back to m_verpakungseinheit itself, whether nothing valid was
        ' typed or the entry equals it.
        If m_verpDiff = 0 Then m_verpDiff = m_verpakungseinheit

        ' Example: with m_Startanzahl 10, 14 base units give 4; 10 base units give 0, so 10 is
        ' sent instead.
        m_diff = tbVerpackungseinheit.getValueInBaseUnit - m_Startanzahl
        If m_diff = 0 Then m_diff = m_Startanzahl

        '   addArtikel starten
        m_addArtikel.Invoke(m_artikelnummer, Nothing, m_verpDiff, m_diff)

        resetStatusMonitorSub(Nothing, objFalscheEingabe)

        tbArtikelanzahl.setBackColorTextbox(Style.Color.Textbox.getTextBoxDefaultBackColor)
        tbVerpackungseinheit.setBackColorTextbox(Style.Color.Textbox.getTextBoxDefaultBackColor)

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Clears only the empty and wrong-input statuses and never cancels the close.
    ''' </summary>
    Private Sub buClosing_Click(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)

        resetStatusMonitorSub(Nothing, objFalscheEingabe)
        resetStatusMonitorSub(Nothing, objLeerEingabe)

    End Sub
End Class
