' Reads semicolon-separated library files into per-class arrays for a Standort, with one value for
' each irradiance class. The four private readers differ only in how many header lines they skip
' (12, 13 or 24). Each of them picks one column from every data line, chosen from an inclination
' and azimuth pair. The two public readers instead take a fixed column of decimal module
' temperatures. Every reader consumes the passed StreamReader from its current position and closes
' it at the end, and failures outside a single cell are shown in a message box instead of being
' thrown.
#Region "Imports"

Imports System.IO
Imports System.Xml.Serialization
Imports Galnelio.Typ

#End Region

Namespace Galnelio.Standort
Partial Public Class Standort
    Implements IXmlSerializable

#Region "Globale Konstanten"
    ''' <summary>
    ''' Anzahl Einstrahlungsklassen / Werte je Datensatz
    ''' </summary>
    Public Const c_Einstrahlungsklassen As Integer = 1231 - 1
#End Region

#Region "Lesen der Datenbank"
    '''----------------------------------------------------------------------------
    ''' <summary>
    ''' liest aus der Bibliotheksdatei die Textzeilen (zur Verwendung als eines von mehreren Standorten)
    ''' </summary>
    '''-----------------------------------------------------------------------------
    Private Shared Function leseEinstrahlungTyp0003aein(ByVal p_StreamReader As StreamReader, ByVal p_Neigung As Integer, ByVal p_Azimut As Integer) As Integer()
        ' The upper bound c_Einstrahlungsklassen (1230) gives 1231 slots, indices 0 to 1230, one
        ' per data line; slots the loop never reaches keep their default 0.
        Dim i_Einstrahlung(c_Einstrahlungsklassen) As Integer
        Dim i_Zeile As Integer = p_Neigung
        Dim i_Spalte As Integer = p_Azimut
        ' Any exception outside the per-cell handler lands in the message box below, including the
        ' NullReferenceException raised when p_StreamReader is Nothing.
        Try
            'Kopfdaten auslesen und überspringen
            p_StreamReader.ReadLine()
            ' Together with the call above, thirteen header lines are discarded; the first data
            ' line must follow directly, or every class shifts by one row.
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            Dim i_a As Integer
            ' At most 1231 data lines are read, so rows after the last class are ignored.
            For i_a = 0 To c_Einstrahlungsklassen 'Alle Zeilen bombadieren
                Dim s_Satz As String = p_StreamReader.ReadLine()
                ' A blank line or the end of the stream stops reading, and the remaining slots
                ' stay 0 even if more data follows a blank line.
                If s_Satz Is Nothing OrElse String.IsNullOrEmpty(s_Satz) Then
                    Exit For
                End If
                ' Carriage-return characters are removed before splitting so none can end up
                ' inside a field value.
                s_Satz = s_Satz.Replace(ChrW(13), "")
                Dim s_Werte() As String = s_Satz.Split(";"c)
                Try
                    ' Columns come in blocks of 15 per azimuth, so the field index is azimuth*15 +
                    ' inclination; for example, p_Azimut 2 and p_Neigung 3 give field 33. An
                    ' inclination of 15 or more reaches into the next azimuth's block.
                    Dim s_Wert As String = s_Werte(i_Spalte * 15 + i_Zeile)
                    If s_Wert Is Nothing OrElse String.IsNullOrEmpty(s_Wert) Then
                        ' An empty cell, such as one between two adjacent semicolons, counts as 0.
                        i_Einstrahlung(i_a) = 0
                    Else
                        ' CInt converts the text with Visual Basic rules and rounds a fractional
                        ' value to a whole number; text it cannot convert throws into the catch
                        ' below.
                        i_Einstrahlung(i_a) = CInt(s_Wert)
                    End If
                Catch ex As Exception
                    ' A line too short for the requested field or a value that will not convert
                    ' only zeroes this class; reading continues with the next line.
                    i_Einstrahlung(i_a) = 0
                End Try
            Next
        Catch ex As Exception
            ' No exception reaches the caller; after the message the partly filled array is still
            ' returned.
            MsgBox("Fehler beim Laden der Einstrahlungsdaten (Fehler: " & ex.Message & ", Stelle: " & ex.StackTrace & ")")
        Finally
            ' Closing the reader also closes the caller's underlying stream, so the same reader
            ' cannot be used again after this call.
            If Not p_StreamReader Is Nothing Then p_StreamReader.Close()
        End Try
        Return i_Einstrahlung
    End Function

    '''----------------------------------------------------------------------------
    ''' <summary>
    ''' liest aus der Bibliotheksdatei die Textzeilen
    ''' </summary>
    '''-----------------------------------------------------------------------------
    Private Shared Function leseEinstrahlungTyp0004ein(ByVal p_StreamReader As StreamReader, ByVal p_Neigung As Integer, ByVal p_Azimut As Integer) As Integer()
        Dim i_Einstrahlung(c_Einstrahlungsklassen) As Integer
        Dim i_Zeile As Integer = p_Neigung
        Dim i_Spalte As Integer = p_Azimut
        Try
            'Kopfdaten auslesen und überspringen
            p_StreamReader.ReadLine()
            ' Together with the call above, twelve header lines are skipped, one fewer than in the
            ' 0003a and 0004a layouts and the same count used by
            ' leseMittlereModulTemperaturTyp0004ein.
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            Dim i_a As Integer
            For i_a = 0 To c_Einstrahlungsklassen 'Alle Zeilen bombadieren
                Dim s_Satz As String = p_StreamReader.ReadLine()
                If s_Satz Is Nothing OrElse String.IsNullOrEmpty(s_Satz) Then
                    Exit For
                End If
                s_Satz = s_Satz.Replace(ChrW(13), "")
                Dim s_Werte() As String = s_Satz.Split(";"c)
                Try
                    ' Same azimuth*15 + inclination layout as the 0003a reader, so the same
                    ' inclination and azimuth ranges apply.
                    Dim s_Wert As String = s_Werte(i_Spalte * 15 + i_Zeile)
                    If s_Wert Is Nothing OrElse String.IsNullOrEmpty(s_Wert) Then
                        i_Einstrahlung(i_a) = 0
                    Else
                        i_Einstrahlung(i_a) = CInt(s_Wert)
                    End If
                Catch ex As Exception
                    i_Einstrahlung(i_a) = 0
                End Try
            Next
        Catch ex As Exception
            ' As in the other readers, the array filled so far is returned after this message.
            MsgBox("Fehler beim Laden der Einstrahlungsdaten (Fehler: " & ex.Message & ", Stelle: " & ex.StackTrace & ")")
        Finally
            If Not p_StreamReader Is Nothing Then p_StreamReader.Close()
        End Try
        Return i_Einstrahlung
    End Function

    '''----------------------------------------------------------------------------
    ''' <summary>
    ''' liest aus der Bibliotheksdatei die Textzeilen
    ''' </summary>
    '''-----------------------------------------------------------------------------
    Private Shared Function leseEinstrahlungTyp0004aein(ByVal p_StreamReader As StreamReader, ByVal p_Neigung As Integer, ByVal p_Azimut As Integer) As Integer()
        Dim i_Einstrahlung(c_Einstrahlungsklassen) As Integer
        Dim i_Zeile As Integer = p_Neigung
        Dim i_Spalte As Integer = p_Azimut
        Try
            'Kopfdaten auslesen und überspringen
            p_StreamReader.ReadLine()
            ' Together with the call above, thirteen header lines are skipped, matching
            ' leseMittlereModulTemperaturTyp0004aein, so slot i_a of both results comes from the
            ' same data row.
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            Dim i_a As Integer
            For i_a = 0 To c_Einstrahlungsklassen 'Alle Zeilen bombadieren
                Dim s_Satz As String = p_StreamReader.ReadLine()
                If s_Satz Is Nothing OrElse String.IsNullOrEmpty(s_Satz) Then
                    Exit For
                End If
                s_Satz = s_Satz.Replace(ChrW(13), "")
                Dim s_Werte() As String = s_Satz.Split(";"c)
                Try
                    Dim s_Wert As String = s_Werte(i_Spalte * 15 + i_Zeile)
                    If s_Wert Is Nothing OrElse String.IsNullOrEmpty(s_Wert) Then
                        i_Einstrahlung(i_a) = 0
                    Else
                        i_Einstrahlung(i_a) = CInt(s_Wert)
                    End If
                Catch ex As Exception
                    i_Einstrahlung(i_a) = 0
                End Try
            Next
        Catch ex As Exception
            MsgBox("Fehler beim Laden der Einstrahlungsdaten (Fehler: " & ex.Message & ", Stelle: " & ex.StackTrace & ")")
        Finally
            If Not p_StreamReader Is Nothing Then p_StreamReader.Close()
        End Try
        Return i_Einstrahlung
    End Function

    '''----------------------------------------------------------------------------
    ''' <summary>
    ''' liest aus der Bibliotheksdatei die Textzeilen
    ''' </summary>
    '''-----------------------------------------------------------------------------
    Private Shared Function leseEinstrahlungTyp0006ein(ByVal p_StreamReader As StreamReader, ByVal p_Neigung As Integer, ByVal p_Azimut As Integer) As Integer()
        Dim i_Einstrahlung(c_Einstrahlungsklassen) As Integer
        Dim i_Zeile As Integer = p_Neigung
        Dim i_Spalte As Integer = p_Azimut
        Try
            'Kopfdaten auslesen und überspringen
            p_StreamReader.ReadLine()
            ' The 0006 layout has twenty-four header lines, counting the call above; adding or
            ' removing one call shifts every class by a row.
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            Dim i_a As Integer
            For i_a = 0 To c_Einstrahlungsklassen 'Alle Zeilen bombadieren
                Dim s_Satz As String = p_StreamReader.ReadLine()
                If s_Satz Is Nothing OrElse String.IsNullOrEmpty(s_Satz) Then
                    Exit For
                End If
                s_Satz = s_Satz.Replace(ChrW(13), "")
                Dim s_Werte() As String = s_Satz.Split(";"c)
                Try
                    ' Field selection is identical to the other irradiance readers; only the
                    ' header length differs.
                    Dim s_Wert As String = s_Werte(i_Spalte * 15 + i_Zeile)
                    If s_Wert Is Nothing OrElse String.IsNullOrEmpty(s_Wert) Then
                        i_Einstrahlung(i_a) = 0
                    Else
                        i_Einstrahlung(i_a) = CInt(s_Wert)
                    End If
                Catch ex As Exception
                    i_Einstrahlung(i_a) = 0
                End Try
            Next
        Catch ex As Exception
            ' The partly filled array is returned after the message, as in the other readers.
            MsgBox("Fehler beim Laden der Einstrahlungsdaten (Fehler: " & ex.Message & ", Stelle: " & ex.StackTrace & ")")
        Finally
            If Not p_StreamReader Is Nothing Then p_StreamReader.Close()
        End Try
        Return i_Einstrahlung
    End Function

    '''----------------------------------------------------------------------------
    ''' <summary>
    ''' liest aus der Bibliotheksdatei die Textzeilen und ermittelt die mittleren Modultemperaturen Ton je Einstrahlungsklasse für den Typ 0004a
    ''' </summary>
    '''-----------------------------------------------------------------------------
    Public Shared Function leseMittlereModulTemperaturTyp0004aein(ByVal p_StreamReader As StreamReader) As Decimal()
        ' The array has the same 1231 slots as the irradiance arrays, but the loop below stops at
        ' index 1229, so slot 1230 is never read and stays 0.
        Dim d_MittlereModultemperatur(c_Einstrahlungsklassen) As Decimal
        ' Despite its name this is a fixed field index: every line contributes field 165,
        ' independent of inclination or azimuth.
        Dim s_Zeile As Integer = 165
        Try
            'Kopfdaten auslesen und überspringen
            p_StreamReader.ReadLine()
            ' Together with the call above, thirteen header lines are skipped, as in the 0004a
            ' irradiance reader.
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            Dim i_a As Integer
            ' At most 1230 data lines are read, one fewer than in the irradiance readers.
            For i_a = 0 To c_Einstrahlungsklassen - 1 'Alle Zeilen bombadieren
                Dim s_Satz As String = p_StreamReader.ReadLine()
                If s_Satz Is Nothing OrElse String.IsNullOrEmpty(s_Satz) Then
                    Exit For
                End If
                s_Satz = s_Satz.Replace(ChrW(13), "")
                Dim s_Werte() As String = s_Satz.Split(";"c)
                ' An index error on any line, even the first, makes the whole function return
                ' Nothing after the Finally block has closed the reader, so callers must check for
                ' Nothing before indexing the result.
                Try
                    ' A line with 165 or fewer fields throws IndexOutOfRangeException here, which
                    ' takes the Return Nothing path below.
                    Dim s_Wert As String = s_Werte(s_Zeile)
                    If s_Wert Is Nothing OrElse String.IsNullOrEmpty(s_Wert) Then
                        d_MittlereModultemperatur(i_a) = 0
                    Else
                        ' Non-empty cells are converted by parseDecimal; any exception other than
                        ' an index error only zeroes this class.
                        d_MittlereModultemperatur(i_a) = parseDecimal(s_Wert)
                    End If
                Catch ex As IndexOutOfRangeException
                    'IM Falle einer Indexexception (ungültgie Einstrahlung) Abbrechen
                    'da die Einstrahlungsklasse 0 immer vorkommt, sollte das bei der Auswertung der Modultemperatur egal sein) 
                    ' => Auswertung der ersten Zeile ist OK, alles danach (Indexexception) ist soweiso falsch
                    Return Nothing
                Catch ex As Exception
                    ' Unlike an index error, a failed conversion leaves the rest of the array
                    ' intact and reading continues.
                    d_MittlereModultemperatur(i_a) = 0
                End Try
            Next
        Catch ex As Exception
            ' After this message the array filled so far is returned, not Nothing.
            MsgBox("Fehler beim Laden der Modultemperaturdaten (Fehler: " & ex.Message & ", Stelle: " & ex.StackTrace & ")")
        Finally
            ' The reader is closed on every path, including the early Return Nothing above.
            If Not p_StreamReader Is Nothing Then p_StreamReader.Close()
        End Try
        Return d_MittlereModultemperatur
    End Function

    '''----------------------------------------------------------------------------
    ''' <summary>
    ''' liest aus der Bibliotheksdatei die Textzeilen und ermittelt die mittleren Modultemperaturen Ton je Einstrahlungsklasse für den Typ 0004
    ''' </summary>
    '''-----------------------------------------------------------------------------
    Public Shared Function leseMittlereModulTemperaturTyp0004ein(ByVal p_StreamReader As StreamReader) As Decimal()
        Dim d_MittlereModultemperatur(c_Einstrahlungsklassen) As Decimal
        ' Same fixed field 165 as in the 0004a temperature reader.
        Dim s_Zeile As Integer = 165
        Try
            'Kopfdaten auslesen und überspringen
            p_StreamReader.ReadLine()
            ' Together with the call above, twelve header lines are skipped, matching
            ' leseEinstrahlungTyp0004ein, so slot i_a lines up with that reader's result.
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            p_StreamReader.ReadLine()
            Dim i_a As Integer
            ' Reads at most 1230 lines, so slot 1230 of the result always stays 0.
            For i_a = 0 To c_Einstrahlungsklassen - 1 'Alle Zeilen bombadieren
                Dim s_Satz As String = p_StreamReader.ReadLine()
                If s_Satz Is Nothing OrElse String.IsNullOrEmpty(s_Satz) Then
                    Exit For
                End If
                s_Satz = s_Satz.Replace(ChrW(13), "")
                Dim s_Werte() As String = s_Satz.Split(";"c)
                Try
                    ' A line too short for field 165 throws IndexOutOfRangeException, and the
                    ' function then returns Nothing for the whole file.
                    Dim s_Wert As String = s_Werte(s_Zeile)
                    If s_Wert Is Nothing OrElse String.IsNullOrEmpty(s_Wert) Then
                        d_MittlereModultemperatur(i_a) = 0
                    Else
                        ' Non-empty cells are converted by parseDecimal; other failures fall to
                        ' the general catch and zero only this class.
                        d_MittlereModultemperatur(i_a) = parseDecimal(s_Wert)
                    End If
                Catch ex As IndexOutOfRangeException
                    'IM Falle einer Indexexception (ungültgie Einstrahlung) Abbrechen
                    'da die Einstrahlungsklasse 0 immer vorkommt, sollte das bei der Auswertung der Modultemperatur egal sein) 
                    ' => Auswertung der ersten Zeile ist OK, alles danach (Indexexception) ist soweiso falsch
                    Return Nothing
                Catch ex As Exception
                    d_MittlereModultemperatur(i_a) = 0
                End Try
            Next
        Catch ex As Exception
            ' Errors outside the per-cell handler, such as a Nothing reader, end here, and the
            ' partial array is returned.
            MsgBox("Fehler beim Laden der Modultemperaturdaten (Fehler: " & ex.Message & ", Stelle: " & ex.StackTrace & ")")
        Finally
            ' Runs after the early Return Nothing as well, so the caller's stream is closed in
            ' every case.
            If Not p_StreamReader Is Nothing Then p_StreamReader.Close()
        End Try
        Return d_MittlereModultemperatur
    End Function

#End Region

End Class
End Namespace
