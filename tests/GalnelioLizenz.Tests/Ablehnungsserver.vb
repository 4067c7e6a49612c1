' Runs the accept loop on a background thread so the test thread stays free to drive the code
' under test and read the counter. Start runs in the constructor before the thread begins, so a
' client that connects right after construction is queued instead of refused. Dispose stops the
' listener, which makes the blocked accept throw one of the caught exceptions and ends the thread.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' Ein kleiner Lizenzserver auf 127.0.0.1:8765 (der Vorgabe der Einstellung ServerAdresse), der jede
''' Anfrage mit 403 ablehnt und die Anfragen zählt.
''' </summary>
Friend Class Ablehnungsserver
    Implements IDisposable

    ''' <summary>
    ''' The port is fixed, so only one instance can listen at a time, and a second Start while
    ''' another instance is live throws.
    ''' </summary>
    Private ReadOnly m_Listener As New TcpListener(IPAddress.Loopback, 8765)
    Private ReadOnly m_Thread As Thread
    Private m_Anfragen As Integer

    Public ReadOnly Property Anfragen As Integer
        Get
            Return m_Anfragen
        End Get
    End Property

    Public Sub New()
        m_Listener.Start()
        m_Thread = New Thread(AddressOf Bedienen) With {.IsBackground = True}
        m_Thread.Start()
    End Sub

    Private Sub Bedienen()
        Try
            Do
                Using l_Client As TcpClient = m_Listener.AcceptTcpClient()
                    Dim l_Stream As IO.Stream = l_Client.GetStream()
                    Dim l_Reader As New IO.StreamReader(l_Stream)
                    Dim l_Zeile As String = l_Reader.ReadLine()
                    ' Reads header lines until the blank line that ends the request head, or until
                    ' the stream ends and ReadLine returns Nothing; any request body is never
                    ' read.
                    Do While Not String.IsNullOrEmpty(l_Zeile)
                        l_Zeile = l_Reader.ReadLine()
                    Loop
                    ' Interlocked, because this thread writes the counter while the test thread
                    ' reads Anfragen.
                    Interlocked.Increment(m_Anfragen)
                    ' Content-Length 0 with Connection close lets the client finish at once;
                    ' leaving the Using block then closes the socket before the next accept.
                    Dim l_Antwort As Byte() = Text.Encoding.ASCII.GetBytes("HTTP/1.1 403 Forbidden" & vbCrLf & "Content-Length: 0" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                    l_Stream.Write(l_Antwort, 0, l_Antwort.Length)
                    l_Stream.Flush()
                End Using
            Loop
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        Catch ex As InvalidOperationException
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Listener.Stop()
    End Sub
End Class
