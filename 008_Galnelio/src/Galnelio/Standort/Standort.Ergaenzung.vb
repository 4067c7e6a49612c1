Imports System.IO
Imports System.Globalization

Namespace Galnelio.Standort
    Partial Public Class Standort

        ''' <summary>Gewicht einer Protokollzeile.</summary>
        Private Enum LogLevel
            Focus = 0
        End Enum

        ''' <summary>
        ''' Verborgener Text: liefert die Nummer als Text, ohne etwas zu entschlüsseln.
        ''' </summary>
        Private Shared Function gettext(ByVal p_Nummer As Integer) As String
            Return CStr(p_Nummer)
        End Function

        ''' <summary>
        ''' Die Windlastzone, wie sie im Standort steht (Attribut bzw. Kopfzeile "Windlastzone");
        ''' getWindlastZone_Zone ordnet sie der Zone des Landes zu.
        ''' </summary>
        Public Function getWindlastZone_Untergruppe() As String
            Return m_Windlast_Zone
        End Function

        ''' <summary>Schreibt eine Protokollzeile auf die Konsole.</summary>
        Private Shared Sub Log(ByVal p_Level As Integer, ByVal p_Ort As Object, ByVal p_Code As Object, ByVal p_Meldung As String)
            Console.WriteLine("Standort [" & CStr(p_Level) & "] " & CStr(p_Ort) & " " & CStr(p_Code) & ": " & p_Meldung)
        End Sub

        ''' <summary>
        ''' Liest eine Zahl kulturunabhängig (Punkt als Dezimaltrenner), sonst in der eingestellten
        ''' Kultur.
        ''' </summary>
        Private Shared Function parseDecimal(ByVal p_Wert As String) As Decimal
            Dim ergebnis As Decimal
            If Decimal.TryParse(p_Wert, NumberStyles.Float, CultureInfo.InvariantCulture, ergebnis) Then Return ergebnis
            Return Decimal.Parse(p_Wert, NumberStyles.Float, CultureInfo.CurrentCulture)
        End Function

        ''' <summary>
        ''' Liest aus dem Kopf der Standortdatei die Schlüssel Kontinent, Land, Region und Ort: nach
        ''' der Zeile mit dem Dateityp stehen sie in den nächsten vier Zeilen. Ohne Datei oder bei
        ''' einem Lesefehler False.
        ''' </summary>
        Private Function readSchluesseltabellen(ByVal p_Stream As StandortStream) As Boolean
            If p_Stream Is Nothing OrElse p_Stream.Stream Is Nothing Then Return False
            Try
                p_Stream.Stream.ReadLine()
                leseIDSKontinentLandRegionUndOrt(p_Stream.Stream, AddressOf parseStringTyp0006, True)
                Return Not String.IsNullOrEmpty(IDKontinent) AndAlso Not String.IsNullOrEmpty(IDLand)
            Catch ex As Exception
                Return False
            Finally
                p_Stream.Stream.Close()
            End Try
        End Function

        ''' <summary>
        ''' Liest die Standortdaten, die als Attribute am Standort-Element stehen (Höhe, Breiten- und
        ''' Längengrad, Regelschneelast); fehlende bleiben, wie sie sind. Der Leser bleibt auf dem
        ''' Element stehen, der Aufrufer liest danach den Lieferanten.
        ''' </summary>
        Private Sub ReadSTDXmlData(ByVal reader As System.Xml.XmlReader, ByVal p_ElementName As String)
            Dim wert As String = reader.GetAttribute("Hoehe_NN_m")
            If Not String.IsNullOrEmpty(wert) Then m_Hoehe_NN_m = System.Xml.XmlConvert.ToInt32(wert)
            wert = reader.GetAttribute("GeoBreite_grad")
            If Not String.IsNullOrEmpty(wert) Then m_GeoBreite_grad = System.Xml.XmlConvert.ToSingle(wert)
            wert = reader.GetAttribute("GeoLaenge_grad")
            If Not String.IsNullOrEmpty(wert) Then m_GeoLaenge_grad = System.Xml.XmlConvert.ToSingle(wert)
            wert = reader.GetAttribute("Regelschneelast_kN_pro_qm")
            If Not String.IsNullOrEmpty(wert) Then m_Regelschneelast_kN_pro_qm = System.Xml.XmlConvert.ToSingle(wert)
        End Sub

#Region "Hilfen zum Lesen der Klartext-Wetterdateien"

        ''' <summary>Stellen beim Protokollieren eines Lesefehlers.</summary>
        Private NotInheritable Class Entscheidung
            Public Shared ReadOnly ReadLine As String = "ReadLine "
        End Class

        Private Shared ReadOnly RNF_MonthlyWorst As String = "MonthlyWorst"

        ''' <summary>
        ''' Die Dateiendung der Klartext-Standortdateien (".mdb1" wie
        ''' StandortListe.getDateierweiterungDerStandortDateien für unverschlüsselte Dateien).
        ''' </summary>
        Private NotInheritable Class Standort2
            Public Shared Property FileEndung As String = ".mdb1"
        End Class

        Private NotInheritable Class MeteoOrteErsteller
            Public NotInheritable Class StandorteErsteller
                ''' <summary>Pfad der Standortdatei: Ordner, ID und Endung.</summary>
                Public Shared Function getFileNameInklEndung(ByVal p_Pfad As String, ByVal p_ID As String, ByVal p_Endung As String) As String
                    Return Path.Combine(p_Pfad, p_ID & p_Endung)
                End Function
            End Class
        End Class

        Private NotInheritable Class HelperString
            Public Shared Sub Log(ByVal p_Level As Integer, ByVal p_Meldung As String, ByVal p_Stelle As String, ByVal p_Text As String)
                Console.WriteLine("Standort [" & CStr(p_Level) & "] " & p_Meldung & " " & p_Stelle & ": " & p_Text)
            End Sub

            Public Shared Function ReplaceSpaceBy_Plus(ByVal p_Text As String) As String
                If p_Text Is Nothing Then Return String.Empty
                Return p_Text.Replace(" ", "+")
            End Function
        End Class

        Private NotInheritable Class StreamReaderHelper
            Public Shared Sub close(ByVal p_Reader As StreamReader)
                If p_Reader IsNot Nothing Then p_Reader.Close()
            End Sub
        End Class

        ''' <summary>
        ''' Kopf und Mittelwertzeile der Klartext-Wetterdateien. Der Aufrufer hat die Zeile mit dem
        ''' Dateityp schon gelesen; der Kopf umfasst mit ihr 13 Zeilen (Typ0003) bzw. 12 Zeilen
        ''' (Typ0004), wie die Einstrahlungsleser in Standort.6.vb sie überspringen. Die
        ''' Mittelwertzeile ist die erste Datenzeile danach.
        ''' </summary>
        Private NotInheritable Class KlartextGrauFiles
            Public Shared Sub Klartext_Meteo_X_X_xxxx_ignoreHeader(ByVal p_Reader As StreamReader)
                For i As Integer = 1 To 12
                    p_Reader.ReadLine()
                Next
            End Sub

            Public Shared Function Klartext_Meteo_X_X_xxxx_readLine_Mittelwert(ByVal p_Reader As StreamReader) As String
                Return p_Reader.ReadLine()
            End Function

            Public Shared Sub Typ0004_Klartext_xxx_12_2006_ignoreHeader(ByVal p_Reader As StreamReader)
                For i As Integer = 1 To 11
                    p_Reader.ReadLine()
                Next
            End Sub

            Public Shared Function Typ0004_Klartext_xxx_12_2006_readLine_Mittelwert(ByVal p_Reader As StreamReader) As String
                Return p_Reader.ReadLine()
            End Function
        End Class

#End Region

    End Class
End Namespace
