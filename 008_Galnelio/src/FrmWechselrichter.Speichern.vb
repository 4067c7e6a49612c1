Partial Public Class FrmWechselrichter

    ' Die Schritte, die buSave_Click (PVscout/FrmWechselrichter) beim Speichern geht. Der Abgleich mit
    ' einem zweiten Rechner, einem PDA oder einem Telefon hat hier keine Quelle: diese Schritte stehen in
    ' ihrer schlichtesten Form (nichts abzugleichen, gelungen), der Rest arbeitet auf den Wechselrichtern
    ' des Benutzers.

#Region "Zustand"

    ''' <summary>Neu: es wird kein Wechselrichter bearbeitet, die Felder beschreiben einen neuen.</summary>
    Private Function istNeuStatus() As Boolean
        Return m_aktuelzuEditierendesWR Is Nothing
    End Function

    ''' <summary>Klon: bearbeitet wird ein Wechselrichter, der (noch) nicht zu denen des Benutzers gehört.</summary>
    Private Function istKlonStatus() As Boolean
        Return m_aktuelzuEditierendesWR IsNot Nothing AndAlso (m_WrListBenutzer Is Nothing OrElse Not m_WrListBenutzer.Contains(m_aktuelzuEditierendesWR))
    End Function

    ''' <summary>Bearbeiten: bearbeitet wird einer der Wechselrichter des Benutzers.</summary>
    Private Function istEditStatus() As Boolean
        Return m_aktuelzuEditierendesWR IsNot Nothing AndAlso m_WrListBenutzer IsNot Nothing AndAlso m_WrListBenutzer.Contains(m_aktuelzuEditierendesWR)
    End Function

#End Region

#Region "Neu / Klon"

    ''' <summary>Der neue Wechselrichter aus den Feldern, mit der nächsten freien Benutzer-Artikelnummer (Nothing, solange Pflichtfelder fehlen).</summary>
    Private Function neuerWR() As PVscout.Artikel.Wechselrichter
        Dim l_WR As PVscout.Artikel.Wechselrichter = getBenutzerWechslerichter()
        If l_WR IsNot Nothing Then l_WR.Artikelnummer = ModPVscout.getNextBenutzerWRArtikelnummer()
        markierePflichtfelder()
        Return l_WR
    End Function

    ''' <summary>
    ''' Markiert die Pflichtfelder, an denen getBenutzerWechslerichter scheitert (leer oder nicht über 0), wie der
    ''' Kunden- und der Ansprechpartner-Editor ihre Pflichtfelder markieren; gefüllte bekommen ihre Grundfarbe.
    ''' </summary>
    Private Sub markierePflichtfelder()
        For Each l_Feld As Galnelio.Controls.TextBoxDescValueUnitLanguage In {txtBezeichnung, txtPacNenn, txtEingangsspannungMin, txtEingangsspannungMax, txtEingangsspannungMPPmin, txtAusgangsspannung, txtNennspannungMax, txtFrequenz, txtMaxWirkungsgrad, txtAnzahlMPPI}
            Dim l_Fehlt As Boolean = String.IsNullOrEmpty(l_Feld.Text) OrElse (l_Feld IsNot txtBezeichnung AndAlso l_Feld.getValueAsDecimal() <= 0)
            l_Feld.BackColor = If(l_Fehlt, Style.Color.Textbox.getTextBoxErrorBackColor(), System.Drawing.Color.Empty)
        Next
    End Sub

    ''' <summary>Nimmt den Wechselrichter zu denen des Benutzers und lässt ihn in die Benutzerdatenbank schreiben.</summary>
    Private Function wechselrichterZuBenutzerPool(ByVal p_WR As PVscout.Artikel.Wechselrichter) As Boolean
        If p_WR Is Nothing Then Return False
        If m_WrListBenutzer Is Nothing Then m_WrListBenutzer = New List(Of PVscout.Artikel.Wechselrichter)
        m_WrListBenutzer.Add(p_WR)
        RaiseEvent schreibeWRInBenutzerDatenbank(Me, p_WR)
        Return True
    End Function

    ''' <summary>Zeigt den Wechselrichter in den Listen der Maske.</summary>
    Private Function wrZuListe(ByVal p_WR As PVscout.Artikel.Wechselrichter) As Boolean
        fillListViews()
        Return True
    End Function

    ' Abgleich mit einem zweiten Rechner bzw. einem PDA: nichts abzugleichen.
    Private Function wechselrichterAuPC(ByVal p_WR As PVscout.Artikel.Wechselrichter) As Boolean
        Return True
    End Function

    Private Function wechselrichterPC(ByVal p_WR As PVscout.Artikel.Wechselrichter) As Boolean
        Return True
    End Function

    Private Function wechselrichterAuPDA(ByVal p_WR As PVscout.Artikel.Wechselrichter) As Boolean
        Return True
    End Function

#End Region

#Region "Bearbeiten"

    ''' <summary>
    ''' Der bearbeitete Wechselrichter mit den Werten der Felder: er behält seine Artikelnummer
    ''' (Nothing, solange Pflichtfelder fehlen).
    ''' </summary>
    Private Function InstanzEditierenderWechselrichter() As PVscout.Artikel.Wechselrichter
        Dim l_WR As PVscout.Artikel.Wechselrichter = getBenutzerWechslerichter()
        If l_WR IsNot Nothing AndAlso m_aktuelzuEditierendesWR IsNot Nothing Then l_WR.Artikelnummer = m_aktuelzuEditierendesWR.Artikelnummer
        markierePflichtfelder()
        Return l_WR
    End Function

    ''' <summary>Ersetzt den bearbeiteten Wechselrichter durch p_WR und lässt die Liste in die Benutzerdatenbank schreiben (wie Löschen).</summary>
    Private Function editierenderWechselrichterInBenutzerDBSpeichern(ByVal p_WR As PVscout.Artikel.Wechselrichter) As Boolean
        If p_WR Is Nothing OrElse m_WrListBenutzer Is Nothing Then Return False
        Dim l_Index As Integer = m_WrListBenutzer.IndexOf(m_aktuelzuEditierendesWR)
        If l_Index < 0 Then Return False
        m_WrListBenutzer(l_Index) = p_WR
        m_aktuelzuEditierendesWR = p_WR
        RaiseEvent schreibeWRListeInBenutzerDatenbank(Me, m_WrListBenutzer)
        Return True
    End Function

    ' Abgleich mit einem zweiten Rechner bzw. einem Telefon: nichts abzugleichen.
    Private Function editierenderWechselrichterAufPCSpeichern(ByVal p_WR As PVscout.Artikel.Wechselrichter) As Boolean
        Return True
    End Function

    Private Sub aktualisiereEditierenderWechselrichterAufPhone()
    End Sub

    ''' <summary>Nach einem misslungenen Schritt: kein Wechselrichter wird mehr bearbeitet.</summary>
    Private Sub InstanzEditierenderWechselrichterNeuAufstartung()
        m_aktuelzuEditierendesWR = Nothing
    End Sub

#End Region

End Class
