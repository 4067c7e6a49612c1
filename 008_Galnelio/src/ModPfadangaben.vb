' Builds the folder and file paths the program reads and writes, computing each one fresh on every
' call with nothing cached. Most paths start from the per-user ApplicationData folder under
' CompanyName\ProductName (getPfadAnwenderDaten). The database folder beneath it is the base for
' the image folders, the tariff folder and the user XML files. The install folder
' (Application.StartupPath) roots the Trinity3, ReadMe, support and manual paths. Export, project
' and central-database paths come straight from g_SettingsApplication, so a settings change shows
' up on the next call.
Imports Galnelio

Public Module ModPfadangaben
    ''' <summary>
    ''' Folder name used by the fixed Citrix paths below, for example "C:\Soneko-Par\".
    ''' </summary>
    Private c_RenrizaOrdner = "Soneko-Par"


#Region "Public Function getPfadExport As String"
    ''' <summary>
    ''' Read from the settings on each call, so callers always see the current configured export
    ''' folder.
    ''' </summary>
    Public Function getPfadExport() As String
        Return g_SettingsApplication.PfadStuecklistenexport
    End Function
#End Region

#Region "Public Function getPfadProjekte As String"
    Public Function getPfadProjekte() As String
        Return g_SettingsApplication.PfadProjektdateien
    End Function
#End Region

#Region "Public Function getPfadWirtschaftlichkeitDaten() As String"
    ''' <summary>
    ''' Returns the user data root itself, with no subfolder, so these files sit beside the
    ''' "Datenbank" and "Solar-Standorte" folders.
    ''' </summary>
    Public Function getPfadWirtschaftlichkeitDaten() As String
        Return getPfadAnwenderDaten()
    End Function
#End Region

#Region "Public Function getPfadArtikelbilderCalnovia As String"
    ''' <summary>
    ''' Builds getPfadDatabase + "Calnovia Bilder", for example
    ''' "&lt;AppData&gt;\&lt;Company&gt;\&lt;Product&gt;\Datenbank\Calnovia Bilder\". The last two
    ''' parts of the array are left empty.
    ''' </summary>
    Public Function getPfadArtikelbilderCalnovia() As String
        Dim strPfad As String
        Dim saTeilPfad(3) As String

        saTeilPfad(0) = getPfadDatabase()
        saTeilPfad(1) = "Calnovia Bilder"
        saTeilPfad(2) = ""
        saTeilPfad(3) = ""

        strPfad = Helper.IO.CombinePath(saTeilPfad)
        ' Callers append file names directly, so the trailing separator is added only when
        ' missing. For example, "...\Datenbank\Calnovia Bilder" becomes "...\Datenbank\Calnovia
        ' Bilder\", and a path that already ends in a separator is returned unchanged.
        If Not strPfad.EndsWith(System.IO.Path.DirectorySeparatorChar) Then
            strPfad = strPfad & System.IO.Path.DirectorySeparatorChar
        End If

        Return strPfad
    End Function
#End Region

#Region "Public Function getPfadArtikelbilderElmenia As String"
    ''' <summary>
    ''' Same scheme as the Calnovia folder, but with the subfolder "Elmenia Rechnungskalkulator"
    ''' under the database folder.
    ''' </summary>
    Public Function getPfadArtikelbilderElmenia() As String
        Dim strPfad As String
        Dim saTeilPfad(3) As String

        saTeilPfad(0) = getPfadDatabase()
        saTeilPfad(1) = "Elmenia Rechnungskalkulator"
        saTeilPfad(2) = ""
        saTeilPfad(3) = ""

        strPfad = Helper.IO.CombinePath(saTeilPfad)
        If Not strPfad.EndsWith(System.IO.Path.DirectorySeparatorChar) Then
            strPfad = strPfad & System.IO.Path.DirectorySeparatorChar
        End If

        Return strPfad
    End Function
#End Region

#Region "Public Function getPfadArtikelbilderIXRATEC As String"
    ''' <summary>
    ''' Only the database folder part is filled in, so the result is the database folder itself with
    ''' a trailing separator.
    ''' </summary>
    Public Function getPfadArtikelbilderIXRATEC() As String
        Dim strPfad As String
        Dim saTeilPfad(3) As String

        saTeilPfad(0) = getPfadDatabase()
        saTeilPfad(1) = ""
        saTeilPfad(2) = ""
        saTeilPfad(3) = ""

        strPfad = Helper.IO.CombinePath(saTeilPfad)
        If Not strPfad.EndsWith(System.IO.Path.DirectorySeparatorChar) Then
            strPfad = strPfad & System.IO.Path.DirectorySeparatorChar
        End If

        Return strPfad
    End Function
#End Region

#Region "Public Function getPfadCommonAnwenderDaten As String"
    ''' <summary>
    ''' Same CompanyName\ProductName scheme as getPfadAnwenderDaten, but under the machine-wide
    ''' CommonApplicationData folder, which all users share.
    ''' </summary>
    Public Function getPfadCommonAnwenderDaten() As String
        Dim sa_TeilPfad(2) As String

        sa_TeilPfad(0) = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)

        sa_TeilPfad(1) = Application.CompanyName
        sa_TeilPfad(2) = Application.ProductName

        Return Helper.IO.CombinePath(sa_TeilPfad)
    End Function
#End Region

#Region "Public Function getSourcePathForDatabase As String"
    ''' <summary>
    ''' Gives String.Empty whenever UsePathToCentralDB is False, even if PathToCentralDB holds a
    ''' value. An empty result therefore means local mode, and it agrees with
    ''' istNetzwerkbetriebAktiv.
    ''' </summary>
    Public Function getSourcePathForDatabase() As String
        If g_SettingsApplication.UsePathToCentralDB = True Then Return g_SettingsApplication.PathToCentralDB
        Return String.Empty
    End Function
#End Region


#Region "Public Function getPfadAnwenderDaten As String"
    ''' <summary>
    ''' Root of all per-user data, with no trailing separator. For example, a roaming AppData of
    ''' "C:\Users\&lt;user&gt;\AppData\Roaming" gives
    ''' "C:\Users\&lt;user&gt;\AppData\Roaming\&lt;Company&gt;\&lt;Product&gt;".
    ''' </summary>
    Public Function getPfadAnwenderDaten() As String
        Dim sa_TeilPfad(2) As String

        sa_TeilPfad(0) = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)

        sa_TeilPfad(1) = Application.CompanyName
        sa_TeilPfad(2) = Application.ProductName

        Return Helper.IO.CombinePath(sa_TeilPfad)
    End Function
#End Region

#Region "Public Function getPfadAnwenderDatenInklDirectorySeparatorChar As String"
    ''' <summary>
    ''' Adds the separator only when it is missing, so a caller can append a bare file name.
    ''' p_Personalisiert does not change the result.
    ''' </summary>
    Public Function getPfadAnwenderDatenInklDirectorySeparatorChar(Optional ByVal p_Personalisiert As Boolean = False) As String
        Dim strPfad As String

        strPfad = String.Empty
        strPfad = getPfadAnwenderDaten()

        If Not strPfad.EndsWith(System.IO.Path.DirectorySeparatorChar) Then
            strPfad = strPfad & System.IO.Path.DirectorySeparatorChar
        End If

        Return strPfad
    End Function


#Region "Public Function getPfadTempInternetUpdate As String"
    ''' <summary>
    ''' Builds "&lt;user data&gt;\InternetUpdate".
    ''' </summary>
    Public Function getPfadTempInternetUpdate() As String
        Dim sa_TeilPfad(1) As String
        Dim strPfad As Object

        sa_TeilPfad(0) = getPfadAnwenderDaten()

        sa_TeilPfad(1) = "InternetUpdate"

        strPfad = Helper.IO.CombinePath(sa_TeilPfad)
        ' Called with True for its effect on the folder before the path is returned. Its result is
        ' not used here.
        Helper.IO.existsDirectory(strPfad, True)

        Return strPfad
    End Function
#End Region

#End Region


#Region "Public Function getPfadStandorte As String"
    ''' <summary>
    ''' Every call goes through getPfadStandorteDefault, so the locations folder is always "&lt;user
    ''' data&gt;\Solar-Standorte".
    ''' </summary>
    Public Function getPfadStandorte() As String
        Return getPfadStandorteDefault()
    End Function

    ''' <summary>Der Ordner der Standortdaten (getPfadStandorte), aus dem der Standort des Projekts gelesen wird.</summary>
    Public Function getStandortDatenpfad() As String
        Return getPfadStandorte()
    End Function
#End Region

#Region "Private Function getPfadStandorteDefault As String"
    Private Function getPfadStandorteDefault() As String
        Dim sa_TeilPfad(1) As String

        sa_TeilPfad(0) = getPfadAnwenderDaten()
        sa_TeilPfad(1) = "Solar-Standorte"

        Return Helper.IO.CombinePath(sa_TeilPfad)
    End Function
#End Region

#Region "Public Function getPfadDatabase As String"
    ''' <summary>
    ''' Returns the standard database folder under the user data, never the central database path.
    ''' That path comes only from getSourcePathForDatabase.
    ''' </summary>
    Public Function getPfadDatabase() As String
        Return getPfadDatabaseStandard()
    End Function
#End Region

#Region "Public Function getPfadDatabaseStandard As String"
    ''' <summary>
    ''' Gives "&lt;user data&gt;\Datenbank" without a trailing separator. Use
    ''' getPfadDatabaseInklDirectorySeparatorChar when a file name is appended directly.
    ''' </summary>
    Public Function getPfadDatabaseStandard() As String
        Dim sa_TeilPfad(1) As String

        sa_TeilPfad(0) = getPfadAnwenderDaten()
        sa_TeilPfad(1) = "Datenbank"

        Return Helper.IO.CombinePath(sa_TeilPfad)
    End Function
#End Region

#Region "Public Function getPfadVerguetungs As String"
    ''' <summary>
    ''' Uses System.IO.Path.Combine rather than Helper.IO.CombinePath and adds no trailing
    ''' separator, for example "...\Datenbank\Verguetungen".
    ''' </summary>
    Public Function getPfadVerguetungs() As String
        Dim strVerguetung As String

        strVerguetung = System.IO.Path.Combine(getPfadDatabase(), "Verguetungen")

        Return strVerguetung

    End Function
#End Region

#Region "Public Function getPfadDatabaseInklDirectorySeparatorChar As String"
    ''' <summary>
    ''' For example, "...\Datenbank" becomes "...\Datenbank\". The user XML file paths below build
    ''' on this.
    ''' </summary>
    Public Function getPfadDatabaseInklDirectorySeparatorChar() As String
        Dim strPfad As String

        strPfad = getPfadDatabase()

        If Not strPfad.EndsWith(System.IO.Path.DirectorySeparatorChar) Then
            strPfad = strPfad & System.IO.Path.DirectorySeparatorChar
        End If

        Return strPfad
    End Function
#End Region

#Region "Public Function getPfadTrinity3Adapter As String"
    ''' <summary>
    ''' Gives the "Trinity3" subfolder of the install folder. The init folder below is the install
    ''' folder alone.
    ''' </summary>
    Public Function getPfadTrinity3Adapter() As String
        Dim sa_TeilPfad(1) As String

        sa_TeilPfad(0) = getPfadInstallDir()

        sa_TeilPfad(1) = "Trinity3"

        Return Helper.IO.CombinePath(sa_TeilPfad)

    End Function
#End Region

#Region "Public Function getPfadTrinity3AdapterInitFolder As String"
    ''' <summary>
    ''' Passes a one-element array, so the result is just the install folder as returned by
    ''' Helper.IO.CombinePath.
    ''' </summary>
    Public Function getPfadTrinity3AdapterInitFolder() As String
        Dim sa_TeilPfad(0) As String

        sa_TeilPfad(0) = getPfadInstallDir()

        Return Helper.IO.CombinePath(sa_TeilPfad)

    End Function
#End Region

#Region "Public Function getPfadInstallDir As String"
    ''' <summary>
    ''' Folder of the running executable. The ReadMe, support, Trinity3 and manual paths are all
    ''' built from it.
    ''' </summary>
    Public Function getPfadInstallDir() As String
        Return Application.StartupPath
    End Function
#End Region

#Region "Public Function getPfadReadMe As String"
    ''' <summary>
    ''' Gives "&lt;install dir&gt;\ReadMe.doc". The manual, EULA and survey-form paths below pass
    ''' this value to Helper.IO.CombinePathAndFileName as their path part.
    ''' </summary>
    Public Function getPfadReadMe() As String
        Dim sa_TeilPfad(1) As String

        sa_TeilPfad(0) = getPfadInstallDir()

        sa_TeilPfad(1) = "ReadMe.doc"

        Return Helper.IO.CombinePath(sa_TeilPfad)
    End Function
#End Region

#Region "Public Function getPfadSupport As String"
    Public Function getPfadSupport() As String
        Dim sa_TeilPfad(1) As String

        sa_TeilPfad(0) = getPfadInstallDir()

        sa_TeilPfad(1) = "ReportPrintingFramework.exe"

        Return Helper.IO.CombinePath(sa_TeilPfad)
    End Function
#End Region

#Region "Public Function getPfadBenutzerArtikelnummern As String"
    ''' <summary>
    ''' Each of these three user files is the database folder with a separator plus a fixed XML
    ''' name, for example "...\Datenbank\Artikelnummer.xml".
    ''' </summary>
    Public Function getPfadBenutzerArtikelnummern() As String
        Return Helper.IO.CombinePathAndFileName(getPfadDatabaseInklDirectorySeparatorChar(), "Artikelnummer.xml")
    End Function
#End Region

#Region "Public Function getPfadBenutzerBeschreibungen as String"
    Public Function getPfadBenutzerBeschreibungen() As String
        Return Helper.IO.CombinePathAndFileName(getPfadDatabaseInklDirectorySeparatorChar(), "Beschreibungen.xml")
    End Function
#End Region

#Region "Public Function getPfadBenutzerHersteller as String"
    Public Function getPfadBenutzerHersteller() As String
        Return Helper.IO.CombinePathAndFileName(getPfadDatabaseInklDirectorySeparatorChar(), "Hersteller.xml")
    End Function
#End Region

#Region "Public Function getHandbuchPfadMitDateiNameSprachabhaengig As String"
    ''' <summary>
    ''' Picks the file name from the two-letter culture code. "de" gives Handbuch.html, "nl" gives
    ''' Instructieboek.html, and any other code, such as "fr", gives Manual.html.
    ''' </summary>
    Public Function getHandbuchPfadMitDateiNameSprachabhaengig() As String

        If System.Windows.Forms.Application.CurrentCulture.TwoLetterISOLanguageName = "de" Then
            Return Helper.IO.CombinePathAndFileName(getPfadReadMe(), "Handbuch.html")
        ElseIf System.Windows.Forms.Application.CurrentCulture.TwoLetterISOLanguageName = "nl" Then
            Return Helper.IO.CombinePathAndFileName(getPfadReadMe(), "Instructieboek.html")
        Else
            Return Helper.IO.CombinePathAndFileName(getPfadReadMe(), "Manual.html")
        End If
    End Function
#End Region

#Region "Public Function getHandbuchPfadMitDateiName As String"
    ''' <summary>
    ''' Uses the language file only when HandbuchSprachabhaengigAktiv is set and that file exists.
    ''' Otherwise it falls back to Handbuch.html, so for example an "nl" culture with no
    ''' Instructieboek.html gets the German file name.
    ''' </summary>
    Public Function getHandbuchPfadMitDateiName() As String
        If ModStyleVerwaltung.HandbuchSprachabhaengigAktiv Then
            If System.IO.File.Exists(getHandbuchPfadMitDateiNameSprachabhaengig()) Then
                Return getHandbuchPfadMitDateiNameSprachabhaengig()
            End If
        End If
        Return Helper.IO.CombinePathAndFileName(getPfadReadMe(), "Handbuch.html")
    End Function
#End Region

#Region "Public Function getPfadEulaMitDateiName As String"
    ''' <summary>
    ''' p_sprache is converted with CStr and wrapped as "_&lt;language&gt;.rtf". For example, "de"
    ''' gives "_de.rtf", combined with the ReadMe path plus "Eula".
    ''' </summary>
    Public Function getPfadEulaMitDateiName(p_sprache) As String
        Return Helper.IO.CombinePathAndFileName(System.IO.Path.Combine(getPfadReadMe(), "Eula"), _
               "_" & CStr(p_sprache) & ".rtf")
    End Function
#End Region

#Region "Public Function getAufnahmebogenPfadMitDateiName As String"
    Public Function getAufnahmebogenPfadMitDateiName() As String
        Return Helper.IO.CombinePathAndFileName(getPfadReadMe(), "DEL-Modell.pdf")
    End Function
#End Region

#Region "Public Function getAufnahmebogenErgaenzungPfadMitDateiName As String"
    Public Function getAufnahmebogenErgaenzungPfadMitDateiName() As String
        Return Helper.IO.CombinePathAndFileName(getPfadReadMe(), "SH-Neue-Dachdeckungen.pdf")
    End Function
#End Region

#Region "Public Function getCitrixPfadStammdatenMitSlash As String"
    ''' <summary>
    ''' Always returns String.Empty.
    ''' </summary>
    Public Function getCitrixPfadStammdatenMitSlash() As String
        Return String.Empty
    End Function
#End Region

#Region "Public Function getCitrixPfadUserdatenMitSlash As String"
    ''' <summary>
    ''' Fixed drive path built from c_RenrizaOrdner with a trailing backslash. It ignores the
    ''' settings and the user data folder.
    ''' </summary>
    Public Function getCitrixPfadUserdatenMitSlash() As String
        Return "C:\" & c_RenrizaOrdner & "\"
    End Function
#End Region

#Region "Public Function getCitrixPfadUserdatenMitSlashPersonalisiert As String"

    ''' <summary>
    ''' Adds the Windows login as a subfolder. For example, user "&lt;user&gt;" gives
    ''' "C:\Soneko-Par\&lt;user&gt;\".
    ''' </summary>
    Public Function getCitrixPfadUserdatenMitSlashPersonalisiert() As String
        Return "C:\" & c_RenrizaOrdner & "\" & getWinLogin & "\"
    End Function

#End Region

    ''' <summary>
    ''' Same fixed value as getCitrixPfadUserdatenMitSlash.
    ''' </summary>
    Public Function getCitrixPfadProjektdatenMitSlash() As String
        Return "C:\" & c_RenrizaOrdner & "\"
    End Function

#Region "Public Function getERPArtikelupdatePath As String"
    ''' <summary>
    ''' Returns whatever getNamedParameter yields for the StammdatenFile parameter type.
    ''' </summary>
    Public Function getERPArtikelupdatePath() As String
        Return getNamedParameter(Galnelio.ERP.ERPConnetion.Parametertyp.StammdatenFile)
    End Function
#End Region

#Region "Private Function getWinLogin as String"
    ''' <summary>
    ''' Sets the result by assigning to the function name. The value is the user name of the current
    ''' session, used by the personalised Citrix path.
    ''' </summary>
    Private Function getWinLogin() As String
        getWinLogin = System.Environment.UserName
    End Function
#End Region

#Region "Public Function TemplatePath As String"
    ''' <summary>Der Ordner der Standorte (Wetterdaten je Standort), aus dem der Vorgabe-Standort genommen wird.</summary>
    Public Function TemplatePath() As String
        Return getPfadStandorte()
    End Function
#End Region

#Region "Public Function getPfadLokalerBenutzerordner As String"
    ''' <summary>Der lokale Ordner der Anwenderdaten (ohne Trennzeichen am Ende).</summary>
    Public Function getPfadLokalerBenutzerordner() As String
        Return getPfadAnwenderDaten()
    End Function
#End Region

#Region "Public Function istNetzwerkbetriebAktiv As Boolean"
    ''' <summary>Ob das Programm im Netzwerk arbeitet: mit der zentralen Datenbank (UsePathToCentralDB), deren Pfad getSourcePathForDatabase liefert.</summary>
    Public Function istNetzwerkbetriebAktiv() As Boolean
        Return g_SettingsApplication.UsePathToCentralDB
    End Function
#End Region

#Region "Public Function getTempPath As String"
    ''' <summary>
    ''' System.IO.Path.GetTempPath returns the temp folder with a trailing separator.
    ''' </summary>
    Public Function getTempPath() As String
        Return System.IO.Path.GetTempPath()
    End Function
#End Region

#Region "Vorlagen und Visualisierungen (aus den Aufrufern geschrieben)"
    ' Used by ModPVscout.18.vb OpenProject: the files of the roof templates and
    ' of the visualisations in the user's data folder, each named after itself.
    Public Function getPfadVorlagenDach() As String
        ' Neither folder ends with a separator, and neither is created here.
        Return System.IO.Path.Combine(getPfadAnwenderDaten(), "VorlagenDach")
    End Function

    Public Function getPfadVisualisierung() As String
        Return System.IO.Path.Combine(getPfadAnwenderDaten(), "Visualisierung")
    End Function
#End Region

End Module
