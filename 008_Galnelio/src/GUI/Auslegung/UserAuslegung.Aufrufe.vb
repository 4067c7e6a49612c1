Namespace GUI.Auslegung
Partial Public Class UserAuslegung

    ' Geschrieben nach den Aufrufern (UserAuslegung.2-5.vb): die Teilbereiche der Seite (Kopf,
    ' Filter, Navigation des Filters, Inhalt, Kombikonfiguration, Nebenrechnung des Ertrags), die die
    ' Seite ein- und ausschaltet. Für sie gibt es keinen Designer: sie sind angelegt, aber nicht auf
    ' die Seite gesetzt.

    ''' <summary>Ein Teilbereich der Seite, den die Seite ein- und ausblendet.</summary>
    Public Class TeilBereich
        Inherits Galnelio.Controls.Panel

        Public Sub setEnable(ByVal p_Enable As Boolean)
            Me.Enabled = p_Enable
        End Sub

        Public Sub setVisible(ByVal p_Visible As Boolean)
            Me.Visible = p_Visible
        End Sub
    End Class

    Friend WithEvents panelKopf As New TeilBereich With {.Name = "panelKopf"}
    Friend WithEvents panelFilter As New TeilBereich With {.Name = "panelFilter"}
    Friend WithEvents panelFilterNavigation As New TeilBereich With {.Name = "panelFilterNavigation"}
    Friend WithEvents panelInhalt As New TeilBereich With {.Name = "panelInhalt"}
    Friend WithEvents Auslegung_OberflaecheKombikonfiguration As New TeilBereich With {.Name = "Auslegung_OberflaecheKombikonfiguration"}
    Friend WithEvents FinalstatusEnergieertragNebenrechnung As New TeilBereich With {.Name = "FinalstatusEnergieertragNebenrechnung"}

    ''' <summary>Schaltet den Kopf der Seite ein oder aus.</summary>
    Public Sub setEnable(ByVal p_Enable As Boolean)
        Me.panelKopf.setEnable(p_Enable)
    End Sub

    ''' <summary>
    ''' True, wenn mehr als die Hälfte der Verschaltungen der Kombination einen Wechselrichter des
    ''' Herstellers Fronius hat (dann gilt die Strommeter-Warnung).
    ''' </summary>
    Friend Shared Function FroniusWRDominiert(ByVal p_Kombination As Galnelio.Auslegung.Kombination.Data) As Boolean
        If p_Kombination Is Nothing Then Return False
        Dim verschaltungen As List(Of Galnelio.Auslegung.Verschaltung) = p_Kombination.getVerschaltungen(False)
        If verschaltungen Is Nothing OrElse verschaltungen.Count = 0 Then Return False
        Dim anzahl As Integer = 0
        For Each v As Galnelio.Auslegung.Verschaltung In verschaltungen
            If v IsNot Nothing AndAlso v.getHersteller() IsNot Nothing AndAlso v.getHersteller().IndexOf("Fronius", StringComparison.OrdinalIgnoreCase) >= 0 Then anzahl += 1
        Next
        Return anzahl * 2 > verschaltungen.Count
    End Function

    ''' <summary>Die Wirtschaftlichkeit nach EEG ist für die gewählte Kombination zu zeigen.</summary>
    Public Property WirtschaftlichkeitEeg As Boolean
    ''' <summary>Die Kombination ist EEG-konform (und ob das bestätigt ist).</summary>
    Public Property WirtschaftlichkeitEegKonform As Boolean
    Public Property WirtschaftlichkeitEegKonformBestaetigt As Boolean

    Private Sub setWirtschaftlichkeitEeg(ByVal p_Anzeigen As Boolean)
        Me.WirtschaftlichkeitEeg = p_Anzeigen
    End Sub

    Private Sub setWirtschaftlichkeitEegKonform(ByVal p_Konform As Boolean, ByVal p_Bestaetigt As Boolean)
        Me.WirtschaftlichkeitEegKonform = p_Konform
        Me.WirtschaftlichkeitEegKonformBestaetigt = p_Bestaetigt
    End Sub

    ''' <summary>Schreibt die Meldung in den Statusmonitor; die Prüfungen danach melden sie als erledigt.</summary>
    Private Sub writeDatenInTextboxes(ByVal p_Meldung As Galnelio.Controls.StatusMonitor.Objekt)
        Me.showStatusMonitorObjekt(p_Meldung)
    End Sub

    ''' <summary>Meldet die Meldung als erledigt: sie verschwindet aus dem Statusmonitor.</summary>
    Private Sub writeInTextBox_ok(ByVal p_Meldung As Galnelio.Controls.StatusMonitor.Objekt)
        Me.hideStatusMonitorObjekt(p_Meldung)
    End Sub

    ''' <summary>
    ''' Die Prüfung der kleinsten MPP-Spannung besteht, wenn die Strangspannung bei der höchsten
    ''' Modultemperatur die kleinste MPP-Spannung des Wechselrichters (bei Uac max. mit True, bei
    ''' Uac nenn mit False) an keinem MPP-Tracker (p_MPPT = -1: an allen) unterschreitet.
    ''' </summary>
    Private Function ByMinMaxUmppPruefung(ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung, ByVal p_beiUacMax As Boolean, ByVal p_MPPT As Integer) As Boolean
        If p_Verschaltung Is Nothing Then Return False
        Return Not p_Verschaltung.isUmppMinUnterschritten(p_beiUacMax, p_MPPT)
    End Function

    ''' <summary>Der erste Modulverteiler der Verschaltung (Nothing ohne ihn).</summary>
    Private Function isDCFZaehlerleistungVorhanden(ByVal p_Stufe As Galnelio.Auslegung.Stufe.Base) As Boolean
        Return p_Stufe IsNot Nothing AndAlso p_Stufe.Anzahl > 0
    End Function

    ''' <summary>True, wenn der Wechselrichter einen DC-Freischalter hat.</summary>
    Private Function isVorhandenDCFZaehlerLeistung(ByVal p_Wechselrichter As Galnelio.Artikel.Wechselrichter) As Boolean
        Return p_Wechselrichter IsNot Nothing AndAlso p_Wechselrichter.HatFreischalter
    End Function

    ''' <summary>Macht die Liste in p_Panel rollbar.</summary>
    Private Sub Any_Panel_scrollen_ButtonSetzen(ByVal p_Panel As System.Windows.Forms.Control)
        Dim rollbar As System.Windows.Forms.ScrollableControl = TryCast(p_Panel, System.Windows.Forms.ScrollableControl)
        If rollbar IsNot Nothing Then rollbar.AutoScroll = True
    End Sub

    Private Sub Tabpage_Auslegung_scroll_button(ByVal p_Panel As System.Windows.Forms.Control)
        Any_Panel_scrollen_ButtonSetzen(p_Panel)
    End Sub

    ''' <summary>Das Fenster, in dem die Seite steht (die Seite selbst, wenn sie in keinem steht).</summary>
    Private Function GetUserMainFrame(ByVal p_Control As System.Windows.Forms.Control) As System.Windows.Forms.Control
        Dim fenster As System.Windows.Forms.Form = p_Control.FindForm()
        If fenster Is Nothing Then Return p_Control
        Return fenster
    End Function

    ''' <summary>Zeichnet p_Control neu.</summary>
    Private Sub SetNewGuiPaintSub(ByVal p_Control As System.Windows.Forms.Control)
        If p_Control IsNot Nothing Then p_Control.Refresh()
    End Sub

    ''' <summary>Bildname des Quicktips der Hilfe (Schlüssel mit seinem eigenen Namen).</summary>
    Private Const TXT_QUICKTIP_QUESTION As String = "TXT_QUICKTIP_QUESTION"

    ''' <summary>Schlüssel der Meldung eines nicht weiter behandelten Fehlers (mit seinem eigenen Namen).</summary>
    Private Const NO_CATCH_EXP_01 As String = "NO_CATCH_EXP_01"

    ''' <summary>Kleinste Albedo-Dämpfung der Module: 1 (ungedämpft), wie der Nachbaraufruf sie übergibt.</summary>
    Public Property AlbedoModul As Double = 1

    Private Function getAlbedoModul() As Double
        Return AlbedoModul
    End Function

    ''' <summary>Die Autarkie ist nur mit Verbrauchsdaten (einem Objekt mit Lastgang) zu zeigen.</summary>
    Private ReadOnly Property hasObjekt As Boolean
        Get
            Return ModPVscout.istLastgangBerechnungAktiv()
        End Get
    End Property

    ''' <summary>Setzt die Texte der Seite in der eingestellten Sprache.</summary>
    Private Shared Sub setLanguage_UserAuslegung(ByVal p_Seite As UserAuslegung)
        Language.setControlTexts(p_Seite)
    End Sub

End Class

    ''' <summary>Meldungen der Seiten der Auslegung zu abgefangenen Fehlern.</summary>
    Friend NotInheritable Class Messaging


        Public Shared Sub ShowHandledException(ByVal p_Schluessel As String, ByVal p_Exception As Exception)
            System.Windows.Forms.MessageBox.Show(p_Exception.Message, p_Schluessel)
        End Sub
    End Class

    ''' <summary>Die Texte der Seiten nach ihrem Schlüssel.</summary>
    Friend NotInheritable Class LanguageManager
        Public Shared Function GetString(ByVal p_Schluessel As String) As String
            Return Galnelio.Sprache.Texte.getText(p_Schluessel)
        End Function
    End Class

End Namespace
