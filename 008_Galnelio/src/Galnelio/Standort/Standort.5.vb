' Reads integer irradiation values and decimal temperature arrays from plain-text location files
' whose first line is a version code such as "0002", "0003", "0004" or "0006". The get methods
' read that version line and hand the same reader to a version-specific reader. That reader skips
' a fixed number of header lines and picks one ';'-separated field per data line at position
' azimut index * 15 + tilt index. The private overloads open the file themselves from a folder and
' an ID, but only when p_StandorteCrypted is False; the public overloads take a reader that is
' already open. The three lese methods shown close the reader they are given in Finally, so a
' reader passed in cannot be read any further afterwards.
Imports System.IO
Imports System.Text
Imports Galnelio.Web
Imports System.Xml.Serialization
Imports System.Linq.Enumerable
Imports Galnelio.EigeneExeptions
Imports Galnelio.Sprache
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Drucken

Namespace Galnelio.Standort
Partial Public Class Standort
	Implements IXmlSerializable

#Region "Standort Autoren"

#Region "Konstanten"

#End Region

    '----------------------------------------------------------------------------------------------------
    Public Shared Function leseMittlereEinstrahlungsLeistungInDenOberen10kWhproqm_W_pro_qmTyp0004aein( _
        ByVal p_StreamReader As StreamReader, _
        ByVal p_Neigung As Integer, _
        ByVal p_Azimut As Integer _
    ) As Integer
        Dim x As Integer
        Dim i As Integer

        ' Both indices are computed outside the Try, so an exception from getNeigungIndex or
        ' getAzimutIndex reaches the caller instead of being reported.
        i = getNeigungIndex(p_Neigung)
        x = getAzimutIndex(p_Azimut)

        Try

            ' Skips 12 lines from the reader's current position, so the value line is the 13th
            ' line read by this method.
            For Zeile As Integer = 1 To 12
                KlartextReadLine(p_StreamReader)
            Next

            Dim Eintrag As String = CStr(KlartextReadLine(p_StreamReader))
            ' Every occurrence of Konstante.Texte.Replace_ is removed before splitting, so those
            ' characters never reach CInt.
            Eintrag = Eintrag.Replace(Konstante.Texte.Replace_, "")

            Dim teile() As String
            teile = Eintrag.Split(";")

            Try
                ' Each block of 15 fields belongs to one azimut index; for example x = 2 and i = 3
                ' select field 33. An index beyond the split result or text that CInt cannot
                ' convert returns 0.
                Return CInt(teile(x * 15 + i))
            Catch ex As Exception
                Return 0
            End Try

        Catch ex As Exception
            ' After this Catch the function ends without a Return, so the caller also receives the
            ' Integer default 0, the same as for a bad field.
            Dim text As String = Konstante.Texte.fehleraufSeite + " " & "Standort.vb" & Konstante.Texte.Zeile & ex.StackTrace & Konstante.Texte.Nachricht & ex.Message
            Standort_oeffnen_Meldung(text)
        Finally
            ' The reader belongs to the caller but is closed here on every path, including
            ' success.
            If p_StreamReader IsNot Nothing Then
                p_StreamReader.Close()
            End If
        End Try

    End Function

    '----------------------------------------------------------------------------------------------------
    Public Shared Function leseMittlereEinstrahlungsLeistungInDenOberen10kWhproqm_W_pro_qmTyp0006ein( _
           ByVal p_StreamReader As StreamReader, _
           ByVal p_Neigung As Integer, _
           ByVal p_Azimut As Integer _
       ) As Integer
        Dim x As Integer
        Dim i As Integer

        i = getNeigungIndex(p_Neigung)
        x = getAzimutIndex(p_Azimut)

        Try

            ' Same layout as the 0004a variant, except that 23 lines are skipped, so the value
            ' comes from the 24th line read from the current position.
            For Zeile As Integer = 1 To 23
                KlartextReadLine(p_StreamReader)
            Next

            Dim Eintrag As String = Nothing
            Eintrag = CStr(KlartextReadLine(p_StreamReader))
            Eintrag = Eintrag.Replace(Konstante.Texte.Replace_, "")

            Dim teile() As String
            teile = Eintrag.Split(";")

            Try
                Return CInt(teile(x * 15 + i))
            Catch ex As Exception
                Return 0
            End Try

        Catch ex As Exception
            ' As in the 0004a variant, this path ends the function with the default 0.
            Dim Text As String = Konstante.Texte.fehleraufSeite + " " & "Standort.vb" & Konstante.Texte.Zeile & ex.StackTrace & Konstante.Texte.Nachricht & ex.Message

            Standort_oeffnen_Meldung(Text)
        Finally
            If p_StreamReader IsNot Nothing Then
                p_StreamReader.Close()
            End If
        End Try

    End Function

    '----------------------------------------------------------------------------------------------------
    Public Shared Function getEinstrahlungsdaten( _
        ByVal p_KlartextFileR As StreamReader, _
        ByVal p_Neigung As Integer, _
        ByVal p_Azimut As Integer _
    ) As Integer()
        Try
            Dim x As Integer()
            ' The first line read is the version code, and the chosen reader continues on the same
            ' stream from the next line.
            Dim strVersion As String = KlartextReadLine(p_KlartextFileR)

            ' A version not listed leaves x as Nothing, and Nothing is returned; the same happens
            ' for any exception.
            Select Case strVersion
                Case "0003"
                    'Messungen
                    x = leseEinstrahlungTyp0003ein(p_KlartextFileR, p_Neigung, p_Azimut)
                    Exit Select
                Case "0002"
                    'Berechnungen
                    x = LeseEinstrahlungTyp0002ein(p_KlartextFileR, p_Neigung, p_Azimut)
                    Exit Select
                Case "0006"
                    'Berechnungen
                    x = leseEinstrahlungTyp0006ein(p_KlartextFileR, p_Neigung, p_Azimut)
                    Exit Select
                Case "0004"
                    'Berechnungen
                    x = leseEinstrahlungTyp0004aein(p_KlartextFileR, p_Neigung, p_Azimut)
                    Exit Select

            End Select

            Return x
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    '----------------------------------------------------------------------------------------------------
    Private Shared Function getEinstrahlungsdaten( _
        ByVal p_StandorteCrypted As Boolean, _
        ByVal p_PfadStandorte As Object, _
        ByVal p_kompletteStandortID As Object, _
        ByVal p_Neigung As Integer, _
        ByVal p_Azimut As Integer _
    ) As Integer()
        Dim strPfad As String
        Dim StandortReader As StreamReader = Nothing
        Try
            Dim x As Integer() = Nothing

            ' When p_StandorteCrypted is True or the file does not exist, nothing is read and x
            ' stays Nothing.
            If Not p_StandorteCrypted Then
                ' The path is a plain concatenation of folder and ID, so p_PfadStandorte must
                ' already end with a separator; the trailing "" adds nothing.
                strPfad = String.Concat(p_PfadStandorte, p_kompletteStandortID, "")
                If File.Exists(strPfad) Then
                    ' With BOM detection on, a byte order mark at the start of the file overrides
                    ' Encoding.Default.
                    StandortReader = New StreamReader(strPfad, Encoding.Default, True)
                    Dim strVersion As String = KlartextReadLine(StandortReader)

                    Select Case strVersion
                        Case "0003"
                            'Messungen
                            x = leseEinstrahlungTyp0003ein(StandortReader, p_Neigung, p_Azimut)
                        Case "0002"
                            'Berechnungen
                            x = LeseEinstrahlungTyp0002ein(StandortReader, p_Neigung, p_Azimut)
                        Case "0006"
                            'Berechnungen
                            x = leseEinstrahlungTyp0006ein(StandortReader, p_Neigung, p_Azimut)
                        Case "0004"
                            'Berechnungen
                            x = leseEinstrahlungTyp0004aein(StandortReader, p_Neigung, p_Azimut)
                    End Select

                    ' For version 0003 the called reader has already closed the stream in its
                    ' Finally, and calling Close again on a StreamReader has no effect.
                    If StandortReader IsNot Nothing Then
                        StandortReader.Close()
                    End If
                End If
            End If

            Return x
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    '----------------------------------------------------------------------------------------------------
    Public Shared Function getMittTemperaturwerte( _
        ByVal p_KlartextFileR As StreamReader _
    ) As Decimal()

        Try
            Dim x As Decimal()
            Dim strVersion As String = KlartextReadLine(p_KlartextFileR)

            ' Case "0003" has no body, so for that version, as for unknown ones, x stays Nothing.
            Select Case strVersion
                Case "0003"
                Case "0002"
                    x = LeseTemperaturTyp0002Ein(p_KlartextFileR)
                Case "0006"
                    x = leseMittlereModulTemperaturTyp0006ein(p_KlartextFileR)
                Case "0004"
                    x = leseMittlereModulTemperaturTyp0004aein(p_KlartextFileR)
            End Select

            Return x
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    '----------------------------------------------------------------------------------------------------
    Private Shared Function getMittTemperaturwerte( _
        ByVal p_StandorteCrypted As Boolean, _
        ByVal p_PfadStandorte As Object, _
        ByVal p_kompletteStandortID As Object _
    ) As Decimal()
        Dim strPfad As String
        Dim StandortReader As StreamReader = Nothing
        Try
            Dim x As Decimal() = Nothing

            ' Reads only under the same conditions as the irradiation overload, and otherwise
            ' returns Nothing.
            If Not p_StandorteCrypted Then
                strPfad = String.Concat(p_PfadStandorte, p_kompletteStandortID, "")
                If File.Exists(strPfad) Then
                    StandortReader = New StreamReader(strPfad, Encoding.Default, True)
                    Dim strVersion As String = KlartextReadLine(StandortReader)

                    ' Versions 0002, 0004 and 0006 give temperatures here; 0003 and all other
                    ' versions return Nothing.
                    Select Case strVersion
                        Case "0003"
                        Case "0002"
                            x = LeseTemperaturTyp0002Ein(StandortReader)
                        Case "0006"
                            x = leseMittlereModulTemperaturTyp0006ein(StandortReader)
                        Case "0004"
                            x = leseMittlereModulTemperaturTyp0004aein(StandortReader)
                    End Select

                    If StandortReader IsNot Nothing Then
                        StandortReader.Close()
                    End If
                End If
            End If

            Return x
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns one value per irradiation class, taken from consecutive lines after the header.
    ''' </summary>
    Private Shared Function leseEinstrahlungTyp0003ein( _
                ByVal p_StreamReader As Object, _
                ByVal p_Neigung As Integer, _
                ByVal p_Azimut As Integer _
            ) As Integer()

        Dim Azimut_index As Integer
        Dim Neigung_index As Integer
        Neigung_index = getNeigungIndex(p_Neigung)
        Azimut_index = getAzimutIndex(p_Azimut)
        ' VB array bounds are upper bounds, so the array has c_Einstrahlungsklassen + 1 elements;
        ' for example, a value of 9 gives indices 0 to 9.
        Dim leseEinstrahlung = New Integer(c_Einstrahlungsklassen) {}

        Try
            For Zeile As Integer = 1 To 12
                KlartextReadLine(p_StreamReader)
            Next

            For index As Integer = 0 To c_Einstrahlungsklassen
                Dim Eintrag As String = Nothing

                Eintrag = CStr(KlartextReadLine(p_StreamReader))
                ' An empty line or the end of the stream ends the loop early, and classes not
                ' reached keep the default 0.
                If Eintrag Is Nothing OrElse String.IsNullOrEmpty(Eintrag) Then
                    Exit For
                End If

                Eintrag = Eintrag.Replace(Konstante.Texte.Replace_, "")
                Dim teile() As String
                teile = Eintrag.Split(";")

                Try
                    Dim strDummyy = teile(Azimut_index * 15 + Neigung_index)

                    ' An empty field, a field beyond the end and unconvertible text each store 0
                    ' for that class, and reading continues with the next line.
                    If String.IsNullOrEmpty(strDummyy) Then
                        leseEinstrahlung(index) = 0
                    Else
                        leseEinstrahlung(index) = CInt(strDummyy)
                    End If

                Catch ex As Exception
                    leseEinstrahlung(index) = 0

                End Try
            Next


        Catch ex As Exception
            ' The array is still returned after an error and holds the values read before the
            ' error.
            Dim text As String = Konstante.Texte.fehleraufSeite + " " & "Standort.vb" & Konstante.Texte.Zeile & ex.StackTrace & Konstante.Texte.Nachricht & ex.Message

            Standort_oeffnen_Meldung(text)
        Finally
            ' p_StreamReader is typed Object, so this Close call is late-bound.
            If p_StreamReader IsNot Nothing Then
                p_StreamReader.Close()
            End If
        End Try

        Return leseEinstrahlung
    End Function

#End Region

End Class
End Namespace
