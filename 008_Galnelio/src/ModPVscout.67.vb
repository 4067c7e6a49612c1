' Helper functions for the application: an MD5 hex digest of a file's bytes, a culture lookup by
' language code, and a web proxy built from g_SettingsApplication that is validated through
' checkIPAdress. Further helpers derive the project file extension from the file filter, read or
' set values on the current project g_projekt and its current roof, and load user data from the
' project or from an encrypted file. Generic routines then filter article lists by license level
' and mark articles unavailable, both using per-article records from getVerfuegbarkeitAusDB.
Imports System.Security.Cryptography
Imports System.IO
Imports Galnelio.DBConnector
Imports Galnelio.Kontakt
Imports Galnelio.Artikel
Imports Galnelio.Typ
Imports Galnelio

Partial Public Module ModPVscout

#Region "Properties"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Returns the lowercase hex MD5 of the file's raw bytes, or String.Empty when the file does
    ''' not exist. The hash reads the reader's BaseStream, so the bytes are hashed as stored and are
    ''' not decoded as text. A 16-byte digest becomes 32 hex characters.
    ''' </summary>
    Public Function getMD5FromFile(ByVal p_pathAndFilename As String) As String
        Dim result As String
        Dim md5Hasher As MD5
        Dim finfo As FileInfo

        Dim sReader As StreamReader = Nothing

        If IO.File.Exists(p_pathAndFilename) = False Then
            Return String.Empty
        End If

        finfo = New FileInfo(p_pathAndFilename)

        'Datei einlesen
        sReader = New IO.StreamReader(p_pathAndFilename)

        md5Hasher = MD5.Create

        'Hashwert aus dem Stream generieren und in eine Hexadezimale Darstellung umwandeln
        result = ToHexString(md5Hasher.ComputeHash(sReader.BaseStream), True)

        'StreamReader schließen
        sReader.Close()

        ' Hex yields uppercase letters, so lowercasing here turns a byte written as "A1" into
        ' "a1".
        Return result.ToLower
    End Function

    ''' <summary>
    ''' The argument must hold a Byte() array, because each element is read through CType to Byte().
    ''' With p_leedingZero every byte gives two digits, so bytes 10 and 255 give "0AFF". Without it
    ''' they give "AFF", which can no longer be split back into bytes.
    ''' </summary>
    Private Function ToHexString(ByVal p_arrBytes As Object, p_leedingZero As Boolean) As String

        Dim result As String = ""
        Dim hexWert As String
        Dim i As Int32

        For i = 0 To CType(p_arrBytes, Array).Length - 1
            hexWert = Hex(CType(p_arrBytes, Byte())(i))
            If p_leedingZero = True Then
                If hexWert.Length = 1 Then hexWert = "0" + hexWert
            End If
            result = result + hexWert
        Next

        Return result
    End Function

    Public Function getCultureInfo(ByVal p_Language As String) As System.Globalization.CultureInfo
        ' Only the seven listed codes are passed through as written. Any other text, including an
        ' empty string, gets the DE-DE culture.
        Select Case p_Language
            Case "DE-DE"
                Return New System.Globalization.CultureInfo(p_Language)
            Case "EN-US"
                Return New System.Globalization.CultureInfo(p_Language)
            Case "ES"
                Return New System.Globalization.CultureInfo(p_Language)
            Case "ES-ES"
                Return New System.Globalization.CultureInfo(p_Language)
            Case "IT-IT"
                Return New System.Globalization.CultureInfo(p_Language)
            Case "ZH-CHN"
                Return New System.Globalization.CultureInfo(p_Language)
            Case "FR-FR"
                Return New System.Globalization.CultureInfo(p_Language)
            Case Else
                Return New System.Globalization.CultureInfo("DE-DE")
        End Select
    End Function

    ''' <summary>
    ''' Each early exit returns a new WebProxy with no address rather than Nothing, so callers can
    ''' use the result directly. The checks run in order: settings loaded, proxy enabled, address
    ''' not empty, address accepted by checkIPAdress.
    ''' </summary>
    Public Function getWebProxy() As Net.WebProxy
        Dim returnValue As Net.WebProxy = New Net.WebProxy()

        If g_SettingsApplication Is Nothing Then
            Return returnValue
        End If

        If g_SettingsApplication.ProxyServerVerwenden = False Then
            Return returnValue
        End If

        If String.IsNullOrEmpty(g_SettingsApplication.ProxyServerAdresse) = True Then
            Return returnValue
        End If

        If checkIPAdress(g_SettingsApplication.ProxyServerAdresse) = False Then
            Return returnValue
        End If

        If String.IsNullOrEmpty(g_SettingsApplication.ProxyServerAdresse) = False Then
            ' When a port is set, it is converted with CInt. Text that is not a number throws into
            ' the catch, which shows the localized "ProxyEinstellungenFehler" message and keeps
            ' the empty proxy.
            If String.IsNullOrEmpty(g_SettingsApplication.ProxyServerAdresse) = True OrElse String.IsNullOrEmpty(g_SettingsApplication.ProxyServerPort) = False Then
                Try
                    returnValue = New Net.WebProxy(g_SettingsApplication.ProxyServerAdresse, CInt(g_SettingsApplication.ProxyServerPort))
                Catch ex As Exception
                    ModMsgBox.MsgBox(getSprachtext("ProxyEinstellungenFehler"), MsgBoxStyle.Exclamation, "", 0UI, 0US, 0)
                End Try
            Else
                ' Without a port, only the address is passed, and WebProxy parses it on its own.
                Try
                    returnValue = New Net.WebProxy(g_SettingsApplication.ProxyServerAdresse)
                Catch ex As Exception
                    ModMsgBox.MsgBox(getSprachtext("ProxyEinstellungenFehler"), MsgBoxStyle.Exclamation, "", 0UI, 0US, 0)
                End Try
            End If

            ' returnValue is not Nothing at this point even after a failed construction, because
            ' it still holds the empty proxy. The user name and password are therefore attached in
            ' that case too.
            If returnValue IsNot Nothing Then
                returnValue.Credentials = New System.Net.NetworkCredential(g_SettingsApplication.ProxyServerBenutzer, g_SettingsApplication.ProxyServerPasswort)
            End If
        End If

        Return returnValue
    End Function

    ''' <summary>
    ''' An address that does not split into exactly four dot-separated parts is treated as a host
    ''' name. It is accepted when a WebProxy can be constructed from it, with the port if one is
    ''' given. For example, "proxy.local" has two parts and is tested this way.
    ''' </summary>
    Public Function checkIPAdress(ByVal p_proxyServerAdresse As String, Optional p_proxyServerPort As Integer = -1) As Boolean

        If p_proxyServerAdresse.Split(".").Count <> 4 Then
            Dim proxy As Object = Nothing

            Try
                If p_proxyServerPort <> -1 Then
                    proxy = New Net.WebProxy(p_proxyServerAdresse, p_proxyServerPort)
                Else
                    proxy = New Net.WebProxy(p_proxyServerAdresse)
                End If
            Catch ex As Exception
                proxy = Nothing
            End Try

            Return proxy IsNot Nothing
        End If

        If p_proxyServerAdresse = String.Empty Then
            Return False
        End If

        Try
            Dim bytes() As String = p_proxyServerAdresse.Split(".")
            Dim value As Integer
            For Each part As String In bytes
                value = CInt(part)

                If value > 255 Then
                    Return False
                End If
            Next
        Catch ex As Exception
        End Try

        Return True
    End Function

    ''' <summary>
    ''' The port text is compared to numbers through implicit conversion. Values from 0 to 65535
    ''' pass, so "8080" gives True and "70000" gives False. An empty string or Nothing gives False.
    ''' </summary>
    Public Function checkPort(ByVal p_proxyServerPort As String) As Boolean

        If p_proxyServerPort = String.Empty Then
            Return False
        End If

        Try
            If p_proxyServerPort > 65535 Then
                Return False
            ElseIf p_proxyServerPort < 0 Then
                Return False
            End If
        Catch ex As Exception
            ' Text that is no number (e.g. "abc") is no port.
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    '''  läd die Dateiendung der Projektdateien in Abhängigkeit der Softwareversion. Der Text kann direkt als Dateiendung verwendet werden
    ''' </summary>
    Public Function getProjektdateiendung() As String
        Dim exstr As String = String.Empty
        Dim str() As String
        Dim value As String = ApplicationFileInfo.FileFilter

        ' The pattern is split at "|". The first entry matching "*.pvs" is returned without "*.",
        ' e.g. "Projekt|*.pvs" gives "pvs". With no match the function returns Nothing.
        str = value.Split("|")

        For Each s As String In str
            ' Like with "*" in front of Dateiendung matches only entries that end with the
            ' extension. Replace then removes every "*." in the matching entry.
            If s Like "*" & ApplicationFileInfo.Dateiendung Then
                Return s.Replace("*.", String.Empty)
            End If
        Next

    End Function

    ''' <summary>
    ''' These three setters each switch one Benutze flag on g_projekt to True, so g_projekt must be
    ''' set before any of them is called.
    ''' </summary>
    Public Sub setUserHersteller()
        g_projekt.BenutzeUserHersteller = True
    End Sub

    Public Sub setUserArtikelnummer()
        g_projekt.BenutzeUserArtikelnummer = True
    End Sub

    Public Sub setUserBeschreibung()
        g_projekt.BenutzeUserBeschreibung = True
    End Sub

    ''' <summary>
    ''' This query returns the constant False, whatever the project state.
    ''' </summary>
    Public Function getNurStangenware() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Returns the constant False.
    ''' </summary>
    Public Function beiAluGridBautenschutzverwenden() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Returns the constant False.
    ''' </summary>
    Public Function getNur6MeterSchienen() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Returns the Dachart of the current roof. Without a project or a roof it returns Nothing,
    ''' which is the type's default value.
    ''' </summary>
    Public Function getDachart() As Galnelio.Typ.Dachart
        If g_projekt IsNot Nothing AndAlso getAktuellesDach() IsNot Nothing Then
            Return getAktuellesDach().Dachart
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Each missing link in the chain project, roof, PV module gives String.Empty. Otherwise the
    ''' result is the module's Typ.
    ''' </summary>
    Public Function getPVModulAufDach() As String
        If g_projekt Is Nothing Then
            Return String.Empty
        End If

        If getAktuellesDach() Is Nothing Then
            Return String.Empty
        End If

        If getAktuellesDach().PVModul Is Nothing Then
            Return String.Empty
        End If

        Return getAktuellesDach().PVModul.Typ
    End Function

    ''' <summary>
    ''' With a project loaded, its Anwenderdaten is returned. If it has none, an empty instance is
    ''' created and stored on the project first, so later calls get the same object.
    ''' </summary>
    Public Function getAnwenderdaten() As Galnelio.Kontakt.Anwenderdaten
        Dim daten As New Galnelio.Kontakt.Anwenderdaten
        Dim datenAusDatei As Galnelio.Kontakt.Anwenderdaten

        If g_projekt IsNot Nothing Then
            If g_projekt.Anwenderdaten IsNot Nothing Then
                daten = g_projekt.Anwenderdaten
            Else
                g_projekt.Anwenderdaten = daten
            End If
            Return daten
        End If

        ' Without a project, the user data is deserialized from the encrypted XML file at the
        ' user-data path into a fresh object. This result is not stored, so each call reads the
        ' file again.
        datenAusDatei = New Galnelio.Kontakt.Anwenderdaten
        Galnelio.Helper.XML.Serialisation(Of Galnelio.Kontakt.Anwenderdaten).startDeSerialize(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(True), datenAusDatei, Galnelio.Helper.XML.enumSerialisationType.Verschluesselt, False)
        Return datenAusDatei
    End Function

    ''' <summary>
    ''' Returns False for every module passed in.
    ''' </summary>
    Public Function istPVModulSchwarz(ByVal p_pvmodul As Galnelio.Artikel.PVModul) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Removes articles the current license may not see and first copies the database MinLL into
    ''' the article's MinLizenz. Nothing happens while CheckAndImport is set or when the list is
    ''' empty.
    ''' </summary>
    Public Sub SetzteSichtbarkeitVonLizenzlevel(Of TypeWithArtikelVerfuegbarkeit As Galnelio.Artikel.Artikel)(ByRef p_DbArtikel As List(Of TypeWithArtikelVerfuegbarkeit))
        If CheckAndImport Then
            Return
        End If

        If p_DbArtikel Is Nothing OrElse p_DbArtikel.Count = 0 Then
            Return
        End If

        Dim lizenzlevel As Integer
        Dim kopie As New List(Of TypeWithArtikelVerfuegbarkeit)
        ' The loops iterate this copy, so removing items from p_DbArtikel does not disturb the For
        ' Each.
        kopie.AddRange(p_DbArtikel)

        lizenzlevel = 0
        ' Without a license the level stays 0, so only articles with a minimum of 0 or less
        ' remain.
        If ModMelvaToLizenz.getLicense() IsNot Nothing Then
            lizenzlevel = ModMelvaToLizenz.getLicense().SoftwareLevel
        End If

        If kopie.Count = 0 Then
            Return
        End If

        Dim modulArtikel As Galnelio.Artikel.Artikel
        Dim wechselrichterArtikel As Galnelio.Artikel.Artikel

        ' The article kind is taken from the first element only. Lists of other article types are
        ' left untouched.
        If TypeOf kopie(0) Is Galnelio.Artikel.PVModul Then
            For Each modulArtikel In kopie
                ' At level 5, module lists are kept whole. At any other level, a module whose
                ' MinLL is 4 under level 3 gets MinLizenz 4 and is removed, because 3 < 4.
                If lizenzlevel <> 5 Then
                    If getVerfuegbarkeitAusDB(modulArtikel.Artikelnummer) IsNot Nothing AndAlso getVerfuegbarkeitAusDB(modulArtikel.Artikelnummer).MinLL <> CType(modulArtikel, Galnelio.Artikel.PVModul).MinLizenz Then
                        CType(modulArtikel, Galnelio.Artikel.PVModul).MinLizenz = getVerfuegbarkeitAusDB(modulArtikel.Artikelnummer).MinLL
                    End If
                    If lizenzlevel < CType(modulArtikel, Galnelio.Artikel.PVModul).MinLizenz Then
                        p_DbArtikel.Remove(CType(modulArtikel, TypeWithArtikelVerfuegbarkeit))
                    End If
                End If
            Next
        ElseIf TypeOf kopie(0) Is Galnelio.Artikel.Wechselrichter Then
            For Each wechselrichterArtikel In kopie
                ' Inverter lists follow the same rule, except that level 2 keeps them whole.
                If lizenzlevel <> 2 Then
                    If getVerfuegbarkeitAusDB(wechselrichterArtikel.Artikelnummer) IsNot Nothing AndAlso getVerfuegbarkeitAusDB(wechselrichterArtikel.Artikelnummer).MinLL <> CType(wechselrichterArtikel, Galnelio.Artikel.Wechselrichter).MinLizenz Then
                        CType(wechselrichterArtikel, Galnelio.Artikel.Wechselrichter).MinLizenz = getVerfuegbarkeitAusDB(wechselrichterArtikel.Artikelnummer).MinLL
                    End If
                    If lizenzlevel < CType(wechselrichterArtikel, Galnelio.Artikel.Wechselrichter).MinLizenz Then
                        p_DbArtikel.Remove(CType(wechselrichterArtikel, TypeWithArtikelVerfuegbarkeit))
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Sets ArtikelIstVerfuegbar to False for each article whose database record exists and is not
    ''' Verfuegbar. The flag is never set back to True, so an article already marked unavailable
    ''' stays that way. Nothing changes when the availability list is Nothing or empty, or when the
    ''' article list is Nothing or empty.
    ''' </summary>
    Public Sub SetzteVerfuegbarkeit(Of TypeWithArtikelVerfuegbarkeit As Galnelio.Artikel.Artikel)(ByRef p_DbArtikel As List(Of TypeWithArtikelVerfuegbarkeit), Optional p_ReplaceArtikelnummer As Boolean = True)
        Dim verfuegbarkeiten As List(Of Galnelio.Verfuegbarkeit) = getVerfuegbarkeitDatabase()

        If verfuegbarkeiten Is Nothing Then
            Return
        End If

        Dim artikelnummer As Object
        Dim einArtikel As Galnelio.Artikel.Artikel

        If p_DbArtikel Is Nothing OrElse p_DbArtikel.Count = 0 Or verfuegbarkeiten Is Nothing Then
            Return
        End If

        If verfuegbarkeiten.Count = 0 Then
            Return
        End If

        For Each einArtikel In p_DbArtikel
            artikelnummer = String.Empty
            If p_ReplaceArtikelnummer Then
                artikelnummer = BenutzerArtikelnummernKonverter.getBenutzerArtikelnummer(einArtikel.Artikelnummer, "")
            Else
                artikelnummer = einArtikel.Artikelnummer
            End If

            ' The lookup uses the article's own Artikelnummer, whatever p_ReplaceArtikelnummer is.
            If getVerfuegbarkeitAusDB(einArtikel.Artikelnummer) IsNot Nothing AndAlso Not getVerfuegbarkeitAusDB(einArtikel.Artikelnummer).Verfuegbar Then
                einArtikel.ArtikelIstVerfuegbar = False
            End If
        Next
    End Sub

#End Region

End Module
