Namespace GUI.Warenkorb
Partial Public Class UserPreiskalkulation_PVscout
    Inherits Galnelio.UserControl

    ''' <summary>
    ''' Der Rabatt, den das Hauptfenster mit den Werten der Kalkulation übergibt; SaveMe gibt ihn
    ''' unverändert zurück, die Ansicht hat kein Feld dafür.
    ''' </summary>
    Private m_rabatt As Decimal

    ''' <summary>
    ''' Beim Anzeigen werden die Preise der Stückliste aktualisiert und die Zusatzzeilen neu geladen.
    ''' </summary>
    Public Sub setAktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setAktiv
        Me.Enabled = True
        ' Die Zusatzzeilen sind Eingaben, die SaveMe ans Projekt gibt; der Designer legt ihre Felder schreibgeschützt an.
        For zeile As Integer = 1 To 5
            getProduktfeld(zeile).ReadOnly = False
            getPreisfeld(zeile).ReadOnly = False
        Next
        Me.ReloadMe()
    End Sub

    ''' <summary>
    ''' Wie bei der WelroNo-Preiskalkulation: zurücksetzen und sperren; die Zusatzzeilen gehen beim Verlassen
    ''' ans Projekt (wie die Kundendaten ihre Felder), sonst holt das nächste Zeigen die alten zurück.
    ''' </summary>
    Public Sub setDeaktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setDeaktiv
        Me.SaveMe()
        Me.ResetMe()
        Me.Enabled = False
    End Sub

    Public Function allowToNavigate() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.allowToNavigate
        Return True
    End Function

    Public Function getDescription() As Galnelio.Controls.StatusMonitor.Message Implements Galnelio.Navigation.IControlUserMainFrame.getDescription
        Return Galnelio.Controls.StatusMonitor.Message.DESCPREISKALKULATION
    End Function

    Public Function showMenuItemMehrereDaecher() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher
        Return False
    End Function

    ''' <summary>
    ''' Aktualisiert die Preise der Stückliste aus dem Artikelstamm und zeigt die Zusatzzeilen
    ''' (Bezeichnung, Preis je Zeile 1 bis 5) und die damit gerechnete Summe.
    ''' </summary>
    Public Sub ReloadMe() Implements Galnelio.Controls.IReloadable.ReloadMe
        Dim zeilenExtras As New Dictionary(Of Integer, List(Of String))
        Dim summe As Decimal = 0D

        Me.aktualisierePreiseDerStuecklisteGsys()
        RaiseEvent getPreiskalkulationWerte(Me, zeilenExtras, summe, m_rabatt)

        For zeile As Integer = 1 To 5
            Dim werte As List(Of String) = Nothing
            If zeilenExtras IsNot Nothing AndAlso zeilenExtras.ContainsKey(zeile) Then werte = zeilenExtras(zeile)
            getProduktfeld(zeile).Text = If(werte IsNot Nothing AndAlso werte.Count > 0, werte(0), "")
            getPreisfeld(zeile).Text = If(werte IsNot Nothing AndAlso werte.Count > 1, werte(1), "")
        Next
        ' die Summe: Stückliste mit Zuschlag, Zusatzzeilen und Rabatt des Projekts (ModPVscout.getZusatzzeilenSummeMitAnlagenpreis)
        Me.lbl_value13.Text = CStr(ModPVscout.getZusatzzeilenSummeMitAnlagenpreis(True, True))
    End Sub

    ''' <summary>
    ''' Leert die Zusatzzeilen und die Summe, damit ein neues Projekt die Zeilen des vorigen nicht übernimmt.
    ''' </summary>
    Public Sub ResetMe() Implements Galnelio.Controls.IReloadable.ResetMe
        For zeile As Integer = 1 To 5
            getProduktfeld(zeile).Text = ""
            getPreisfeld(zeile).Text = ""
        Next
        Me.lbl_value13.Text = ""
    End Sub

    ''' <summary>
    ''' Gibt die Zusatzzeilen (Bezeichnung, Preis) und die Summe an das Hauptfenster.
    ''' </summary>
    Public Sub SaveMe() Implements Galnelio.Controls.IReloadable.SaveMe
        Dim zeilenExtras As New Dictionary(Of Integer, List(Of String))
        Dim summe As Decimal = 0D

        For zeile As Integer = 1 To 5
            ' der Preis als Zahl des Felds (ein leeres 0: geleert behält das Feld seinen alten Wert), wie die Zusatzpreisliste der anderen Kalkulationsseite ihn nimmt: die Summe rechnet mit CDbl
            zeilenExtras.Add(zeile, New List(Of String) From {getProduktfeld(zeile).Text, CStr(If(getPreisfeld(zeile).Text = "", 0D, getPreisfeld(zeile).Value))})
        Next
        Decimal.TryParse(Me.lbl_value13.Text, summe)
        RaiseEvent setPreiskalkulationWerte(Me, zeilenExtras, summe, m_rabatt)
    End Sub

    Private Function getProduktfeld(ByVal p_Zeile As Integer) As Galnelio.Controls.TextBoxMaskedLanguage
        Return New Galnelio.Controls.TextBoxMaskedLanguage() {box_text3, box_text4, box_text5, box_text6, box_text7}(p_Zeile - 1)
    End Function

    Private Function getPreisfeld(ByVal p_Zeile As Integer) As Galnelio.Controls.TextBoxMaskedLanguage
        Return New Galnelio.Controls.TextBoxMaskedLanguage() {box_value3, box_value4, box_value5, box_value6, box_value7}(p_Zeile - 1)
    End Function

End Class
End Namespace
