Imports System.IO
Imports System.Globalization

Namespace Galnelio.Standort
    Partial Public Class Standort

        ''' <summary>Ob der Standort auf einer Insel liegt (die Geländekategorie des Zenlalio-Bildschirms,
        ''' Zenlalio/GUI/UserGestellsystem.7.vb); gehalten, False bis gesetzt.</summary>
        Public Property isInsel As Boolean

        ''' <summary>Die Entfernung zur Meeresküste in km, wie das Projekt sie hält (Projekt.Kuestenabstand).</summary>
        Public Property Kuestenentfernung_km As Decimal

        ' Used by UserStandort.2.vb saveGK: whether the terrain category was set by hand.
        Public Property GK_manuell As Boolean

        ' Used by PVscout/modPVscout.4.vb: the terrain form of the place; Nothing until set.
        Public Property Topologie As Galnelio.Standort.Typ.Topologie

        ' Used by UserGeneratorDaten.5.vb: the postcode of the place; the location
        ' files give none, so it is empty until set.
        Public Property Postleitzahl As String = String.Empty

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

        ''' <summary>
        ''' Die Schlüssel des Standorts unter den Namen, unter denen Projekt, Filter, Druck und
        ''' Gestellsysteme sie lesen: Land ist IDLand, Region und Bundesland sind IDRegion, Kontinent
        ''' ist IDKontinent, Hoehe_m und HoeheNN_m sind Hoehe_NN_m.
        ''' </summary>
        Public ReadOnly Property Land() As String
            Get
                Return IDLand
            End Get
        End Property

        ' Used by ModPVscout.19.vb: the country prefix of the place, the first two
        ' letters of its country ID (IDLand "DE000" gives "DE").
        Public ReadOnly Property LandPrefix() As Galnelio.Typ.Laenderprefix
            Get
                If String.IsNullOrEmpty(IDLand) Then Return Nothing
                Return New Galnelio.Typ.Laenderprefix(IDLand.Substring(0, Math.Min(2, IDLand.Length)))
            End Get
        End Property

        Public ReadOnly Property Region() As String
            Get
                Return IDRegion
            End Get
        End Property

        Public ReadOnly Property Bundesland() As String
            Get
                Return IDRegion
            End Get
        End Property

        Public ReadOnly Property Kontinent() As String
            Get
                Return IDKontinent
            End Get
        End Property

        Public ReadOnly Property Hoehe_m() As Integer
            Get
                Return Hoehe_NN_m
            End Get
        End Property

        Public ReadOnly Property HoeheNN_m() As Integer
            Get
                Return Hoehe_NN_m
            End Get
        End Property

        ''' <summary>
        ''' Lage, Zonen, Temperaturen und Schlüssel des Standorts unter den Namen, unter denen
        ''' ModPVscout, Projekt und die Standortmaske sie lesen.
        ''' </summary>
        Public ReadOnly Property Breitengrad() As Single
            Get
                Return GeoBreite_grad
            End Get
        End Property

        Public ReadOnly Property Geobreite() As Single
            Get
                Return GeoBreite_grad
            End Get
        End Property

        Public ReadOnly Property Latitude() As Single
            Get
                Return GeoBreite_grad
            End Get
        End Property

        Public ReadOnly Property Breite() As Single
            Get
                Return GeoBreite_grad
            End Get
        End Property

        Public ReadOnly Property Laengengrad() As Single
            Get
                Return GeoLaenge_grad
            End Get
        End Property

        Public ReadOnly Property Longitude() As Single
            Get
                Return GeoLaenge_grad
            End Get
        End Property

        Public ReadOnly Property Laenge() As Single
            Get
                Return GeoLaenge_grad
            End Get
        End Property

        Public ReadOnly Property Hoehe() As Integer
            Get
                Return Hoehe_NN_m
            End Get
        End Property

        Public ReadOnly Property Windlastzone() As Typ.Windlastzone
            Get
                Return getWindlastZone_Zone()
            End Get
        End Property

        Public ReadOnly Property Schneelastzone() As Typ.Schneelastzone
            Get
                Return getSchneelastZone_Zone()
            End Get
        End Property

        Public ReadOnly Property MinTemperatur() As Single
            Get
                Return minTemperaturModul_grad
            End Get
        End Property

        Public ReadOnly Property MaxTemperatur() As Single
            Get
                Return maxTemperaturModul_grad
            End Get
        End Property

        Public ReadOnly Property KompletteStandortId() As String
            Get
                Return IDKomplett
            End Get
        End Property

        Public ReadOnly Property StandortId() As String
            Get
                Return ID
            End Get
        End Property

        Public ReadOnly Property StandortLieferant() As Typ.Lieferant
            Get
                Return Lieferant
            End Get
        End Property

        ''' <summary>Die ID und der Dateiname, unter denen getKlartextStream den Datensatz des Standorts findet.</summary>
        Public ReadOnly Property Datenbank() As String
            Get
                Return IDKomplett
            End Get
        End Property

        Public ReadOnly Property Datensatz() As String
            Get
                Return Filename
            End Get
        End Property

        ''' <summary>Die Auslegungsverhältnisse für Azimut und Neigung (die Aufrufer nennen den Azimut zuerst).</summary>
        Public Function getMinAuslegungsverhaeltnis(ByVal p_KlartextFileR As StreamReader, ByVal p_Azimut As Integer, ByVal p_Neigung As Integer) As Single
            Return getMinAuslegungsverhaeltnis_prozent(p_KlartextFileR, p_Neigung, p_Azimut)
        End Function

        Public Function getMaxAuslegungsverhaeltnis(ByVal p_KlartextFileR As StreamReader, ByVal p_Azimut As Integer, ByVal p_Neigung As Integer) As Single
            Return getMaxAuslegungsverhaeltnis_prozent(p_KlartextFileR, p_Neigung, p_Azimut)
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
        ''' Längengrad, Zeitzone, Regelschneelast); fehlende bleiben, wie sie sind. Der Leser bleibt auf dem
        ''' Element stehen, der Aufrufer liest danach den Lieferanten.
        ''' </summary>
        Private Sub ReadSTDXmlData(ByVal reader As System.Xml.XmlReader, ByVal p_ElementName As String)
            Dim wert As String = reader.GetAttribute("Hoehe_NN_m")
            If Not String.IsNullOrEmpty(wert) Then m_Hoehe_NN_m = System.Xml.XmlConvert.ToInt32(wert)
            wert = reader.GetAttribute("GeoBreite_grad")
            If Not String.IsNullOrEmpty(wert) Then m_GeoBreite_grad = System.Xml.XmlConvert.ToSingle(wert)
            wert = reader.GetAttribute("GeoLaenge_grad")
            If Not String.IsNullOrEmpty(wert) Then m_GeoLaenge_grad = System.Xml.XmlConvert.ToSingle(wert)
            wert = reader.GetAttribute("ZeitZone")
            If Not String.IsNullOrEmpty(wert) Then m_zeitZone = System.Xml.XmlConvert.ToInt32(wert)
            wert = reader.GetAttribute("Regelschneelast_kN_pro_qm")
            If Not String.IsNullOrEmpty(wert) Then m_Regelschneelast_kN_pro_qm = System.Xml.XmlConvert.ToSingle(wert)
        End Sub

        ''' <summary>Ein fehlender Text (Nothing) wird zum leeren Text.</summary>
        Private Shared Function REN_String(ByVal p_Wert As Object) As String
            If p_Wert Is Nothing Then Return String.Empty
            Return CStr(p_Wert)
        End Function

        ''' <summary>
        ''' Ein gelesenes Feld als Text; mit p_SplitterEntfernen ohne das Trennzeichen ";".
        ''' Nothing gibt den leeren Text.
        ''' </summary>
        Private Shared Function String_Entsplitten(ByVal p_Wert As Object, ByVal p_SplitterEntfernen As Boolean) As String
            If p_Wert Is Nothing Then Return String.Empty
            Dim text As String = CStr(p_Wert)
            If p_SplitterEntfernen Then text = text.Replace(";", "")
            Return text
        End Function

        ''' <summary>
        ''' Das Zeichen, für das in Standortnamen aus Dateinamen "_" steht.
        ''' </summary>
        Private NotInheritable Class ClsStandort
            Public Const StandortKleinerGroesser As String = " "
        End Class

#Region "Standort aus seiner Datei"

        ''' <summary>
        ''' Legt den Standort an und liest den Kopf seiner Datei im Ordner p_PfadStandorte (gesucht
        ''' wie getKlartextStream sucht: nach Name, dann nach ID). Ohne Datei bleiben die Vorgaben
        ''' des Konstruktors.
        ''' </summary>
        Public Sub New(ByVal p_PfadStandorte As String, ByVal p_kompletteStandortID As String)
            Me.New(p_PfadStandorte)
            Dim standortID As String = p_kompletteStandortID
            Dim standortName As String = p_kompletteStandortID
            Dim stream As StandortStream = getKlartextStream(p_PfadStandorte, standortID, standortName)
            m_IDKomplett = standortName
            If stream Is Nothing OrElse stream.Stream Is Nothing Then Return
            m_filename = stream.Filename
            Try
                leseStandortHeader(stream.Stream)
            Catch ex As Exception
                ' Ein Kopf, der nicht zum Dateinamen passt oder nicht zu lesen ist, bricht das Lesen
                ' ab; der Standort behält, was bis dahin gelesen war.
                Console.WriteLine("Standort " & p_kompletteStandortID & ": " & ex.Message)
            Finally
                stream.Stream.Close()
            End Try
        End Sub

        ''' <summary>
        ''' Wie New(Pfad, ID); findet sich keine Datei zur ID, gilt der übergebene Dateiname. Die
        ''' beiden letzten Angaben geben die Aufrufer uneinheitlich (Zonen-, Länder-, Toleranztexte)
        ''' und werden nicht gelesen.
        ''' </summary>
        Public Sub New(ByVal p_PfadStandorte As String, ByVal p_kompletteStandortID As String, ByVal p_Dateiname As String, ByVal p_Angabe1 As Object, ByVal p_Angabe2 As Object)
            Me.New(p_PfadStandorte, p_kompletteStandortID)
            If String.IsNullOrEmpty(m_filename) Then
                m_filename = p_Dateiname
            End If
        End Sub

        ''' <summary>
        ''' Die erste Zeile nennt den Dateityp; der Kopf wird mit dem Leser dieses Typs gelesen.
        ''' </summary>
        Private Sub leseStandortHeader(ByVal p_fileR As StreamReader)
            Dim typ As String = p_fileR.ReadLine()
            If typ Is Nothing Then Return
            If typ Like "*0003a*" Then
                leseStandortHeaderTyp0003aein(p_fileR)
            ElseIf typ Like "*0004a*" Then
                leseStandortHeaderTyp0004aein(p_fileR)
            ElseIf typ Like "*0004*" OrElse typ Like "Jahr:*" Then
                leseStandortHeaderTyp0004ein(p_fileR)
            ElseIf typ Like "*0006*" Then
                leseStandortHeaderTyp0006ein(p_fileR)
            End If
        End Sub

#End Region

#Region "Kopfdaten der Standortdatei"

        Private m_Name As String
        Private m_Land As String
        Private m_PLZ As String
        Private m_Ort As String
        Private m_CAD_X_in_m As Double
        Private m_CAD_Y_in_m As Double
        Private m_Albedo As Double
        Private m_Hoehenkorrektur As Double
        Private m_Verlustfaktor As Decimal
        Private m_MitVerschattung As Boolean
        Private m_AnalyseDay As Date
        Private m_EndAnalyseDay As Date
        Private m_AnzahlAnalysejahre As Integer
        Private m_Ausrichtung_Grad As Integer
        Private m_Neigung_Grad As Integer
        Private m_AnzahlWerte As Integer
        Private m_Erstelldatum As Date
        Private m_Aenderungsdatum As Date
        Private m_Nummer As Integer

        Private Sub setName(ByVal p_Wert As String)
            m_Name = p_Wert
        End Sub
        Private Function getName() As String
            Return m_Name
        End Function
        Private Sub setLand(ByVal p_Wert As String)
            m_Land = p_Wert
        End Sub
        Public Function getLand() As String
            Return m_Land
        End Function
        Private Sub setPLZ(ByVal p_Wert As String)
            m_PLZ = p_Wert
        End Sub
        Private Sub setOrt(ByVal p_Wert As String)
            m_Ort = p_Wert
        End Sub
        Private Function getOrt() As String
            Return m_Ort
        End Function
        Private Sub setCAD_X_in_m(ByVal p_Wert As Double)
            m_CAD_X_in_m = p_Wert
        End Sub
        Private Sub setCAD_Y_in_m(ByVal p_Wert As Double)
            m_CAD_Y_in_m = p_Wert
        End Sub
        Private Sub setBreitengrad(ByVal p_Wert As Double)
            m_GeoBreite_grad = CSng(p_Wert)
        End Sub
        Private Sub setLaengengrad(ByVal p_Wert As Double)
            m_GeoLaenge_grad = CSng(p_Wert)
        End Sub
        Private Sub setZeitzone(ByVal p_Wert As Double)
            m_zeitZone = CInt(p_Wert)
        End Sub
        Private Sub setAlbedo(ByVal p_Wert As Double)
            m_Albedo = p_Wert
        End Sub
        Private Sub setHoehenkorrektur(ByVal p_Wert As Double)
            m_Hoehenkorrektur = p_Wert
        End Sub
        ''' <summary>Die Version der Wettersynthese, mit der die Datei erzeugt wurde.</summary>
        Private Sub setVersion(ByVal p_Wert As Version)
            m_wetSynVersion = p_Wert
        End Sub
        Private Sub setVerlustfaktor(ByVal p_Wert As Decimal)
            m_Verlustfaktor = p_Wert
        End Sub
        Private Sub setMitVerschattung(ByVal p_Wert As Boolean)
            m_MitVerschattung = p_Wert
        End Sub
        Private Sub setAnalyseDay(ByVal p_Wert As Date)
            m_AnalyseDay = p_Wert
        End Sub
        Private Sub setEndAnalyseDay(ByVal p_Wert As Date)
            m_EndAnalyseDay = p_Wert
        End Sub
        Private Sub setAnzahlAnalysejahre(ByVal p_Wert As Integer)
            m_AnzahlAnalysejahre = p_Wert
        End Sub
        Private Sub setAusrichtung_Grad(ByVal p_Wert As Integer)
            m_Ausrichtung_Grad = p_Wert
        End Sub
        Private Sub setNeigung_Grad(ByVal p_Wert As Integer)
            m_Neigung_Grad = p_Wert
        End Sub
        Private Sub setAnzahlWerte(ByVal p_Wert As Integer)
            m_AnzahlWerte = p_Wert
        End Sub
        Private Function getErstellDatum() As Date
            Return m_Erstelldatum
        End Function
        Private Function getAenderungsDatum() As Date
            Return m_Aenderungsdatum
        End Function
        Private Function getNummer() As Integer
            Return m_Nummer
        End Function
        Private Function getMonatswerteEinstrahlung() As Decimal()
            Return m_eingangsdatenEinstrahlungMonatsmittel_W
        End Function
        Private Function getMonatswerteTemperatur() As Decimal()
            Return m_eingangsdatenTemperaturMonatsmittel_Grad
        End Function

        ''' <summary>Der Ordner der Standortdateien (zuletzt im Konstruktor gesetzt).</summary>
        Private Shared Function GetBaseFolderPath() As String
            Return PfadStandorte
        End Function

        ''' <summary>
        ''' Endung der Standortdateien, verschlüsselt oder im Klartext (wie
        ''' StandortListe.getDateierweiterungDerStandortDateien).
        ''' </summary>
        Private Shared Function getFileFilter(ByVal p_cryptedFiles As Boolean) As String
            Return If(p_cryptedFiles, ".xue1", ".mdb1")
        End Function

#End Region

#Region "Hilfen der Wetterdaten-Leser"

        Private Const TYPE_STR As String = "Typ0006"

        Private NotInheritable Class c_ZeichenCode
            Public Const Linienvorschub As String = vbLf
            Public Const Leerzeichen As String = " "
        End Class

        ''' <summary>
        ''' Nothing (oder DBNull) wird bei p_AlsZahl zu 0, sonst bleibt es Nothing; jeder andere
        ''' Wert bleibt, wie er ist.
        ''' </summary>
        Private Shared Function NULLWERTBEHANDELN(ByVal p_Wert As Object, ByVal p_AlsZahl As Boolean) As Object
            If p_Wert Is Nothing OrElse IsDBNull(p_Wert) Then
                If p_AlsZahl Then Return 0
                Return Nothing
            End If
            Return p_Wert
        End Function

        Private Shared Function Ersetzen(ByVal p_Text As String, ByVal p_Alt As String, ByVal p_Neu As String) As String
            Return Replace(p_Text, p_Alt, p_Neu)
        End Function

        Private Shared Sub WriteLog(ByVal p_Meldung As String)
            Console.WriteLine("Standort:" & p_Meldung)
        End Sub

#End Region

#Region "Hilfen der Einstrahlungsleser (Standort.5.vb)"

        Private NotInheritable Class Konstante
            Public NotInheritable Class Texte
                ''' <summary>Die Datenzeilen stehen in Hochkommas, die vor dem Zerlegen fallen.</summary>
                Public Const Replace_ As String = "'"
                Public Const fehleraufSeite As String = "Fehler in"
                Public Const Zeile As String = ", Stelle: "
                Public Const Nachricht As String = ", Meldung: "
            End Class
        End Class

        ''' <summary>Die nächste Zeile der Klartextdatei; am Ende Nothing.</summary>
        Private Shared Function KlartextReadLine(ByVal p_Reader As Object) As String
            Return DirectCast(p_Reader, StreamReader).ReadLine()
        End Function

        Private Shared Sub Standort_oeffnen_Meldung(ByVal p_Text As String)
            MessageBox.Show(p_Text)
        End Sub

        ''' <summary>
        ''' Typ 0002 (berechnete Werte) hat den Aufbau der Messdateien Typ 0003: 12 Kopfzeilen, dann
        ''' je Einstrahlungsklasse eine Zeile mit 15 Neigungsspalten je Azimutblock.
        ''' </summary>
        Private Shared Function LeseEinstrahlungTyp0002ein(ByVal p_Reader As StreamReader, ByVal p_Neigung As Integer, ByVal p_Azimut As Integer) As Integer()
            Return leseEinstrahlungTyp0003ein(p_Reader, p_Neigung, p_Azimut)
        End Function

        ''' <summary>
        ''' Typ 0002 trägt die mittlere Modultemperatur wie Typ 0004: 12 Kopfzeilen, Spalte 165.
        ''' </summary>
        Private Shared Function LeseTemperaturTyp0002Ein(ByVal p_Reader As StreamReader) As Decimal()
            Return leseMittlereModulTemperaturTyp0004ein(p_Reader)
        End Function

#End Region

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

        ''' <summary>
        ''' Die Kennung des Standorts in der Form, in der setzeStandort sie liest: ID, Windlastzone und
        ''' Schneelastzone, durch "_" getrennt (der dritte Teil ist die Schneelastzone; gespeichert wird sie
        ''' nicht, das Projekt schreibt die ID). Der Ort (die Gemeinde) unter den Namen, unter denen die
        ''' Standortlisten, das Projekt und der Druck ihn lesen: Ort, Gemeinde und GemeindeSchluessel sind IDOrt.
        ''' </summary>
        Public ReadOnly Property Kennung() As String
            Get
                Return ID & "_" & Windlast_Zone & "_" & Regelschneelast_Zone
            End Get
        End Property

        Public ReadOnly Property Ort() As String
            Get
                Return IDOrt
            End Get
        End Property

        Public ReadOnly Property Gemeinde() As String
            Get
                Return IDOrt
            End Get
        End Property

        Public ReadOnly Property GemeindeSchluessel() As String
            Get
                Return IDOrt
            End Get
        End Property

    End Class
End Namespace
