' Reads the header of a location file from a text stream into this class's fields, in one of
' several format variants, and lists the location files found on disk. Each header reader takes
' one value per line in a fixed order, cleans it with the parse helper for its format, and hands
' it to a setter or writes a field directly. The order of the ReadLine calls is the format itself:
' one line too many or too few shifts every later value. The 0003a and 0004 readers catch every
' error and show it in a message box, while the 0006 reader guards only some steps and lets the
' rest reach its caller.
Imports Galnelio
Imports Galnelio.[Interface]
Imports Galnelio.Lizenz
Imports Galnelio.Berechnung
Imports System.IO
Imports System.Windows.Forms
Imports Galnelio.Artikel

Namespace Galnelio.Standort
Partial Public Class Standort : Implements System.Xml.Serialization.IXmlSerializable

#Region "Member und Implementierungen"

#Region " -> nowrite"

    ''' <summary>
    ''' Identification, continent, country, region and place come first through the shared helper. A
    ''' failure at any step ends the read there, and all later fields keep their earlier values.
    ''' </summary>
    Private Sub leseStandortHeaderTyp0003aein(ByVal p_fileR As System.IO.StreamReader)
        Dim temp As String
        Try
            leseIDSKontinentLandRegionUndOrt(p_fileR, AddressOf parseStringTyp0003, True)
            ' X and Y share one semicolon-separated line, X first: "12.5;3" gives X 12.5 and Y 3.
            ' CDbl reads numbers in the current culture.
            temp = CStr(parseString(p_fileR.ReadLine, False))
            setCAD_X_in_m(CDbl(temp.Split(";"c)(0)))
            setCAD_Y_in_m(CDbl(temp.Split(";"c)(1)))
            Me.m_Regelschneelast_Zone = CStr(parseString(p_fileR.ReadLine, True))
            Me.m_Windlast_Zone = CStr(parseString(p_fileR.ReadLine, True))

            'Die Höhe in Metern aus der Höheninformation auslesen
            Me.m_Hoehe_NN_m = CInt(parseString(p_fileR.ReadLine, True))
            setBreitengrad(CDbl(parseString(p_fileR.ReadLine, True)))
            setLaengengrad(CDbl(parseString(p_fileR.ReadLine, True)))
            setZeitzone(CDbl(parseString(p_fileR.ReadLine, True)))
            setAlbedo(CDbl(parseString(p_fileR.ReadLine, True)))
        Catch ex As Exception
            ' After the message the method returns normally, leaving the stream at the line where
            ' reading failed.
            MessageBox.Show("leseStandortHeaderTyp0003aein; " & ex.ToString & ";" & ex.Message)        'Exception wird hier gecatcht, weil sich sonst das File-lesen aufhängt.
        End Try
    End Sub

    ''' <summary>
    ''' The version line is read before it is parsed, so a version that fails to parse is skipped
    ''' but its line is still used up.
    ''' </summary>
    Public Sub leseStandortHeaderTyp0006ein(ByVal p_fileR As System.IO.StreamReader)
        Dim trennzeichen As String = ";"
        Try
            setVersion(New System.Version(CStr(parseStringTyp0006(p_fileR.ReadLine, True))))
        Catch ex As Exception
        End Try
        leseIDSKontinentLandRegionUndOrt(p_fileR, AddressOf parseStringTyp0006, True)

        Try
            ' Field 0 of the CAD line is ignored; X sits at index 1 and Y at index 2, so ";12.5;3"
            ' gives X 12.5 and Y 3.
            Dim cadZeile As String = p_fileR.ReadLine
            setCAD_X_in_m(CDbl(cadZeile.Split(CChar(trennzeichen))(1)))
            setCAD_Y_in_m(CDbl(cadZeile.Split(CChar(trennzeichen))(2)))
        Catch ex As Exception
        End Try

        ' These steps have no guard, so a value that fails to convert goes up to the caller and
        ' ends the read.
        Me.m_Regelschneelast_Zone = CStr(parseStringTyp0006(p_fileR.ReadLine, True))
        Me.m_Windlast_Zone = CStr(parseStringTyp0006(p_fileR.ReadLine, True))
        setVerlustfaktor(CDec(parseStringTyp0006(p_fileR.ReadLine, True)))
        setMitVerschattung(CBool(parseStringTyp0006(p_fileR.ReadLine, True)))

        ' The analysis day is given as digits: four for the year, then two for the month and two
        ' for the day. A shorter or invalid string is ignored, and the earlier analysis day stays.
        Dim temp As String = CStr(parseStringTyp0006(p_fileR.ReadLine, True))
        Try
            Dim Day As New Date(CInt(temp.Substring(0, 4)), CInt(temp.Substring(4, 2)), CInt(temp.Substring(6, 2)))
            setAnalyseDay(Day)
        Catch ex As Exception
        End Try
        setAnzahlAnalysejahre(CInt(parseStringTyp0006(p_fileR.ReadLine, True)))
        Try
            ' This line holds only a year, and the end day is set to January 1 of that year.
            setEndAnalyseDay(New Date(CInt(parseStringTyp0006(p_fileR.ReadLine, True)), 1, 1))
        Catch ex As Exception
        End Try

        ' The seven parts are joined with no separator, and the number is padded to four digits,
        ' so 7 becomes "0007". If the result differs from m_filename, the FormatException is not
        ' caught here and the rest of the header is not read.
        Dim dateiname(6) As String
        dateiname(0) = getName()
        dateiname(1) = "0001"
        dateiname(2) = CStr(getLand())
        dateiname(3) = CStr(getOrt())
        dateiname(4) = getErstellDatum().ToString("yyyyMMdd")
        dateiname(5) = getNummer().ToString("0000")
        dateiname(6) = getAenderungsDatum().ToString("yyyyMMdd")
        If String.Concat(dateiname) <> m_filename Then
            Throw New FormatException
        End If

        Try
            Dim zeile As String = p_fileR.ReadLine
            Dim index As Integer = 0
            Dim zahl As Decimal
            ' Only fields that parse as Decimal are stored, packed from index 0 with no gaps, so
            ' text fields on the line are skipped. A write past the end of the array throws, and
            ' the catch drops the remaining values.
            For Each wert As String In zeile.Split(CChar(trennzeichen))
                If Decimal.TryParse(wert, zahl) Then
                    getMonatswerteEinstrahlung()(index) = zahl
                    index += 1
                End If
            Next
        Catch ex As Exception
        End Try

        Try
            Dim zeile As String = p_fileR.ReadLine
            Dim index As Integer = 0
            Dim zahl As Decimal
            For Each wert As String In zeile.Split(CChar(trennzeichen))
                If Decimal.TryParse(wert, zahl) Then
                    ' The monthly temperatures are read the same way, from the line after the
                    ' irradiation values.
                    getMonatswerteTemperatur()(index) = zahl
                    index += 1
                End If
            Next
        Catch ex As Exception
        End Try

        ' Orientation, tilt, number of values, height and the solar inputs follow unguarded, one
        ' per line.
        setAusrichtung_Grad(CInt(parseStringTyp0006(p_fileR.ReadLine, True)))
        setNeigung_Grad(CInt(parseStringTyp0006(p_fileR.ReadLine, True)))
        setAnzahlWerte(CInt(parseStringTyp0006(p_fileR.ReadLine, True)))
        Me.m_Hoehe_NN_m = CInt(parseStringTyp0006(p_fileR.ReadLine, True))
        setBreitengrad(CDbl(parseStringTyp0006(p_fileR.ReadLine, True)))
        setLaengengrad(CDbl(parseStringTyp0006(p_fileR.ReadLine, True)))
        setZeitzone(CDbl(parseStringTyp0006(p_fileR.ReadLine, True)))
        setAlbedo(CDbl(parseStringTyp0006(p_fileR.ReadLine, True)))
    End Sub

    ''' <summary>
    ''' Name, country, postal code and place each sit on their own line. The snow and wind zone
    ''' lines use the generic parseString here instead of parseStringTyp0004.
    ''' </summary>
    Private Sub leseStandortHeaderTyp0004aein(ByVal p_fileR As System.IO.StreamReader)
        Dim temp As String
        Try
            setName(parseStringTyp0004(p_fileR.ReadLine, True))
            setLand(parseStringTyp0004(p_fileR.ReadLine, True))
            setPLZ(parseStringTyp0004(p_fileR.ReadLine, True))
            setOrt(parseStringTyp0004(p_fileR.ReadLine, True))
            temp = CStr(parseStringTyp0004(p_fileR.ReadLine, False))
            setCAD_X_in_m(CDbl(temp.Split(";"c)(0)))
            setCAD_Y_in_m(CDbl(temp.Split(";"c)(1)))
            Me.m_Regelschneelast_Zone = CStr(parseString(p_fileR.ReadLine, True))
            Me.m_Windlast_Zone = CStr(parseString(p_fileR.ReadLine, True))
            m_Hoehe_NN_m = CInt(parseStringTyp0004(p_fileR.ReadLine, True))
            setBreitengrad(CDbl(parseStringTyp0004(p_fileR.ReadLine, True)))
            setLaengengrad(CDbl(parseStringTyp0004(p_fileR.ReadLine, True)))
            setZeitzone(CDbl(parseStringTyp0004(p_fileR.ReadLine, True)))
            setAlbedo(CDbl(parseStringTyp0004(p_fileR.ReadLine, True)))
        Catch ex As Exception
            MessageBox.Show("leseStandortHeaderTyp0004aein; " & ex.ToString & ";" & ex.Message)        'Exception wird hier gecatcht, weil sich sonst das File-lesen aufhängt.
        End Try
    End Sub

    ''' <summary>
    ''' This reader differs from the 0004a reader by reading a height correction line where 0004a
    ''' has the snow and wind zones.
    ''' </summary>
    Private Sub leseStandortHeaderTyp0004ein(ByVal p_fileR As System.IO.StreamReader)
        Dim temp As String
        Try
            setName(parseStringTyp0004(p_fileR.ReadLine, True))
            setLand(parseStringTyp0004(p_fileR.ReadLine, True))
            setPLZ(parseStringTyp0004(p_fileR.ReadLine, True))
            setOrt(parseStringTyp0004(p_fileR.ReadLine, True))
            temp = CStr(parseStringTyp0004(p_fileR.ReadLine, False))
            setCAD_X_in_m(CDbl(temp.Split(";"c)(0)))
            setCAD_Y_in_m(CDbl(temp.Split(";"c)(1)))
            setHoehenkorrektur(CDbl(parseStringTyp0004(p_fileR.ReadLine, True)))
            m_Hoehe_NN_m = CInt(parseStringTyp0004(p_fileR.ReadLine, True))
            setBreitengrad(CDbl(parseStringTyp0004(p_fileR.ReadLine, True)))
            setLaengengrad(CDbl(parseStringTyp0004(p_fileR.ReadLine, True)))
            setZeitzone(CDbl(parseStringTyp0004(p_fileR.ReadLine, True)))
            setAlbedo(CDbl(parseStringTyp0004(p_fileR.ReadLine, True)))
        Catch ex As Exception
            MessageBox.Show("leseStandortHeaderTyp0004ein; " & ex.ToString & ";" & ex.Message)        'Exception wird hier gecatcht, weil sich sonst das File-lesen aufhängt.
        End Try
    End Sub

#End Region


#End Region

#Region "Öffentliche Methoden"

#Region "Shared"
#Region "Statische Methoden"

    'Findet alle verfügbaren Standort-Files
    Public Overloads Shared Function getStandortFiles(ByVal p_cryptedFiles As Boolean) As String()

        ' If the listing fails, the method shows a message and returns Nothing, so callers must
        ' handle Nothing as well as an empty array.
        Dim retval() As String = Nothing
        Try
            ' Only the top level of the base folder is searched, for names ending in the extension
            ' that getFileFilter picks for encrypted or plain files.
            retval = System.IO.Directory.GetFiles(GetBaseFolderPath(), "*" & getFileFilter(p_cryptedFiles))
        Catch ex As Exception
            MessageBox.Show(ex.ToString & "; getStandortFiles; " & ex.Message)
        End Try

        Return retval
    End Function

#End Region
#End Region

#End Region

#Region "Interfaces"

#End Region

End Class

End Namespace
