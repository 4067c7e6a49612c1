' Declares the callback signatures for the activation wizard form: continuing the trial, starting
' an offline activation, requesting an activation code by email and saving the serial number. Each
' delegate takes the usual sender and EventArgs pair, followed by the wizard's inputs as plain
' strings.
Imports Galnelio.Web
Imports Galnelio.Serialisation.Serialisierung
Partial Public Class FrmAktivierungsAssistent
    Inherits System.Windows.Forms.Form

#Region "EventHandler"
    Public Delegate Sub WeiterTestenEventHandler(ByVal p_sender As Object, ByVal p_e As EventArgs)
    ''' <summary>
    ''' Handlers receive the hardware values in the order CPU, motherboard, first disk, after the
    ''' license file name, activation code and serial number.
    ''' </summary>
    Public Delegate Sub StartOfflineActivationEventHandler(ByVal p_sender As Object, ByVal p_e As EventArgs, ByVal p_strLicenseFileName As String, ByVal p_Aktivierungscode As String, ByVal p_Seriennummer As String, ByVal p_CPU As String, ByVal p_Motherboard As String, ByVal p_HDD1 As String)
    Public Delegate Sub SendEmailToGetActivationCodeEventHandler(ByVal p_sender As Object, ByVal p_e As EventArgs, ByVal p_strProduktname As String, ByVal p_strProduktversion As String, ByVal p_strSeriennummer As String, ByVal p_strFaxnummer As String, ByVal p_strEmail As String, ByVal p_strCPU As String, ByVal p_strMotherboard As String, ByVal p_strHDD1 As String)
    Public Delegate Sub SaveSerienNummerEventHandler(ByVal p_sender As Object, ByVal p_e As EventArgs, ByVal p_filenameSerienNummer As String, ByVal p_Seriennummer As String, ByVal p_SerienNummerSpeichern As Boolean)
#End Region

End Class
