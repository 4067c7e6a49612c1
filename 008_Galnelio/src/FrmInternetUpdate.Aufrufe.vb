''' <summary>
''' Was der Aktualisierungsdialog aufruft und nirgends deklariert ist, aus seinen Aufrufern geschrieben:
''' Textschlüssel (jeder hält seinen eigenen Namen), die Parameternamen der Anfrage an den
''' Aktualisierungsserver und die Übersetzung von Textnummern und -schlüsseln.
''' </summary>
Partial Public Class FrmInternetUpdate

    ''' <summary>Die Textschlüssel der Meldungen des Dialogs; AllgLeerString ist der leere Text.</summary>
    Private NotInheritable Class Ressources
        Public Const Allg_Error As String = "Allg_Error"
        Public Const AllgErrorNummer As String = "AllgErrorNummer"
        Public Const Update_NoAnsweronupdatecheck As String = "Update_NoAnsweronupdatecheck"
        Public Const Allg_UpdateunbekannterFehler As String = "Allg_UpdateunbekannterFehler"
        Public Const AnzahlVorhanden As String = "AnzahlVorhanden"
        Public Const AllgLeerString As String = ""
        Public Const CouldNotDownloadCanada As String = "CouldNotDownloadCanada"
        Public Const ConnectingToHost As String = "ConnectingToHost"
        Public Const NOCHANGES As String = "NOCHANGES"
    End Class

    ' Die Namen der Parameter der Anfrage an den Aktualisierungsserver (je sein eigener Name) und
    ' die Seiten, die er ausliefert.
    Private Const id_logInMandantenID As String = "id_logInMandantenID"
    Private Const id_logInRechnername As String = "id_logInRechnername"
    Private Const id_webVerzeichnis As String = "id_webVerzeichnis"
    Private Const id_logInMandantenName As String = "id_logInMandantenName"
    Private Const id_logInPasswort As String = "id_logInPasswort"
    Private Const id_logInBenutzername As String = "id_logInBenutzername"
    Private Const id_logInLizenznummer As String = "id_logInLizenznummer"
    Private Const id_logInKundennummer As String = "id_logInKundennummer"
    Private Const id_webDateiname As String = "id_webDateiname"
    Private Const id_get_programmupdate_releases As String = "id_get_programmupdate_releases"
    Private Const id_get_programmupdate_setupdatei As String = "id_get_programmupdate_setupdatei"

    ''' <summary>
    ''' Die Seite des Aktualisierungsservers, die die Dateien ausliefert: unter der Adresse der Einstellung
    ''' "UpdateServerAdresse" (appSettings), ohne sie der Stand-in auf diesem Rechner (stubs/Updateserver).
    ''' </summary>
    Private Shared ReadOnly Property id_result As String
        Get
            Dim l_Adresse As String = System.Configuration.ConfigurationManager.AppSettings("UpdateServerAdresse")
            If String.IsNullOrEmpty(l_Adresse) Then l_Adresse = "http://127.0.0.1:8766/"
            Return New Uri(New Uri(l_Adresse), "id_result").ToString()
        End Get
    End Property

    ''' <summary>Die Mandantennummer, mit der sich das Programm beim Server meldet; leer, bis eine Lizenz sie setzt.</summary>
    Private Shared Property MandantenID As String = String.Empty

    ''' <summary>Der Text zu einer Textnummer in der eingestellten Sprache.</summary>
    Private Shared Function GetTranslate(ByVal p_Nummer As Integer) As String
        Return Galnelio.Sprache.Sprache.getText(p_Nummer)
    End Function

    ''' <summary>Der Text zu einem Textschlüssel in der eingestellten Sprache.</summary>
    Private Shared Function GetTranslate(ByVal p_TextKey As String) As String
        Return Galnelio.Sprache.Sprache.getText(p_TextKey)
    End Function

    ''' <summary>Die Bestätigung der Lizenzbedingungen ist nötig, wenn der Dialog ihr Kästchen zeigt (dieses Layout hat keines).</summary>
    Private Function IstEulaBestaetigungNoetig() As Boolean
        Return Me.cbEulaRed IsNot Nothing AndAlso Me.cbEulaRed.Visible
    End Function

    ''' <summary>Die Meldungstexte eines Dialogs nach ihrer Nummer.</summary>
    Private NotInheritable Class Translator
        Public Shared Function MsgBox(ByVal p_Nummer As Integer, ByVal p_Dialog As String) As String
            Return Galnelio.Sprache.Sprache.getText(p_Nummer)
        End Function
    End Class

    ''' <summary>Die Fassung des laufenden Programms, gegen die der Dialog die des Servers prüft (ModPVscout.24 setzt sie).</summary>
    Public Property AktuelleProgrammVersion As String = String.Empty

    ''' <summary>Ob der Dialog eine Aktualisierung durchgeführt hat: Programm, Datenbanken oder Standorte wurden heruntergeladen.</summary>
    Public ReadOnly Property UpdateDurchgefuehrt As Boolean
        Get
            Return Me.WurdenUpdatesHerrunterGeladen()
        End Get
    End Property

    ' Die Adressen, die der Aufrufer übergibt (Server, Datenbanken, Standorte), gehalten.
    Private m_WebAdressen As String = String.Empty
    Private m_DatenbankAdresse As String = String.Empty
    Private m_StandortAdresse As String = String.Empty

    ''' <summary>
    ''' Aus dem Aufrufer (ModPVscout.24 performUpdate) geschrieben: der Dialog für p_Owner mit Titel, der
    ''' Lizenz, mit der er sich beim Server meldet, den Adressen, und welche Aktualisierungen er anbietet.
    ''' </summary>
    Public Sub New(ByVal p_Owner As System.Windows.Forms.Form, ByVal p_Titel As String, ByVal p_Lizenz As Galnelio.Lizenz.Lizenz,
                   ByVal p_WebAdressen As String, ByVal p_ProxyAdresse As String, ByVal p_DatenbankAdresse As String,
                   ByVal p_ProgrammUpdate As Boolean, ByVal p_ProgrammVersionImInternet As Object,
                   ByVal p_DatenbankUpdate As Boolean, ByVal p_StandortUpdate As Boolean, ByVal p_StandortAdresse As String)
        MyBase.New()
        Me.InitializeComponent()
        Me.Owner = p_Owner
        If Not String.IsNullOrEmpty(p_Titel) Then Me.Title = p_Titel
        s_license = p_Lizenz
        m_WebAdressen = p_WebAdressen
        m_DatenbankAdresse = p_DatenbankAdresse
        m_StandortAdresse = p_StandortAdresse
        If Not String.IsNullOrEmpty(p_ProxyAdresse) Then Me.setProxy(New System.Net.WebProxy(p_ProxyAdresse))
        If p_ProgrammVersionImInternet IsNot Nothing Then m_remoteVersionsString = CStr(p_ProgrammVersionImInternet)
        Me.cChkProgram.Enabled = p_ProgrammUpdate
        Me.cChkCatalog.Enabled = p_DatenbankUpdate
        Me.cChkBundle.Enabled = p_StandortUpdate
        ' Was kein Designer dieses Layouts anlegt: der Takt, der die Meldungen der Arbeiten ins Protokoll
        ' schreibt, und zwei Kästchen, die nur der Code liest (nicht auf dem Dialog, also nie angehakt).
        Me.m_Timer = New System.Windows.Forms.Timer()
        Me.cbDownloadErzwingen = New Galnelio.Controls.CheckBoxLanguage()
        Me.rcbUpdateMethode = New Galnelio.Controls.CheckBoxLanguage()
        ' Die Ordner: die Downloads zuerst in den Anwenderordner (.7), die Standorte und Datenbanken des Programms.
        m_LocalDirTempInternetUpdateFiles = ModPfadangaben.getPfadTempInternetUpdate()
        m_LocalDirStandorte = ModPfadangaben.getPfadStandorte()
        m_LocalDirDatenbank = ModPfadangaben.getPfadDatabase()
    End Sub

End Class
