' Command-line entry point for license handling. With "--Seriennummer" and a path, it reads a
' license file and reports its serial number. With five to nine arguments, it passes four values
' and an optional proxy to ModLizenz.aquireLicense, then prints success or failure text. Any other
' first argument prints the help text and throws, and no arguments shows the help in a message
' box.
Imports System.Net

Public Module ModMain

    <STAThread>
    Public Sub Main(ParamArray p_Args() As String)
        If p_Args.Length > 0 Then
            Select Case p_Args(0)
                Case "--Seriennummer"
                    ' Exactly two arguments means a serial-number lookup only; the Return keeps it
                    ' from falling through to license acquisition.
                    If p_Args.Length = 2 Then
                        Try
                            Dim sSeriennummer As String = Lizenz.fromFile(p_Args(1)).Seriennummer
                            Console.Out.WriteLine(sSeriennummer)
                            MsgBox(sSeriennummer, MsgBoxStyle.OkOnly)
                            Console.WriteLine(sSeriennummer)
                        Catch ex As System.Exception
                            ' Read failures are written to the console and not rethrown, so Main
                            ' ends normally.
                            Dim sMessage As String = My.Resources.lblExcepSerial & p_Args(1) & ": " & ex.Message
                            Console.WriteLine(sMessage)
                        End Try
                        Return
                    End If
                    ' This throw sits outside the Try, so a wrong count such as 3 or 4 escapes
                    ' Main carrying the help text.
                    If Not (p_Args.Length = 5 Or p_Args.Length = 6 Or p_Args.Length = 7 Or p_Args.Length = 8 Or p_Args.Length = 9) Then
                        Throw New InvalidOperationException(My.Resources.lblConsoleHilfe)
                    End If
                    Try
                        Dim sArgument1 As String = p_Args(1)
                        Dim sArgument2 As String = p_Args(2)
                        Dim sArgument3 As String = p_Args(3)
                        Dim sArgument4 As String = p_Args(4)
                        Dim oProxy As WebProxy = Nothing
                        ' Arguments 6 to 9 are, in order, proxy host, port, user and password.
                        If p_Args.Length > 5 Then
                            Dim sProxyHost As String = p_Args(5)
                            Dim iProxyPort As Integer = 0
                            Dim sProxyUser As String = String.Empty
                            Dim sProxyPassword As String = String.Empty
                            If p_Args.Length > 6 Then
                                ' A non-numeric port makes Integer.Parse throw, which the Catch
                                ' below reports as a generic error.
                                iProxyPort = Integer.Parse(p_Args(6))
                            End If
                            ' A host of "0", or a port of 0 or no port at all, leaves oProxy
                            ' Nothing; with six arguments only the host is known, so no proxy is
                            ' built.
                            If sProxyHost <> CStr(0) AndAlso iProxyPort <> 0 Then
                                oProxy = New WebProxy(sProxyHost, iProxyPort)
                            End If
                            ' Credentials are set only on a proxy built above and only when both
                            ' user and password are given; a user alone is ignored.
                            If p_Args.Length > 8 AndAlso oProxy IsNot Nothing Then
                                oProxy.Credentials = New NetworkCredential(p_Args(7), p_Args(8))
                            End If
                        End If
                        Dim bLic As Boolean = ModLizenz.aquireLicense(sArgument1, sArgument2, sArgument3, sArgument4, oProxy)
                        ' IIf evaluates both resources and returns Object, hence the TryCast back
                        ' to String.
                        Dim sMessage As String = TryCast(IIf(bLic, My.Resources.lblConsoleSuccess, My.Resources.lblConsoleFailure), String)
                        Console.WriteLine(sMessage)
                    Catch ex As System.Exception
                        Dim sMessage As String = My.Resources.lblExcepGeneric & ex.Message
                        Console.WriteLine(sMessage)
                    End Try
                Case Else
                    Console.WriteLine(My.Resources.lblConsoleHilfe)
                    ' Unlike the count check, this path writes the help to the console before
                    ' throwing it.
                    Throw New InvalidOperationException(My.Resources.lblConsoleHilfe)
            End Select
        Else
            ' An empty title makes showMsgBox fall back to the product name.
            showMsgBox(Nothing, My.Resources.lblConsoleHilfe, MsgBoxStyle.Exclamation, "")
        End If
    End Sub
End Module
