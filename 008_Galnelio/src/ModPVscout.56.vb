#Region "Imports"

Imports Galnelio
Imports Galnelio.Anfordern
Imports Galnelio.Artikel
Imports Galnelio.Artikel.Gestell
Imports Galnelio.Auslegung.MehrereDaecher.UebergabeParameter
Imports Galnelio.Berechnung
Imports Galnelio.Berechnung.Blitzschutz
Imports Galnelio.Berechnung.Kollektor.Empfaenger
Imports Galnelio.Berechnung.Kollektor.Systemloesung
Imports Galnelio.Berechnung.UnterkonstruktionPV
Imports Galnelio.Controls.Lastberechnung
Imports Galnelio.Controls.Statik
Imports Galnelio.CSV
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Layout.Dach
Imports Galnelio.Definitionen.Appearance
Imports Galnelio.Forms.Netzanschluss
Imports Galnelio.Forms.Netzanschluss.UserControls
Imports Galnelio.Lastberechnung
Imports Galnelio.Lizenz
Imports Galnelio.Lizenz.Dienste
Imports Galnelio.Helper
Imports Galnelio.Schnittstelle
Imports Galnelio.Statik
Imports Galnelio.Verschattung
Imports Galnelio.Berechnung.Kollektor.SubkonstruktionKollektor
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Controls.StatusMonitor

#End Region

#Region "ModPVscout"

''' <summary> Das Modul beinhaltet die Funktionen, die zum Standard von PVScout gehören. </summary>
Partial Public Module ModPVscout

#Region "Konstanten und Variablen"

    Public g_infoTip As ToolTip

#End Region

#Region "private Methoden"

    'Handler der Events initialisieren (kein Mehrfaches -!  Aufruf von aussen)
    Private Sub HandlerToFrmGestellsystem(ByVal p_add As Boolean, ByVal p_frm As Object)

        If p_add Then
            addHdl(p_frm, New FrmGestellsystem.GestellsystemChangedEventHandler(AddressOf g_dlgMain_GestellsystemChanged))
            addHdl(p_frm, New FrmGestellsystem.GestellsystemUndEinstellungenAufGUISchreibenEventHandler(AddressOf GestellsystemUndEinstellungenAufGUISchreiben))
            addHdl(p_frm, New System.Windows.Forms.FormClosedEventHandler(AddressOf SetFormatStatus))
            ' Initialization runs only when handlers are added.
            initFrmGestellsystem(p_frm)
        Else
            remHdl(p_frm, New FrmGestellsystem.GestellsystemChangedEventHandler(AddressOf g_dlgMain_GestellsystemChanged))
            remHdl(p_frm, New FrmGestellsystem.GestellsystemUndEinstellungenAufGUISchreibenEventHandler(AddressOf GestellsystemUndEinstellungenAufGUISchreiben))
            remHdl(p_frm, New System.Windows.Forms.FormClosedEventHandler(AddressOf SetFormatStatus))
        End If
    End Sub

    'Das Format wird über ein Statusfeld markiert, falls es nicht angeklickt werden kann (rot)
    Private Sub SetFormatStatus(ByVal p_sender As Object, ByVal p_e As Object)

        ' With this frame system the method returns before anything is removed, so any format
        ' messages already shown stay as they are.
        If Not getProjekt() Is Nothing AndAlso TypeOf getProjekt().Gestell Is PVscout.Gestellsystem.Obrotor.BasisGestellObrotor Then Return

        Dim langesACP = New Objekt(Galnelio.Controls.StatusMonitor.Message.LAENGSFORMAT_NICHT_MOEGLICH, Farbe.STANDARD, Show.ALWAYS)
        Dim querACP = New Objekt(Galnelio.Controls.StatusMonitor.Message.QUERFORMAT_NICHT_MOEGLICH, Farbe.STANDARD, Show.ALWAYS)

        ' Both messages are removed before the checks, so a message never outlives a format that
        ' has become possible. When there is no project or frame, both stay removed.
        remMsg(up(), maMsg(Galnelio.Controls.StatusMonitor.Message.QUERFORMAT_NICHT_MOEGLICH))
        remMsg(up(), maMsg(Galnelio.Controls.StatusMonitor.Message.LAENGSFORMAT_NICHT_MOEGLICH))

        If getProjekt() Is Nothing Then Return

        If getProjekt().Gestell Is Nothing Then Return

        If Not getProjekt().Gestell.QuermontageMoeglich(getProjekt().Dach.Dachkonstruktion) Then
            addMsg(up(), querACP)
        End If

        If Not getProjekt().Gestell.HochkantmontageMoeglich(getProjekt().Dach.Dachkonstruktion) Then
            addMsg(up(), langesACP)
        End If

    End Sub

    Private Sub HandlerToFrmModulfeld(ByVal p_add As Boolean, ByVal p_frm As Object)
        ' OK des Dialogs legt das Feld der Maske (UserModulfeld.buOK_Click), sein Knopf btnRandUebernehmen übernimmt die Ränder.
        Dim frm As FrmModulfeld = CType(p_frm, FrmModulfeld)
        If p_add Then
            AddHandler frm.Ok, AddressOf frm.UserModulfeld.buOK_Click
            AddHandler frm.btnRandUebernehmen.Click, AddressOf frm.UserModulfeld.btnRandUebernehmen_Click
        Else
            RemoveHandler frm.Ok, AddressOf frm.UserModulfeld.buOK_Click
            RemoveHandler frm.btnRandUebernehmen.Click, AddressOf frm.UserModulfeld.btnRandUebernehmen_Click
        End If
    End Sub
#End Region

    ''' <summary> Erstellt das Tooltip-Objekt.</summary>
    ''' <param name="ctrl">Komponente, die es zu markieren gibt.</param>
    ''' <param name="text">Inhalt des Tooltips.</param>
    Public Sub SetToolTip(ByVal ctrl As Control, ByVal text As String)
        ' Errors, including a g_infoTip that has not been created yet, are shown as warnings and
        ' are not rethrown.
        Try
            g_infoTip.SetToolTip(ctrl, text)
        Catch ex As Exception
            showWarningAdvanced(ex)
        End Try
    End Sub

    ''' <summary> Erstellt das Tooltip-Objekt.</summary>
    ''' <param name="num">Zu markierende Komponente (NumericUpDown).</param>
    ''' <param name="text">Inhalt des Tooltips.</param>
    Public Sub SetToolTip(ByVal num As NumericUpDown, ByVal text As String)
        Try
            g_infoTip.SetToolTip(num, text)
            ' A NumericUpDown is made of child controls, and a tooltip set only on the parent does
            ' not show while the pointer is over a child, so each child gets the same text.
            For Each ctrl As Control In num.Controls
                g_infoTip.SetToolTip(ctrl, g_infoTip.GetToolTip(num))
            Next
        Catch ex As Exception
            showWarningAdvanced(ex)
        End Try
    End Sub

    ''' <summary> Verändert im Tooltip den Text.</summary>
    ''' <param name="p_ttobj">Objekt, welches den Tooltip beinhaltet.</param>
    ''' <param name="p_str">Text für den Tooltip.</param>
    Public Sub SetToolTipConfig(ByVal p_ttobj As Object, ByVal p_str As String)
        ' p_ttobj is typed Object, so the overload is chosen at run time from the actual type. A
        ' NumericUpDown therefore takes the overload that also covers its child controls.
        SetToolTip(p_ttobj, p_str)
    End Sub

#Region "Funktionen"

    ''' <summary> Berechnet den Wert der nominalen Leistung der PV-Anlage.</summary>
    ''' <returns>Nominale Leistung in kWp.</returns>
    Public Function calcNennleistung_seletiertesDach_kW() As Double

        '1. Nennleistung berechnen
        Dim m_Wert_kW As Double
        Dim m_AnzahlModule As Integer
        Dim m_PVModul As Galnelio.Artikel.PVModul

        ' Returns 0 when there is no project, no module or no positive module count.
        If getProjekt() Is Nothing Then Return 0
        If getProjekt().Modul Is Nothing Then Return 0
        If getProjekt().AnzahlModule <= 0 Then Return 0
        m_PVModul = getProjekt().Modul
        m_AnzahlModule = getProjekt.AnzahlModule
        ' Leistung is divided by 1000 to give kWp, for example 300 × 20 / 1000 = 6 kWp.
        m_Wert_kW = (m_PVModul.Leistung * m_AnzahlModule) / 1000

        Return m_Wert_kW
    End Function

    '''<summary>
    ''' Berechnet die Gesamtnennleistung der PV-Anlage.
    '''<para> Achtung:</para>
    ''' Diese Funktion aggreiert die PV-Leistung aus ALLEN Dächern 
    ''' von denen Daten im geladenen Projekt vorhanden sind.
    '''</summary>
    Public Function calcNennleistung_AlleDaechert_kW() As Double

        If getProjekt() Is Nothing Then Return 0
        If getProjekt().DachListe Is Nothing Then Return 0
        If getProjekt().DachListe.getDachInfoListe() Is Nothing Then Return 0


        ' Nennleistung berechnen

        Dim m_Wert_kW As Double


        For Each m_Dach As DachInfo In getProjekt.DachListe.getDachInfoListe()
            If m_Dach.Modul Is Nothing Then Continue For
            ' The sum is in the module unit and is divided only once at the end, for example 10 ×
            ' 300 + 8 × 250 = 5000, giving 5 kWp. Roofs without a module add nothing.
            m_Wert_kW += m_Dach.Modul.Leistung * m_Dach.AnzahlModule
        Next m_Dach


        Return m_Wert_kW / 1000
    End Function

    ''' <summary>
    ''' Prüft, ob der Cos Phi zur Scheinleistung einer PV-Anlage passt.
    '''</summary>
    Public Function checkCosPhiZuScheinleistung(ByVal p_CosPhi As Decimal, ByVal p_Scheinleistung As Decimal) As Boolean

        ' The cos phi limit depends on the apparent power. Below 13.8 it must exceed 0.95, and
        ' from 13.8 up it must exceed 0.9. Both limits are strict: 10 with 0.95 gives False, and
        ' 13.8 with 0.92 gives True.
        If p_Scheinleistung < 13.8 AndAlso p_CosPhi > 0.95 Then
            Return True
        ElseIf p_Scheinleistung >= 13.8 AndAlso p_CosPhi > 0.9 Then
            Return True
        End If

        Return False
    End Function

    ''' <summary> Leere Funktion zur Initialisierung </summary>
    ''' <returns>Immer true.</returns>
    Public Function InitWirtschaftlichkeit() As Boolean

        ' Has no side effects and always reports success.
        Return True
    End Function

#End Region

#Region "getter und setter Funktionen"

    ''' <summary> setzt Projektdateiname </summary>
    ''' <param name="p_Projektdateiname">Projektname.</param>
    Public Sub setProjektdateiname(ByVal p_Projektdateiname As String)
        m_Projektdateiname = p_Projektdateiname
    End Sub

    '''<summary>
    ''' Setzt den speziellen Dateipfad zum der Datei, die die Wirtschaftlichkeitsdaten mittels
    ''' ERP-System erhält. 
    '''</summary>
    '''<param name="p_OrderDataNameMitPfad">Dateipfad der Daten.</param>
    Public Sub setERPProjektdatenDateipfad(ByVal p_OrderDataNameMitPfad As String)
        ' g_projekt must not be Nothing here, because there is no check.
        g_projekt.OrderDataDateiMitPfad = p_OrderDataNameMitPfad
    End Sub

    '''<summary>
    ''' Setzt den speziellen Dateipfad zum der Datei, die die Wirtschaftlichkeitsdaten mittels
    ''' ERP-System erhält. Im Unterschied zu setERPProjektdatenDateipfad wird hier jedoch noch vorher vom Programm 
    ''' geprüft, ob der übergebene Wert nicht bereits mit dem im Projekt enthaltenen Wert übereinstimmt.
    ''' Aus diesem Grund sollte diese Methode immer bevorzugt angewendet werden.
    '''</summary>
    '''<param name="p_OrderDataNameMitPfad">Dateipfad der Daten.</param>
    Public Sub checkAndsetERPProjektdatenDateipfad(ByVal p_OrderDataNameMitPfad As String)
        ' VB string comparison treats Nothing and an empty string as equal, so passing "" while
        ' the path is Nothing leaves the project unchanged.
        If g_projekt.OrderDataDateiMitPfad <> p_OrderDataNameMitPfad Then
            g_projekt.OrderDataDateiMitPfad = p_OrderDataNameMitPfad
        End If
    End Sub

#End Region


#Region "Projekt Dateiname"

    '''<summary>
    ''' Setzt einen übergebenen Projektnamen. Meist wird bei Aufrufen von 
    ''' SetProjektData(mProjektnameMitPfad) bereits das g_projeket bzw. die g_projekte projekte
    ''' der darin gesetzte Projektname entsprechend gesetzt. Diese Funktion führt dies Nochmals durch.
    ''' Unter Annahme, dass das g_Projekt bereits existiert und keine Nullreferenze bildet.
    '''</summary>
    '''<param name="p_ProjektnameMitPfad"></param>
    Public Sub SetProjektData(ByVal p_ProjektnameMitPfad As String)
        If Not g_projekt Is Nothing Then
            g_projekt.ProjektdateiNameMitPfad = p_ProjektnameMitPfad

            ' The project name and the global order-data path both receive the same value. Nothing
            ' happens when g_projekt is Nothing.
            Globals.setOrderDataNameMitPfad(p_ProjektnameMitPfad)
        End If
    End Sub

#End Region


#Region "Standort"



    '''<summary>
    ''' Wird aufgerufen, wenn das eventusll vorhanden User-HNN geholt werden soll.
    '''</summary>
    Private Sub g_dlgMain_StandortHoleBenutzerHNN(ByVal sender As Object, ByVal func As Object)
        ' Any stored height above -3000 is passed on as is. Otherwise (a new project) the page gets
        ' the location's height, and without a location func is not called.
        If g_projekt.HNN > -3000 Then
            'BeiKlick auf Standort soll die Höhe nur auf Anfrage überschrieben werden
            execute(func, g_projekt.HNN)
        ElseIf Not g_projekt.ERstelltHNN Is Nothing Then
            execute(func, jf(g_projekt.ERstelltHNN))
        End If

    End Sub

    '''<summary>
    ''' Setzt irgendeinen eventuell vorhandenen Benutzer-HNN zurück.
    '''</summary>
    Private Sub g_dlgMain_StandortSetzeZurueckBenutzerHNN(ByVal sender As Object)
        ' The reset writes -4000. That is the same bound below which the setter refuses values, so
        ' a reset value cannot be set through the setter.
        g_projekt.setERstelltHNN(-4000)
        ' While load is True the project is not marked as changed, so loading does not count as an
        ' edit.
        If Not load Then setProjektGeaendert()
    End Sub

    ''' <summary> Setzt Benutzer HNN in StandortSetting </summary>
    ''' <param name="p_Hnn">Benutzer HNN</param>
    Private Sub g_dlgMain_StandortSetzeBenutzerHNN(ByVal sender As Object, ByVal p_Hnn As Decimal)
        ' Values of -4000 and below are ignored, and the project is not marked as changed.
        If p_Hnn > -4000 Then
            'BeiKlick auf Standort soll die Höhe nur auf Anfrage überschrieben werden
            g_projekt.setERstelltHNN(p_Hnn)

            If Not load Then
                setProjektGeaendert()
            End If
        End If


    End Sub

#End Region

    Private Sub g_dlgMain_userWirtschaftlichkeitsDatenSpeichernn(ByVal sender As Object, ByVal p_WirtProjekt As Object)
        If Not g_projekt Is Nothing Then
            g_projekt.setIstWirtProjekt(p_WirtProjekt)
            ' The project name is replaced by one built from its current file name without the
            ' extension.
            g_projekt.setName(GetZeitPunktDerIstAusgabeName(getOhneEndung(getDateiname(g_projekt.Name))))
        End If
    End Sub
    '''<summary>
    ''' übergibt das Wirtschaftlichkeitsprojekt in funktionsparameter
    '''</summary>
    Private Sub g_dlgMain_userWirtschaftlichkeitsbetrachtungDatenHolen(ByVal sender As Object, ByVal func As Object)
        If Not g_projekt Is Nothing Then
            ' Without a project, func is never called.
            execute(func, sender, g_projekt)
        End If

    End Sub

End Module

#End Region
