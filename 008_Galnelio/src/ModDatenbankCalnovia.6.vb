' Exports substructure and clamp article lists to files picked in a save dialog, reloads every
' article database, and builds screw and rail lists from embedded resource text. Each export
' writes a header and then one line per article, with columns in the order the importers read
' them: number, availability, two sets of five language texts, unit, manufacturer, packaging unit,
' update date. Each importer splits every resource line at ";" and turns lines with enough fields
' into articles. DatenbankenNeuImportieren sets the shared DbErzeuge flag while it clears and
' refills each module-level database field in a fixed order.
#Region "Imports"
Imports System.IO

Imports Galnelio
Imports Galnelio.Typ
Imports Galnelio.Datentypen
Imports Galnelio.Dachzeichnung.DachZeichnung
Imports Galnelio.Dachzeichnung.DachPolygon
Imports Galnelio.Berechnung.Flaechen
Imports Galnelio.Modulschaltung.Modulflaeche
Imports Galnelio.Sprache.Sprache
Imports Galnelio.Auslegung.AuslegungsFelder
Imports Galnelio.Auslegung
Imports Galnelio.Artikel
Imports Galnelio.Artikel.Dachanbindung
Imports Galnelio.Artikel.Modul
Imports Galnelio.Berechnung.Methoden.Laenge
Imports Galnelio.Berechnung.Methoden
Imports Galnelio.Auslegung.Klemmen
Imports Galnelio.Verschattung.Wirtschaftlichkeit
Imports Galnelio.Artikel.ArtikelTools
Imports Galnelio.Statik
Imports Galnelio.Statik.Berechnung
Imports Galnelio.Statik.EingabeParameter
Imports Galnelio.Modulschaltung.Modulflaeche.Modulflaechen
Imports Galnelio.Typ.Strings
Imports Galnelio.Web.WebServiceRequest
Imports Galnelio.Web.Type
Imports Galnelio.Lizenz
Imports Obrotor.Ballastberechnung
Imports Galnelio.Web
Imports Calnovia.Artikel
Imports Calnovia.Typ
Imports Calnovia.Interface

#End Region

Partial Module ModDatenbankCalnovia


#Region "Calnovia"

#Region "Datenbanken"

    'Calnovia

    'Calnovia

#End Region


#Region "Artikel"

#Region "Unterkonstruktion"
    ''' <summary>
    ''' Writes p_List to a file chosen by the user. The suggested file name is the text of
    ''' p_Artikelgruppe.
    ''' </summary>
    Private Sub exportCalnoviaUnterkonstruktion(ByVal p_Artikelgruppe As Object, ByVal p_List As List(Of Calnovia.Artikel.Unterkonstruktion))

        Dim Datei As New SaveFileDialog
        Datei.FileName = CStr(p_Artikelgruppe)
        Datei.Filter = SOLSTR_11
        Datei.InitialDirectory = CStr(0)
        Datei.FilterIndex = 0
        Datei.OverwritePrompt = True
        ' Cancelling the dialog leaves before any file is opened or created.
        If Datei.ShowDialog() <> DialogResult.OK Then Exit Sub

        Dim zeile As String
        ' Append is False, so an existing file at the chosen path is truncated rather than
        ' extended. The writer is opened before Try, so a failure here has nothing to close.
        Dim writer As New StreamWriter(Datei.FileName, False, System.Text.Encoding.UTF8)
        Try

        zeile = SOLSTR_09 'Header  
        zeile = zeile & SOLSTR_10 'Header 

        writer.WriteLine(zeile)

        For Each Artikel As Calnovia.Artikel.Unterkonstruktion In p_List
            ' This replaces the missing text on the caller's own list item, so the empty
            ' ArtikelText stays on that object after the export. Beschreibung1 gets no such guard
            ' and must be set.
            If Artikel.Beschreibung2 Is Nothing Then
                Artikel.Beschreibung2 = New ArtikelText ' kann vorkommen, wird dann als ""  exportiert und beim einlesen wieder erzeugt, unschön.
            End If

            ' The columns run from 0 to 15 as erzeugeSchraube reads them, but the unit is written
            ' with ToString while the importers map it from constants. Every field, the last one
            ' included, is followed by SOLSTR_04.
            zeile = Artikel.Artikelnummer & SOLSTR_04 _
                                         & CStr(Artikel.ArtikelIstVerfuegbar) & SOLSTR_04 _
                                         & Artikel.Beschreibung1.Beschreibung_de_DE & SOLSTR_04 _
                                         & Artikel.Beschreibung1.Beschreibung_en_GB & SOLSTR_04 _
                                         & Artikel.Beschreibung1.Beschreibung_es_ES & SOLSTR_04 _
                                         & Artikel.Beschreibung1.Beschreibung_fr_FR & SOLSTR_04 _
                                         & Artikel.Beschreibung1.Beschreibung_it_IT & SOLSTR_04 _
                                         & Artikel.Beschreibung2.Beschreibung_de_DE & SOLSTR_04 _
                                         & Artikel.Beschreibung2.Beschreibung_en_GB & SOLSTR_04 _
                                         & Artikel.Beschreibung2.Beschreibung_es_ES & SOLSTR_04 _
                                         & Artikel.Beschreibung2.Beschreibung_fr_FR & SOLSTR_04 _
                                         & Artikel.Beschreibung2.Beschreibung_it_IT & SOLSTR_04 _
                                         & Artikel.Einheit.ToString & SOLSTR_04 _
                                         & Artikel.Hersteller & SOLSTR_04 _
                                         & CStr(Artikel.Verpackungseinheit) & SOLSTR_04 _
                                         & CStr(Artikel.UpdateDatum) & SOLSTR_04
            writer.WriteLine(zeile)
        Next

        Finally
            ' Runs even if reading a property throws partway through the loop, so the file handle
            ' is released. The rows written up to that point stay in the file.
            writer.Close()
            writer.Dispose()
        End Try

    End Sub

#End Region


#Region "Klemmen"
    ''' <summary>
    ''' Exports clamps in the same way as the substructure export. The header uses SOLSTR_09 plus
    ''' two clamp-specific parts, and each row carries nine extra clamp columns.
    ''' </summary>
    Private Sub exportCalnoviaKlemmen(ByVal p_Artikelgruppe As Object, ByVal p_List As List(Of Calnovia.Artikel.Klemme))

        Dim Datei As New SaveFileDialog
        Datei.FileName = CStr(p_Artikelgruppe)
        Datei.Filter = SOLSTR_11
        Datei.InitialDirectory = ""
        Datei.FilterIndex = 0
        Datei.OverwritePrompt = True
        If Datei.ShowDialog() <> DialogResult.OK Then Exit Sub

        Dim zeile As String
        Dim writer As New StreamWriter(Datei.FileName, False, System.Text.Encoding.UTF8)
        Try

        zeile = SOLSTR_09 'Header  
        zeile = zeile & SOLSTR_12 'Header 
        zeile = zeile & SOLSTR_13 'Header 

        writer.WriteLine(zeile)

        For Each Artikel As Calnovia.Artikel.Klemme In p_List
            If Artikel.Beschreibung2 Is Nothing Then
                Artikel.Beschreibung2 = New ArtikelText ' kann vorkommen, wird dann als ""  exportiert und beim einlesen wieder erzeugt, unschön.
            End If

            ' The first sixteen columns match the substructure export. KlemmenArt, RahmenArt and
            ' KlemmSystem become an empty field when Nothing. The thickness, grounding and overlap
            ' values are joined with & and so use implicit string conversion instead of CStr.
            zeile = Artikel.Artikelnummer & SOLSTR_04 _
                                         & CStr(Artikel.ArtikelIstVerfuegbar) & SOLSTR_04 _
                                         & Artikel.Beschreibung1.Beschreibung_de_DE & SOLSTR_04 _
                                         & Artikel.Beschreibung1.Beschreibung_en_GB & SOLSTR_04 _
                                         & Artikel.Beschreibung1.Beschreibung_es_ES & SOLSTR_04 _
                                         & Artikel.Beschreibung1.Beschreibung_fr_FR & SOLSTR_04 _
                                         & Artikel.Beschreibung1.Beschreibung_it_IT & SOLSTR_04 _
                                         & Artikel.Beschreibung2.Beschreibung_de_DE & SOLSTR_04 _
                                         & Artikel.Beschreibung2.Beschreibung_en_GB & SOLSTR_04 _
                                         & Artikel.Beschreibung2.Beschreibung_es_ES & SOLSTR_04 _
                                         & Artikel.Beschreibung2.Beschreibung_fr_FR & SOLSTR_04 _
                                         & Artikel.Beschreibung2.Beschreibung_it_IT & SOLSTR_04 _
                                         & Artikel.Einheit.ToString & SOLSTR_04 _
                                         & Artikel.Hersteller & SOLSTR_04 _
                                         & CStr(Artikel.Verpackungseinheit) & SOLSTR_04 _
                                         & CStr(Artikel.UpdateDatum) & SOLSTR_04 _
                                         & CStr(Artikel.AbstandPVModule_mm) & SOLSTR_04 _
                                         & CStr(Artikel.Eloxiert) & SOLSTR_04 _
                                         & If(Artikel.KlemmenArt Is Nothing, "", Artikel.KlemmenArt.ToString) & SOLSTR_04 _
                                         & Artikel.MaxModulDicke_mm & SOLSTR_04 _
                                         & Artikel.MinModulDicke_mm & SOLSTR_04 _
                                         & Artikel.MitErdung & SOLSTR_04 _
                                         & If(Artikel.RahmenArt Is Nothing, "", Artikel.RahmenArt.ToString) & SOLSTR_04 _
                                         & Artikel.ModulUeberlapung_mm & SOLSTR_04 _
                                         & If(Artikel.KlemmSystem Is Nothing, "", Artikel.KlemmSystem.ToString) & SOLSTR_04

            writer.WriteLine(zeile)
        Next

        Finally
            writer.Close()
            writer.Dispose()
        End Try

    End Sub

#End Region


#Region "Dokumentation"

#End Region


#End Region

    ''' <summary>
    ''' Alle Datenbanken wieder aus Datei einlesen
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DatenbankenNeuImportieren()

        ' DbErzeuge stays True for the whole reload. There is no Try/Finally, so an exception in
        ' any getter returns without resetting it to False.
        DbErzeuge = True

        ' Each database field is set to Nothing right before its own getter is called, one pair
        ' per article group.
        Database_CalnoviaArtikel = Nothing
        getDatabaseArtikelCalnovia()
        Database_CalnoviaSchrauben = Nothing
        getDatabaseSchraubenCalnovia()
        Database_CalnoviaSchienen = Nothing
        getDatabaseSchieneCalnovia()
        Database_CalnoviaStuetzen = Nothing
        getDatabaseStuetzenCalnovia()
        Database_UnterkonstruktionCalnovia = Nothing
        getDatabaseUnterkonstruktionCalnovia()
        DatabaseCalnovia_Klemmen = Nothing
        getDatabaseKlemmenCalnovia()
        Database_CalnoviaDKArtikel = Nothing
        getDatabaseDKArtikelCalnovia()
        ' Rail types are reloaded after the rails, while erzeugeSchienen resolves b(16) through
        ' getDatabase_CalnoviaSchienentyp. Keep this in mind before moving either pair.
        DB_SCHIENEN_TYP = Nothing
        ' The overload without an argument reloads the rail type table. erzeugeSchienen uses the
        ' overload with an argument to look up one type by its code.
        getDatabase_CalnoviaSchienentyp()
        Database_HakenCalnovia = Nothing
        getDatabaseHakenCalnovia()

        DbErzeuge = False

    End Sub

#Region "Calnovia"

    ''' <summary>
    ''' Hier werden die Schrauben aus einer Steuerdatei eingelesen...
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function erzeugeSchraube() As List(Of Calnovia.Artikel.Schraube)
        ' The function name serves as the result variable. Lines that are too short simply add
        ' nothing, so an empty resource gives an empty list, not Nothing.
        erzeugeSchraube = New List(Of Calnovia.Artikel.Schraube)

        Dim liste As List(Of String)
        Dim b() As String
        liste = getAlleZeileEinerResourceDatei(My.Resources.Calnovia_Schrauben)

        For Each mystr As String In liste
            ' Fields are split on ";" only, with no quoting, so a description that contains ";"
            ' shifts every later column.
            b = mystr.Split(CChar(";"))
            ' Lines with fewer than 17 fields are skipped without notice. Fields after index 16
            ' are ignored.
            If b.GetLength(0) >= 17 Then
                Dim neueSchraube As New Calnovia.Artikel.Schraube
                neueSchraube.Artikelnummer = b(0).Trim
                ' Only an exact, case-sensitive match with SOLSTR_63 marks the article as
                ' available. Any other text means unavailable.
                If b(1) = SOLSTR_63 Then
                    neueSchraube.ArtikelIstVerfuegbar = True
                Else
                    neueSchraube.ArtikelIstVerfuegbar = False
                End If
                ' The five texts are taken in the order de, en, es, fr, it, the same order the
                ' exports write them.
                neueSchraube.Beschreibung1 = New ArtikelText(b(2), b(3), b(4), b(5), b(6))
                neueSchraube.Beschreibung2 = New ArtikelText(b(7), b(8), b(9), b(10), b(11))
                neueSchraube.BestellNummer = neueSchraube.Artikelnummer
                ' The unit is always piece for screws, so column 12 is never read.
                neueSchraube.Einheit = Unit.STUECK
                neueSchraube.Hersteller = b(13)
                neueSchraube.IstEigenerArtikel = False
                ' CDec and CDate parse with the current culture. A value that cannot be converted
                ' throws and stops the whole list, not just this line.
                neueSchraube.Verpackungseinheit = CDec(b(14))
                neueSchraube.UpdateDatum = CDate(b(15))
                ' A type code matching neither constant gives Unbekannt instead of an error.
                Select Case b(16)
                    Case SOLSTR_1826
                        neueSchraube.Schraubentyp = Calnovia.Artikel.Schraube.enumSchraubenTyp.HolzSchraube
                    Case SOLSTR_1854
                        neueSchraube.Schraubentyp = Calnovia.Artikel.Schraube.enumSchraubenTyp.InbusSchraube
                    Case Else
                        neueSchraube.Schraubentyp = Calnovia.Artikel.Schraube.enumSchraubenTyp.Unbekannt
                End Select
                erzeugeSchraube.Add(neueSchraube)
            End If
        Next
    End Function

    ''' <summary>
    ''' Dümmmliste für Schienen erzeugen
    ''' ' 310055;verfügbar;Montageschiene T-Nut Typ T;Mounting rail T-slot type T;Riel de montaje ranura en T tipo T;Rail de montage à rainure en T type T;Rotaia di montaggio a cava a T tipo T;Montageschiene T-Nut Typ T;Mounting rail T-slot type T;Riel de montaje ranura en T tipo T;Rail de montage à rainure en T type T;Rotaia di montaggio a cava a T tipo T;Meter d3 nkst;Calnovia GmbH;200;30.05.2015;T1;4200;nein;nein
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function erzeugeSchienen() As List(Of Calnovia.Artikel.Schiene)
        ' Needs 20 fields per line. In the sample line in the summary, b(14) = "200" gives a
        ' packaging unit of 200, b(16) = "T1" is the rail type code, and b(17) = "4200" gives
        ' SchienenLaenge_mm = 4200.
        erzeugeSchienen = New List(Of Calnovia.Artikel.Schiene)
        Dim liste As List(Of String)
        Dim b() As String
        liste = getAlleZeileEinerResourceDatei(My.Resources.Calnovia_Schiene)

        For Each mystr As String In liste
            b = mystr.Split(CChar(";"))
            If b.GetLength(0) >= 20 Then
                Dim neueSchiene As New Calnovia.Artikel.Schiene
                neueSchiene.Artikelnummer = b(0).Trim
                If b(1) = SOLSTR_63 Then
                    neueSchiene.ArtikelIstVerfuegbar = True
                Else
                    neueSchiene.ArtikelIstVerfuegbar = False
                End If
                neueSchiene.Beschreibung1 = New ArtikelText(b(2), b(3), b(4), b(5), b(6))
                neueSchiene.Beschreibung2 = New ArtikelText(b(7), b(8), b(9), b(10), b(11))
                neueSchiene.BestellNummer = neueSchiene.Artikelnummer

                ' Only two unit codes are recognised. Any other text leaves Einheit at the default
                ' value of a new Schiene.
                Select Case b(12)
                    Case SOLSTR_1898
                        neueSchiene.Einheit = Unit.STUECK
                    Case SOLSTR_1907
                        neueSchiene.Einheit = Unit.METER_DREI_NKST
                End Select

                neueSchiene.Hersteller = b(13)
                neueSchiene.IstEigenerArtikel = False
                neueSchiene.Verpackungseinheit = CDec(b(14))
                neueSchiene.UpdateDatum = CDate(b(15))

                If getDatabase_CalnoviaSchienentyp(b(16)) Is Nothing Then
                    neueSchiene.UpdateDatum = CDate(b(15))

                End If
                Console.WriteLine(b(16))
                ' An empty type column gives no rail type without a lookup. Otherwise the rail
                ' type comes from the rail type table by its code.
                If b(16) <> "" Then
                    neueSchiene.Schienentyp = getDatabase_CalnoviaSchienentyp(b(16))
                Else
                    neueSchiene.Schienentyp = Nothing
                End If


                ' CDbl parses with the current culture, so a decimal length must use that
                ' culture's separator.
                neueSchiene.SchienenLaenge_mm = CDbl(b(17))
                ' IstStange and istEinSet follow the same exact-match rule as availability, so any
                ' text other than SOLSTR_63 means False.
                If b(18) = SOLSTR_63 Then
                    neueSchiene.IstStange = True
                Else
                    neueSchiene.IstStange = False
                End If
                If b(19) = SOLSTR_63 Then
                    neueSchiene.istEinSet = True
                Else
                    neueSchiene.istEinSet = False
                End If

                erzeugeSchienen.Add(neueSchiene)
            End If
        Next
    End Function


#End Region

#End Region


End Module
