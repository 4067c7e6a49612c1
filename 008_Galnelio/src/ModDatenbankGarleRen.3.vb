' Finds bracket articles in a cached database that is loaded from XML, and builds a default
' bracket when no stored one matches. It also reads CSV files of module data into dictionaries.
' getDatabaseBuegelWelvotia() loads the shared list Database_Welvotia_Buegel once, and the
' overload scans that list with ordered match rules. The module dictionaries are built lazily by
' two properties, and reloadModuleUndZuordnung rebuilds both at once. All file reading goes
' through get_alle_Zeilen, which stops at the first empty line.
Option Strict On
Imports Galnelio.Artikel
Imports Galnelio.Dachzeichnung
Imports Galnelio.Datentypen
Imports Galnelio.Sprache
Imports Galnelio.Typ

Partial Module ModDatenbankGarleRen

    ''' <summary>
    ''' Walks the stored brackets in list order and returns a clone of the first bracket that passes
    ''' any of the rules below. For each bracket the rules are tried top to bottom, so their order
    ''' decides which bracket wins. If nothing matches, it builds a new bracket from the requested
    ''' surface and variant, and returns Nothing only when that building throws.
    ''' </summary>
    Public Function getDatabaseBuegelWelvotia(p_Garleren As Object, p_Oberflache As Object,
                                               p_Variante As BuegelVariante) As Welvotia.Artikel.Buegel
        Dim alleBuegel As New List(Of Welvotia.Artikel.Buegel)
        ' The list created on the line above is replaced at once by the shared cache, so the loop
        ' must only read it and must return clones.
        alleBuegel = getDatabaseBuegelWelvotia()
        If alleBuegel IsNot Nothing Then
            For Each Buegel As Welvotia.Artikel.Buegel In alleBuegel
                ' These three article numbers are skipped before any rule is checked, so they are
                ' never returned.
                If Buegel.Nummer = Sprache.getText(409536) Then
                    Continue For
                End If
                If Buegel.Nummer = Sprache.getText(409550) Then
                    Continue For
                End If
                If Buegel.Nummer = Sprache.getText(409564) Then
                    Continue For
                End If

                ' Low bracket with the designation Sprache.getText(130616): designation and
                ' variant are compared, but the surface is not checked at all.
                If istAktuellerGarlerenBuegel(Buegel) AndAlso Sprache.getText(130616) = CStr(p_Garleren) AndAlso
                   Buegel.Bezeichnung = CStr(p_Garleren) AndAlso p_Variante = BuegelVariante.niedrig AndAlso
                   Buegel.Variante = p_Variante Then
                    Return DirectCast(Buegel.Clone(), Welvotia.Artikel.Buegel)
                End If

                ' A normal bracket must have the BLANK surface whatever p_Oberflache is, and the
                ' two designations Sprache.getText(130608) and Sprache.getText(130616) count as the same.
                If istAktuellerGarlerenBuegel(Buegel) AndAlso p_Variante = BuegelVariante.normal AndAlso
                   (Buegel.Bezeichnung = CStr(p_Garleren) OrElse
                    (Buegel.Bezeichnung = Sprache.getText(130608) AndAlso CStr(p_Garleren) = Sprache.getText(130616)) OrElse
                    (Buegel.Bezeichnung = Sprache.getText(130616) AndAlso CStr(p_Garleren) = Sprache.getText(130608))) AndAlso
                   Buegel.Oberflaeche.Equals(Welvotia.Typ.GarlerenOberflaeche.BLANK) AndAlso
                   Buegel.Variante = p_Variante Then
                    Return DirectCast(Buegel.Clone(), Welvotia.Artikel.Buegel)
                End If

                ' For the Sprache.getText(218212) designation, an exact designation and variant match is
                ' enough for all three variants, with no surface check.
                If istAktuellerGarlerenBuegel(Buegel) AndAlso Sprache.getText(218212) = CStr(p_Garleren) AndAlso
                   Buegel.Bezeichnung = CStr(p_Garleren) AndAlso
                   (p_Variante = BuegelVariante.normal OrElse p_Variante = BuegelVariante.flachbuegel OrElse
                    p_Variante = BuegelVariante.niedrig) AndAlso
                   Buegel.Variante = p_Variante Then
                    Return DirectCast(Buegel.Clone(), Welvotia.Artikel.Buegel)
                End If

                ' Flat bracket: the same designation equivalence as for the normal variant
                ' applies, but here the surface must equal p_Oberflache.
                If istAktuellerGarlerenBuegel(Buegel) AndAlso p_Variante = BuegelVariante.flachbuegel AndAlso
                   (Buegel.Bezeichnung = CStr(p_Garleren) OrElse
                    (Buegel.Bezeichnung = Sprache.getText(130608) AndAlso CStr(p_Garleren) = Sprache.getText(130616)) OrElse
                    (Buegel.Bezeichnung = Sprache.getText(130616) AndAlso CStr(p_Garleren) = Sprache.getText(130608))) AndAlso
                   Buegel.Oberflaeche.Equals(p_Oberflache) AndAlso
                   Buegel.Variante = p_Variante Then
                    Return DirectCast(Buegel.Clone(), Welvotia.Artikel.Buegel)
                End If

                ' General rule for all remaining cases: designation, surface and variant must all
                ' match exactly.
                If istAktuellerGarlerenBuegel(Buegel) AndAlso Buegel.Bezeichnung = CStr(p_Garleren) AndAlso
                   Buegel.Oberflaeche.Equals(p_Oberflache) AndAlso
                   Buegel.Variante = p_Variante Then
                    Return DirectCast(Buegel.Clone(), Welvotia.Artikel.Buegel)
                End If
            Next
        End If
        ' Fallback when no stored bracket matched. The placeholder Sprache.getText(1120) in the
        ' translated base description is replaced by a variant-specific text, and a variant suffix
        ' is appended to the name. For example, flachbuegel gets text 36260 and suffix 409602. A
        ' variant outside these three cases keeps the base description and name unchanged.
        Try
            Dim Beschreibung As String = CStr(Uebersetzen(Sprache.getText(36176)))
            Dim name As String = Sprache.getText(409578)
            Select Case p_Variante
                Case BuegelVariante.normal
                    Beschreibung = Replace(Beschreibung, Sprache.getText(1120), CStr(Uebersetzen(Sprache.getText(36192))))
                    name = name & Sprache.getText(409596)
                Case BuegelVariante.flachbuegel
                    Beschreibung = Replace(Beschreibung, Sprache.getText(1120), CStr(Uebersetzen(Sprache.getText(36260))))
                    name = name & Sprache.getText(409602)
                Case BuegelVariante.niedrig
                    Beschreibung = Replace(Beschreibung, Sprache.getText(1120), CStr(Uebersetzen(Sprache.getText(36226))))
                    name = name & Sprache.getText(142478)
            End Select
            ' The same description fills all six text slots.
            Dim artikel_Text As New ArtikelText(Beschreibung, Beschreibung, Beschreibung, Beschreibung, Beschreibung, Beschreibung)
            Dim standard_Buegel As Welvotia.Artikel.Buegel

            ' If p_Oberflache is not a GarlerenOberflaeche, DirectCast throws, the Catch below
            ' logs the error, and the function returns Nothing.
            standard_Buegel = New Welvotia.Artikel.Buegel(name, artikel_Text, New ArtikelText(),
                                                           Unit.STUECK, "", "", "",
                                                           DirectCast(p_Oberflache, Welvotia.Typ.GarlerenOberflaeche), p_Variante)
            Return standard_Buegel
        Catch ex As Exception
            addFehlerLog(Sprache.getText(409350) & ": " & ex.ToString())
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Lazily loads the bracket database into the shared field and returns that list itself, not a
    ''' copy. Without Garleren modules, each call returns a new empty list.
    ''' </summary>
    Public Function getDatabaseBuegelWelvotia() As List(Of Welvotia.Artikel.Buegel)
        ' Without Garleren modules an empty list is returned and nothing is cached.
        If Not GarlerenModuleVerhanden() Then
            Return New List(Of Welvotia.Artikel.Buegel)
        End If
        ' The database is reloaded when the cache is Nothing and also when it is empty, so an
        ' empty database file is read again on every call.
        If Database_Welvotia_Buegel Is Nothing OrElse Database_Welvotia_Buegel.Count = 0 Then
            Database_Welvotia_Buegel = New List(Of Welvotia.Artikel.Buegel)
            Galnelio.Helper.XML.Serialisation(Of List(Of Welvotia.Artikel.Buegel)).
                    startDeSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar(),
                                                      Database_Welvotia_Buegel,
                                                      Galnelio.Helper.XML.enumSerialisationType.Database, True)
            ' After loading, the manufacturer IDs are always set. Availability and prices from the
            ' database are applied only while prices and availability are active.
            ModPVscout.SetzeLive_HerstellerID(Database_Welvotia_Buegel)
            If PreiseUndVerfügbarkeitAktiv() Then
                ModPVscout.SetzteVerfuegbarkeit(Database_Welvotia_Buegel, True)
                ModPVscout.SetNeuePreiseAusDb(Database_Welvotia_Buegel, True)
            End If
        End If
        Return Database_Welvotia_Buegel
    End Function

    ''' <summary>
    ''' Chains three steps: choose a file, read its lines, write them out. A cancelled dialog gives
    ''' an empty file name. The StreamReader then throws, get_alle_Zeilen swallows the error, and an
    ''' empty list is passed on.
    ''' </summary>
    Public Sub erzeuge_Artikel_CSV_aus_Originalliste()
        Dim dateiname As String
        Dim alleZeilen As List(Of String)

        dateiname = get_Dateiname_Originalliste()
        alleZeilen = get_alle_Zeilen(dateiname)
        schreibe_Datei(alleZeilen, dateiname)
    End Sub

    Public Function get_ProGarleRen_Module() As Dictionary(Of String, ModDatenbankGarleRen.GarleRenModul)
        ' The error list is reset first, so only errors from this read lead to fehlerLogSchreiben.
        g_ErrorLogModuleCsvEinlesen = New List(Of String)
        Dim dateiname As String = get_Dateiname_GarleRenModule()
        Dim alleZeilen As List(Of String) = get_alle_Zeilen(dateiname)
        ' The header row is dropped before the rows are parsed into modules and then keyed into a
        ' dictionary.
        Dim zeilenOhneKopfzeile As List(Of String) = get_Zeilen_ohne_Kopfzeile(alleZeilen)
        Dim garlerenModuleDictionary As Dictionary(Of String, ModDatenbankGarleRen.GarleRenModul)
        Dim garlerenModuleListe As List(Of ModDatenbankGarleRen.GarleRenModul) = get_GarleRen_Module(zeilenOhneKopfzeile)
        garlerenModuleDictionary = get_GarleRen_Module_Dictionary(garlerenModuleListe)
        If g_ErrorLogModuleCsvEinlesen.Count > 0 Then
            fehlerLogSchreiben()
        End If
        Return garlerenModuleDictionary
    End Function

    Private ReadOnly Property GarlerenModule As Dictionary(Of String, ModDatenbankGarleRen.GarleRenModul)
        Get
            ' The module dictionary is rebuilt when it is Nothing or empty, so an empty CSV result
            ' causes a new read on each access.
            If m_GarlerenModule Is Nothing OrElse m_GarlerenModule.Count = 0 Then
                m_GarlerenModule = ModDatenbankGarleRen.get_ProGarleRen_Module()
            End If
            Return m_GarlerenModule
        End Get
    End Property

    Private ReadOnly Property GarleRen_PVscout_Zuordnung As Dictionary(Of String, GarleRenModul)
        Get
            ' Only Nothing triggers a load here, so an empty mapping stays cached until
            ' reloadModuleUndZuordnung runs.
            If m_GarleRen_PVscout_Zuordnung Is Nothing Then
                m_GarleRen_PVscout_Zuordnung = get_GarleRen_PVscout_Zuordnung_aus_CSV()
            End If
            Return m_GarleRen_PVscout_Zuordnung
        End Get
    End Property

    ''' <summary>
    ''' Builds the lookup key from the module number. A number containing Sprache.getText(409608) is
    ''' used unchanged. Otherwise every occurrence of Sprache.getText(409622) is removed. A key that
    ''' is not in the mapping yields Nothing.
    ''' </summary>
    Public Function getGarleRenModul(p_MelvaTo_PV_Modul_Nummer As Object) As GarleRenModul
        Dim garleRen_Modul As GarleRenModul = Nothing
        Dim mod_Key As String = String.Empty
        If CStr(p_MelvaTo_PV_Modul_Nummer).IndexOf(Sprache.getText(409608)) <> -1 Then
            mod_Key = CType(p_MelvaTo_PV_Modul_Nummer, String)
        Else
            mod_Key = Replace(CStr(p_MelvaTo_PV_Modul_Nummer), Sprache.getText(409622), String.Empty)
        End If
        If GarleRen_PVscout_Zuordnung.ContainsKey(mod_Key) Then
            garleRen_Modul = GarleRen_PVscout_Zuordnung.Item(mod_Key)
        End If
        Return garleRen_Modul
    End Function

    ''' <summary>
    ''' Clears both caches and reads both CSV sources again at once, whatever the caches held
    ''' before.
    ''' </summary>
    Public Sub reloadModuleUndZuordnung()
        m_GarlerenModule = Nothing
        m_GarlerenModule = get_ProGarleRen_Module()
        m_GarleRen_PVscout_Zuordnung = Nothing
        m_GarleRen_PVscout_Zuordnung = get_GarleRen_PVscout_Zuordnung_aus_CSV()
    End Sub

    ''' <summary>
    ''' The result of ShowDialog is not checked, so after a cancel the dialog's FileName is
    ''' returned, which is empty when no file was chosen. An exception also yields an empty string.
    ''' </summary>
    Private Function get_Dateiname_Originalliste() As String

        Dim _OpenFileDialog As OpenFileDialog

        Dim dateiname As String = String.Empty


        _OpenFileDialog = New OpenFileDialog

        'STANDARDDATEINAME

        _OpenFileDialog.DefaultExt = Sprache.getText(409630)

        Try

            'OPEN FILE 

            _OpenFileDialog.Multiselect = False

            _OpenFileDialog.ShowDialog()

            dateiname = _OpenFileDialog.FileName()

        Catch ex As Exception
            dateiname = String.Empty
        Finally
            'MEMORY FREE 

            _OpenFileDialog.Dispose()

            _OpenFileDialog = Nothing

        End Try

        Return dateiname
    End Function

    ''' <summary>
    ''' Returns seven column indices: 0 to 4, followed by 12 and 13.
    ''' </summary>
    Private Function get_Indizes_der_gewuenschten_Felder() As Integer()
        Dim a_felder(6) As Integer
        a_felder(0) = 0
        a_felder(1) = 1
        a_felder(2) = 2
        a_felder(3) = 3
        a_felder(4) = 4
        a_felder(5) = 12
        a_felder(6) = 13
        Return a_felder
    End Function

    ''' <summary>
    ''' The first column holds the primary key.
    ''' </summary>
    Private Function get_Index_Primaerschluesselspalte() As Integer
        Return 0
    End Function

    ''' <summary>
    ''' Reads the file as UTF-8 and returns its lines up to the first empty line. Any exception is
    ''' swallowed, so the caller gets the lines read so far, or an empty list.
    ''' </summary>
    Private Function get_alle_Zeilen(ByVal dateiname As Object) As List(Of String)
        Dim alleZeilen As New List(Of String)

        Dim sr As System.IO.StreamReader = Nothing
        Try
            sr = New System.IO.StreamReader(DirectCast(dateiname, String), System.Text.Encoding.UTF8)
            Dim line As String = sr.ReadLine
            ' Reading ends at the end of the file or at the first blank line, so any lines after a
            ' blank line are dropped.
            Do Until String.IsNullOrEmpty(line)
                alleZeilen.Add(line)
                line = sr.ReadLine
            Loop
        Catch ex As Exception
        Finally
            ' The reader is closed whether or not reading failed. sr stays Nothing when opening
            ' the file threw.
            If sr IsNot Nothing Then
                sr.Close()
                sr.Dispose()
                sr = Nothing
            End If
        End Try

        Return alleZeilen
    End Function

End Module
