' Builds database and CSV file paths from the current mode, maps PV article numbers to GarleRen
' modules read from a CSV file, and derives GarleRen variants and sizes of PV modules. The path
' helpers choose a base folder by test, Garleren or PVscout mode, and the mapping reads the file
' named by get_Dateiname_Zuordnung. It also caches the foreign customer list loaded from XML.
' reloadDatenbanken and resetDatenbanken clear four cached article lists, and reloadDatenbanken
' refills them through their getters while a single connection is open.
Imports Galnelio.DatenbankZugriff
Imports Galnelio
Imports Galnelio.Datentypen
Imports Galnelio.Typ
Imports Galnelio.MathHelper.MathHelper

Imports Welvotia.Typ
Imports Welvotia.Artikel

Partial Module ModDatenbankGarleRen

#Region "Datenbank"

#Region "Artikel Datenbank"

#End Region

    'Verbindung Welvotia_PV_v.*.mdb
    Private Function getPfadWelvotiaInformationen() As String
        Dim builder As System.Text.StringBuilder
        ' Test mode is checked first, so it wins over Garleren mode.
        If IsTestModus Then
            builder = New System.Text.StringBuilder(getPfadWorkspace)
            builder.Append("Database" & c_Extension_Separator & "Welvotia_PV_v" & ".mdb")
        ElseIf IsGarlerenModus Then
            builder = New System.Text.StringBuilder(getPfadGarleren)
            builder.Append("Database" & c_Extension_Separator & "Welvotia_PV_v" & ".mdb")
        Else
            ' Only the Galnelio base path gets "Database" before the separator. The other bases
            ' add it after their own path.
            builder = New System.Text.StringBuilder(getPfadGalnelio & "Database")
            builder.Append(c_Extension_Separator & "Welvotia_PV_v" & ".mdb")
        End If
        Return builder.ToString
    End Function

    ''' <summary>
    ''' Uses the same mode choice and path layout as getPfadWelvotiaInformationen; only the file
    ''' stem differs.
    ''' </summary>
    Private Function getPfadGarlerenInformationen() As String
        Dim builder As System.Text.StringBuilder
        If IsTestModus Then
            builder = New System.Text.StringBuilder(getPfadWorkspace)
            builder.Append("Database" & c_Extension_Separator & "Garleren_v" & ".mdb")
        ElseIf IsGarlerenModus Then
            builder = New System.Text.StringBuilder(getPfadGarleren)
            builder.Append("Database" & c_Extension_Separator & "Garleren_v" & ".mdb")
        Else
            builder = New System.Text.StringBuilder(getPfadGalnelio & "Database")
            builder.Append(c_Extension_Separator & "Garleren_v" & ".mdb")
        End If
        Return builder.ToString
    End Function


    ''' <summary>
    ''' Puts c_Extension_Separator after the local user folder and again before the CSV extension,
    ''' but the second one only in PVscout or test mode. Readers of the mapping file depend on this
    ''' exact name.
    ''' </summary>
    Private Function get_Dateiname_Zuordnung() As String
        Dim builder As New System.Text.StringBuilder(getPfadLokalerBenutzerordner)
        builder.Append(c_Extension_Separator)
        builder.Append("GarleRen_Zuordnung")
        If IsPVscoutModus OrElse IsTestModus Then
            builder.Append(c_Extension_Separator)
        End If
        builder.Append(c_Extension_CSV)
        Return builder.ToString
    End Function

    ''' <summary>
    ''' Same name pattern as get_Dateiname_Zuordnung, but the base is the workspace path instead of
    ''' the local user folder.
    ''' </summary>
    Private Function get_Dateiname_GarleRenModule() As String
        Dim builder As New System.Text.StringBuilder(getPfadWorkspace)
        builder.Append(c_Extension_Separator)
        builder.Append("GarleRenModule")
        If IsPVscoutModus OrElse IsTestModus Then
            builder.Append(c_Extension_Separator)
        End If
        builder.Append(c_Extension_CSV)
        Return builder.ToString
    End Function

    'ZugriffGarleRen 
    Public Function get_Dateiname_ArtikelnummernDB(ByVal p_NameDatei) As String

        ' p_NameDatei has no declared type, so any value is appended by its string form. Only
        ' PVscout mode wraps it in separators on both sides.
        Dim builder As New System.Text.StringBuilder(getPfadLokalerBenutzerordner)

        If IsPVscoutModus Then
            builder.Append(c_Extension_Separator)
        End If

        builder.Append(p_NameDatei)

        If IsPVscoutModus Then
            builder.Append(c_Extension_Separator)
        End If

        Return builder.ToString
    End Function

#End Region

#Region "Functions"

#Region "GarleRen Module und PVs"

    Public Function get_GarleRen_PVscout_Module(ByVal p_Database_PVModul As List(Of Galnelio.Artikel.PVModul)) As List(Of Galnelio.Artikel.PVModul)
        Dim modulzuordnung As New List(Of Galnelio.Artikel.PVModul)

        Return modulzuordnung
    End Function

    ''' <summary>
    ''' Chains get_Dateiname_Zuordnung, get_alle_Zeilen, get_Zeilen_ohne_Kopfzeile and
    ''' getDict_Zuordnung, so the first line of the file is treated as a header and skipped.
    ''' </summary>
    Private Function get_GarleRen_PVscout_Zuordnung_aus_CSV() As Dictionary(Of String, GarleRenModul)
        Dim modulzuordnung As New Dictionary(Of String, GarleRenModul)
        Dim dateiname = get_Dateiname_Zuordnung()
        Dim zeilen = get_alle_Zeilen(dateiname)
        Dim zeilen_ohne_kopfzeile = get_Zeilen_ohne_Kopfzeile(zeilen)

        modulzuordnung = getDict_Zuordnung(zeilen_ohne_kopfzeile)
        ' External modules are added only when GarlerenModule exists and holds at least one module.
        If GarlerenModule IsNot Nothing AndAlso GarlerenModule.Values IsNot Nothing AndAlso GarlerenModule.Values.Count > 0 Then
            For Each modul In GarlerenModule.Values
                If modul.Extern Then
                    ' External modules are keyed by their ID between two c_PVScoutMissingValue
                    ' markers. Dictionary.Add throws ArgumentException if the CSV mapping already
                    ' holds that exact key.
                    modulzuordnung.Add(c_PVScoutMissingValue & modul.ID & c_PVScoutMissingValue, modul)
                End If
            Next
        End If

        Return modulzuordnung
    End Function

    ''' <summary>
    ''' Builds an ID lookup in which the first module with a given ID wins and later duplicates are
    ''' silently dropped.
    ''' </summary>
    Private Function get_GarleRen_Module_Dictionary(ByVal garleren_module As List(Of GarleRenModul)) As Dictionary(Of String, GarleRenModul)
        Dim modul_dictionary As New Dictionary(Of String, GarleRenModul)

        For Each modul As GarleRenModul In garleren_module
            If Not modul_dictionary.ContainsKey(modul.ID) Then
                modul_dictionary.Add(modul.ID, modul)
            End If
        Next

        Return modul_dictionary
    End Function

    Private Function getDict_Zuordnung(ByVal zuordnungszeilen As List(Of String)) As Dictionary(Of String, GarleRenModul)
        Dim garleren_zuordnung As New Dictionary(Of String, GarleRenModul)

        Dim arr_zuordnung() As String
        Dim pvs_Artikelnummer As String
        Dim solr_Modul As GarleRenModul

        ' Each line is split on ";" and only columns 0 and 1 are used, so further columns are
        ' ignored.
        For Each zeile In zuordnungszeilen

            arr_zuordnung = zeile.Split(";"c)

            pvs_Artikelnummer = arr_zuordnung(0)
            ' Column 0 holds the PV article number and column 1 the GarleRen module ID. A line
            ' without ";" makes index 1 throw an IndexOutOfRangeException.
            solr_Modul = GarlerenModule(arr_zuordnung(1))

            ' When an article number appears on several lines, the first line's module is kept.
            ' For example, "A1;M1" followed by "A1;M2" maps A1 to M1.
            If Not garleren_zuordnung.ContainsKey(pvs_Artikelnummer) Then
                garleren_zuordnung.Add(pvs_Artikelnummer, solr_Modul)
            End If

        Next

        Return garleren_zuordnung
    End Function

    ''' <summary>
    ''' Both parameters are untyped, so the member accesses below are late-bound. The result is the
    ''' object passed as pvm, with a new label, the GarleRen module's dimensions and power, and a
    ''' changed article number and frame.
    ''' </summary>
    Private Function get_PV_Modul_aus_GarleRen_Modul(ByVal pvm, ByVal garleren_Modul) As Galnelio.Artikel.PVModul
        Dim angabe As ArtikelText
        Dim modul As Galnelio.Artikel.PVModul
        modul = pvm

        'Bezeichnungen übertragen
        angabe = New ArtikelText
        angabe.Text_DE = modul.ArtikelBezeichnung.Text_DE & " (GarleRen)"
        ' Empty translations fall back to the German text, so every language gets a name, each
        ' ending in " (GarleRen)".
        angabe.Text_EN = CStr(IIf(modul.ArtikelBezeichnung.Text_EN <> "", modul.ArtikelBezeichnung.Text_EN, modul.ArtikelBezeichnung.Text_DE)) & " (GarleRen)"
        angabe.Text_FR = CStr(IIf(modul.ArtikelBezeichnung.Text_FR <> "", modul.ArtikelBezeichnung.Text_FR, modul.ArtikelBezeichnung.Text_DE)) & " (GarleRen)"
        angabe.Text_IT = CStr(IIf(modul.ArtikelBezeichnung.Text_IT <> "", modul.ArtikelBezeichnung.Text_IT, modul.ArtikelBezeichnung.Text_DE)) & " (GarleRen)"
        angabe.Text_ES = CStr(IIf(modul.ArtikelBezeichnung.Text_ES <> "", modul.ArtikelBezeichnung.Text_ES, modul.ArtikelBezeichnung.Text_DE)) & " (GarleRen)"
        angabe.Text_NL = CStr(IIf(modul.ArtikelBezeichnung.Text_NL <> "", modul.ArtikelBezeichnung.Text_NL, modul.ArtikelBezeichnung.Text_DE)) & " (GarleRen)"
        modul.ArtikelBezeichnung = angabe

        'Modul-Technik
        modul.Laenge_mm = garleren_Modul.Laenge_mm
        modul.Breite_mm = garleren_Modul.Breite_mm
        modul.PMax_W = garleren_Modul.PMax_W
        ' The c_PVScoutMissingValue suffix makes the article number differ from the source
        ' module's, so both can be told apart.
        modul.ArtikelNummer = modul.ArtikelNummer & c_PVScoutMissingValue
        ' Setting the GARLEREN frame lets getRahmenArten report it as a frame type.
        modul.ModulRahmen = Typ.PVModulrahmen.GARLEREN


        Return modul
    End Function


    ''' <summary>
    ''' Returns three sizes in a fixed order that callers index by position. With Laenge_mm 1650 and
    ''' Breite_mm 990 they are (1682, 990), (1650, 990) and (1700, 1022).
    ''' </summary>
    Public Function berechneGarlerenModulmasse(ByVal modul) As List(Of System.Drawing.Size)
        Dim arrGroessen As New List(Of System.Drawing.Size)
        Dim zusatzBreiteMitRahmen As Integer = 32
        Dim zusatzLaengeMitRahmen As Integer = 50

        'Breite
        arrGroessen.Add(New System.Drawing.Size(CType(modul, Galnelio.Artikel.PVModul).Laenge_mm + zusatzBreiteMitRahmen, CType(modul, Galnelio.Artikel.PVModul).Breite_mm))
        'Länge
        arrGroessen.Add(New System.Drawing.Size(CType(modul, Galnelio.Artikel.PVModul).Laenge_mm, CType(modul, Galnelio.Artikel.PVModul).Breite_mm))
        'Modulgrenze
        arrGroessen.Add(New System.Drawing.Size(CType(modul, Galnelio.Artikel.PVModul).Laenge_mm + zusatzLaengeMitRahmen, CType(modul, Galnelio.Artikel.PVModul).Breite_mm + zusatzBreiteMitRahmen))

        Return arrGroessen
    End Function

    Public Function GarlerenModuleVerhanden() As Boolean
        Return False
    End Function

#End Region

    ''' <summary>
    ''' Collects each distinct frame type once, in first-seen order. Frames that are Nothing or have
    ''' an empty TextKey are skipped. List.Contains compares with Equals.
    ''' </summary>
    Public Function getRahmenArten(ByVal arrPVModule As List(Of Galnelio.Artikel.PVModul)) As List(Of Typ.PVModulrahmen)
        Dim arrRahmenArten As New List(Of Typ.PVModulrahmen)
        For Each modul In arrPVModule
            If Not modul.ModulRahmen Is Nothing AndAlso _
               Not arrRahmenArten.Contains(modul.ModulRahmen) AndAlso _
               Not String.IsNullOrEmpty(modul.ModulRahmen.TextKey) _
                Then
                arrRahmenArten.Add(modul.ModulRahmen)
            End If
        Next
        Return arrRahmenArten
    End Function

#Region "Eigene Artikel - Welvotia + Garleren"



#End Region

#End Region


#Region "Galnelio eigene Kunden"

    ''' <summary>
    ''' Kunden die eigene Artikelnummern benötigen
    ''' </summary>
    Public Function getDatabaseKundenMitEigenenArtikelNummernWelvotia() As List(Of FremdKunde)

        ' While GarlerenModuleVerhanden returns False, callers get a new empty list and the XML
        ' file is never read.
        If Not GarlerenModuleVerhanden() Then
            Return New List(Of FremdKunde)
        End If
        ' The cached list is reloaded from the "fremdkunden" XML file under the database path
        ' whenever it is Nothing or empty. An empty file therefore leads to a new read on every
        ' call.
        If Database_Welvotia_FremdKunden Is Nothing OrElse Database_Welvotia_FremdKunden.Count = 0 Then
            Database_Welvotia_FremdKunden = New List(Of FremdKunde)
            Galnelio.Serialisation.XML(Of List(Of FremdKunde)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar() & "fremdkunden", Database_Welvotia_FremdKunden)
        End If
        Return Database_Welvotia_FremdKunden
    End Function

    ''' <summary>
    ''' Linear search by exact NameKunde over the cached list. If no customer matches, the function
    ''' ends without Return and yields Nothing.
    ''' </summary>
    Public Function getDatabaseKundenMitEigenenArtikelNummernWelvotia(ByVal p_name) As Welvotia.Typ.FremdKunde

        Dim empfaenger_item As FremdKunde = Nothing
        For Each empfaenger_item In getDatabaseKundenMitEigenenArtikelNummernWelvotia()
            If empfaenger_item.NameKunde = p_name Then
                Return empfaenger_item
            End If
        Next

    End Function

#End Region

#Region "Volatile Datenbank"

    ''' <summary>
    ''' One connection is opened for all four loads. Each cache field is set to Nothing just before
    ''' its getter runs, and Finally closes the connection even when a getter throws.
    ''' </summary>
    Public Sub reloadDatenbanken()

        oeffneDatenbankVerbindung()
        Try
            Database_Welvotia_Buegel = Nothing
            getDatabaseBuegelWelvotia()
            Database_Welvotia_Profile = Nothing
            getDatabaseProfileWelvotia()
            Database_Welvotia_BlecheVerblechung = Nothing
            getDatabaseBlecheWelvotia()
            Database_Welvotia_sonstigeArtikel = Nothing
            getDatabaseSonstigeArtikelWelvotia()
        Finally
            schliesseDatenbankVerbindung()
        End Try

    End Sub

    ''' <summary>
    ''' Clears the same four cache fields as reloadDatenbanken but does not open a connection or
    ''' call any getter.
    ''' </summary>
    Public Sub resetDatenbanken()
        Database_Welvotia_Profile = Nothing
        Database_Welvotia_Buegel = Nothing
        Database_Welvotia_sonstigeArtikel = Nothing
        Database_Welvotia_BlecheVerblechung = Nothing
    End Sub

#End Region


#Region "Velterex"



#End Region

End Module
