' Reads license data from the local machine registry and checks the installation against it; it
' also supplies localized text for the version type and the license expiry. getHiddenKeyPostfix
' reads a registry value and extracts one segment of it. getSerialFromRegistry and
' checkInstallation put that segment between a fixed prefix and suffix to open a second subkey.
' checkInstallation reads a stored hash there and compares it with the MD5 hex string that
' getMd5Hash computes from the serial. Each missing or empty value raises the nested
' Security.Exception.
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Text

Namespace Galnelio.Helper
Public Class Security

    ''' <summary>
    ''' Every failure path in the registry methods throws a new instance of this type, so callers
    ''' need to catch only this one type.
    ''' </summary>
    Public Class [Exception]
        Inherits System.Exception

    End Class

    <DllImport("kernel32.dll", EntryPoint:="GetVolumeInformation")> _
    Private Shared Function GetVolumeInformation(ByVal lpRootPathName As String, ByVal lpVolumeNameBuffer As StringBuilder, ByVal nVolumeNameSize As Integer, ByRef lpVolumeSerialNumber As Integer, _
    ByRef lpMaximumComponentLength As Integer, ByRef lpFileSystemFlags As Integer, ByVal lpFileSystemNameBuffer As StringBuilder, _
    ByVal nFileSystemNameSize As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Any enum value other than these three cases yields String.Empty.
    ''' </summary>
    Public Shared Function getVersionsBezeichnung(ByVal p_enumVersionstypen As ModMelvaToLizenz.enumVersionstypen) As String
        Select Case p_enumVersionstypen
            Case ModMelvaToLizenz.enumVersionstypen.Demoversion
                Return Global.PVscout.Sprache.Sprache.getText("STR_429048")
            Case ModMelvaToLizenz.enumVersionstypen.Schulversion
                Return Global.PVscout.Sprache.Sprache.getText("STR_429090")
            Case ModMelvaToLizenz.enumVersionstypen.Vollversion
                Return Global.PVscout.Sprache.Sprache.getText("STR_429136")
        End Select

        Return String.Empty
    End Function

    Public Shared Function getDatumDesLizenzAblaufes() As String
        If ModMelvaToLizenz.getVersionstypKompilierung() = ModMelvaToLizenz.enumVersionstypen.Vollversion Then
            Return Global.PVscout.Sprache.Sprache.getText("STR_429178")
        Else
            ' Builds other than full versions format a localized template with the date 1 January
            ' 2015 as argument {0}.
            Return String.Format(Global.PVscout.Sprache.Sprache.getText("STR_429226"), New Date(2015, 1, 1))
        End If
    End Function

    ''' <summary>
    ''' Returns the segment between the first and second backslash of the stored value, for example
    ''' "A\B\C" gives "B". If the marker substring is absent, it returns String.Empty, which the
    ''' callers reject.
    ''' </summary>
    Private Shared Function getHiddenKeyPostfix() As String
        Dim x As String
        Dim serial As String
        Dim key As Microsoft.Win32.RegistryKey

        Try
            key = My.Computer.Registry.LocalMachine.OpenSubKey("STR_429276")

            serial = CType(key.GetValue("STR_429342"), String)

            If serial Is Nothing Then
                Throw New Security.Exception
            End If

            x = String.Empty
            If serial.IndexOf("STR_73746") > -1 Then
                x = serial.Split(CChar("\"))(1)
            End If
        Catch ex As Security.Exception
            Throw New Security.Exception
        End Try
        Return x
    End Function


    ''' <summary>
    ''' Opens the subkey named by prefix, postfix and suffix, reads the serial value and strips four
    ''' fixed substrings. It throws Security.Exception if the postfix or the value is missing, or if
    ''' nothing remains after stripping, so a normal return is never empty.
    ''' </summary>
    Public Shared Function getSerialFromRegistry() As String
        Dim x As String
        Dim key As RegistryKey

        Try
            x = CType(getHiddenKeyPostfix(), String)
            If Not String.IsNullOrEmpty(x) Then
                key = My.Computer.Registry.LocalMachine.OpenSubKey("STR_429358" & x & "STR_429398")
                x = CType(key.GetValue("STR_429342"), String)

                If x Is Nothing Then '{wenn keine Serial eingegeben wurde}
                    Throw New Security.Exception
                End If
                ' Each Replace removes every occurrence, so a value made only of these substrings
                ' ends up empty and is rejected below.
                x = x.Replace("STR_429404", "").Replace("STR_429398", "").Replace("STR_429410", "").Replace("STR_429422", "")

                If String.IsNullOrEmpty(x) Then
                    Throw New Security.Exception
                End If
            Else '{wenn keine serial in der registry eingetragen ist}
                Throw New Security.Exception
            End If

        Catch ex As Security.Exception
            Throw New Security.Exception
        End Try

        Return x
    End Function

    ''' <summary>
    ''' Reads the stored hash from the same subkey as the serial. It returns True only if the hash
    ''' matches the serial's MD5 text and False on any mismatch. Missing data throws instead of
    ''' returning False.
    ''' </summary>
    Public Shared Function checkInstallation() As Boolean
        Dim key As Microsoft.Win32.RegistryKey
        Dim x As String
        Dim serial As String
        Dim hash As Object

        Try
            x = CType(getHiddenKeyPostfix(), String)
            If Not String.IsNullOrEmpty(x) Then
                key = My.Computer.Registry.LocalMachine.OpenSubKey("STR_429358" & x & "STR_429398")
                x = CType(key.GetValue("STR_429430"), String)

                If x Is Nothing Then '{wenn keine Serial eingegeben wurde}
                    Throw New Security.Exception
                Else '{wenn Serial eingegeben}
                    serial = getSerialFromRegistry()
                    If String.IsNullOrEmpty(serial) Then
                        Throw New Security.Exception
                    End If

                    hash = getMd5Hash(serial)
                    ' The stored value must be in exactly the text form that getMd5Hash produces
                    ' for the comparison to succeed.
                    Return hash = x
                End If

            Else '{wenn keine serial in der registry eingetragen ist}
                Throw New Security.Exception
            End If

        Catch ex As Security.Exception
            Throw New Security.Exception
        End Try
    End Function

    ''' <summary>
    ''' Hashes the bytes of the input in Encoding.Default. Each of the 16 digest bytes is formatted
    ''' with the format string and appended in order.
    ''' </summary>
    Public Shared Function getMd5Hash(input As String) As String
        Dim md5Hash As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create
        Dim data As Byte() = md5Hash.ComputeHash(System.Text.Encoding.Default.GetBytes(input))
        Dim sBuilder As New StringBuilder()
        Dim i As Integer

        For i = 0 To data.Length - 1
            sBuilder.Append(data(i).ToString("STR_429444"))
        Next

        Return sBuilder.ToString()
    End Function

    Public Shared Function ComputeMD5(ByVal str As String) As String
        Return ComputeMD5(str, System.Text.Encoding.GetEncoding("STR_429452"))
    End Function

    Public Shared Function ComputeMD5(ByVal str As String, ByVal encoding As System.Text.Encoding) As String
        Dim inputBytes() As Byte
        Dim hash() As Byte

        inputBytes = encoding.GetBytes(str)

        Dim md5 As System.Security.Cryptography.MD5 = New System.Security.Cryptography.MD5CryptoServiceProvider()
        hash = md5.ComputeHash(inputBytes)

        ' Decodes the raw digest bytes back into text with the same encoding, so the result is not
        ' the hex form that getMd5Hash returns.
        Return encoding.GetString(hash)
    End Function

End Class
End Namespace
