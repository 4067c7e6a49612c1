' Decides which edition the program runs as and whether it is licensed. A compiled edition in
' VERSION is combined with a license object that is loaded lazily from a file in the user's
' application-data folder and cached in m_Lizenz. The license's SoftwareLevel drives the basic,
' expert and offer checks. Validity is checked against hardware IDs held in global fields and
' cached as a tri-state, and a valid license switches a Gestellversion to Vollversion. Registry
' values under the local-machine key hold the install date and its hash, which feed the registry
' check and the trial days shown by the activation wizard.
Imports Microsoft.Win32
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports Galnelio.Lizenz

Public Module ModMelvaToLizenz

    Public Const ASSEMBLYDESCRIPTION As String = "Gestellversion"

    Public Enum enumVersionstypen
        UNGUELITEversion = 0
        Demoversion = 1
        Schulversion = 2
        Vollversion = 3
        Gestellversion = 4
        AngebotVersion = 5
        AngebotsAdminVersion = 6
    End Enum

    ''' <summary>
    ''' Parsed by name from ASSEMBLYDESCRIPTION, but still changeable: setToGestellsystem and
    ''' setGestellsystemToVollversion overwrite it at run time, so every check that reads VERSION
    ''' sees the current value rather than the compiled one.
    ''' </summary>
    Private VERSION As enumVersionstypen = CType(Galnelio.Helper.Enum.getEnumFromName(GetType(enumVersionstypen), ASSEMBLYDESCRIPTION), enumVersionstypen)
    ''' <summary>
    ''' Cache for LizenzValid. UseDefault means the license has not been checked yet. Once the value
    ''' is True or False it is not recomputed in this module, so a license activated later does not
    ''' change it.
    ''' </summary>
    Private m_LizenzValid As TriState = TriState.UseDefault
    ''' <summary>
    ''' Filled on demand by getLicense and cleared by resetLicense. It stays Nothing when no license
    ''' could be read from the file.
    ''' </summary>
    Private m_Lizenz As Lizenz = Nothing

    ''' <summary>
    ''' bestimmt den Typ des Softwaresystems
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getVersionstypKompilierung() As enumVersionstypen
        Return VERSION
    End Function

    ''' <summary>
    ''' bestimmt die Bezeichnung des Versionstyps
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getVersionstyp() As String
        Dim strType As Object
        ' The demo label is the fallback. It is kept when a license exists but the edition is not
        ' Vollversion, or when the level is 1, 2 or above 6.
        strType = Galnelio.Sprache.Sprache.getText("DEMOVERSION")

        If getLicense() IsNot Nothing Then
            If VERSION = enumVersionstypen.Vollversion Then
                ' Level 0 gives the basic label and levels 3 to 6 give the administration label.
                ' For example, level 2 keeps the demo label.
                If getLicense().SoftwareLevel = 0 Then
                    strType = Galnelio.Sprache.Sprache.getText("landanex_basic")
                ElseIf getLicense().SoftwareLevel = 3 Or getLicense().SoftwareLevel = 4 Or getLicense().SoftwareLevel = 5 Or getLicense().SoftwareLevel = 6 Then
                    strType = Galnelio.Sprache.Sprache.getText("solar_administration")
                End If
            End If
        ElseIf VERSION = enumVersionstypen.Demoversion Then
            ' Reached only when no license exists. Editions other than Demoversion and
            ' Gestellversion keep the demo label.
            strType = Galnelio.Sprache.Sprache.getText("DEMOVERSION")
        ElseIf VERSION = enumVersionstypen.Gestellversion Then
            strType = Galnelio.Sprache.Sprache.getText("GESTELLVERSION")
        End If

        Return CStr(strType)
    End Function

    ''' <summary>
    ''' Überprüfung, ob Lizenz ausreicht
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function LizenzValid() As Boolean
        ' A cached result skips reading the hardware IDs and the license file again.
        If m_LizenzValid = TriState.True Then
            Return True
        ElseIf m_LizenzValid = TriState.False Then
            Return False
        End If

        ' The hardware IDs must be loaded first, because isLicenseOnDiscValid compares the license
        ' against these global fields.
        HardwareIDsEinlesen()

        If isLicenseOnDiscValid() Then
            m_LizenzValid = TriState.True
            Return True
        Else
            m_LizenzValid = TriState.False
            Return False
        End If
    End Function

    ''' <summary>
    ''' Überprüfung, ob Demoversion
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function isDemoVersion() As Boolean
        ' Demoversion is always demo. Without a license Vollversion also counts as demo, while
        ' with a license only Demoversion does.
        If VERSION = enumVersionstypen.Demoversion Then
            Return True
        ElseIf getLicense() Is Nothing _
            AndAlso VERSION = enumVersionstypen.Demoversion Then
            Return True
        ElseIf getLicense() Is Nothing _
            AndAlso VERSION = enumVersionstypen.Vollversion Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' überprüft die Version um festzustellen, ob es die Gestellversion ist
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function isGestellversionVersion() As Boolean
        ' Side effect: a valid license switches a Gestellversion to Vollversion, so this returns
        ' False from then on.
        If LizenzValid() Then
            setGestellsystemToVollversion()
        End If
        Return VERSION = enumVersionstypen.Gestellversion
    End Function

    ''' <summary>
    ''' Überprüfung auf Lizenzstufe 0
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function istBasicLL0() As Boolean
        If getLicense() IsNot Nothing Then
            If getLicense().SoftwareLevel = 0 Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' true bei Lizenzstufe 3 bis 8, sonst false
    ''' </summary>
    ''' <remarks></remarks>
    Friend Function isExpertVersion() As Boolean
        ' Example: level 5 gives True here and also in isAngebotVersion, while level 9 gives
        ' False.
        If getLicense() IsNot Nothing AndAlso _
            getLicense().SoftwareLevel >= 3 AndAlso _
            getLicense().SoftwareLevel <= 8 Then

            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Nur res false weil gestellsystem kein Ertragsmodul hat und deshalb alle Wechselrichter vorhanden sind.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function isWechselrichterVersion() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Angebotsversion mit Adminrechten
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function isAngebotVersionAdmin() As Boolean
        If getLicense() IsNot Nothing Then
            If getLicense().SoftwareLevel = 6 Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Angebotsversion mit Adminrechten oder angebotsversion
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function isAngebotVersion() As Boolean
        If getLicense() IsNot Nothing Then
            ' Covers level 5 and every level above it, so the admin level 6 of
            ' isAngebotVersionAdmin is included.
            If getLicense().SoftwareLevel > 4 Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Schulversion, Support tool immer vorhanden
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function isSchulVersion() As Boolean
        Return VERSION = enumVersionstypen.Schulversion
    End Function

    ''' <summary>
    ''' Vollversion keine Einschränkungen
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function isVollVersion() As Boolean
        Return VERSION = enumVersionstypen.Vollversion
    End Function

    ''' <summary>
    ''' ist die Lizenz abgelaufen?
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function isLizenzAbgelaufen() As Boolean

        Return False
    End Function

    ''' <summary>
    ''' Lizenz wird aktiviert, wird vom Gestellsystem verwendet um die vollversion zu aktivieren
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function setGestellsystemToVollversion()
        ' Only a Gestellversion is upgraded. The return value tells whether VERSION changed.
        If VERSION = enumVersionstypen.Gestellversion Then
            VERSION = enumVersionstypen.Vollversion
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' ermittelt die Hardware-IDs
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function HardwareIDsEinlesen() As Boolean
        Try
            ' Fills the three global hardware-ID fields that isLicenseOnDiscValid checks against.
            ' Errors are swallowed and the method returns True regardless.
            ModSplashScreen.getHardwareIDs(g_strRechnerID1_ProcessorID, g_strRechnerID2_MotherboardSerialNumber, g_strRechnerID3_LogicalDiskVolumeSerialNumber)
        Catch ex As Exception
            'Fehler beim Lesen von ID's
        End Try

        Return True
    End Function

    ''' <summary>
    ''' setzt Landanex-Version
    ''' </summary>
    ''' <remarks></remarks>
    Public Function checkTestzeitraumAndSetGestellsystemversion() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Evlt nur über Gestellsystem starten, deshalb bei Gestell gesetzt
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub setToGestellsystem()
        ' Overwrites whatever edition is currently set, including one already upgraded to
        ' Vollversion.
        VERSION = enumVersionstypen.Gestellversion
    End Sub

    ''' <summary>
    ''' prüft die Installationseinträge in der Registry
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RegistryEntriesCorrect() As Boolean
        ' Demo editions skip the registry check entirely.
        If isDemoVersion() Then Return True
        Dim GalneLioRegistryKey As RegistryKey
        Dim keyValue As String = Nothing
        Dim HashCode As String = Nothing
        Dim RegValue As String = Nothing
        Dim InstallDate As Date
        Dim md5Hasher As MD5
        Try
            GalneLioRegistryKey = _
                Registry.LocalMachine.OpenSubKey("Software\" & Application.CompanyName & "\" & Application.ProductName & "\")

            ' A missing key, a missing InstallDate value or a missing InstallHash value each fail
            ' the check.
            If GalneLioRegistryKey Is Nothing Then Return False
            keyValue = CStr(GalneLioRegistryKey.GetValue("InstallDate"))
            If String.IsNullOrEmpty(keyValue) Then _
                Return False

            RegValue = CStr(GalneLioRegistryKey.GetValue("InstallHash"))
            If String.IsNullOrEmpty(RegValue) Then _
                Return False

            InstallDate = Now
            ' The first ten characters of InstallDate are compared as text with today's date in
            ' yyyy-MM-dd form. A stored date later than today fails the check.
            If InstallDate.ToString("yyyy-MM-dd").CompareTo(Left(keyValue, 10)) < 0 Then _
                Return False

            HashCode = ""
            md5Hasher = MD5.Create()
            ' The ASCII bytes of the InstallDate text are hashed with MD5, turned into zero-padded
            ' hex and lowercased. The stored value must equal that hex placed between the literal
            ' InstallDate and a trailing |, compared ignoring case.
            HashCode = toHexString(md5Hasher.ComputeHash(Encoding.ASCII.GetBytes(keyValue)), True).ToLower()
            Return String.Equals(RegValue, "InstallDate" & HashCode & "|", _
                                 StringComparison.CurrentCultureIgnoreCase)

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Each byte becomes its hex text via Hex, optionally padded to two characters. Example: bytes
    ''' 10 and 255 give 0AFF with padding but AFF without it, so padding is what keeps a 16-byte MD5
    ''' at 32 characters.
    ''' </summary>
    Private Function toHexString(ByVal p_arrBytes As Object, ByVal p_leedingZero As Boolean) As String
        Dim strResult As String
        Dim iIndex As Integer
        Dim strTemp As String

        strResult = ""
        iIndex = 0
        For iIndex = 0 To CType(p_arrBytes, Array).Length - 1
            strTemp = Hex(CType(p_arrBytes, Byte())(iIndex))

            If p_leedingZero Then
                If strTemp.Length = 1 Then
                    strTemp = "0" & strTemp
                End If
            End If

            strResult = strResult & strTemp
        Next
        Return strResult
    End Function

    ''' <summary>
    ''' getInstallDate
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getInstallDateFromRegistry() As Date
        Dim GalneLioRegistryKey As RegistryKey
        Dim keyValue As String
        Dim defaultDate As Date = New Date(2010, 1, 1)
        Try
            GalneLioRegistryKey = _
                Registry.LocalMachine.OpenSubKey("Software\" & Application.CompanyName & "\" & Application.ProductName & "\")

            If GalneLioRegistryKey Is Nothing Then Return defaultDate
            keyValue = CStr(GalneLioRegistryKey.GetValue("InstallDate"))

            If String.IsNullOrEmpty(keyValue) Then _
                Return defaultDate

            ' Expects six dash-separated integers in the order year, month, day, hour, minute,
            ' second. Fewer parts, non-numbers or an impossible date throw, and the method falls
            ' back to defaultDate.
            Dim strTemp() As String = keyValue.Split(CChar("-"))
            Return New Date(Integer.Parse(strTemp(0)), _
                            Integer.Parse(strTemp(1)), _
                            Integer.Parse(strTemp(2)), _
                            Integer.Parse(strTemp(3)), _
                            Integer.Parse(strTemp(4)), _
                            Integer.Parse(strTemp(5)))

        Catch ex As Exception
            Return defaultDate
        End Try
    End Function

    Public Function getTestzeitraumInTagen() As Integer
        Return 30
    End Function

    Public Function getLicenseFileName() As String
        Dim strDir As String

        ' The per-user application-data folder is combined with the company and product names. The
        ' folder is created if it is missing, so the returned path can be written to directly.
        strDir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).ToString, Path.Combine(Application.CompanyName, Application.ProductName))

        If Not Directory.Exists(strDir) Then _
            Directory.CreateDirectory(strDir)


        Return Path.Combine(strDir, "license.lic")
    End Function

    Friend Function getLicense() As Lizenz
        ' Loads the file only while nothing is cached. If fromFile yields Nothing, each later call
        ' tries the file again.
        If m_Lizenz Is Nothing Then
            m_Lizenz = Lizenz.fromFile(getLicenseFileName())
        End If
        Return m_Lizenz
    End Function

    Friend Sub resetLicense()
        m_Lizenz = Nothing
    End Sub

    Public Function isUpdatefaehig() As Boolean
        'Immer true, um auch Vollversionen upzudaten
        'Datenbank update ist getrennt.
        Return True
    End Function

    Friend Function isLicenseOnDiscValid() _
        As Boolean

        Dim lic As Lizenz

        lic = getLicense()
        ' A license that does not fit this product is deleted from disk, with delete errors
        ' ignored, and rejected. Otherwise the cache is cleared so the next getLicense rereads the
        ' file, while the local copy is still checked below.
        If lic Is Nothing OrElse lic.fitsTo(Application.ProductName) Then
            resetLicense()
        Else
            Try
                File.Delete(getLicenseFileName())
            Catch ex As Exception
            End Try
            Return False
        End If

        If lic IsNot Nothing Then
            If lic.fitsTo(Application.ProductName) Then
                ' The server answer and serial number are validated together with the three
                ' hardware IDs loaded by HardwareIDsEinlesen.
                If Lizenz.isValid(lic.ServerAntwort, lic.Seriennummer, _
                                  g_strRechnerID1_ProcessorID, g_strRechnerID2_MotherboardSerialNumber, _
                                  g_strRechnerID3_LogicalDiskVolumeSerialNumber) Then
                    Return True
                End If
            End If
        End If

        Return False
    End Function

    Public Sub showFrmAktivierungsAssistent()

        Dim dtNow As Date = Date.Now
        Dim dtInstallDate As Date = getInstallDateFromRegistry()
        ' Elapsed time since installation. It falls back to the default install date when the
        ' registry value is missing or unreadable.
        Dim tsTimespan As TimeSpan = dtNow.Subtract(dtInstallDate)

        ' Hands the message-box functions to the license library before any wizard can use them.
        Galnelio.Lizenz.ModMsgBox.initMsgBox(AddressOf ModMsgBox.MsgBox, AddressOf ModMsgBox.MsgBoxTimer)

        Try
            Dim strURL As String = "http://aktivierung.galnelio.example/"

            ' Only an exact de-DE culture gets the German URL, so other cultures, including other
            ' German ones, get the English URL.
            If Galnelio.Sprache.Sprache.CurrentCultureInfo.Equals(New Globalization.CultureInfo("de-DE")) Then
                strURL = URL_AKTIVIERUNG_LANDANEX_DE
            Else
                strURL = URL_AKTIVIERUNG_LANDANEX_EN
            End If

            ' If the license is valid, this call can already upgrade a Gestellversion, and the
            ' non-Gestell wizard is shown instead.
            If isGestellversionVersion() Then
                ' Records the activation state before the wizard runs, so the check after it can
                ' detect a change.
                Dim blNichtAktiviert As Boolean = Not isLicenseOnDiscValid()

                ' Remaining trial days are the period minus the elapsed days, rounded by CInt.
                ' Example: 12.6 days elapsed gives 30 - 12.6 = 17.4, which becomes 17.
                ModFrmAktivierungsAssistent.showFrmAktivierungsAssistentGsys(PVscout.Sprache.Sprache.getText("nichtaktivierungsdialog"), getApplicationIcon(), getWebProxy(), "", PVscout.Sprache.Sprache.getText("adminpassword"), _
                                                 "", "", Application.CompanyName, Application.ProductName, Application.ProductVersion, dtInstallDate, CInt(getTestzeitraumInTagen() - tsTimespan.TotalDays), _
                                                 PVscout.Sprache.Sprache.getText("not_activated_yet"), strURL, ModSupport.isSupportDLLvorhanden(), AddressOf PVscout.Sprache.Sprache.getText, isGestellversionVersion())

                ' The message appears only when the license was invalid before the wizard and
                ' valid afterwards.
                If blNichtAktiviert AndAlso isLicenseOnDiscValid() Then
                    Dim formMsgBox As New Galnelio.Forms.FrmMsgBox(g_dlgMain, Galnelio.Sprache.Sprache.getText("no_internet_connection"), MsgBoxStyle.Information, Galnelio.Sprache.Sprache.getText("no_internet_connection_title"))
                    formMsgBox.Icon = getApplicationIcon()
                    formMsgBox.ShowDialog()
                    formMsgBox.Dispose()
                End If

            Else
                ModFrmAktivierungsAssistent.showFrmAktivierungsAssistent(PVscout.Sprache.Sprache.getText("nichtaktivierungsdialog"), getApplicationIcon(), getWebProxy(), "", PVscout.Sprache.Sprache.getText("adminpassword"), _
                                     "", "", Application.CompanyName, Application.ProductName, Application.ProductVersion, dtInstallDate, CInt(getTestzeitraumInTagen() - tsTimespan.TotalDays), _
                                     PVscout.Sprache.Sprache.getText("not_activated_yet"), strURL, ModSupport.isSupportDLLvorhanden(), AddressOf PVscout.Sprache.Sprache.getText)
            End If

            ' Clears the cache so that later getLicense calls read any license file the wizard
            ' wrote.
            resetLicense()

        Catch ex As Exception
            ' Any exception during setup or inside the wizard ends with the license-invalid
            ' message.
            ModMsgBox.MsgBox(PVscout.Sprache.Sprache.getText("license_invalid"), MsgBoxStyle.Exclamation, PVscout.Sprache.Sprache.getText("license_invalid_title"))
        End Try

    End Sub

End Module
