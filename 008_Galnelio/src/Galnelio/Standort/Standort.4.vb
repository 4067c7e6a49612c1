' Holds a site's location and weather settings, derives a snow load zone from latitude, and reads
' one mean irradiance value for a given tilt and azimuth from plain-text weather files. The public
' shared dispatcher scans a reader for a format marker line. It then passes the same reader, now
' positioned just after that marker, to the reader method for Typ0003, Typ0003a or the "Jahr:"
' layout. Each reader method skips the header, splits the mean-value line on semicolons, picks one
' column by an index built from an azimuth class and the tilt, and then closes the reader. Reader
' methods answer 0 on bad data, and the dispatchers answer 100 when they catch an exception
' themselves.
#Region "Imports"

Imports System.IO
Imports System.Xml.Serialization

Imports Galnelio.Standort.Typ
Imports System.Text
Imports Galnelio.Helper
Imports Galnelio.Profil.Typ.Knoten

#End Region

Namespace Galnelio.Standort
    Partial Public Class Standort
        Implements IXmlSerializable

#Region "Felder"

#End Region

#Region "Properties"
        ''' <summary>
        ''' Maps latitude in quarter-degree steps to zones 1 to 4; for example 0.9 falls in the
        ''' second branch and gives 2. Negative latitudes and any value above 1.25 end in the last
        ''' branches and also give 4.
        ''' </summary>
        Public Function getSchneelastZone() As Integer
            If GeoBreite_grad >= 0 And GeoBreite_grad <= 0.75 Then
                Return 1
            ElseIf GeoBreite_grad > 0.75 And GeoBreite_grad <= 1 Then
                Return 2
            ElseIf GeoBreite_grad > 1 And GeoBreite_grad <= 1.25 Then
                Return 3
            ElseIf GeoBreite_grad > 1.25 And GeoBreite_grad <= 1.5 Then
                Return 4
            Else
                Return 4
            End If
        End Function

        Public Property Hoehe_NN_m() As Integer
            Get
                Return m_Hoehe_NN_m
            End Get
            Set(ByVal value As Integer)
                m_Hoehe_NN_m = value
            End Set
        End Property

        ''' <summary>
        ''' Backs the same field that getBreitengrad_Grad returns, and getSchneelastZone reads it to
        ''' choose the zone.
        ''' </summary>
        Public Property GeoBreite_grad() As Single
            Get
                Return m_GeoBreite_grad
            End Get
            Set(ByVal value As Single)
                m_GeoBreite_grad = value
            End Set
        End Property

        Public Property GeoLaenge_grad() As Single
            Get
                Return m_GeoLaenge_grad
            End Get
            Set(ByVal value As Single)
                m_GeoLaenge_grad = value
            End Set
        End Property

        Public Function getBreitengrad_Grad() As Single
            Return m_GeoBreite_grad
        End Function

        Public Function getLaengengrad_Grad() As Single
            Return m_GeoLaenge_grad
        End Function

        Public ReadOnly Property IDKomplett() As String
            Get
                Return m_IDKomplett
            End Get
        End Property

        Public ReadOnly Property Filename() As String
            Get
                Return m_filename
            End Get
        End Property

        ''' <summary>
        ''' Private, so Filename can only change from inside this class.
        ''' </summary>
        Private Sub SetFilename(ByVal p_Filename As String)
            m_filename = p_Filename
        End Sub

        ''' <summary>
        ''' Shared, so one value holds for every Standort instance at once.
        ''' </summary>
        Public Shared Property FileEndung() As String
            Get
                Return m_fileEndung
            End Get
            Set(ByVal value As String)
                m_fileEndung = value
            End Set
        End Property

        Public Property WetSynVersion() As Version
            Get
                Return m_wetSynVersion
            End Get
            Set(ByVal value As Version)
                m_wetSynVersion = value
            End Set
        End Property

        Public Property Lieferant() As Typ.Lieferant
            Get
                Return m_lieferant
            End Get
            Set(ByVal value As Typ.Lieferant)
                m_lieferant = value
            End Set
        End Property

        Public Property Quelle() As Typ.Quelle
            Get
                Return m_Quelle
            End Get
            Set(ByVal value As Typ.Quelle)
                m_Quelle = value
            End Set
        End Property

        Public Property Lieferdatum() As System.DateTime
            Get
                Return m_lieferdatum
            End Get
            Set(ByVal value As System.DateTime)
                m_lieferdatum = value
            End Set
        End Property

        Public Property Zeitraum_y() As Integer
            Get
                Return m_zeitraum_y
            End Get
            Set(ByVal value As Integer)
                m_zeitraum_y = value
            End Set
        End Property

        Public Property Startjahr() As Date
            Get
                Return m_startjahr
            End Get
            Set(ByVal value As Date)
                m_startjahr = value
            End Set
        End Property

        ''' <summary>
        ''' Arrays are reference types, so the getter hands out the stored array itself and the
        ''' setter keeps the caller's array; changes on either side show up here.
        ''' </summary>
        Public Property EingangsdatenEinstrahlungMonatsmittel_W() As Decimal()
            Get
                Return m_eingangsdatenEinstrahlungMonatsmittel_W
            End Get
            Set(ByVal value As Decimal())
                m_eingangsdatenEinstrahlungMonatsmittel_W = value
            End Set
        End Property

        Public Property EingangsdatenTemperaturMonatsmittel_Grad() As Decimal()
            Get
                Return m_eingangsdatenTemperaturMonatsmittel_Grad
            End Get
            Set(ByVal value As Decimal())
                m_eingangsdatenTemperaturMonatsmittel_Grad = value
            End Set
        End Property

        Public Property ZeitZone() As Integer
            Get
                Return m_zeitZone
            End Get
            Set(ByVal value As Integer)
                m_zeitZone = value
            End Set
        End Property

        Public Property TruebungsZone() As Integer
            Get
                Return m_truebungsZone
            End Get
            Set(ByVal value As Integer)
                m_truebungsZone = value
            End Set
        End Property

        Public Property TemperaturZone() As Integer
            Get
                Return m_temperaturZone
            End Get
            Set(ByVal value As Integer)
                m_temperaturZone = value
            End Set
        End Property

        Public Property JahresSummeEinstrahlung_kWhProQm() As Decimal
            Get
                Return m_jahresSummeEinstrahlung_kWhProQm
            End Get
            Set(ByVal value As Decimal)
                m_jahresSummeEinstrahlung_kWhProQm = value
            End Set
        End Property

        Public Property AuslegungsRefernzWert() As Decimal
            Get
                Return m_AuslegungsReferenzWert
            End Get
            Set(ByVal value As Decimal)
                m_AuslegungsReferenzWert = value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' The reader must be positioned at or before the marker line, because the loop consumes
        ''' lines until it matches one. If no marker is found, the result stays 0 and the reader is
        ''' left open; after a match, the called reader method closes it.
        ''' </summary>
        Public Shared Function getMittlereEinstrahlungsLeistungInDenOberen10kWhproqm_W_pro_qm(ByVal p_KlartextFileR As System.IO.StreamReader, ByVal p_Neigung As Integer, ByVal p_Azimut As Integer) As Integer
            Dim readLine As String
            Dim rtnValue As Integer = 0
            Try
                readLine = p_KlartextFileR.ReadLine
                While Not readLine Is Nothing
                    ' Like without wildcards compares the whole line, so "' Typ0003" does not also
                    ' catch "' Typ0003a" and this check order is safe. "Jahr:*" matches any line
                    ' that starts with that prefix.
                    If readLine Like "' Typ0003" Then
                        rtnValue = leseMittlereEinstrahlungsLeistungInDenOberen10kWhproqm_W_pro_qmTyp0003ein(p_KlartextFileR, p_Neigung, p_Azimut)
                        Exit While
                    ElseIf readLine Like "' Typ0003a" Then
                        rtnValue = leseMittlereEinstrahlungsLeistungInDenOberen10kWhproqm_W_pro_qmTyp0003aein(p_KlartextFileR, p_Neigung, p_Azimut)
                        Exit While
                    ElseIf readLine Like "Jahr:*" Then
                        rtnValue = leseMittlereEinstrahlungsLeistungInDenOberen10kWhproqm_W_pro_qmTyp0004ein(p_KlartextFileR, p_Neigung, p_Azimut)
                        Exit While
                    End If
                    readLine = p_KlartextFileR.ReadLine
                End While
            Catch ex As Exception
                Log(-1, "Fehlerhafter KlartextFormat", -1, ex.Message)
                ' 100 marks a failed read here, which differs from the 0 the reader methods return
                ' on their own errors.
                rtnValue = 100
            End Try
            Return rtnValue
        End Function

        ''' <summary>
        ''' Opens the site file itself and judges the format only by its first line, unlike the
        ''' public dispatcher, which scans ahead. It has no branch for Typ0003a. Encrypted sites, a
        ''' missing file or an empty file all leave the result at 0.
        ''' </summary>
        Private Shared Function getMittlereEinstrahlungsLeistungInDenOberen10kWhproqm_W_pro_qm_alt(ByVal p_StandorteCrypted As Boolean, ByVal p_PfadStandorte As String, ByVal p_kompletteStandortID As String, ByVal p_Neigung As Integer, ByVal p_Azimut As Integer) As Integer
            Dim rtnValue As Integer = 0
            Try
                If p_StandorteCrypted Then
                Else
                    'normaler Standort
                    Dim readLine As String
                    Dim filename As String
                    ' The file name is built from the path, the full site ID and the file
                    ' extension kept on Standort2.
                    filename = MeteoOrteErsteller.StandorteErsteller.getFileNameInklEndung(p_PfadStandorte, p_kompletteStandortID, Standort2.FileEndung)
                    Dim r As StreamReader = Nothing
                    If File.Exists(filename) Then
                        ' Uses the system default encoding, and the True flag lets a byte order
                        ' mark at the start of the file override it.
                        r = New StreamReader(filename, System.Text.Encoding.Default, True)
                        readLine = r.ReadLine
                        If readLine Like "' Typ0003" Then
                            rtnValue = leseMittlereEinstrahlungsLeistungInDenOberen10kWhproqm_W_pro_qmTyp0003ein(r, p_Neigung, p_Azimut)
                        ElseIf readLine Is Nothing Then
                        ElseIf readLine Like "Jahr:*" Then
                            rtnValue = leseMittlereEinstrahlungsLeistungInDenOberen10kWhproqm_W_pro_qmTyp0004ein(r, p_Neigung, p_Azimut)
                        End If
                        ' The called reader method has already closed r in its Finally block;
                        ' calling Close again on a StreamReader has no further effect.
                        If Not r Is Nothing Then
                            r.Close()
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Any exception from locating, opening or parsing the file is logged here and
                ' turns the result into 100.
                Log(LogLevel.Focus, "", "ein standort mit seinen einstrahlungsdaten konnte leider nicht gefunden und/oder eingelesen werden. ", ex.Message)
                rtnValue = 100
            End Try
            Return rtnValue
        End Function

        ''' <summary>
        ''' The tilt is used directly as the column offset within an azimuth block, and the azimuth
        ''' is reduced to 15-degree classes. The caller's reader is closed in Finally whether
        ''' parsing works or not, so the caller must not reuse it.
        ''' </summary>
        Public Shared Function leseMittlereEinstrahlungsLeistungInDenOberen10kWhproqm_W_pro_qmTyp0003ein(ByVal p_StreamReader As StreamReader, ByVal p_Neigung As Integer, ByVal p_Azimut As Integer) As Integer
            Dim azimut_AddDown As Integer
            Dim rtnValue As Integer = 0
            Dim neigung_AddDown As Integer
            neigung_AddDown = p_Neigung
            ' Integer division truncates, so azimuth 40 gives class 2 and azimuth 14 gives class
            ' 0.
            azimut_AddDown = (p_Azimut) \ 15
            Try
                Dim lineSplitter() As String
                Dim readLine As String
                ' The header has to be skipped first so that the next read returns the mean-value
                ' line and not a header row.
                KlartextGrauFiles.Klartext_Meteo_X_X_xxxx_ignoreHeader(p_StreamReader)
                ' Apostrophes are stripped so that fields written like comments still parse as
                ' numbers.
                readLine = Replace(KlartextGrauFiles.Klartext_Meteo_X_X_xxxx_readLine_Mittelwert(p_StreamReader), "'", "")
                lineSplitter = Split(readLine, ";")
                Try
                    ' Each azimuth class occupies 15 fields; for example azimuth 40 and tilt 5
                    ' give 2 * 15 + 5 = 35, the 36th field.
                    rtnValue = System.Convert.ToInt32(lineSplitter(azimut_AddDown * 15 + neigung_AddDown))
                Catch ex As Exception
                    ' An index past the end of the line, or a field that is not a whole number,
                    ' ends up here and yields 0.
                    rtnValue = 0
                    Log(-1, "...", -1, ex.Message())
                End Try
            Catch ex As Exception
                ' The outer handler covers failures in the header skip or the line read; the
                ' result stays at 0.
                HelperString.Log(-1, "Daten nicht hinzugefuegt.", Entscheidung.ReadLine + RNF_MonthlyWorst.ToString, HelperString.ReplaceSpaceBy_Plus(ex.Message))
            Finally
                If Not p_StreamReader Is Nothing Then
                    ' Closes the reader on every path, including after the exceptions caught
                    ' above.
                    StreamReaderHelper.close(p_StreamReader)
                End If
            End Try
            Return rtnValue
        End Function

        ''' <summary>
        ''' Follows the same index scheme and error handling as the Typ0003 reader, so a change to
        ''' one of them usually needs the same change in the other.
        ''' </summary>
        Public Shared Function leseMittlereEinstrahlungsLeistungInDenOberen10kWhproqm_W_pro_qmTyp0003aein(ByVal p_StreamReader As StreamReader, ByVal p_Neigung As Integer, ByVal p_Azimut As Integer) As Integer
            Dim azimut_AddDown As Integer
            Dim rtnValue As Integer = 0
            Dim neigung_AddDown As Integer
            neigung_AddDown = p_Neigung
            'Winkel Klasse
            azimut_AddDown = (p_Azimut) \ 15
            Try
                Dim lineSplitter() As String
                Dim readLine As String
                KlartextGrauFiles.Klartext_Meteo_X_X_xxxx_ignoreHeader(p_StreamReader)
                readLine = Replace(KlartextGrauFiles.Klartext_Meteo_X_X_xxxx_readLine_Mittelwert(p_StreamReader), "'", "")
                lineSplitter = Split(readLine, ";")
                Try
                    ' With azimuth 100, class 100 \ 15 = 6, and tilt 10 the field index is 6 * 15
                    ' + 10 = 100.
                    rtnValue = Convert.ToInt32(lineSplitter(azimut_AddDown * 15 + neigung_AddDown))
                Catch ex As Exception
                    rtnValue = 0
                    Log(-1, "...", -1, ex.Message())
                End Try
            Catch ex As Exception
                HelperString.Log(-1, "Daten nicht hinzugefuegt.", Entscheidung.ReadLine + RNF_MonthlyWorst.ToString, HelperString.ReplaceSpaceBy_Plus(ex.Message))
            Finally
                If Not p_StreamReader Is Nothing Then
                    StreamReaderHelper.close(p_StreamReader)
                End If
            End Try
            Return rtnValue
        End Function

        ''' <summary>
        ''' For the "Jahr:" layout, the azimuth is shifted by half a turn into 10-degree classes, so
        ''' 180 maps to class 0 and 179 maps to class 35. Header skip and line read use the Typ0004
        ''' helpers instead of the Meteo ones.
        ''' </summary>
        Public Shared Function leseMittlereEinstrahlungsLeistungInDenOberen10kWhproqm_W_pro_qmTyp0004ein(ByVal p_StreamReader As StreamReader, ByVal p_Neigung As Integer, ByVal p_Azimut As Integer) As Integer
            Dim azimut_AddDown As Integer
            ' One of the two integer quotients is chosen, depending on the azimut. With azimut 0,
            ' this is 18. With azimut 20, it is 20. With azimut 200, it is 2.
            azimut_AddDown = If(p_Azimut < 180, (p_Azimut + 180) \ 10, (p_Azimut - 180) \ 10)
            Dim rtnValue As Integer = 0
            Dim neigung_AddDown As Integer
            neigung_AddDown = p_Neigung
            Try
                Dim lineSplitter() As String
                Dim readLine As String
                KlartextGrauFiles.Typ0004_Klartext_xxx_12_2006_ignoreHeader(p_StreamReader)
                readLine = Replace(KlartextGrauFiles.Typ0004_Klartext_xxx_12_2006_readLine_Mittelwert(p_StreamReader), "'", "")
                lineSplitter = Split(readLine, ";")
                Try
                    ' The azimuth classes are 10 degrees wide here, but the stride stays 15
                    ' fields; for example azimuth 90 gives class 27, and with tilt 30 the index is
                    ' 27 * 15 + 30 = 435.
                    rtnValue = Convert.ToInt32(lineSplitter(azimut_AddDown * 15 + neigung_AddDown))
                Catch ex As Exception
                    rtnValue = 0
                    Log(-1, "...", -1, ex.Message())
                End Try
            Catch ex As Exception
                HelperString.Log(-1, "Daten nicht hinzugefuegt.", Entscheidung.ReadLine + RNF_MonthlyWorst.ToString, HelperString.ReplaceSpaceBy_Plus(ex.Message))
            Finally
                If Not p_StreamReader Is Nothing Then
                    ' As in the other readers, the stream handed in by the dispatcher is closed
                    ' here and not by the dispatcher.
                    StreamReaderHelper.close(p_StreamReader)
                End If
            End Try
            Return rtnValue
        End Function

    End Class


End Namespace
