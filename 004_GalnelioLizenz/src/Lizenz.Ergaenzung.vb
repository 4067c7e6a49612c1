Imports System.Xml.Serialization

''' <summary>
''' Was 008 FrmInternetUpdate.4 an der Lizenz ruft, unter den Namen seines Aufrufers: die Angaben der
''' Lizenz, ihre Prüfung beim Server (ModLizenz.checkLicense) und die Tabelle der Programmteile, die sie
''' freischaltet.
''' </summary>
Partial Public Class Lizenz

    ''' <summary>Das Produkt, für das die Lizenz gilt (SoftwareName).</summary>
    <XmlIgnore> Public ReadOnly Property Produktcode As String
        Get
            Return Me.SoftwareName
        End Get
    End Property

    ''' <summary>Der Rechner, an den die Lizenz gebunden ist: seine drei Hardware-IDs.</summary>
    <XmlIgnore> Public ReadOnly Property Rechnerkennung As String
        Get
            Return String.Concat(Me.Win32_Processor_ProcessorId, Me.Win32_BaseBoard_SerialNumber, Me.Win32_LogicalDisk_VolumeSerialNumber)
        End Get
    End Property

    ''' <summary>Der Schlüssel, mit dem der Server die Lizenz freigeschaltet hat (ServerAntwort).</summary>
    <XmlIgnore> Public ReadOnly Property Freischaltcode As String
        Get
            Return Me.ServerAntwort
        End Get
    End Property

    ''' <summary>Prüft diese Lizenz, mit p_GoOnline beim Server über p_Proxy (ModLizenz.checkLicense).</summary>
    Public Function checkLicence(ByVal p_GoOnline As Boolean, ByVal p_Proxy As System.Net.WebProxy) As ModLizenz.stateCheckLicense
        Return ModLizenz.checkLicense(Me, p_GoOnline, p_Proxy)
    End Function

    ''' <summary>
    ''' Lädt die Tabelle der Programmteile, die diese Lizenz freischaltet, vom Server (Einstellung
    ''' ServerAdresse) unter ihrer Seriennummer in den temporären Ordner (getPathModulTable).
    ''' </summary>
    Public Function downloadModulTable(ByVal p_Credentials As System.Net.ICredentials) As Integer
        Dim anmeldung As System.Net.NetworkCredential = TryCast(p_Credentials, System.Net.NetworkCredential)
        Dim ziel As String = String.Empty
        Me.getPathModulTable(ziel)
        If anmeldung Is Nothing Then
            Return Galnelio.Web.ModWeb.downloadFileViaHTTP(Me.Seriennummer, ziel)
        End If
        Return Galnelio.Web.ModWeb.downloadFileViaHTTP(Me.Seriennummer, ziel, Nothing, Nothing, True, anmeldung.UserName, anmeldung.Password)
    End Function

    ''' <summary>Der Pfad, unter dem downloadModulTable die Tabelle ablegt, nach r_Pfad.</summary>
    Public Sub getPathModulTable(ByRef r_Pfad As String)
        r_Pfad = IO.Path.Combine(IO.Path.GetTempPath(), Me.Seriennummer & ".xml")
    End Sub

End Class
