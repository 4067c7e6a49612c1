' Reads a semicolon-separated text stream into an array of decimal module temperatures, one per
' data row, taken from the field at index 165 after 23 header lines are skipped. The shared
' function closes the passed reader on every exit, so callers cannot reuse it afterwards.
Option Strict Off
Option Explicit On

Imports Galnelio.WetterdatenSynthese.Sprache
Imports Galnelio.WetterdatenSynthese.UTILs
Imports System.Xml.Serialization
Imports System.IO

Namespace Galnelio.Standort

    Partial Public Class Standort
        Implements IXmlSerializable

        ''' <summary>
        ''' Returns Nothing when any row has fewer than 166 fields. An empty or unparseable field
        ''' gives 0 for that row. Other errors are logged and the partly filled buffer is returned.
        ''' </summary>
        Public Shared Function leseMittlereModulTemperaturTyp0006ein(ByVal p_StreamReader As StreamReader) As Decimal()
            ' Upper bound 1230 gives 1231 slots, but the loop fills at most indices 0 to 1229, so
            ' the last slot always stays 0.
            Dim l_lngBufferArray(1230) As Decimal

            Try
                'Kopfzeilen überspringen
                Call p_StreamReader.ReadLine()
                Call p_StreamReader.ReadLine()
                Call p_StreamReader.ReadLine()
                Call p_StreamReader.ReadLine()
                Call p_StreamReader.ReadLine()
                Call p_StreamReader.ReadLine()
                Call p_StreamReader.ReadLine()
                Call p_StreamReader.ReadLine()
                Call p_StreamReader.ReadLine()
                Call p_StreamReader.ReadLine()
                Call p_StreamReader.ReadLine()
                Call p_StreamReader.ReadLine()
                Call p_StreamReader.ReadLine()
                Call p_StreamReader.ReadLine()
                Call p_StreamReader.ReadLine()
                Call p_StreamReader.ReadLine()
                Call p_StreamReader.ReadLine()
                Call p_StreamReader.ReadLine()
                Call p_StreamReader.ReadLine()
                Call p_StreamReader.ReadLine()
                Call p_StreamReader.ReadLine()
                Call p_StreamReader.ReadLine()
                Call p_StreamReader.ReadLine()

                Dim l_strZeileninhalt As String
                Dim l_strZeilenTeile() As String

                For zeitvariable As Integer = 0 To 1229

                    l_strZeileninhalt = CStr(NULLWERTBEHANDELN(p_StreamReader.ReadLine, False))
                    ' Reading stops at the end of the stream or the first empty line, and all
                    ' later entries keep their default 0.
                    If l_strZeileninhalt Is Nothing Then Exit For
                    If l_strZeileninhalt = "" Then Exit For
                    l_strZeileninhalt = Ersetzen(l_strZeileninhalt, c_ZeichenCode.Linienvorschub, "")

                    l_strZeilenTeile = Split(l_strZeileninhalt, ";")

                    Try
                        ' Index 165 is the 166th field; a shorter row throws
                        ' IndexOutOfRangeException.
                        Dim l_strModultemperatur As String = l_strZeilenTeile(165)
                        If l_strModultemperatur = "" Then
                            l_lngBufferArray(zeitvariable) = (0)
                        Else
                            l_lngBufferArray(zeitvariable) = CDec(l_strModultemperatur)
                        End If

                    Catch ex As IndexOutOfRangeException
                        ' One short row discards every value read so far; the Finally block still
                        ' closes the reader.
                        Return Nothing
                    Catch ex As Exception
                        'fehlerhafte Zeile: Wert auf null setzen
                        l_lngBufferArray(zeitvariable) = (0)
                    End Try

                Next zeitvariable
            Catch ex As Exception
                ' Errors outside the per-row handler, such as while skipping the header lines, end
                ' up here, and the buffer is still returned.
                WriteLog(CStr(c_ZeichenCode.Leerzeichen & TYPE_STR & c_ZeichenCode.Leerzeichen & ex.Message & c_ZeichenCode.Leerzeichen & ex.StackTrace))
            Finally

                If Not p_StreamReader Is Nothing Then
                    Call p_StreamReader.Close()
                End If
            End Try

            Return l_lngBufferArray
        End Function

    End Class

End Namespace
