' These tests check ModWeb.downloadFileViaHTTP against a local HttpListener that answers every
' request with fixed bytes. They expect return code 0 with the file written, 2 when the cancel
' callback returns True, and 1 when nothing listens on the port. In the two failing cases the
' target file must not exist afterwards. starteServer takes a free port, starts the listener and
' serves it on a background thread, and each test stops the listener in its cleanup.
Imports System.IO
Imports System.Net
Imports System.Threading
Imports Galnelio.Web
Imports Xunit

Public Class ModWebTest

    ''' <summary>Ein kleiner HTTP-Server auf einem freien Port, der jede Anfrage mit p_Inhalt beantwortet.</summary>
    Private Shared Function starteServer(ByVal p_Inhalt As Byte(), ByRef r_Adresse As String) As HttpListener
        Dim l_Port As Integer
        ' Port 0 makes the system pick a free loopback port, and stopping the TcpListener releases
        ' it again so HttpListener can bind the same number.
        Dim l_Sucher As New Sockets.TcpListener(IPAddress.Loopback, 0)
        l_Sucher.Start()
        l_Port = CType(l_Sucher.LocalEndpoint, IPEndPoint).Port
        l_Sucher.Stop()
        r_Adresse = "http://127.0.0.1:" & l_Port & "/"
        Dim l_Server As New HttpListener()
        l_Server.Prefixes.Add(r_Adresse)
        l_Server.Start()
        Dim l_Thread As New Thread(Sub()
                                       Try
                                           While l_Server.IsListening
                                               ' GetContext blocks until a request arrives; after
                                               ' Stop it throws, and the empty Catch ends the
                                               ' thread quietly.
                                               Dim l_Kontext As HttpListenerContext = l_Server.GetContext()
                                               l_Kontext.Response.ContentLength64 = p_Inhalt.Length
                                               l_Kontext.Response.OutputStream.Write(p_Inhalt, 0, p_Inhalt.Length)
                                               l_Kontext.Response.OutputStream.Close()
                                           End While
                                       Catch ex As Exception
                                       End Try
                                   End Sub)
        ' A background thread does not keep the test process alive if the loop is still waiting.
        l_Thread.IsBackground = True
        l_Thread.Start()
        Return l_Server
    End Function

    <Fact>
    Public Sub Download_SchreibtDieDateiUndMeldetFortschritt()
        Dim l_Inhalt As Byte() = Text.Encoding.UTF8.GetBytes("Datenbank-Pruefsummen")
        Dim l_Adresse As String = Nothing
        Dim l_Server As HttpListener = starteServer(l_Inhalt, l_Adresse)
        Dim l_Ziel As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Try
            Dim l_Prozent As New List(Of Integer)
            ' The cancel callback always returns False, and the progress callback records every
            ' reported percentage.
            Dim l_Code As Integer = ModWeb.downloadFileViaHTTP(l_Adresse & "check.txt", l_Ziel, Function() False, Sub(p) l_Prozent.Add(p), True, "", "", Nothing, 5000)

            Assert.Equal(0, l_Code)
            Assert.Equal(l_Inhalt, File.ReadAllBytes(l_Ziel))
            ' Only the last reported value is checked: progress must end at 100.
            Assert.Equal(100, l_Prozent(l_Prozent.Count - 1))
        Finally
            l_Server.Stop()
            If File.Exists(l_Ziel) Then File.Delete(l_Ziel)
        End Try
    End Sub

    <Fact>
    Public Sub Download_AbgebrochenLoeschtDieDatei()
        Dim l_Adresse As String = Nothing
        ' New Byte(1000) holds 1001 zero bytes.
        Dim l_Server As HttpListener = starteServer(New Byte(1000) {}, l_Adresse)
        Dim l_Ziel As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Try
            ' With a cancel callback that always returns True, the download is expected to return
            ' 2.
            Assert.Equal(2, ModWeb.downloadFileViaHTTP(l_Adresse & "setup.exe", l_Ziel, Function() True))
            Assert.False(File.Exists(l_Ziel))
        Finally
            l_Server.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub Download_OhneServer_IstEinFehler()
        ' Ein Port, auf dem niemand antwortet: 1 (Fehler), keine Datei.
        Dim l_Sucher As New Sockets.TcpListener(IPAddress.Loopback, 0)
        l_Sucher.Start()
        Dim l_Port As Integer = CType(l_Sucher.LocalEndpoint, IPEndPoint).Port
        ' The port is released before use, so the download below finds no listener.
        l_Sucher.Stop()
        Dim l_Ziel As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

        Assert.Equal(1, ModWeb.downloadFileViaHTTP("http://127.0.0.1:" & l_Port & "/x", l_Ziel))
        Assert.False(File.Exists(l_Ziel))
    End Sub

End Class
