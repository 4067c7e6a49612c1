' Decides at startup whether the program may run under its license. Both LizenzGueltig overloads
' reach the license file, its path, the web proxy and the activation wizard only through delegates
' the caller passes in. If a valid license is on disk, they query the lock status and check the
' license online, and on success they refresh and rewrite the file. A timed reminder appears when
' the last refresh is too old and the check failed in certain ways. Without a valid license, the
' install date picks between the trial path and a prompt that ends in LicenseNotValid.
' getHardwareIDs gathers three hardware identifiers from ModHardwareID.
Imports System.Net
Imports Galnelio.Web

Public Module ModSplashScreen
    ''' <summary>
    ''' These signatures let the caller supply the license loader, file path, proxy and activation
    ''' wizard, so the checks below use these pieces only through the functions handed in.
    ''' </summary>
    Delegate Function delegateGetLicense() As Lizenz
    Delegate Function delegateGetLicenseFileName() As String
    Delegate Function delegateGetWebProxy() As System.Net.WebProxy
    Delegate Function delegateIsLicenseOnDiscValid() As Boolean
    Delegate Function delegateMsgBox(p_parentForm As Form, p_prompt As String, p_msgBoxStyle As MsgBoxStyle, p_title As String) As MsgBoxResult
    Delegate Function delegateMsgBoxTimer(p_parentForm As Form, p_prompt As String, p_TimeToClose_sec As Integer, p_msgBoxStyle As MsgBoxStyle, p_title As String) As MsgBoxResult
    Delegate Sub delegateShowFrmAktivierungsAssistent()

    Dim m_strLicenseFileNameWithPath As String
    Dim m_strRechnerID1_Processor_ProcessorID As String
    Dim m_strRechnerID2_BaseBoard_SerialNumber As String
    Dim m_strRechnerID3_LogicalDisk_VolumeSerialNumber As String

    ''' <summary>
    ''' Fills the three ByRef strings from ModHardwareID, and each value that comes back as Nothing
    ''' or empty is set to String.Empty, so callers never receive Nothing from it.
    ''' </summary>
    Public Sub getHardwareIDs(
                            ByRef r_strRechnerID1_ProcessorID As String,
                            ByRef r_strRechnerID2_MotherboardSerialNumber As String,
                            ByRef r_strRechnerID3_LogicalDiskVolumeSerialNumber As String)
        r_strRechnerID1_ProcessorID = ModHardwareID.getProcessorID 'Get processor ID from WMI
        If String.IsNullOrEmpty(r_strRechnerID1_ProcessorID) Then
            r_strRechnerID1_ProcessorID = String.Empty
        End If
        r_strRechnerID2_MotherboardSerialNumber = ModHardwareID.getMotherboardSerialNumber 'Get motherboard's Serial number from WMI
        If String.IsNullOrEmpty(r_strRechnerID2_MotherboardSerialNumber) Then
            r_strRechnerID2_MotherboardSerialNumber = String.Empty
        End If
        r_strRechnerID3_LogicalDiskVolumeSerialNumber = ModHardwareID.getLogicalDiskVolumeSerialNumber
        If String.IsNullOrEmpty(r_strRechnerID3_LogicalDiskVolumeSerialNumber) Then
            r_strRechnerID3_LogicalDiskVolumeSerialNumber = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Gibt ein TRUE zurück, wenn alle zum Starten nötigen Voraussetzungen erfüllt sind, ohne das dazu der Splashscreen selbst angezeigt wurde.
    ''' </summary>
    ''' <param name="p_ParentForm">Form, welches als Eltern-Form für die Darstellung der Messageboxen dient</param>
    <Obsolete(
           "Bitte LizenzGueltig mit den Parametern p_ProductName und p_ProductVersion nutzen!", True)>
    Public Function LizenzGueltig(p_ParentForm As Form,
                                  p_InstallationsDatum As Date,
                                  p_ZeitraumTestOhneAktivierung_Tage As Integer,
                                  p_ZeitraumBisOnlineLizenzCheck_Tage As Integer,
                                  p_ZeitraumLizenzMussAktualisiertWerden_Tage As Integer,
                                  p_DelayMinimumZeitraumLizenzMussAktualisiertWerdenUeberschritten_sec As Integer,
                                  p_DelayMaximumZeitraumLizenzMussAktualisiertWerdenUeberschritten_sec As Integer,
                                  p_strLizenzverwaltung As String,
                                  p_strLizenzMussAktualisiertWerden As String,
                                  p_strTestzeitraumAngelaufen As String,
                                  p_subShowFrmAktivierungsAssistent As delegateShowFrmAktivierungsAssistent,
                                  p_funcGetLicenseFileName As delegateGetLicenseFileName,
                                  p_funcGetLicense As delegateGetLicense,
                                  p_funcIsLicenseOnDiscValid As delegateIsLicenseOnDiscValid,
                                  p_funcGetWebProxy As delegateGetWebProxy) As Boolean

        ' This overload is marked Obsolete with the error flag set, so any call to it fails to
        ' compile. Unlike the newer overload, it always contacts the server without first testing
        ' the connection. It never stamps the product name and version onto the license, and it
        ' does not reacquire the license when the check fails.
        Dim l_AktDatum As Date ' Aktuelles Datum
        Dim r_Lizenz As Lizenz ' Die Lizenz
        Dim l_TimeSpanAktDatumMinusLastRefresh As TimeSpan
        Dim l_StateCheckLicense As ModLizenz.stateCheckLicense
        Dim l_StateLockedLicense As ModLizenz.stateLockedLicense
        Dim l_AktDatumEpoch As Date
        Dim l_TimeSpanAktDatumMinusInstallationsDatum As TimeSpan

        ' With a parent form, checkErrors runs on its ProductName, and False aborts with
        ' MaxAttemptsWrongActivationKeyException. With no parent form this guard is skipped
        ' entirely.
        If p_ParentForm IsNot Nothing Then
            If ModAllgemein.checkErrors(p_ParentForm.ProductName) = False Then
                Throw New MaxAttemptsWrongActivationKeyException
            End If
        End If

        ' Every delegate must be non-null before any is invoked. The exceptions carry no parameter
        ' name, so the message does not say which one was missing.
        If p_subShowFrmAktivierungsAssistent Is Nothing Then
            Throw New ArgumentNullException()
        End If
        If p_funcGetLicenseFileName Is Nothing Then
            Throw New ArgumentNullException()
        End If
        If p_funcGetLicense Is Nothing Then
            Throw New ArgumentNullException()
        End If
        If p_funcIsLicenseOnDiscValid Is Nothing Then
            Throw New ArgumentNullException()
        End If
        If p_funcGetWebProxy Is Nothing Then
            Throw New ArgumentNullException()
        End If

        If p_funcIsLicenseOnDiscValid() Then
            'Lizenz Laden
            r_Lizenz = p_funcGetLicense()

            ' The lock query runs before the license check, so a locked serial never reaches
            ' checkLicense. A failed delete of the license file is swallowed, and LicenseNotValid
            ' is thrown either way.
            l_StateLockedLicense = ModLizenz.LockedLicense(r_Lizenz.Seriennummer, r_Lizenz.SoftwareName, r_Lizenz.SoftwareVersion, p_funcGetWebProxy())
            If l_StateLockedLicense = ModLizenz.stateLockedLicense.SeriennummerGesperrt Then
                Try
                    IO.File.Delete(p_funcGetLicenseFileName())
                Catch ex As System.Exception
                    Console.WriteLine("")
                End Try
                Throw New LicenseNotValid
            End If

            l_StateCheckLicense = ModLizenz.checkLicense(r_Lizenz, True, p_funcGetWebProxy())

            Select Case l_StateCheckLicense
                ' Level, update entitlement and refresh date are all set before toFile, so the
                ' rewritten file carries the server's values together.
                Case ModLizenz.stateCheckLicense.OK,
                     ModLizenz.stateCheckLicense.KeyOKwarDeaktivWurdeWiederAktiviert
                    r_Lizenz.setLevel(ModLizenz.getLevelOfLicense(r_Lizenz.SoftwareName, r_Lizenz.Seriennummer, p_funcGetWebProxy()))
                    'Update berechtigt-Status setzen
                    r_Lizenz.setUpdateBerechtigt(ModLizenz.getUpdateSubscriptionOfLicense(r_Lizenz.SoftwareName, r_Lizenz.Seriennummer, p_funcGetWebProxy()))
                    'Aktualisierungsdatum online setzen
                    r_Lizenz.refresh(ModLizenz.getTime(p_funcGetWebProxy()))
                    r_Lizenz.toFile(p_funcGetLicenseFileName())
                ' These states are listed but do nothing here. Only KeyFalschOderGeloescht appears
                ' in the reminder test below, so the hardware-ID mismatches end in Return True
                ' without any prompt.
                Case ModLizenz.stateCheckLicense.KeyOKaber3HardwareIDfalsch,
                     ModLizenz.stateCheckLicense.KeyOKaber2HardwareIDfalsch,
                     ModLizenz.stateCheckLicense.KeyOKaber1HardwareIDfalsch,
                     ModLizenz.stateCheckLicense.KeyFalschOderGeloescht
            End Select

            l_AktDatum = Now
            ' Measured against the refresh date the license object holds now, which is after any
            ' refresh done in the OK branch above.
            l_TimeSpanAktDatumMinusLastRefresh = l_AktDatum.Subtract(r_Lizenz.AktualisierungsDatum)
            'Only if last refresh was x days ago, we will remind the user
            If l_TimeSpanAktDatumMinusLastRefresh.TotalDays > p_ZeitraumBisOnlineLizenzCheck_Tage Then
                ' The reminder fires only when the refresh is older than the online-check period
                ' and the check ended in one of these three states.
                If l_StateCheckLicense = ModLizenz.stateCheckLicense.UnbekannterFehler OrElse
                   l_StateCheckLicense = ModLizenz.stateCheckLicense.KeyFalschOderGeloescht OrElse
                   l_StateCheckLicense = ModLizenz.stateCheckLicense.KeyOKwarDeaktivWurdeNichtAktiviert Then
                    Try
                        Dim l_Delay As Integer

                        ' VB evaluates * before \, so this computes whole days \ 140. The days are
                        ' rounded to a Long first, and the result is then clamped between the
                        ' minimum and maximum. For example, 400 days gives 2, which becomes the
                        ' minimum if that is larger. If the minimum exceeds the maximum, Math.Min
                        ' makes the maximum win.
                        l_Delay = CInt(l_TimeSpanAktDatumMinusLastRefresh.TotalDays \ 14 * 10)
                        l_Delay = Math.Max(p_DelayMinimumZeitraumLizenzMussAktualisiertWerdenUeberschritten_sec, l_Delay)
                        l_Delay = Math.Min(p_DelayMaximumZeitraumLizenzMussAktualisiertWerdenUeberschritten_sec, l_Delay)

                        ' Only an OK answer opens the activation wizard. Any exception from the
                        ' box or the wizard is swallowed, so the reminder can never stop startup.
                        If ModMsgBox.showMsgBoxTimer(p_ParentForm, p_strLizenzMussAktualisiertWerden, l_Delay, MsgBoxStyle.Information, p_strLizenzverwaltung) = MsgBoxResult.Ok Then
                            p_subShowFrmAktivierungsAssistent()
                        End If
                    Catch ex As System.Exception
                    End Try
                End If
            End If
        Else
            l_AktDatumEpoch = Now
            ' Without a valid license on disk, the elapsed time since installation decides between
            ' trial and expiry.
            l_TimeSpanAktDatumMinusInstallationsDatum = l_AktDatumEpoch.Subtract(p_InstallationsDatum)
            ' The test is strict, so with a 30-day trial, 29.9 days still counts as trial and 30.0
            ' days does not. During the trial the wizard opens, and True is returned whatever the
            ' user does in it.
            If l_TimeSpanAktDatumMinusInstallationsDatum.TotalDays < p_ZeitraumTestOhneAktivierung_Tage Then
                'Testphase: Aktivierung nicht bindend
                p_subShowFrmAktivierungsAssistent()
            Else
                'Wenn Testphase fort ist, Testende melden
                If ModMsgBox.showMsgBox(p_ParentForm, p_strTestzeitraumAngelaufen, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, p_strLizenzverwaltung) = MsgBoxResult.Yes Then
                    p_subShowFrmAktivierungsAssistent()
                    ' The disk check is repeated after the wizard, so the call passes only if the
                    ' wizard left a valid license behind.
                    If p_funcIsLicenseOnDiscValid() = False Then
                        Throw New LicenseNotValid
                    End If
                Else
                    Throw New LicenseNotValid
                End If
            End If
        End If

        ' Every failure leaves through an exception, so a completed call always returns True.
        Return True
    End Function

    ''' <summary>
    ''' Current overload. It skips all server calls when no internet connection is found, and it
    ''' stamps the running product's name and version onto the license before the check. For failing
    ''' states and a too-high version, it tries to reacquire the license with the stored serial.
    ''' </summary>
    Public Function LizenzGueltig(p_ParentForm As Form,
                                  p_ProductName As String,
                                  p_ProductVersion As String,
                                  p_InstallationsDatum As Date,
                                  p_ZeitraumTestOhneAktivierung_Tage As Integer,
                                  p_ZeitraumBisOnlineLizenzCheck_Tage As Integer,
                                  p_ZeitraumLizenzMussAktualisiertWerden_Tage As Integer,
                                  p_DelayMinimumZeitraumLizenzMussAktualisiertWerdenUeberschritten_sec As Integer,
                                  p_DelayMaximumZeitraumLizenzMussAktualisiertWerdenUeberschritten_sec As Integer,
                                  p_strLizenzverwaltung As String,
                                  p_strLizenzMussAktualisiertWerden As String,
                                  p_strTestzeitraumAngelaufen As String,
                                  p_subShowFrmAktivierungsAssistent As delegateShowFrmAktivierungsAssistent,
                                  p_funcGetLicenseFileName As delegateGetLicenseFileName,
                                  p_funcGetLicense As delegateGetLicense,
                                  p_funcIsLicenseOnDiscValid As delegateIsLicenseOnDiscValid,
                                  p_funcGetWebProxy As delegateGetWebProxy) As Boolean

        Dim l_AktDatum As Date ' Aktuelles Datum
        Dim r_Lizenz As Lizenz ' Die Lizenz
        Dim l_TimeSpanAktDatumMinusLastRefresh As TimeSpan
        Dim l_StateCheckLicense As ModLizenz.stateCheckLicense
        Dim l_StateLockedLicense As ModLizenz.stateLockedLicense
        Dim l_AktDatumEpoch As Date
        Dim l_TimeSpanAktDatumMinusInstallationsDatum As TimeSpan

        If p_ParentForm IsNot Nothing Then
            If ModAllgemein.checkErrors(p_ParentForm.ProductName) = False Then
                Throw New MaxAttemptsWrongActivationKeyException
            End If
        End If

        If p_subShowFrmAktivierungsAssistent Is Nothing Then
            Throw New ArgumentNullException()
        End If
        If p_funcGetLicenseFileName Is Nothing Then
            Throw New ArgumentNullException()
        End If
        If p_funcGetLicense Is Nothing Then
            Throw New ArgumentNullException()
        End If
        If p_funcIsLicenseOnDiscValid Is Nothing Then
            Throw New ArgumentNullException()
        End If
        If p_funcGetWebProxy Is Nothing Then
            Throw New ArgumentNullException()
        End If

        If p_funcIsLicenseOnDiscValid() Then
            'Lizenz Laden
            r_Lizenz = p_funcGetLicense()

            ' When offline, the lock query, the check and any reacquiring are skipped, and the
            ' state becomes ServerFehler. That state is in the reminder list, so a long offline
            ' period still prompts the user.
            If ModWeb.InternetConnectionAvailableOverWinAPI() Then
                l_StateLockedLicense = ModLizenz.LockedLicense(r_Lizenz.Seriennummer, r_Lizenz.SoftwareName, r_Lizenz.SoftwareVersion, p_funcGetWebProxy())
                If l_StateLockedLicense = ModLizenz.stateLockedLicense.SeriennummerGesperrt Then
                    Try
                        IO.File.Delete(p_funcGetLicenseFileName())
                    Catch ex As System.Exception
                        Console.WriteLine("")
                    End Try
                    Throw New LicenseNotValid
                End If

                ' setSoftware runs before checkLicense, so the check compares against the running
                ' product's name and version, not the ones stored in the file.
                r_Lizenz.setSoftware(p_ProductName, p_ProductVersion)
                l_StateCheckLicense = ModLizenz.checkLicense(r_Lizenz, True, p_funcGetWebProxy())

                Select Case l_StateCheckLicense
                    Case ModLizenz.stateCheckLicense.OK,
                         ModLizenz.stateCheckLicense.KeyOKwarDeaktivWurdeWiederAktiviert
                        r_Lizenz.setLevel(ModLizenz.getLevelOfLicense(r_Lizenz.SoftwareName, r_Lizenz.Seriennummer, p_funcGetWebProxy()))
                        'Update berechtigt-Status setzen
                        r_Lizenz.setUpdateBerechtigt(ModLizenz.getUpdateSubscriptionOfLicense(r_Lizenz.SoftwareName, r_Lizenz.Seriennummer, p_funcGetWebProxy()))
                        ' An empty maximum version is stored on the normal path. Only the
                        ' ProgrammVersionZuHoch branch fetches a real one from the server.
                        r_Lizenz.setMaxSoftware(r_Lizenz.SoftwareName, String.Empty)
                        'Aktualisierungsdatum online setzen
                        r_Lizenz.refresh(ModLizenz.getTime(p_funcGetWebProxy()))
                        r_Lizenz.toFile(p_funcGetLicenseFileName())
                    Case ModLizenz.stateCheckLicense.KeyOKaber3HardwareIDfalsch,
                         ModLizenz.stateCheckLicense.KeyOKaber2HardwareIDfalsch,
                         ModLizenz.stateCheckLicense.KeyOKaber1HardwareIDfalsch,
                         ModLizenz.stateCheckLicense.KeyFalschOderGeloescht,
                         ModLizenz.stateCheckLicense.KeyOKwarDeaktivWurdeNichtAktiviert,
                         ModLizenz.stateCheckLicense.SeriennummerDeaktiviert,
                         ModLizenz.stateCheckLicense.SeriennummerPasstNichtZumProgrammnamen
                        ' With an empty serial there is nothing to reacquire, so control falls
                        ' through to the reminder test. With a serial, a successful aquireLicense
                        ' refreshes and saves the license just as the OK path does.
                        If Not String.IsNullOrEmpty(r_Lizenz.Seriennummer) Then
                            If ModLizenz.aquireLicense(p_ProductName, p_ProductVersion, r_Lizenz.Seriennummer, p_funcGetLicenseFileName(), p_funcGetWebProxy()) Then
                                r_Lizenz.setLevel(ModLizenz.getLevelOfLicense(r_Lizenz.SoftwareName, r_Lizenz.Seriennummer, p_funcGetWebProxy()))
                                r_Lizenz.setUpdateBerechtigt(ModLizenz.getUpdateSubscriptionOfLicense(r_Lizenz.SoftwareName, r_Lizenz.Seriennummer, p_funcGetWebProxy()))
                                r_Lizenz.setMaxSoftware(r_Lizenz.SoftwareName, String.Empty)
                                r_Lizenz.refresh(ModLizenz.getTime(p_funcGetWebProxy()))
                                r_Lizenz.toFile(p_funcGetLicenseFileName())
                            Else
                                ' Ungültige Lizenz, Webaktivierung ist nicht möglich
                                IO.File.Delete(p_funcGetLicenseFileName())
                                ' This delete is not inside a Try, so if it fails, that exception
                                ' propagates instead of LicenseNotValid.
                                Throw New LicenseNotValid
                            End If
                        End If
                    ' Even when reacquiring succeeds, the license is saved with the maximum
                    ' version the server reports and ProgrammVersionZuHoch is thrown. This program
                    ' version therefore never starts through this branch.
                    Case ModLizenz.stateCheckLicense.ProgrammVersionZuHoch
                        If Not String.IsNullOrEmpty(r_Lizenz.Seriennummer) Then
                            If ModLizenz.aquireLicense(p_ProductName, p_ProductVersion, r_Lizenz.Seriennummer, p_funcGetLicenseFileName(), p_funcGetWebProxy()) Then
                                r_Lizenz.setLevel(ModLizenz.getLevelOfLicense(r_Lizenz.SoftwareName, r_Lizenz.Seriennummer, p_funcGetWebProxy()))
                                r_Lizenz.setUpdateBerechtigt(ModLizenz.getUpdateSubscriptionOfLicense(r_Lizenz.SoftwareName, r_Lizenz.Seriennummer, p_funcGetWebProxy()))
                                r_Lizenz.setMaxSoftware(r_Lizenz.SoftwareName, ModLizenz.getMaxVersionOfLicense(r_Lizenz.SoftwareName, r_Lizenz.Seriennummer, p_funcGetWebProxy()))
                                r_Lizenz.refresh(ModLizenz.getTime(p_funcGetWebProxy()))
                                r_Lizenz.toFile(p_funcGetLicenseFileName())
                                Throw New ProgrammVersionZuHoch
                            Else
                                IO.File.Delete(p_funcGetLicenseFileName())
                                Throw New LicenseNotValid
                            End If
                        End If
                End Select
            Else
                l_StateCheckLicense = ModLizenz.stateCheckLicense.ServerFehler
            End If

            l_AktDatum = Now
            l_TimeSpanAktDatumMinusLastRefresh = l_AktDatum.Subtract(r_Lizenz.AktualisierungsDatum)
            'Only if last refresh was x days ago, we will remind the user
            If l_TimeSpanAktDatumMinusLastRefresh.TotalDays > p_ZeitraumBisOnlineLizenzCheck_Tage Then
                ' Same reminder rule as the older overload, but it adds ServerFehler so that the
                ' offline case set above can trigger it.
                If l_StateCheckLicense = ModLizenz.stateCheckLicense.ServerFehler OrElse
                   l_StateCheckLicense = ModLizenz.stateCheckLicense.UnbekannterFehler OrElse
                   l_StateCheckLicense = ModLizenz.stateCheckLicense.KeyFalschOderGeloescht OrElse
                   l_StateCheckLicense = ModLizenz.stateCheckLicense.KeyOKwarDeaktivWurdeNichtAktiviert Then
                    Try
                        Dim l_Delay As Integer

                        ' Same delay as the older overload: whole days \ 140, clamped between the
                        ' minimum and the maximum, with the maximum winning if they cross.
                        l_Delay = CInt(l_TimeSpanAktDatumMinusLastRefresh.TotalDays \ 14 * 10)
                        l_Delay = Math.Max(p_DelayMinimumZeitraumLizenzMussAktualisiertWerdenUeberschritten_sec, l_Delay)
                        l_Delay = Math.Min(p_DelayMaximumZeitraumLizenzMussAktualisiertWerdenUeberschritten_sec, l_Delay)

                        ' An OK answer opens the wizard. Errors from the box or the wizard are
                        ' swallowed so startup continues.
                        If ModMsgBox.showMsgBoxTimer(p_ParentForm, p_strLizenzMussAktualisiertWerden, l_Delay, MsgBoxStyle.Information, p_strLizenzverwaltung) = MsgBoxResult.Ok Then
                            p_subShowFrmAktivierungsAssistent()
                        End If
                    Catch ex As System.Exception
                    End Try
                End If
            End If
        Else
            l_AktDatumEpoch = Now
            l_TimeSpanAktDatumMinusInstallationsDatum = l_AktDatumEpoch.Subtract(p_InstallationsDatum)
            ' The same strict trial test applies: before the trial days run out the wizard opens
            ' without obligation, and afterwards the user is asked.
            If l_TimeSpanAktDatumMinusInstallationsDatum.TotalDays < p_ZeitraumTestOhneAktivierung_Tage Then
                'Testphase: Aktivierung nicht bindend
                p_subShowFrmAktivierungsAssistent()
            Else
                'Wenn Testphase fort ist, Testende melden
                If ModMsgBox.showMsgBox(p_ParentForm, p_strTestzeitraumAngelaufen, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, p_strLizenzverwaltung) = MsgBoxResult.Yes Then
                    p_subShowFrmAktivierungsAssistent()
                    ' Only a license that the wizard left valid on disk lets the call go on to
                    ' return True.
                    If p_funcIsLicenseOnDiscValid() = False Then
                        Throw New LicenseNotValid
                    End If
                Else
                    Throw New LicenseNotValid
                End If
            End If
        End If

        ' Failures are reported only by exceptions, so reaching here always means the program may
        ' start.
        Return True
    End Function
End Module
