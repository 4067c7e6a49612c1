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
        ''' True, wenn eine Netzwerkverbindung eingerichtet ist (nicht, ob ein Server erreichbar ist).
        ''' </summary>
        Public Function InternetConnectionAvailableOverWinAPI() As Boolean
            Return NetworkInterface.GetIsNetworkAvailable()
        End Function

    End Module

End Namespace
