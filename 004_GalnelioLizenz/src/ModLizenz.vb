' Implements the client side of a server-backed licence workflow: acquiring a key for a serial
' number and this machine's hardware IDs, checking it online or offline, returning it, and asking
' the server for lock state, payment level, update subscription, maximum version and current time.
' Each online call builds a Hashtable of query parameters whose names, and the base URLs, come
' from GlobaleKonstantenLizenz.GetValueEncr. The Hashtable goes through getUrl and
' getHTTPResponse, and the reply text is compared against further decoded constants to pick an
' enum result. Most calls catch only WebException and report it as a server error. Overloads
' taking a Lizenz object unpack its fields and forward to the string-based versions, and the
' Friend overloads let the base URL be supplied instead of the built-in constant.
Option Explicit On

Imports Galnelio.Versionierung.Versionierung
Imports Galnelio.Web.ModWeb
Imports Galnelio.Windows.ModHWID
Imports System.Net
Imports System.Reflection

Public Module ModLizenz
    ''' <summary>
    ''' Results of LockedLicense; the two unassigned members continue from -1, so ServerFehler is 0
    ''' and AllesOK is 1, matching how LockedLicense reads a zero or positive server integer.
    ''' </summary>
    Enum stateLockedLicense
        SeriennummerNichtInDatenbank = -2
        SeriennummerGesperrt = -1
        ServerFehler
        AllesOK
    End Enum

    ''' <summary>
    ''' Ergebnis des Einrichtens der Lizenz (zukünftige Liz. soll zum aktuell ausgeführten Programm passen)
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum stateAquireLicense
        ''' <summary>
        ''' OK is 0, SeriennummerNichtVorhanden 1 and KeineLizenzMehrFrei 2 by implicit numbering;
        ''' the jump to 9 gives SeriennummerPasstNichtZumProgrammnamen the same value it has in
        ''' stateCheckLicense.
        ''' </summary>
        ServerFehler = -2
        UnbekannterFehler = -1
        OK
        SeriennummerNichtVorhanden
        KeineLizenzMehrFrei
        SeriennummerPasstNichtZumProgrammnamen = 9
    End Enum

    ''' <summary>
    ''' Ergebnis der Prüfung der Lizenz
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum stateCheckLicense
        ServerFehler = -2
        UnbekannterFehler = -1
        OK
        ''' <summary>
        ''' By implicit numbering these run from 1 (three hardware IDs wrong) to 7
        ''' (SeriennummerDeaktiviert), after OK at 0; the hardware-ID members count down from three
        ''' to one.
        ''' </summary>
        KeyOKaber3HardwareIDfalsch
        KeyOKaber2HardwareIDfalsch
        KeyOKaber1HardwareIDfalsch
        KeyFalschOderGeloescht
        KeyOKwarDeaktivWurdeWiederAktiviert
        KeyOKwarDeaktivWurdeNichtAktiviert
        SeriennummerDeaktiviert
        SeriennummerPasstNichtZumProgrammnamen = 9
        ProgrammVersionZuHoch = 10
    End Enum

    ''' <summary>
    ''' Ergebnis der Rückgabe eines Lizenzschlüssels an den Server (Lizenzdeaktivierung)
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum stateReturnLicense
        ServerFehler = -2
        UnbekannterFehler = -1
        OK
        ''' <summary>
        ''' This Obsolete attribute has no error flag, so using the member only warns; none of the
        ''' returnLicense overloads below return it.
        ''' </summary>
        <Obsolete("Bitte LizenzschluesselNichtInDatenbankVorhanden oder LizenzschluesselSchonDeaktiviert verwenden")> SeriennummerOderKeyFalschOderSchonDeaktiviert
        LizenzschluesselNichtInDatenbankVorhanden
        LizenzschluesselSchonDeaktiviert
    End Enum

    ''' <summary>
    ''' Reads the product version from the file of the assembly that defines Lizenz; most server
    ''' requests send it as their first parameter.
    ''' </summary>
    Public Function getAssembly() As String

        Dim version As FileVersionInfo


        version = FileVersionInfo.GetVersionInfo(Assembly.GetAssembly(GetType(Lizenz)).Location)
        getAssembly = version.ProductVersion

    End Function

    '<summary> Prüft durch eine API-Abfrage, ob eine Internetverbindung vorhanden ist</summary>
    '<returns></returns>
    Private Declare Function InternetGetConnectedState Lib "wininet.dll" (ByRef p_Description As Int32, ByVal p_ReservedValue As Int32) As Boolean
    ''' <summary>
    ''' Passes literal 0 for the ByRef flags argument, so only the Boolean result of the Windows
    ''' call is used; getTime relies on it to choose its fallback time.
    ''' </summary>
    Public Function InternetConnectionAvailableOverWinApi() As Boolean
        Return InternetGetConnectedState(0, 0)
    End Function


    ''' <summary>
    ''' Parameters have no type and so are Object; the licence is cast to Lizenz, so any other
    ''' object raises InvalidCastException, and the result is whatever Lizenz.toFile reports.
    ''' </summary>
    Private Function saveLicense(ByVal p_pathAndFilename, ByVal p_license) As Boolean
        Return CType(p_license, Lizenz).toFile(CStr(p_pathAndFilename))
    End Function

    ''' <summary>
    ''' Erfragt eine Lizenz (Schlüssel) für eine Hardwarekonfiguration vom Server und speichert sie als Datei
    ''' </summary>
    ''' <param name="p_pathAndFilename"></param>
    ''' <param name="p_ProduktName"></param>
    ''' <param name="p_ProduktVersion"></param>
    ''' <param name="p_Seriennummer"></param>
    ''' <returns>True, wenn die Lizenz mit Key, Seriennummer und Hardwareinformationen gespeichert wurde, sonst False</returns>
    ''' <remarks></remarks>
    Public Function aquireLicense(ByVal p_ProduktName As String, ByVal p_ProduktVersion As String, ByVal p_Seriennummer As String, ByVal p_pathAndFilename As String, ByVal p_Proxy As System.Net.WebProxy) As Boolean
        ' Reads the hardware IDs itself, requests a key, and only on OK writes a new licence file;
        ' any other state just gives False, so callers cannot tell why.
        Dim CPU, Motherboard, HDD1 As String
        Dim key As String
        Dim state As stateAquireLicense

        ' The same three values are later stored in the saved Lizenz, so an offline check on this
        ' machine compares against exactly what was sent to the server.
        CPU = ModHardwareID.getProcessorID
        Motherboard = ModHardwareID.getMotherboardSerialNumber
        HDD1 = ModHardwareID.getLogicalDiskVolumeSerialNumber
        key = String.Empty
        ' key starts empty and is filled through the ByRef parameter with the raw server reply.
        state = aquireLicense(key, p_Seriennummer, CPU, Motherboard, HDD1, p_ProduktName, p_ProduktVersion, p_Proxy)

        If state = stateAquireLicense.OK Then
            ' After a successful key request this makes three more server calls (level, update
            ' subscription, server time) before saving; getLevelOfLicense yields 0 or -13 on
            ' failure and getTime falls back to a local or fixed time, so those failures still
            ' save a licence.
            Return saveLicense(p_pathAndFilename, New Lizenz(p_ProduktName, p_ProduktVersion, getLevelOfLicense(p_ProduktName, p_Seriennummer, p_Proxy), getUpdateSubscriptionOfLicense(p_ProduktName, p_Seriennummer, p_Proxy), getTime(p_Proxy), key, p_Seriennummer, CPU, Motherboard, HDD1, String.Empty))
        End If
        Return False
    End Function


    '<summary>
    'Erfragt einen Schlüssel für eine Hardwarekonfiguration vom Server
    '</summary>
    '<param name="p_Seriennummer"></param>
    '<param name="p_HDD1"></param>
    '<returns>Key im Erfolgsfalls oder empty string im Fehlerfall</returns>
    Public Function aquireLicense(ByRef r_key As String, ByVal p_Seriennummer As String, ByVal p_CPU As String, ByVal p_Motherboard As String, ByVal p_HDD1 As String, ByVal p_ProduktName As String, ByVal p_ProduktVersion As String) As stateAquireLicense
        ' Same request without a proxy; Nothing is handed on to getHTTPResponse as the proxy
        ' argument.
        Return aquireLicense(r_key, p_Seriennummer, p_CPU, p_Motherboard, p_HDD1, p_ProduktName, p_ProduktVersion, Nothing)
    End Function

    Public Function aquireLicense(ByRef r_key As String, ByVal p_Seriennummer As String, ByVal p_CPU As String, ByVal p_Motherboard As String, ByVal p_HDD1 As String, ByVal p_ProduktName As String, ByVal p_ProduktVersion As String, ByVal p_Proxy As System.Net.WebProxy) As stateAquireLicense
        Dim parameter As Hashtable
        Dim ret As String
        Dim Url As String

        ' Every parameter name is a decoded constant; the same key numbers (e.g. 12684 for the
        ' serial number, 12722 for the product name) recur in all requests below, so changing one
        ' changes the name in all of them.
        parameter = New Hashtable
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12648), getAssembly())
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12684), p_Seriennummer)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12692), p_CPU)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12702), p_Motherboard)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12712), p_HDD1)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12722), p_ProduktName)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12740), p_ProduktVersion)
        ' getUrl combines the decoded base URL for key acquisition with the Hashtable; the order
        ' of entries in a Hashtable is not the insertion order.
        Url = getUrl(GlobaleKonstantenLizenz.GetValueEncr(12772), parameter)

        ' Only WebException is turned into ServerFehler; other exceptions from the request
        ' propagate to the caller.
        Try
            ret = getHTTPResponse(Url, p_Proxy, Nothing, Nothing, False, "", "", 0, True)
        Catch ex As Net.WebException
            Return stateAquireLicense.ServerFehler
        End Try
        ' The reply is written to r_key before it is classified, so after an error code the
        ' caller's key variable holds that error text, not an empty string.
        r_key = ret

        If String.IsNullOrEmpty(ret) Then
            Return stateAquireLicense.UnbekannterFehler
        End If
        ' A reply whose first character equals the constant from key 11298 counts as an error
        ' marker, whatever follows it.
        If CStr(ret(0)) = GlobaleKonstantenLizenz.GetValueEncr(11298) Then
            Return stateAquireLicense.UnbekannterFehler
        End If
        ' Exact, case-sensitive comparisons of the whole reply; keys 12874, 12880 and 12886 mean
        ' different things here than in checkLicenseOnline and returnLicense, so each endpoint has
        ' its own mapping.
        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(12874), ret) Then
            Return stateAquireLicense.SeriennummerNichtVorhanden
        End If
        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(12880), ret) Then
            Return stateAquireLicense.KeineLizenzMehrFrei
        End If
        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(12886), ret) Then
            Return stateAquireLicense.SeriennummerPasstNichtZumProgrammnamen
        End If

        ' Any reply not caught above is taken as the key itself, so an unexpected text from the
        ' server is reported as OK and stored as the key.
        Return stateAquireLicense.OK
    End Function

    ''' <summary>
    'Erfragt einen Schlüssel für eine Hardwarekonfiguration vom Server
    '</summary>
    '<param name="p_Seriennummer"></param>
    '<param name="p_HDD1"></param>
    '<returns>Key im Erfolgsfalls oder empty string im Fehlerfall</returns>
    <Obsolete("aquireLicense mit Produktnamen, Produktversion verwenden", True)> Public Function aquireLicense(ByRef r_key As String, ByVal p_Seriennummer As String, ByVal p_CPU As String, ByVal p_Motherboard As String, ByVal p_HDD1 As String, ByVal p_Proxy As System.Net.WebProxy) As stateAquireLicense
        ' Obsolete with the error flag set, so any call to this overload fails to compile; it
        ' sends only the assembly version, serial number and three hardware IDs, without product
        ' name and version.
        Dim parameter As Hashtable
        Dim ret As String
        Dim Url As String

        parameter = New Hashtable
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12648), getAssembly())
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12684), p_Seriennummer)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12692), p_CPU)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12702), p_Motherboard)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12712), p_HDD1)
        Url = getUrl(GlobaleKonstantenLizenz.GetValueEncr(12772), parameter)
        Try
            ret = getHTTPResponse(Url, p_Proxy, Nothing, Nothing, False, "", "", 0, True)
        Catch ex As Net.WebException
            Return stateAquireLicense.ServerFehler
        End Try
        r_key = ret

        If String.IsNullOrEmpty(ret) Then
            Return stateAquireLicense.UnbekannterFehler
        End If
        If CStr(ret(0)) = GlobaleKonstantenLizenz.GetValueEncr(11298) Then
            Return stateAquireLicense.UnbekannterFehler
        End If
        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(12874), ret) Then
            Return stateAquireLicense.SeriennummerNichtVorhanden
        End If
        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(12880), ret) Then
            Return stateAquireLicense.KeineLizenzMehrFrei
        End If
        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(12886), ret) Then
            Return stateAquireLicense.SeriennummerPasstNichtZumProgrammnamen
        End If

        Return stateAquireLicense.OK
    End Function
    ''' <summary>
    ''' Convenience overload without a proxy.
    ''' </summary>
    Public Function aquireLicense(ByVal p_liz As Lizenz) As stateAquireLicense
        Return aquireLicense(p_liz, Nothing)
    End Function
    Public Function aquireLicense(ByVal p_liz As Lizenz, ByVal p_Proxy As System.Net.WebProxy) As stateAquireLicense
        ' A missing licence object is reported as UnbekannterFehler instead of throwing.
        If p_liz Is Nothing Then
            Return stateAquireLicense.UnbekannterFehler
        Else
            ' The licence's ServerAntwort is passed where the key is expected, so a Lizenz carries
            ' its key in that field; the product name and version come from the licence, not the
            ' running program.
            Return aquireLicense(p_liz.ServerAntwort, p_liz.Seriennummer, p_liz.Win32_Processor_ProcessorId, p_liz.Win32_BaseBoard_SerialNumber, p_liz.Win32_LogicalDisk_VolumeSerialNumber, p_liz.SoftwareName, p_liz.SoftwareVersion, p_Proxy)
        End If
    End Function


    '<summary> Prüft einen Lizenzkey </summary>
    '<param name="p_key"></param>
    '<param name="p_Seriennummer"></param>
    '<param name="p_CPU"></param>
    '<param name="p_Motherboard"></param>
    '<param name="p_HDD1"></param>
    '<returns></returns>
    Public Function checkLicense(ByVal p_key As String, ByVal p_Seriennummer As String, ByVal p_CPU As String, ByVal p_Motherboard As String, ByVal p_HDD1 As String, ByVal p_ProduktName As String, ByVal p_ProduktVersion As String, ByVal p_GoOnline As Boolean) As stateCheckLicense
        ' Same check without a proxy.
        Return checkLicense(p_key, p_Seriennummer, p_CPU, p_Motherboard, p_HDD1, p_ProduktName, p_ProduktVersion, p_GoOnline, Nothing)
    End Function
    Public Function checkLicense(ByVal p_key As String, ByVal p_Seriennummer As String, ByVal p_CPU As String, ByVal p_Motherboard As String, ByVal p_HDD1 As String, ByVal p_ProduktName As String, ByVal p_ProduktVersion As String, ByVal p_GoOnline As Boolean, ByVal p_Proxy As System.Net.WebProxy) As stateCheckLicense
        ' p_GoOnline alone picks between the server request and the local check; there is no
        ' automatic fallback to offline when the server is unreachable.
        If p_GoOnline Then
            Return checkLicenseOnline(p_key, p_Seriennummer, p_CPU, p_Motherboard, p_HDD1, p_ProduktName, p_ProduktVersion, p_Proxy)
        Else
            ' The offline path uses only key, serial number and hardware IDs, so product name and
            ' version have no effect there and the result can only be OK or UnbekannterFehler.
            Return checkLicenseOffline(p_key, p_Seriennummer, p_CPU, p_Motherboard, p_HDD1)
        End If
    End Function

    ''' <summary>
    ''' Forwards with no proxy.
    ''' </summary>
    Public Function checkLicense(ByVal p_liz As Lizenz, ByVal p_GoOnline As Boolean) As stateCheckLicense
        Return checkLicense(p_liz, p_GoOnline, Nothing)
    End Function
    Public Function checkLicense(ByVal p_liz As Lizenz, ByVal p_GoOnline As Boolean, ByVal p_Proxy As System.Net.WebProxy) As stateCheckLicense
        ' A missing licence gives UnbekannterFehler for both the online and the offline path.
        If p_liz Is Nothing Then
            Return stateCheckLicense.UnbekannterFehler
        Else
            If p_GoOnline Then
                ' As in aquireLicense, ServerAntwort supplies the key sent to the server.
                Return checkLicenseOnline(p_liz.ServerAntwort, p_liz.Seriennummer, p_liz.Win32_Processor_ProcessorId, p_liz.Win32_BaseBoard_SerialNumber, p_liz.Win32_LogicalDisk_VolumeSerialNumber, p_liz.SoftwareName, p_liz.SoftwareVersion, p_Proxy)
            Else
                Return checkLicenseOffline(p_liz.ServerAntwort, p_liz.Seriennummer, p_liz.Win32_Processor_ProcessorId, p_liz.Win32_BaseBoard_SerialNumber, p_liz.Win32_LogicalDisk_VolumeSerialNumber)
            End If
        End If
    End Function

    '<summary>
    'Prüft einen Lizenzkey online
    '</summary>
    '<param name="p_key"></param>
    '<param name="p_Seriennummer"></param>
    '<param name="p_CPU"></param>
    '<param name="p_Motherboard"></param>
    '<param name="p_HDD1"></param>
    '<returns></returns>
    Private Function checkLicenseOnline(ByVal p_key, ByVal p_Seriennummer, ByVal p_CPU, ByVal p_Motherboard, ByVal p_HDD1, ByVal p_ProduktName, ByVal p_ProduktVersion) As stateCheckLicense
        ' Untyped parameters are passed on as Object and converted to String when the overload
        ' below is bound; no proxy is used.
        Return checkLicenseOnline(p_key, p_Seriennummer, p_CPU, p_Motherboard, p_HDD1, p_ProduktName, p_ProduktVersion, Nothing)
    End Function

    Friend Function checkLicenseOnline(ByVal p_key As String, ByVal p_Seriennummer As String, ByVal p_CPU As String, ByVal p_Motherboard As String, ByVal p_HDD1 As String, ByVal p_ProduktName As String, ByVal p_ProduktVersion As String, ByVal p_Proxy As System.Net.WebProxy) As stateCheckLicense
        ' Supplies the built-in decoded check URL (key 12892); the Friend overload below takes any
        ' base URL.
        Return checkLicenseOnline(GlobaleKonstantenLizenz.GetValueEncr(12892), p_key, p_Seriennummer, p_CPU, p_Motherboard, p_HDD1, p_ProduktName, p_ProduktVersion, p_Proxy)

    End Function

    Friend Function checkLicenseOnline(ByVal p_UrlCheckLicenseWithoutParameter As String, ByVal p_key As String, ByVal p_Seriennummer As String, ByVal p_CPU As String, ByVal p_Motherboard As String, ByVal p_HDD1 As String, ByVal p_ProduktName As String, ByVal p_ProduktVersion As String, ByVal p_Proxy As System.Net.WebProxy) As stateCheckLicense
        Dim parameter As Hashtable
        Dim ret As String
        Dim Url As String
        ' Same parameters as key acquisition plus the key under the name from constant 12992.
        parameter = New Hashtable
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12648), getAssembly())
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12992), p_key)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12684), p_Seriennummer)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12692), p_CPU)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12702), p_Motherboard)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12712), p_HDD1)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12722), p_ProduktName)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12740), p_ProduktVersion)
        Url = getUrl(p_UrlCheckLicenseWithoutParameter, parameter)
        ' A WebException maps to ServerFehler; other exceptions are not caught.
        Try
            ret = getHTTPResponse(Url, p_Proxy, Nothing, Nothing, False, "", "", 0, True)
        Catch ex As Net.WebException
            Return stateCheckLicense.ServerFehler
        End Try
        ' An empty or missing reply is UnbekannterFehler here, whereas LockedLicense calls the
        ' same case a server error.
        If String.IsNullOrEmpty(ret) Then
            Return stateCheckLicense.UnbekannterFehler
        End If
        ' Same first-character error marker as in aquireLicense.
        If CStr(ret(0)) = GlobaleKonstantenLizenz.GetValueEncr(11298) Then
            Return stateCheckLicense.UnbekannterFehler
        End If
        ' Any non-numeric reply ends as ServerFehler here, so only numeric replies reach the code
        ' comparisons below; a new server code must therefore be a number to be recognised.
        If IsNumeric(ret) = False Then
            Return stateCheckLicense.ServerFehler
        End If
        ' Only the exact text from key 6522 means OK; everything unrecognised at the end is
        ' UnbekannterFehler, unlike key acquisition.
        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(6522), ret) Then
            Return stateCheckLicense.OK
        End If

        ' Key 12874, which means an unknown serial number when acquiring, here reports three wrong
        ' hardware IDs; key 12880 likewise reports two.
        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(12874), ret) Then
            Return stateCheckLicense.KeyOKaber3HardwareIDfalsch
        End If

        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(12880), ret) Then
            Return stateCheckLicense.KeyOKaber2HardwareIDfalsch
        End If

        'lizenzschlüssel ok aber 1 Hardware-Id falsch (CPU Grafikkarte, HDD, Seriennummer)
        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(13002), ret) Then
            Return stateCheckLicense.KeyOKaber1HardwareIDfalsch
        End If

        'key ist falsch bzw. gelöscht oder nicht vorhanden ist und ist immer falsch
        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(13008), ret) Then
            Return stateCheckLicense.KeyFalschOderGeloescht
        End If

        'key ok war deaktiviert wurde wieder aktiviert, ist immer ok
        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(13014), ret) Then
            Return stateCheckLicense.KeyOKwarDeaktivWurdeWiederAktiviert
        End If

        ' Deactivated key not reactivated is kept apart from the reactivated case above so callers
        ' can tell the two outcomes apart.
        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(13020), ret) Then
            Return stateCheckLicense.KeyOKwarDeaktivWurdeNichtAktiviert
        End If

        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(13026), ret) Then
            Return stateCheckLicense.SeriennummerDeaktiviert
        End If

        ' Reply key 13032 is a second code that leads to the same reactivated result as key 13014.
        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(13032), ret) Then
            Return stateCheckLicense.KeyOKwarDeaktivWurdeWiederAktiviert
        End If

        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(12886), ret) Then
            Return stateCheckLicense.SeriennummerPasstNichtZumProgrammnamen

        End If
        ' Key 13038 reports that the program version sent is above what the licence covers.
        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(13038), ret) Then
            Return stateCheckLicense.ProgrammVersionZuHoch
        End If

        ' Numeric replies matching none of the codes end here.
        Return stateCheckLicense.UnbekannterFehler
    End Function

    ''' <summary>
    ''' Obsolete with the error flag, so it cannot be called; it sends neither product name nor
    ''' version, skips the numeric check and reports any unrecognised reply as OK.
    ''' </summary>
    <Obsolete("checkLicenseOnline mit Produktnamen, Produktversion verwenden", True)> Private Function checkLicenseOnline(ByVal p_key, ByVal p_Seriennummer, ByVal p_CPU, ByVal p_Motherboard, ByVal p_HDD1, ByVal p_Proxy) As stateCheckLicense
        Dim parameter As Hashtable
        Dim ret As String
        Dim Url As String
        parameter = New Hashtable
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12648), getAssembly)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12992), p_key)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12684), p_Seriennummer)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12692), p_CPU)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12702), p_Motherboard)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12712), p_HDD1)

        Url = getUrl(GlobaleKonstantenLizenz.GetValueEncr(12892), parameter)
        Try
            ret = getHTTPResponse(Url, p_Proxy, Nothing, Nothing, False, "", "", 0, True)
        Catch ex As Net.WebException
            Return stateCheckLicense.ServerFehler
        End Try
        If String.IsNullOrEmpty(ret) Then
            Return stateCheckLicense.UnbekannterFehler
        End If
        If CStr(ret(0)) = GlobaleKonstantenLizenz.GetValueEncr(11298) Then
            Return stateCheckLicense.UnbekannterFehler
        End If

        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(12874), ret) Then
            Return stateCheckLicense.KeyOKaber3HardwareIDfalsch
        End If

        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(12880), ret) Then
            Return stateCheckLicense.KeyOKaber2HardwareIDfalsch
        End If

        'lizenzschlüssel ok aber 1 Hardware-Id falsch (CPU Grafikkarte, HDD, Seriennummer)
        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(13002), ret) Then
            Return stateCheckLicense.KeyOKaber1HardwareIDfalsch
        End If

        'key ist falsch bzw. gelöscht oder nicht vorhanden ist und ist immer falsch
        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(13008), ret) Then
            Return stateCheckLicense.KeyFalschOderGeloescht
        End If

        'key ok war deaktiviert wurde wieder aktiviert, ist immer ok
        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(13014), ret) Then
            Return stateCheckLicense.KeyOKwarDeaktivWurdeWiederAktiviert
        End If

        ' In this overload the key-13020 reply is reported as reactivated as well.
        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(13020), ret) Then
            Return stateCheckLicense.KeyOKwarDeaktivWurdeWiederAktiviert
        End If

        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(13026), ret) Then
            Return stateCheckLicense.SeriennummerDeaktiviert
        End If

        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(12886), ret) Then
            Return stateCheckLicense.SeriennummerPasstNichtZumProgrammnamen
        End If

        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(13038), ret) Then
            Return stateCheckLicense.ProgrammVersionZuHoch
        End If

        Return stateCheckLicense.OK
    End Function
    ''' <summary>
    ''' Takes the licence as Object and casts it to Lizenz for each field, so a non-Lizenz argument
    ''' raises InvalidCastException; no proxy is used.
    ''' </summary>
    Private Function checkLicenseOnline(ByVal p_liz As Object) As stateCheckLicense
        If p_liz Is Nothing Then
            Return stateCheckLicense.UnbekannterFehler
        Else
            Return checkLicenseOnline(CType(p_liz, Lizenz).ServerAntwort, CType(p_liz, Lizenz).Seriennummer, CType(p_liz, Lizenz).Win32_Processor_ProcessorId, CType(p_liz, Lizenz).Win32_BaseBoard_SerialNumber, CType(p_liz, Lizenz).Win32_LogicalDisk_VolumeSerialNumber, CType(p_liz, Lizenz).SoftwareName, CType(p_liz, Lizenz).SoftwareVersion)
        End If
    End Function
    ''' <summary>
    ''' Same unpacking with a proxy given as Object, which is converted to WebProxy when the
    ''' overload above is bound.
    ''' </summary>
    Private Function checkLicenseOnline(ByVal p_liz As Object, ByVal p_Proxy As Object) As stateCheckLicense
        If p_liz Is Nothing Then
            Return stateCheckLicense.UnbekannterFehler
        Else
            Return checkLicenseOnline(CType(p_liz, Lizenz).ServerAntwort, CType(p_liz, Lizenz).Seriennummer, CType(p_liz, Lizenz).Win32_Processor_ProcessorId, CType(p_liz, Lizenz).Win32_BaseBoard_SerialNumber, CType(p_liz, Lizenz).Win32_LogicalDisk_VolumeSerialNumber, CType(p_liz, Lizenz).SoftwareName, CType(p_liz, Lizenz).SoftwareVersion, p_Proxy)
        End If
    End Function


    '<summary>
    'Prüft einen Lizenzkey offline
    '</summary>
    '<param name="p_key"></param>
    '<param name="p_Seriennummer"></param>
    '<param name="p_CPU"></param>
    '<param name="p_Motherboard"></param>
    '<param name="p_HDD1"></param>
    '<returns></returns>
    Private Function checkLicenseOffline(ByVal p_key, ByVal p_Seriennummer, ByVal p_CPU, ByVal p_Motherboard, ByVal p_HDD1) As stateCheckLicense
        ' Delegates entirely to Lizenz.isValid on the stored values; no server is contacted and no
        ' product name or version is checked.
        If Lizenz.isValid(p_key, p_Seriennummer, p_CPU, p_Motherboard, p_HDD1) Then
            Return stateCheckLicense.OK
        Else
            ' Every failed local validation is reported as UnbekannterFehler, never as one of the
            ' specific key or hardware states.
            Return stateCheckLicense.UnbekannterFehler
        End If
    End Function
    Private Function checkLicenseOffline(ByVal p_liz As Object) As stateCheckLicense
        ' A missing licence gives UnbekannterFehler instead of a cast error.
        If p_liz Is Nothing Then
            Return stateCheckLicense.UnbekannterFehler
        End If
        Return checkLicenseOffline(CType(p_liz, Lizenz).ServerAntwort, CType(p_liz, Lizenz).Seriennummer, CType(p_liz, Lizenz).Win32_Processor_ProcessorId, CType(p_liz, Lizenz).Win32_BaseBoard_SerialNumber, CType(p_liz, Lizenz).Win32_LogicalDisk_VolumeSerialNumber)
    End Function

    '<summary>
    'Gibt eine Lizenz auf dem Serverdeaktiviert zurück
    '</summary>
    '<param name="p_key"></param>
    '<param name="p_Seriennummer"></param>
    '<returns></returns>
    '<remarks></remarks>
    Public Function returnLicense(ByVal p_key As String, ByVal p_Seriennummer As String, ByVal p_ProduktName As String, ByVal p_ProduktVersion As String) As stateReturnLicense
        ' Uses no proxy and passes String.Empty to the ByRef reply parameter, so the raw reply is
        ' discarded.
        Return returnLicense(p_key, p_Seriennummer, p_ProduktName, p_ProduktVersion, Nothing, String.Empty)
    End Function
    Public Function returnLicense(ByVal p_Key As String, ByVal p_Seriennummer As String, ByVal p_ProduktName As String, ByVal p_ProduktVersion As String, ByVal p_Proxy As System.Net.WebProxy, ByRef r_ServerAntwort As String) As stateReturnLicense
        Dim parameter As Hashtable
        Dim Url As String
        Dim ret As String

        ' Sends assembly version, key, serial number, product name and version, but no hardware
        ' IDs, to the URL from key 13046.
        parameter = New Hashtable
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12648), getAssembly)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12992), p_Key)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12684), p_Seriennummer)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12722), p_ProduktName)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12740), p_ProduktVersion)
        Url = getUrl(GlobaleKonstantenLizenz.GetValueEncr(13046), parameter)


        Try
            ret = getHTTPResponse(Url, p_Proxy, Nothing, Nothing, False, "", "", 0, True)
        Catch ex As Net.WebException
            Return stateReturnLicense.ServerFehler
        End Try
        ' The raw reply is handed back before it is classified, so callers see the server text
        ' even for error codes.
        r_ServerAntwort = ret

        If String.IsNullOrEmpty(ret) Then
            Return stateReturnLicense.UnbekannterFehler
        End If
        If CStr(ret(0)) = GlobaleKonstantenLizenz.GetValueEncr(11298) Then
            Return stateReturnLicense.UnbekannterFehler
        End If
        ' Keys 12880 and 13002 mean "key not in the database" and "already deactivated" here,
        ' different from their meanings in the check and acquire methods.
        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(12880), ret) Then
            Return stateReturnLicense.LizenzschluesselNichtInDatenbankVorhanden
        End If
        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(13002), ret) Then
            Return stateReturnLicense.LizenzschluesselSchonDeaktiviert
        End If
        ' Any non-empty reply not matched above counts as a successful return.
        Return stateReturnLicense.OK
    End Function

    ''' <summary>
    ''' Cannot be called because of the Obsolete error flag; it omits product name and version.
    ''' </summary>
    <Obsolete("returnLicense mit Produktnamen, Produktversion verwenden", True)> Public Function returnLicense(ByVal p_Key As String, ByVal p_Seriennummer As String, ByVal p_Proxy As System.Net.WebProxy, ByRef r_ServerAntwort As String) As stateReturnLicense
        Dim parameter As Hashtable
        Dim Url As String
        Dim ret As String

        parameter = New Hashtable
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12648), getAssembly)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12992), p_Key)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12684), p_Seriennummer)
        Url = getUrl(GlobaleKonstantenLizenz.GetValueEncr(13046), parameter)

        Try
            ret = getHTTPResponse(Url, p_Proxy, Nothing, Nothing, False, "", "", 0, True)
        Catch ex As Net.WebException
            Return stateReturnLicense.ServerFehler
        End Try
        r_ServerAntwort = ret

        If String.IsNullOrEmpty(ret) Then
            Return stateReturnLicense.UnbekannterFehler
        End If
        If CStr(ret(0)) = GlobaleKonstantenLizenz.GetValueEncr(11298) Then
            Return stateReturnLicense.UnbekannterFehler
        End If
        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(12880), ret) Then
            Return stateReturnLicense.LizenzschluesselNichtInDatenbankVorhanden
        End If
        If String.Equals(GlobaleKonstantenLizenz.GetValueEncr(13002), ret) Then
            Return stateReturnLicense.LizenzschluesselSchonDeaktiviert
        End If
        Return stateReturnLicense.OK
    End Function

    '<summary>
    'Gibt eine Lizenz auf dem Serverdeaktiviert zurück
    '</summary>
    '<param name="p_liz"></param>
    '<returns></returns>
    '<remarks></remarks>
    Public Function returnLicense(ByVal p_liz As Lizenz) As stateReturnLicense
        ' Uses the licence's own name and version and no proxy; a missing licence gives
        ' UnbekannterFehler.
        If p_liz Is Nothing Then
            Return stateReturnLicense.UnbekannterFehler
        Else
            Return returnLicense(p_liz.ServerAntwort, p_liz.Seriennummer, p_liz.SoftwareName, p_liz.SoftwareVersion)
        End If
    End Function

    ''' <summary>
    ''' Unlike the overload above, name and version come from the arguments, not the licence, and
    ''' the raw reply ends up in p_keyForInfoText.
    ''' </summary>
    Public Function returnLicense(ByVal p_liz As Lizenz, ByVal p_ProduktName As String, ByVal p_ProduktVersion As String, ByVal p_Proxy As System.Net.WebProxy, ByRef p_keyForInfoText As String) As stateReturnLicense
        If p_liz Is Nothing Then
            Return stateReturnLicense.UnbekannterFehler
        End If
        Return returnLicense(p_liz.ServerAntwort, p_liz.Seriennummer, p_ProduktName, p_ProduktVersion, p_Proxy, p_keyForInfoText)
    End Function

    '<summary>
    'Holt die aktuelle Zeit vom Server (damit auch Offlineaktivierungen nur noch für 2 Jahre möglich)
    '</summary>
    '<param name="p_Proxy"></param>
    '<returns></returns>
    Public Function getTime(ByVal p_Proxy As System.Net.WebProxy) As Date
        ' Uses the built-in decoded time URL from key 13148.
        Return getTime(GlobaleKonstantenLizenz.GetValueEncr(13148), p_Proxy)
    End Function
    Friend Function getTime(ByVal p_UrlGetTimeWithoutParameter As String, ByVal p_Proxy As System.Net.WebProxy) As Date
        Dim serverdate As String
        Dim year, month, day, hour, minute, second As Integer
        Dim strDate As String
        Dim url As String
        ' The time request has no parameters; Nothing is passed for the parameter table.
        url = getUrl(p_UrlGetTimeWithoutParameter, Nothing)
        ' This request is not inside a Try, so a WebException from it reaches the caller, and
        ' through aquireLicense it would prevent the licence from being saved.
        serverdate = getHTTPResponse(url, p_Proxy, Nothing, Nothing, False, "", "", 0, False)
        strDate = serverdate
        year = 0
        month = 0
        day = 0
        hour = 0
        minute = 0
        second = 0

        ' The reply is parsed only if it has at least 18 characters; anything shorter goes
        ' straight to the fallbacks below.
        If String.IsNullOrEmpty(strDate) = False AndAlso strDate.Length >= 18 Then
            If ConvertTimeStringToDate(strDate, year, month, day, hour, minute, second) Then
                ' The parsed values go straight into DateTime, so they must form a valid calendar
                ' date and time.
                Return New DateTime(year, month, day, hour, minute, second)
            End If
        End If

        ' Unusable server time gives the local clock when Windows reports a connection and a fixed
        ' constant time when offline, so a licence can be saved with either.
        If InternetConnectionAvailableOverWinApi() Then
            Return DateTime.Now
        Else
            Return New DateTime(1980, 6, 13, 12, 0, 0)
        End If
    End Function

    ''' <summary>
    ''' Reads fixed positions: characters 0–1 day, 3–4 month, 6–9 year, 11–12 hour, 14–15 minute,
    ''' 17–18 second, so a 19-character text in day, month, year, hour, minute, second order with
    ''' one separator between fields gives all six values; the separator characters are never
    ''' checked.
    ''' </summary>
    Private Function ConvertTimeStringToDate(ByVal strDate As Object, ByRef Jahr As Integer, ByRef Monat As Integer, ByRef Tag As Integer, ByRef Stunde As Integer, ByRef Minute As Integer, ByRef Sekunde As Integer) As Boolean
        ' Each field stops the parse on the first TryParse failure, leaving the ByRef outputs
        ' filled only up to that point.
        If Integer.TryParse(CType(strDate, String).Substring(6, 4), Jahr) = False Then Return False
        If Integer.TryParse(CType(strDate, String).Substring(3, 2), Monat) = False Then Return False
        If Integer.TryParse(CType(strDate, String).Substring(0, 2), Tag) = False Then Return False
        If Integer.TryParse(CType(strDate, String).Substring(11, 2), Stunde) = False Then Return False
        If Integer.TryParse(CType(strDate, String).Substring(14, 2), Minute) = False Then Return False
        If Integer.TryParse(CType(strDate, String).Substring(17, 2), Sekunde) = False Then Return False
        Return True 'alles ok
    End Function

    '<summary>
    'Prüft, ob eine Seriennummer mit einem Produktnamen gesperrt ist
    '</summary>
    '<param name="p_Seriennummer"></param>
    '<param name="p_ProduktName"></param>
    '<returns>stateLockedLicense.SeriennummerGesperrt wenn die Seriennummer für die Software gesperrt ist, stateLockedLicense.AllesOK wenn der Benutzer die Software ausführen darf, stateLockedLicense.SeriennummerNichtInDatenbank wenn die Seriennummer unbekannt ist, stateLockedLicense.ServerFehler bei allen anderen Möglichkeiten (keine Internetverbindung, Server nicht erreichbar, unbekannter Fehler)</returns>
    Public Function LockedLicense(ByVal p_Seriennummer As String, ByVal p_ProduktName As String, ByVal p_ProduktVersion As String, ByVal p_Proxy As System.Net.WebProxy) As stateLockedLicense
        ' Uses the built-in decoded lock-check URL from key 13646.
        Return LockedLicense(GlobaleKonstantenLizenz.GetValueEncr(13646), p_Seriennummer, p_ProduktName, p_ProduktVersion, p_Proxy)
    End Function
    Friend Function LockedLicense(ByVal p_UrlLockedLicenseWithoutParameter As String, ByVal p_Seriennummer As String, ByVal p_ProduktName As String, ByVal p_ProduktVersion As String, ByVal p_Proxy As System.Net.WebProxy) As stateLockedLicense
        Dim Url As String
        Dim parameter As Hashtable
        Dim ret As String
        Dim ret2 As Integer

        parameter = New Hashtable
        ' Unlike the other requests, this one sends no assembly version, only serial number,
        ' product name and version.
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12684), p_Seriennummer)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12722), p_ProduktName)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12740), p_ProduktVersion)

        Url = getUrl(p_UrlLockedLicenseWithoutParameter, parameter)

        Try
            ret = getHTTPResponse(Url, p_Proxy, Nothing, Nothing, False, "", "", 0, True)
        Catch ex As Net.WebException
            Return stateLockedLicense.ServerFehler
        End Try

        ' An empty reply is treated as the server being unreachable.
        If String.IsNullOrEmpty(ret) Then
            Return stateLockedLicense.ServerFehler 'keine Antwort bedeutet Server nicht erreichbar
        End If

        ret2 = 0
        ' The reply must be a plain Integer; any other text, including decimals, gives
        ' ServerFehler.
        If Integer.TryParse(ret, ret2) = False Then Return stateLockedLicense.ServerFehler
        If ret2 < 0 Then
            ' Negative codes: -1 means locked and -2 unknown serial number, e.g. a reply of "-1"
            ' gives SeriennummerGesperrt.
            Select Case ret2
                Case -1
                    Return stateLockedLicense.SeriennummerGesperrt
                Case -2
                    Return stateLockedLicense.SeriennummerNichtInDatenbank
            End Select
            ' Any other negative value, e.g. "-5", is also reported as
            ' SeriennummerNichtInDatenbank.
            Return stateLockedLicense.SeriennummerNichtInDatenbank
        End If
        ' Any positive value, e.g. "7", means the program may run; exactly 0 is reported as
        ' ServerFehler.
        If ret2 > 0 Then
            Return stateLockedLicense.AllesOK
        Else
            Return stateLockedLicense.ServerFehler
        End If
    End Function

    '<summary>
    'Gibt das Zahlungslevel der Lizenz für ein Programm (per Seriennummer) bei der Produktlizenz zurück und 0 im Fehlerfall z.B. bei keiner Internetverbindung
    '</summary>
    '<param name="p_SoftwareName"></param>
    '<param name="p_Seriennummer"></param>
    '<param name="p_Proxy"></param>
    '<returns></returns>
    Public Function getLevelOfLicense(ByVal p_SoftwareName As String, ByVal p_Seriennummer As String, ByVal p_Proxy As System.Net.WebProxy) As Integer
        ' Uses the built-in decoded level URL from key 13238.
        Return getLevelOfLicense(GlobaleKonstantenLizenz.GetValueEncr(13238), p_SoftwareName, p_Seriennummer, p_Proxy)
    End Function
    Friend Function getLevelOfLicense(ByVal p_UrlLevelLicenseWithoutParameter As String, ByVal p_SoftwareName As String, ByVal p_Seriennummer As String, ByVal p_Proxy As System.Net.WebProxy) As Integer
        Dim Url As String
        Dim parameter As Hashtable
        Dim ret As String
        Dim level As Integer

        parameter = New Hashtable
        ' Only serial number and software name are sent; no version or hardware data.
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12684), p_Seriennummer)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12722), p_SoftwareName)

        Url = getUrl(p_UrlLevelLicenseWithoutParameter, parameter)

        Try
            ret = getHTTPResponse(Url, p_Proxy, Nothing, Nothing, False, "", "", 0, True)
        Catch ex As Net.WebException
            ' A network failure yields level 0, the same value a numeric but unparsable reply
            ' gives below.
            Return 0
        End Try

        ' "3" returns 3; a numeric reply too large for Integer, e.g. "99999999999", passes
        ' IsNumeric but fails TryParse and gives 0.
        If IsNumeric(ret) Then
            level = 0
            If Integer.TryParse(ret, level) Then
                Return level
            End If
            Return 0
        End If
        ' Non-numeric replies, including empty ones, give -13, so callers get 0 or -13 depending
        ' on how the request failed.
        Return -13
    End Function

    '<summary>
    'Prüft, ob für die Lizenz (per Seriennummer) ein Update-Abonnement besteht
    '</summary>
    '<param name="p_SoftwareName"></param>
    '<param name="p_Seriennummer"></param>
    '<param name="p_Proxy"></param>
    '<returns></returns>
    Public Function getUpdateSubscriptionOfLicense(ByVal p_SoftwareName As String, ByVal p_Seriennummer As String, ByVal p_Proxy As System.Net.WebProxy) As Boolean
        ' Uses the built-in decoded subscription URL from key 13338.
        Return getUpdateSubscriptionOfLicense(GlobaleKonstantenLizenz.GetValueEncr(13338), p_SoftwareName, p_Seriennummer, p_Proxy)
    End Function
    Friend Function getUpdateSubscriptionOfLicense(ByVal p_UrlUpdateSubscriptionOfLicenseWithoutParameter As String, ByVal p_SoftwareName As String, ByVal p_Seriennummer As String, ByVal p_Proxy As System.Net.WebProxy) As Boolean
        Dim Url As String
        Dim parameter As Hashtable
        Dim ret As String
        Dim ret2 As String

        parameter = New Hashtable
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12684), p_Seriennummer)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12722), p_SoftwareName)


        Url = getUrl(p_UrlUpdateSubscriptionOfLicenseWithoutParameter, parameter)

        Try
            ret = getHTTPResponse(Url, p_Proxy, Nothing, Nothing, False, "", "", 0, True)
        Catch ex As Net.WebException
            Return False
        End Try

        ret2 = ret
        ' Only a reply exactly equal to the constant from key 13576 means a subscription exists.
        If ret2 = GlobaleKonstantenLizenz.GetValueEncr(13576) Then Return True
        If ret2 = GlobaleKonstantenLizenz.GetValueEncr(13612) Then Return False
        ' An explicit match on key 13612, a network failure and any other reply all give False.
        Return False
    End Function

    '<summary>
    'Fragt die Serverversion der gleichen Lizenz ab
    '</summary>
    '<param name="p_SoftwareName"></param>
    '<param name="p_Seriennummer"></param>
    '<param name="p_Proxy"></param>
    '<returns></returns>
    Public Function getMaxVersionOfLicense(ByVal p_SoftwareName As String, ByVal p_Seriennummer As String, ByVal p_Proxy As System.Net.WebProxy) As String
        ' Uses the built-in decoded maximum-version URL from key 13464.
        Return getMaxVersionOfLicense(GlobaleKonstantenLizenz.GetValueEncr(13464), p_SoftwareName, p_Seriennummer, p_Proxy)
    End Function
    Friend Function getMaxVersionOfLicense(ByVal p_UrlMaxVersionOfLicenseWithoutParameter As String, ByVal p_SoftwareName As String, ByVal p_Seriennummer As String, ByVal p_Proxy As System.Net.WebProxy) As String
        Dim Url As String
        Dim parameter As Hashtable
        Dim ret As String

        parameter = New Hashtable
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12684), p_Seriennummer)
        parameter.Add(GlobaleKonstantenLizenz.GetValueEncr(12722), p_SoftwareName)


        Url = getUrl(p_UrlMaxVersionOfLicenseWithoutParameter, parameter)


        Try
            ret = getHTTPResponse(Url, p_Proxy, Nothing, Nothing, False, "", "", 0, True)
        Catch ex As Net.WebException
            ' A network failure, like an empty reply, returns String.Empty, which callers must
            ' treat as "unknown".
            Return String.Empty
        End Try

        If String.IsNullOrEmpty(ret) Then
            Return String.Empty
        End If
        Try
            ' System.Version is used only to validate the text: "2.1.0" parses and is returned
            ' unchanged, while a single number such as "2" or any non-numeric text throws and
            ' gives String.Empty.
            Dim versionInfo As Version = New Version(ret)
        Catch ex As System.Exception
            Return String.Empty
        End Try
        ' The server's text is returned as received, not the parsed Version object.
        Return ret


    End Function

    '<summary>
    'Fragt das PaymentLevel und das Update-Abonnement ab
    '</summary>
    '<param name="p_SoftwareName"></param>
    '<param name="p_Seriennummer"></param>
    '<param name="p_Proxy"></param>
    '<returns></returns>
    Public Function getLevelAndUpdateSubscriptionOfLicense(ByVal p_SoftwareName As String, ByVal p_Seriennummer As String, ByVal p_Proxy As System.Net.WebProxy) As Tuple(Of Integer, Boolean)
        ' Makes two separate server requests, so each Tuple item carries its own failure value: 0
        ' or -13 for the level, False for the subscription.
        Return New Tuple(Of Integer, Boolean)(getLevelOfLicense(p_SoftwareName, p_Seriennummer, p_Proxy), getUpdateSubscriptionOfLicense(p_SoftwareName, p_Seriennummer, p_Proxy))
    End Function

End Module
