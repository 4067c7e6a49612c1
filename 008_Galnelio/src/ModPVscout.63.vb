' Gives the main dialog's change events a place to write cable, fuse and NA-protection choices
' into the current project (g_projekt), and gives the roof drawing a list of distinct colours for
' its strings. It also converts project files between XML and encrypted binary form, and loads
' company settings. Most handlers return early while no project is loaded. The WR handlers also
' return early while data is being read or events are suppressed. Colours are built by
' berechneFarben, which repeatedly calls erzeugeFarbTabelle, then
' erzeugeFarbenMitMoeglichHoehenKontrast, then entferneSchwarzUndWeiss until enough colours
' survive.
Imports Galnelio.Helper
Imports Galnelio.Helper.XML
Imports Galnelio.ACAnschlussPlan
Imports Galnelio.Typ
Imports Galnelio.Sprache
Imports Galnelio.WetterdatenSynthese
Imports Galnelio.Auslegung
Imports Galnelio.Berechnung
Imports Galnelio.Statik
Imports Galnelio.Artikel
Imports Galnelio.DachZeichnung
Imports Galnelio.Druck
Imports Galnelio.Forms
Imports Galnelio.Schatten
Imports Galnelio.Lastberechnung
Imports Galnelio.SchnellSchaetzer
Imports Galnelio.Verschattung
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
Imports Galnelio.Lizenz
Imports Galnelio.Web

Partial Public Module ModPVscout

#Region "Projekt"

#End Region

#Region "neue Projekt Initialisierung Event Handler"

    ''' <summary>
    ''' Stores the chosen meter-feed cable under the key returned by ZaehlerzuleitungSicherung for
    ''' the current project. It then calls setProjektGeaendert, which none of the fuse handlers
    ''' below do.
    ''' </summary>
    Public Sub g_dlgMain_KabelmaterialZaehler_Changed(ByVal sender As Object, ByVal p_Kabelmaterial As Galnelio.Typ.Kabelmaterial)
        If g_projekt Is Nothing Then Exit Sub
        ZaehlerzuleitungKabel(ZaehlerzuleitungSicherung(g_projekt)) = p_Kabelmaterial
        setProjektGeaendert()
    End Sub

    ''' <summary>
    ''' Returns before writing if any guard fails: no project, no AC connection-plan inverter list,
    ''' data still being read, or events suppressed. The inverter is then looked up by serial number
    ''' and used as the key for the fuse type.
    ''' </summary>
    Public Sub g_dlgMain_SicherungArt_WR_Changed(ByVal sender As Object, p_WechselrichterID As Integer, ByVal p_SicherungArt As Galnelio.Typ.Sicherungstyp, ByVal p_ListViewSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem)
        If g_projekt Is Nothing Then Exit Sub
        If g_projekt.ACAnschlussplan.m_arrACAnschlussplanWechselrichterItem Is Nothing Then Exit Sub
        If bisDatenLesen = True Then Exit Sub
        If NoEvents() Then Exit Sub
        ' The lookup is done twice, once as a guard and once as the key, so an unknown serial
        ' number leaves the setting unchanged instead of writing under a Nothing key.
        If WechselrichterbySerialNo(g_projekt, p_WechselrichterID) Is Nothing Then Exit Sub
        SicherungTypWR(WechselrichterbySerialNo(g_projekt, p_WechselrichterID)) = p_SicherungArt
    End Sub

    ''' <summary>
    ''' Same guards as the fuse-type handler, but in a different order, here storing the fuse rating
    ''' for the inverter.
    ''' </summary>
    Public Sub g_dlgMain_SicherungStufe_WR_Changed(ByVal sender As Object, p_WechselrichterID As Integer, ByVal p_SicherungStufe As Decimal, ByVal p_ListViewSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem)
        If bisDatenLesen = True Then Exit Sub
        If g_projekt Is Nothing Then Exit Sub
        If g_projekt.ACAnschlussplan.m_arrACAnschlussplanWechselrichterItem Is Nothing Then Exit Sub
        If NoEvents() Then Exit Sub
        If WechselrichterbySerialNo(g_projekt, p_WechselrichterID) Is Nothing Then Exit Sub
        SicherungStufeWR(WechselrichterbySerialNo(g_projekt, p_WechselrichterID)) = p_SicherungStufe
    End Sub

    ''' <summary>
    ''' The HV and NZ handlers key their values by Schutzbezeichnung of the project. The meter
    ''' handlers key theirs by ZaehlerzuleitungSicherung.
    ''' </summary>
    Public Sub g_dlgMain_SicherungArt_HV_Changed(ByVal sender As Object, ByVal p_SicherungArt As Galnelio.Typ.Sicherungstyp)
        If g_projekt Is Nothing Then Exit Sub
        SicherungTypHV(Schutzbezeichnung(g_projekt)) = p_SicherungArt
    End Sub

    Public Sub g_dlgMain_SicherungStufe_HV_Changed(ByVal sender As Object, ByVal p_SicherungStufe As Decimal)
        If g_projekt Is Nothing Then Exit Sub
        SicherungStufeHV(Schutzbezeichnung(g_projekt)) = p_SicherungStufe
    End Sub

    Public Sub g_dlgMain_SicherungArt_Zaehler_Changed(ByVal sender As Object, ByVal p_SicherungArt As Galnelio.Typ.Sicherungstyp)
        If g_projekt Is Nothing Then Exit Sub
        SicherungTypZaehler(ZaehlerzuleitungSicherung(g_projekt)) = p_SicherungArt
    End Sub

    Public Sub g_dlgMain_SicherungStufe_Zaehler_Changed(ByVal sender As Object, ByVal p_SicherungStufe As Decimal)
        If g_projekt Is Nothing Then Exit Sub
        SicherungStufeZaehler(ZaehlerzuleitungSicherung(g_projekt)) = p_SicherungStufe
    End Sub

    Public Sub g_dlgMain_SicherungArt_NZ_Changed(ByVal sender As Object, ByVal p_SicherungArt As Galnelio.Typ.Sicherungstyp)
        If g_projekt Is Nothing Then Exit Sub
        SicherungTypNZ(Schutzbezeichnung(g_projekt)) = p_SicherungArt
    End Sub

    Public Sub g_dlgMain_SicherungStufe_NZ_Changed(ByVal sender As Object, ByVal p_SicherungStufe As Decimal)
        If g_projekt Is Nothing Then Exit Sub
        SicherungStufeNZ(Schutzbezeichnung(g_projekt)) = p_SicherungStufe
    End Sub

    Public Sub g_dlgMain_NASchutz_Changed(ByVal sender As Object, ByVal p_NASchutz As Boolean)
        If g_projekt Is Nothing Then Exit Sub
        NASchutz(g_projekt) = p_NASchutz
    End Sub

    Public Function getArtikelZuNASchutz() As Galnelio.Artikel.Artikel
        Return Nothing
    End Function

#End Region

#Region "Event Handler Tests"

    ''' <summary>
    ''' The sender must be a UserDachZeichnung, because its tag is cast directly. When no test
    ''' project exists yet, the drawing's tag is first registered as a roof-area reference in
    ''' g_projekt.Bazreferences and a test project is initialised.
    ''' </summary>
    Private Sub bev(ByVal sender As Object, ByVal func As Object)
        If TestProjekt Is Nothing Then
            WizardListeAddItem(g_projekt.Bazreferences, New Projekt.DachFlächenReferenceItem(DirectCast(sender, GUI.PVGenerator.UserDachZeichnung).getTag, DirectCast(sender, GUI.PVGenerator.UserDachZeichnung).getTag.Handle), False, True)
            initTestProjekt(0)
        End If

        ' Any exception while saving the empty project is swallowed, so setzeDachStatus still runs
        ' afterwards.
        If TestProjekt.Projekt Is Nothing Then
            'leeres Projekt erzeugen, wenn noch keine da ist
            Try
                SaveTestProjekt(TestProjekt, New Projekt)
            Catch ex As Exception
            End Try
        End If

        setzeDachStatus(func, getDachZeichnung(sender), g_projekt)
    End Sub

    ''' <summary>
    ''' Answers the dialog through the ByRef list, which is replaced by a fresh list sized for
    ''' p_StrangAnzahl strings.
    ''' </summary>
    Private Sub g_dlgMain_eventGetNaechsteFarbe(ByVal sender As Object, ByVal e As Object, ByVal p_StrangAnzahl As Integer, ByRef p_ColorListe As List(Of Color))
        p_ColorListe = berechneFarben(p_StrangAnzahl)
    End Sub

    ''' <summary>
    ''' Builds a raw colour grid, stretches its contrast and drops near-black and near-white
    ''' entries, asking for one more raw colour on each pass. It stops once at least p_anzahlFarben
    ''' colours remain. Example for 1: the grid gives (0,0,0) and (0,255,0), the stretch turns these
    ''' into (0,0,0) and (0,254,0), and the filter removes black, leaving one colour. A request of 0
    ''' skips the loop and returns Nothing.
    ''' </summary>
    Private Function berechneFarben(ByVal p_anzahlFarben As Integer) As List(Of Color)
        Dim lAktuelleAnzahlFarben As Integer = 0
        Dim la_anzahlFarben As Integer = p_anzahlFarben
        Dim lz_Farben As List(Of Color) = Nothing
        Dim lz_versuchCounter As Integer = 0

        While p_anzahlFarben > lAktuelleAnzahlFarben
            lz_versuchCounter += 1
            lz_Farben = erzeugeFarbTabelle(la_anzahlFarben)
            If lz_Farben IsNot Nothing Then
                erzeugeFarbenMitMoeglichHoehenKontrast(lz_Farben)
                lz_Farben = entferneSchwarzUndWeiss(lz_Farben)
                lAktuelleAnzahlFarben = lz_Farben.Count
                la_anzahlFarben += 1
            Else
                lz_Farben.Add(Color.Pink)
            End If

            ' Caps the retries at 10000 and then returns whatever list the last pass produced,
            ' which may hold fewer colours than requested.
            If lz_versuchCounter > 10000 Then
                Return lz_Farben
            End If

        End While

        Return lz_Farben
    End Function

    ''' <summary>
    ''' Rescales each channel in place so the smallest value becomes 0 and the span of values fills
    ''' almost 0..255, with the factor 255/(max-min+1). Example: red values 0 and 127 give a factor
    ''' of 255/128, about 1.99, so 127 becomes about 253.
    ''' </summary>
    Private Sub erzeugeFarbenMitMoeglichHoehenKontrast(ByVal r_farbTabelle As List(Of Color))
        Dim lmdu_MinimumR As Decimal = 500
        Dim lmdu_MinimumG As Decimal = 500
        Dim lmdu_MinimumB As Decimal = 500

        Dim lmdu_MaximumR As Decimal = -500
        Dim lmdu_MaximumG As Decimal = -500
        Dim lmdu_MaximumB As Decimal = -500

        For Each item As Color In r_farbTabelle
            lmdu_MinimumR = System.Math.Min(lmdu_MinimumR, item.R)
            lmdu_MinimumG = System.Math.Min(lmdu_MinimumG, item.G)
            lmdu_MinimumB = System.Math.Min(lmdu_MinimumB, item.B)

            lmdu_MaximumR = System.Math.Max(lmdu_MaximumR, item.R)
            lmdu_MaximumG = System.Math.Max(lmdu_MaximumG, item.G)
            lmdu_MaximumB = System.Math.Max(lmdu_MaximumB, item.B)
        Next

        ' The +1 keeps the divisor above zero when all entries share a channel value. That channel
        ' then maps to 0 for every entry, so a single-colour list becomes black.
        Dim ld_rMultiplicator As Double = Convert.ToDouble(255 / (lmdu_MaximumR - lmdu_MinimumR + 1))
        Dim ld_gMultiplicator As Double = Convert.ToDouble(255 / (lmdu_MaximumG - lmdu_MinimumG + 1))
        Dim ld_bMultiplicator As Double = Convert.ToDouble(255 / (lmdu_MaximumB - lmdu_MinimumB + 1))

        Dim ltmp_farbe As Color
        For i As Integer = 0 To r_farbTabelle.Count - 1
            ltmp_farbe = r_farbTabelle(i)

            ' Because the factor is below 255/span, results stay under 255. Mod 256 and Abs only
            ' keep the value within the byte range that Color.FromArgb needs.
            r_farbTabelle(i) = Color.FromArgb(255, Math.Abs((ltmp_farbe.R - lmdu_MinimumR) * ld_rMultiplicator Mod 256), Math.Abs((ltmp_farbe.G - lmdu_MinimumG) * ld_gMultiplicator Mod 256), Math.Abs((ltmp_farbe.B - lmdu_MinimumB) * ld_bMultiplicator Mod 256))
        Next

    End Sub

    ''' <summary>
    ''' Returns a new list holding only colours that have some channel more than the distance below
    ''' 255 (not near white) and some channel above the distance (not near black). With the default
    ''' of 30, (240,240,240) is dropped and (20,10,200) is kept.
    ''' </summary>
    Private Function entferneSchwarzUndWeiss(ByVal r_farbTabelle As List(Of Color), Optional ByVal farbDistancVonSchwarzUndWeiss As Integer = 30) As List(Of Color)
        Dim l_rückgabe As List(Of Color) = New List(Of Color)

        For Each item As Color In r_farbTabelle
            If (255 - item.R > farbDistancVonSchwarzUndWeiss OrElse 255 - item.G > farbDistancVonSchwarzUndWeiss OrElse 255 - item.B > farbDistancVonSchwarzUndWeiss) Then
                If item.R > farbDistancVonSchwarzUndWeiss OrElse item.G > farbDistancVonSchwarzUndWeiss OrElse item.B > farbDistancVonSchwarzUndWeiss Then
                    l_rückgabe.Add(item)
                End If
            End If
        Next

        Return l_rückgabe
    End Function

    ''' <summary>
    ''' Lays colours on a regular RGB grid whose steps per axis come from the cube root of the
    ''' count. Example for 10: the cube root is about 2.15, and 3*2^3=24 &gt;= 10, so r=3 and g=b=2,
    ''' which gives red steps of 85 and green and blue steps of 127.
    ''' </summary>
    Private Function erzeugeFarbTabelle(ByVal p_anzahlFarben As Integer) As List(Of Color)
        Dim lz_maxRed As Decimal = System.Math.Pow(p_anzahlFarben, 1 / 3)
        Dim lz_r As Decimal = 0
        Dim lz_g As Decimal = 0
        Dim lz_b As Decimal = 0
        Dim lor_farben As List(Of Color) = New List(Of Color)

        If Math.Ceiling(lz_maxRed) * System.Math.Pow(Math.Floor(lz_maxRed), 3) >= p_anzahlFarben Then
            lz_r = Math.Ceiling(lz_maxRed)
            lz_g = Math.Floor(lz_maxRed)
            lz_b = Math.Floor(lz_maxRed)
        ElseIf System.Math.Pow(Math.Ceiling(lz_maxRed), 3) * Math.Floor(lz_maxRed) >= p_anzahlFarben Then
            lz_r = Math.Ceiling(lz_maxRed)
            lz_g = Math.Ceiling(lz_maxRed)
            lz_b = Math.Floor(lz_maxRed)
        Else
            lz_r = Math.Ceiling(lz_maxRed)
            lz_g = Math.Ceiling(lz_maxRed)
            lz_b = Math.Ceiling(lz_maxRed)
        End If

        ' Counts divisible by 3 use the floor on every axis instead. For 9 that is 2, which still
        ' gives a 3x3x3 grid because the loops include both ends.
        If (p_anzahlFarben Mod 3 = 0) Then
            lz_r = Math.Floor(lz_maxRed)
            lz_g = Math.Floor(lz_maxRed)
            lz_b = Math.Floor(lz_maxRed)
        End If

        Dim lz_i As Integer
        Dim lz_j As Integer
        Dim lz_k As Integer
        Dim l_counter As Integer = 0

        For lz_i = 0 To lz_r
            For lz_j = 0 To lz_g
                For lz_k = 0 To lz_b
                    ' Green takes the innermost index with the b step, and blue takes the middle
                    ' index with the g step.
                    lor_farben.Add(Color.FromArgb(255, lz_i * Math.Floor(255 / lz_r), lz_k * Math.Floor(255 / lz_b), lz_j * Math.Floor(255 / lz_g)))
                    ' The counter is checked after adding, so the list ends with p_anzahlFarben+1
                    ' entries when the grid is large enough.
                    If l_counter >= p_anzahlFarben Then
                        Return lor_farben
                    Else
                        l_counter += 1
                    End If
                Next
            Next
        Next

        Return lor_farben
    End Function
#End Region

#Region "Projekt Init"

#Region "Encryption"
    ''' <summary>
    ''' Reads the file as XML into a new project and writes it back to the same path in binary form,
    ''' replacing the file.
    ''' </summary>
    Public Sub VerschluessleUndComprimmierEineProjektDatei(ByVal p_filename As String)
        Dim lz_projekt As New Projekt
        Serialisation(Of Projekt).startDeSerialize(p_filename, lz_projekt, enumSerialisationType.XmlFormatter, False)
        Serialisation(Of Projekt).startSerialize(p_filename, lz_projekt, enumSerialisationType.BinaryFormatter, False)
    End Sub

    ''' <summary>
    ''' ruft die DeSerialisierung der Projektdatei auf
    ''' </summary>
    ''' <param name="p_filename">Dateiname </param>
    Public Sub EntschluessleUndDecomprimmierEineProjektDatei(ByVal p_filename As String)
        ' Files that IstProjektDatei rejects are left untouched. Otherwise the binary project is
        ' rewritten at the same path as XML.
        If Not IstProjektDatei(p_filename) Then Exit Sub
        Dim lz_projekt As New Projekt
        Serialisation(Of Projekt).startDeSerialize(p_filename, lz_projekt, enumSerialisationType.BinaryFormatter, False)
        Serialisation(Of Projekt).startSerialize(p_filename, lz_projekt, enumSerialisationType.XmlFormatter, False)
    End Sub

    ''' <summary>
    ''' Reverses VerschluessleUndComprimmieEineDatei. It reads the whole source as text in the given
    ''' encoding, then decrypts and decompresses it. A missing source returns silently, while the
    ''' encrypting counterpart throws.
    ''' </summary>
    Public Sub EntschluessleUndDecomprimmieEineDatei(Of serializeType)(ByVal p_filenameSource As String, ByVal p_filenameDestination As String, ByVal p_encoding As Encoding)
        If Not System.IO.File.Exists(p_filenameSource) Then
            Exit Sub
        End If


        Dim lsr_sr As StreamReader
        Dim lsw_sw As StreamWriter

        '1. Lesen der Daten aus Datei
        lsr_sr = New StreamReader(p_filenameSource, p_encoding)

        '2. Entschlüsseln und schreiben der Daten in einen Memotystream
        Dim lms_mem As MemoryStream = Serialisation(Of serializeType).DeCompress(Serialisation(Of serializeType).Decrypt(lsr_sr.ReadToEnd()))

        '3. Datei parallel öffnen zum schreiben
        lsw_sw = New StreamWriter(p_filenameDestination, False, p_encoding)

        '4. kopieren des entschlüsselten Memory Stream in Filestream
        '5. Datei Schliessen
        lms_mem.WriteTo(lsw_sw.BaseStream)
        ' The decoded bytes were written to the writer's base stream, so they pass the text
        ' encoder by and land in the destination as raw bytes.
        lsw_sw.Close()
        lsr_sr.Close()
    End Sub

    ''' <summary>
    ''' Reads the source's raw bytes, compresses them, encrypts the result and writes it as text in
    ''' the given encoding, overwriting the destination.
    ''' </summary>
    Public Sub VerschluessleUndComprimmieEineDatei(Of serializeType)(ByVal p_pathAndFileNameSource As String, ByVal p_pathAndFileNameDestination As String, ByVal p_encoding As Encoding)
        If Not System.IO.File.Exists(p_pathAndFileNameSource) Then
            Throw New System.IO.FileNotFoundException
        End If
        Dim lz_bytes() As Byte = Serialisation(Of serializeType).GetBytesFromFile(p_pathAndFileNameSource)
        Dim lsw_sw As StreamWriter
        Dim lms_mem As MemoryStream

        lms_mem = New MemoryStream
        lms_mem.Write(lz_bytes, 0, lz_bytes.Length)
        lsw_sw = New StreamWriter(p_pathAndFileNameDestination, False, p_encoding)
        lsw_sw.Write(Serialisation(Of serializeType).Encrypt(Serialisation(Of serializeType).Compress(lms_mem).ToArray))
        lsw_sw.Close()
    End Sub

#End Region

#End Region

#Region "Firmenspezifische Daten"
    ''' <summary>
    ''' Handler that hands the cached c_FirmenEinstellungen back through the ByRef argument.
    ''' </summary>
    Private Sub initBanner(ByVal sender As Object, ByVal e As Object, ByRef r_FirmenEinstellungen As FirmenEinstellungen)
        r_FirmenEinstellungen = c_FirmenEinstellungen
    End Sub

    Private Function erzeugeFirmenEinstellungen() As FirmenEinstellungen
        ' Calls destroyFirmenENV before the settings are deserialized again.
        destroyFirmenENV()

        Return CType(CType(Serialisation(Of FirmenEinstellungen).Deserialize(), FirmenEinstellungen), FirmenEinstellungen)
    End Function

#End Region

End Module
