' Declares delegate signatures for the activation wizard form's events; this part of the partial
' class adds no logic of its own.
Imports System.Diagnostics.FileVersionInfo
Imports System.Diagnostics.Process
Imports System.Security.Cryptography
Imports Galnelio.Web
Imports Galnelio.Forms
Imports Galnelio.Serialisation
Imports System.Windows.Forms


Partial Public Class FrmAktivierungsAssistent
    Inherits System.Windows.Forms.Form

#Region "Events"

    ''' <summary>
    ''' Handlers receive the sender, the event arguments and the web shop link as a plain string.
    ''' </summary>
    Public Delegate Sub GoToWebShopEventHandler(ByVal p_sender As Object, ByVal p_e As EventArgs, ByVal p_WebShopLink As String)
    ''' <summary>
    ''' Handlers receive the fax file name, whether to show the fax template, and product name,
    ''' version, serial number, fax number, e-mail and CPU, motherboard and first hard disk values,
    ''' all as strings.
    ''' </summary>
    Public Delegate Sub SaveFaxToGetActivationCodeEventHandler(ByVal p_sender As Object, ByVal p_e As EventArgs, ByVal p_filenameAktivierungsFax As String, ByVal p_FaxVorlageAnzeigen As Boolean, ByVal p_strProduktname As String, ByVal p_strProduktversion As String, ByVal p_strSeriennummer As String, ByVal p_strFaxnummer As String, ByVal p_strEmail As String, ByVal p_strCPU As String, ByVal p_strMotherboard As String, ByVal p_strHDD1 As String)


#End Region


#Region "Aktivierungsassistent"

#End Region

End Class
