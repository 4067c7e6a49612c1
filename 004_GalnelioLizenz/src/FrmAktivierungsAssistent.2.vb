' Holds the activation wizard's state (hardware identifiers, storage folders, serial number and
' its pattern, activation code, contact data, proxy and web shop link), each set through an init
' method and read through a getter. The do methods combine this state with the product version
' text box and raise events, so outside handlers carry out the web shop, fax, email, offline
' activation and serial-number steps. License checks build a path from the serial-number folder
' and NameOfLicense, load the XML and compare it with the pattern, the product and the hardware
' fields. initHardwareIDs must run before any license check or event that reads those fields.
Imports System.Net

Partial Public Class FrmAktivierungsAssistent
    Inherits System.Windows.Forms.Form

#Region "Felder"


#End Region

#Region "Populate Form Data"

    ''' <summary>
    ''' In a demo sandbox the three hardware fields get fixed literals, so every sandbox run
    ''' produces the same identifiers; otherwise they are read from the machine.
    ''' </summary>
    Public Sub initHardwareIDs()
        If StandardProperties.isRunningInADemoSandbox() Then
            ' press
            m_Motherboard = "DEMO-ME05AF6006A805F5"
            m_CPU = "DEMO-E5705C47A1F92DD4"
            m_HDD1 = "DEMO-0B8618481A6D863FC719920D82180D10"
        Else
            m_Motherboard = SW_HardwareFunctions.GetMotherboardId()
            ' The field named HDD1 takes the result of GetMacAddress, and getHDD1, the raised
            ' events and isLicenseValid all pass on that value.
            m_HDD1 = SW_HardwareFunctions.GetMacAddress()
            m_CPU = SW_HardwareFunctions.GetProcessorID()
        End If
    End Sub

    Public Function getCPU() As String
        Return m_CPU
    End Function

    Public Function getMotherboard() As String
        Return m_Motherboard
    End Function

    Public Function getHDD1() As String
        Return m_HDD1
    End Function

    Public Sub initSpeicherortFuerDieFaxAktivierung(ByVal p_Speicherort As String)
        m_SpeicherortFuerDieFaxAktivierung = p_Speicherort
    End Sub

    Public Function getSpeicherortFuerDieFaxAktivierung() As String
        Return m_SpeicherortFuerDieFaxAktivierung
    End Function

    Public Sub initSpeicherortFuerDieSerienNummer(ByVal p_Speicherort As String)
        m_SpeicherortFuerDieSerienNummer = p_Speicherort
    End Sub

    Public Function getSpeicherortFuerDieSerienNummer() As String
        Return m_SpeicherortFuerDieSerienNummer
    End Function

    ''' <summary>
    ''' The proxy is only stored here; in this file nothing reads it except getProxyServer.
    ''' </summary>
    Public Sub initProxyServer(ByVal p_proxy As WebProxy)
        m_ProxyServer = p_proxy
    End Sub

    Public Function getProxyServer() As WebProxy
        Return m_ProxyServer
    End Function


    Public Sub initSeriennummer(ByVal p_Seriennummer As String)
        m_Seriennummer = p_Seriennummer
    End Sub

    Public Function getSeriennummer() As String
        Return m_Seriennummer
    End Function


    Public Sub initSeriennummerMuster(ByVal p_SeriennummerMuster As String)
        m_SeriennummerMuster = p_SeriennummerMuster
    End Sub

    Public Function getSeriennummerMuster() As String
        Return m_SeriennummerMuster
    End Function

    Public Sub initAktivierungscode(ByVal p_Aktivierungscode As String)
        m_Aktivierungscode = p_Aktivierungscode
    End Sub

    Public Function getAktivierungscode() As String
        Return m_Aktivierungscode
    End Function

    Public Sub initKontaktdaten(ByVal p_Telefon As String, ByVal p_TelefonnummerKostenHinweise As String, ByVal p_Faxnummer As String, ByVal p_Email As String)
        m_Telefon = p_Telefon
        m_TelefonnummerKostenHinweise = p_TelefonnummerKostenHinweise
        m_Faxnummer = p_Faxnummer
        m_Email = p_Email
    End Sub

    Public Function getTelefon() As String
        Return m_Telefon
    End Function

    Public Function getTelefonnummerKostenHinweise() As String
        Return m_TelefonnummerKostenHinweise
    End Function

    Public Function getFaxnummer() As String
        Return m_Faxnummer
    End Function

    Public Function getEmail() As String
        Return m_Email
    End Function


    Public Sub initWebShopLink(ByVal p_link As String)
        m_WebShopLink = p_link
    End Sub

    Public Function getWebShopLink() As String
        Return m_WebShopLink
    End Function

#End Region

#Region "Ermöglichen einer Kommunikation zwischen Assistentform und anderen Klassen"


    Friend Sub doGoToWebShop(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        ' The link is read at the moment the event is raised, so a later call to initWebShopLink
        ' changes what subsequent clicks send.
        RaiseEvent GoToWebShop(p_sender, p_e, Me.getWebShopLink)
    End Sub

    Friend Sub doSaveFaxToGetActivationCode(ByVal p_sender As Object, ByVal p_e As System.EventArgs, ByVal p_filenameAktivierungsFax As String, ByVal p_FaxVorlageAnzeigen As Boolean)
        ' The caller supplies the fax file name and the show-template flag, and the form state
        ' supplies everything else; the product version is taken from tbProduktversion at raise
        ' time, so the text present at that moment is sent.
        RaiseEvent SaveFaxToGetActivationCode(p_sender, p_e, p_filenameAktivierungsFax, p_FaxVorlageAnzeigen, LicensedProduct, Me.tbProduktversion.Text, Me.getSeriennummer, Me.getFaxnummer, Me.getEmail, Me.getCPU, Me.getMotherboard, Me.getHDD1)
    End Sub

    Friend Sub doSendEmailToGetActivationCode(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        RaiseEvent SendEmailToGetActivationCode(p_sender, p_e, LicensedProduct, Me.tbProduktversion.Text, Me.getSeriennummer, Me.getFaxnummer, Me.getEmail, Me.getCPU, Me.getMotherboard, Me.getHDD1)
    End Sub

    Friend Sub doStartOfflineActivation(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        ' The handler receives the same path that getLicenseFileName builds, so whatever it writes
        ' there is what getLicense and isLicenseValid later read.
        RaiseEvent StartOfflineActivation(p_sender, p_e, getLicenseFileName, Me.getAktivierungscode, Me.getSeriennummer, Me.getCPU, Me.getMotherboard, Me.getHDD1)
    End Sub

    Friend Sub doWeiterTesten(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        RaiseEvent WeiterTesten(p_sender, p_e)
    End Sub

    Friend Sub doSaveSerienNummer(ByVal p_sender As Object, ByVal p_e As System.EventArgs, ByVal p_Seriennummer As String, ByVal p_SerienNummerSpeichern As Boolean)
        ' The serial number comes from the caller's parameter, not from m_Seriennummer; the target
        ' folder comes from initSpeicherortFuerDieSerienNummer.
        RaiseEvent SaveSerienNummer(p_sender, p_e, getSpeicherortFuerDieSerienNummer, p_Seriennummer, p_SerienNummerSpeichern)
    End Sub

    Public Function getLicenseFileName() As String
        Return My.Computer.FileSystem.CombinePath(Me.getSpeicherortFuerDieSerienNummer, NameOfLicense)
    End Function

    Public Function getLicense() As Lizenz
        Dim l_filename As String = getLicenseFileName
        ' When no file exists the result is Nothing, so callers such as getLicenseDateOfActivation
        ' and isLicenseValid must test for it before using the license.
        If My.Computer.FileSystem.FileExists(l_filename) Then
            Return LadeXml(Of Lizenz)(l_filename)
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' The stored activation date is returned only when a license loads and isManualActivation is
    ''' true; in every other case the fixed fallback date built below is returned.
    ''' </summary>
    Public Function getLicenseDateOfActivation() As Date
        Dim l_license As Lizenz = getLicense()
        Dim l_result As New Date(2010, 1, 1, 12, 0, 0)

        If Not l_license Is Nothing AndAlso Me.isManualActivation Then
            Return l_license.dateOfActivation
        End If

        Return l_result
    End Function

    Public Function isLicenseValid() As Boolean
        ' Any of three conditions gives False: a missing file, a load that yields Nothing, or a
        ' failed checkForValidLicense. Note the hardware order here is HDD1, Motherboard, CPU,
        ' unlike the CPU-first order used in the events.
        If My.Computer.FileSystem.FileExists(getLicenseFileName) Then
            Dim l_license As Lizenz = getLicense()
            If Not l_license Is Nothing Then
                If l_license.checkForValidLicense(Me.getSeriennummerMuster, Me.LicensedProduct, Me.getHDD1, Me.getMotherboard, Me.getCPU) Then
                    ' All right
                    Return True
                End If
            End If
        End If

        Return False
    End Function
#End Region

#Region "Verhindern vom rückwärts gehen"
    ''' <summary>
    ''' Verhindern vom rückwärts gehen
    ''' </summary>
    Public Sub disableNavigationBack()
        ' Clearing the history as well as disabling the button means zurueck has no earlier page
        ' to return to, even if the button is re-enabled later.
        buZurueck.Enabled = False
        If Not m_verlaufAssistentBase Is Nothing Then
            m_verlaufAssistentBase.Clear()
        End If
    End Sub

#End Region

#Region "Handler FrmAktivierungsAssistent"

    ''' <summary>
    ''' Closing is always cancelled first and only allowed after the user answers Yes to the
    ''' confirmation prompt.
    ''' </summary>
    Private Sub FrmAktivierungsAssistent_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' bisher kann man die Maske einfach nach schließen
        e.Cancel = True

        ' dann aber doch Rückfrage
        If ModMsgBox.showMsgBox(Me, m_funcGetText(5220), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, Me.Text) = MsgBoxResult.Yes Then
            ' After a Yes, a never-ending demo always closes with Cancel. Otherwise OK survives
            ' only if it was already set. For example, a plain close with DialogResult None
            ' becomes Cancel.
            If m_isNeverEndingDemo OrElse Not Me.DialogResult = Windows.Forms.DialogResult.OK Then
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
            ' Cancel is cleared only on Yes; a No leaves it True from above, so the form stays
            ' open.
            e.Cancel = False
        End If
    End Sub

    Private Sub FrmAktivierungsAssistent_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Every session opens on AssistentStart1 with a positive headline status.
        Me.Navigation(Me.AssistentStart1, True, m_funcGetText(5294), AssistentBase.enumHeadlineStatus.Positiv)

        CheckBoxAllowClosing(Me)

        grpProduktinformation.Visible = True
    End Sub

    Private Sub buWeiter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buWeiter.Click
        weiter(e)
    End Sub

    Private Sub buZurueck_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buZurueck.Click
        zurueck()
    End Sub


    ''' <summary>
    ''' hinzufügen des Handlers zum Assistenten
    ''' </summary>
    Private Sub addHandlerToAssistent(ByVal p_Assistent As AssistentBase)
        If Not p_Assistent Is Nothing Then
            ' The same method addresses are used in removeHandlerToAssistent, so RemoveHandler
            ' detaches exactly these delegates. An add without a matching remove leaves a departed
            ' page still able to toggle buWeiter.
            AddHandler p_Assistent.AllowNextStep, AddressOf AssistentBase_AllowNextStep
            AddHandler p_Assistent.NotAllowNextStep, AddressOf AssistentBase_NotAllowNextStep
        Else
            Return
        End If
    End Sub

    ''' <summary>
    ''' Enfernen des Handlers auf den Assistenten
    ''' </summary>
    Private Sub removeHandlerToAssistent(ByVal p_Assistent As AssistentBase)
        If Not p_Assistent Is Nothing Then
            RemoveHandler p_Assistent.AllowNextStep, AddressOf AssistentBase_AllowNextStep
            RemoveHandler p_Assistent.NotAllowNextStep, AddressOf AssistentBase_NotAllowNextStep
        Else
            Return
        End If
    End Sub

    Private Sub AssistentBase_AllowNextStep(ByVal p_sender As Object, ByVal p_e As EventArgs)

        ' The pages decide whether Next is usable by raising AllowNextStep or NotAllowNextStep;
        ' this form only mirrors that signal onto buWeiter.
        buWeiter.Enabled = True
    End Sub

    Private Sub AssistentBase_NotAllowNextStep(ByVal p_sender As Object, ByVal p_e As EventArgs)

        buWeiter.Enabled = False
    End Sub


#End Region
End Class
