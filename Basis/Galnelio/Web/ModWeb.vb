Imports System.Net
Imports System.Net.NetworkInformation

Namespace Galnelio.Web

    Public Module ModWeb

        ''' <summary>
        ''' Adresse, gegen die eine nicht absolute URL aufgelöst wird (die Serveradressen des Programms sind
        ''' verborgen). Einstellung "ServerAdresse" in den appSettings der .config des Programms, sonst dieser Rechner.
        ''' </summary>
        Private Function getServerAdresse() As String
            Dim l_Adresse As String = System.Configuration.ConfigurationManager.AppSettings("ServerAdresse")
            If String.IsNullOrEmpty(l_Adresse) Then l_Adresse = "http://127.0.0.1:8765/"
            Return l_Adresse
        End Function

        ''' <summary>
        ''' Hängt die Parameter als Query-String an die URL an.
        ''' </summary>
        Public Function getUrl(ByVal p_Url As String, ByVal p_Parameter As Hashtable) As String
            If p_Parameter Is Nothing OrElse p_Parameter.Count = 0 Then Return p_Url
            Dim l_Teile As New List(Of String)
            For Each l_Eintrag As DictionaryEntry In p_Parameter
                l_Teile.Add(Uri.EscapeDataString(CStr(l_Eintrag.Key)) & "=" & Uri.EscapeDataString(If(CStr(l_Eintrag.Value), String.Empty)))
            Next
            Return p_Url & If(p_Url.Contains("?"), "&", "?") & String.Join("&", l_Teile)
        End Function

        ''' <summary>
        ''' Einfacher HTTP-GET; gibt den Text der Antwort zurück. Bei einem Fehler wird die WebException
        ''' weitergereicht, wenn p_WebExceptionWeiterreichen gesetzt ist, sonst kommt ein leerer Text zurück.
        ''' </summary>
        Public Function getHTTPResponse(ByVal p_Url As String,
                                        Optional ByVal p_Proxy As WebProxy = Nothing,
                                        Optional ByVal p_Credentials As ICredentials = Nothing,
                                        Optional ByVal p_Cookies As CookieContainer = Nothing,
                                        Optional ByVal p_Post As Boolean = False,
                                        Optional ByVal p_Benutzer As String = "",
                                        Optional ByVal p_Passwort As String = "",
                                        Optional ByVal p_Timeout_ms As Integer = 0,
                                        Optional ByVal p_WebExceptionWeiterreichen As Boolean = True) As String
            If Not Uri.IsWellFormedUriString(p_Url, UriKind.Absolute) Then
                p_Url = New Uri(New Uri(getServerAdresse()), p_Url).ToString()
            End If
            Try
                Dim l_Request As HttpWebRequest = CType(WebRequest.Create(p_Url), HttpWebRequest)
                If p_Proxy IsNot Nothing Then l_Request.Proxy = p_Proxy
                If p_Credentials IsNot Nothing Then
                    l_Request.Credentials = p_Credentials
                ElseIf Not String.IsNullOrEmpty(p_Benutzer) Then
                    l_Request.Credentials = New NetworkCredential(p_Benutzer, p_Passwort)
                End If
                If p_Cookies IsNot Nothing Then l_Request.CookieContainer = p_Cookies
                If p_Timeout_ms > 0 Then l_Request.Timeout = p_Timeout_ms
                Using l_Response As WebResponse = l_Request.GetResponse()
                    Using l_Reader As New IO.StreamReader(l_Response.GetResponseStream())
                        Return l_Reader.ReadToEnd()
                    End Using
                End Using
            Catch ex As WebException When Not p_WebExceptionWeiterreichen
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Die Programmversion, die der Server für das Produkt nennt (Adresse "version" mit dem Parameter
        ''' "produkt", relativ zur Einstellung ServerAdresse); eine leere Version (0.0), wenn der Server
        ''' nicht erreichbar ist oder keine Version nennt. Der Aufrufer liest die leere Version als
        ''' "kein Update".
        ''' </summary>
        Public Function getVersion(ByVal p_Produktname As String) As Version
            Dim l_Parameter As New Hashtable
            l_Parameter.Add("produkt", p_Produktname)
            Dim l_Antwort As String = String.Empty
            Try
                l_Antwort = getHTTPResponse(getUrl("version", l_Parameter), Nothing, Nothing, Nothing, False, "", "", 0, False)
            Catch ex As Exception
                Return New Version()
            End Try
            Dim l_Version As Version = Nothing
            If Version.TryParse(If(l_Antwort, String.Empty).Trim(), l_Version) Then Return l_Version
            Return New Version()
        End Function

        ''' <summary>
        ''' Lädt die Datei unter p_Url (relativ zur Einstellung ServerAdresse, wenn nicht absolut) nach
        ''' p_Ziel. Gibt 0 zurück, wenn die Datei geladen ist (oder schon da ist und nicht überschrieben
        ''' werden soll), 1 bei einem Fehler und 2, wenn p_Abbrechen während des Ladens True meldet (die
        ''' angefangene Datei wird dann gelöscht). p_Fortschritt erhält den Fortschritt in Prozent, wenn
        ''' der Server die Länge nennt.
        ''' </summary>
        Public Function downloadFileViaHTTP(ByVal p_Url As String,
                                            ByVal p_Ziel As String,
                                            Optional ByVal p_Abbrechen As Func(Of Boolean) = Nothing,
                                            Optional ByVal p_Fortschritt As Action(Of Integer) = Nothing,
                                            Optional ByVal p_Ueberschreiben As Boolean = True,
                                            Optional ByVal p_Benutzer As String = "",
                                            Optional ByVal p_Passwort As String = "",
                                            Optional ByVal p_Proxy As WebProxy = Nothing,
                                            Optional ByVal p_Timeout_ms As Integer = 0) As Integer
            If Not p_Ueberschreiben AndAlso IO.File.Exists(p_Ziel) Then Return 0
            If Not Uri.IsWellFormedUriString(p_Url, UriKind.Absolute) Then
                p_Url = New Uri(New Uri(getServerAdresse()), p_Url).ToString()
            End If
            Try
                Dim l_Request As HttpWebRequest = CType(WebRequest.Create(p_Url), HttpWebRequest)
                If p_Proxy IsNot Nothing Then l_Request.Proxy = p_Proxy
                If Not String.IsNullOrEmpty(p_Benutzer) Then l_Request.Credentials = New NetworkCredential(p_Benutzer, p_Passwort)
                If p_Timeout_ms > 0 Then l_Request.Timeout = p_Timeout_ms
                Using l_Response As WebResponse = l_Request.GetResponse()
                    Dim l_Laenge As Long = l_Response.ContentLength
                    Dim l_Gelesen As Long = 0
                    Dim l_Puffer(8191) As Byte
                    Using l_Quelle As IO.Stream = l_Response.GetResponseStream(), l_Datei As New IO.FileStream(p_Ziel, IO.FileMode.Create, IO.FileAccess.Write)
                        Do
                            If p_Abbrechen IsNot Nothing AndAlso p_Abbrechen() Then
                                l_Datei.Close()
                                IO.File.Delete(p_Ziel)
                                Return 2
                            End If
                            Dim l_Anzahl As Integer = l_Quelle.Read(l_Puffer, 0, l_Puffer.Length)
                            If l_Anzahl <= 0 Then Exit Do
                            l_Datei.Write(l_Puffer, 0, l_Anzahl)
                            l_Gelesen += l_Anzahl
                            If p_Fortschritt IsNot Nothing AndAlso l_Laenge > 0 Then p_Fortschritt(CInt(l_Gelesen * 100 \ l_Laenge))
                        Loop
                    End Using
                End Using
                Return 0
            Catch ex As Exception When TypeOf ex Is WebException OrElse TypeOf ex Is IO.IOException OrElse TypeOf ex Is UnauthorizedAccessException
                Return 1
            End Try
        End Function

        ''' <summary>
        ''' True, wenn eine Netzwerkverbindung eingerichtet ist (nicht, ob ein Server erreichbar ist).
        ''' </summary>
        Public Function InternetConnectionAvailableOverWinAPI() As Boolean
            Return NetworkInterface.GetIsNetworkAvailable()
        End Function

    End Module

End Namespace
