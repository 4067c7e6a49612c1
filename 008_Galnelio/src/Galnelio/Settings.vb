' Holds the application's settings as a map from a SettingsParameter to a boxed value, backed by a
' shared table of defaults that every read falls back to when the instance has no own entry. The
' constructor rebuilds the shared defaults and a per-instance table that says which parameters
' also go into project files; typed properties then read and write through GetValue and SetValue.
' ReadXml and WriteXml turn the map, plus list-view sorting and column-width entries, into Setting
' elements whose Type attribute carries the value's assembly-qualified type name and chooses how
' the value is parsed on read. ReadSettings and SaveSettings move the global g_SettingsApplication
' object between this class and the user data folder through Helper.XML.Serialisation.
Imports Galnelio.Artikel
Imports Galnelio.Verschattung.Sonnenstandsalgorithmus
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.PVGenerator
Imports System.Globalization
Imports System.Xml
Imports System.Xml.Serialization
Imports Microsoft.Win32


Namespace Galnelio
Public Class Settings
    Implements IXmlSerializable
    ''' <summary>
    ''' Registry path below HKEY_LOCAL_MACHINE, set in the constructor to "SOFTWARE\" plus company
    ''' and product name; getDefaultSprache reads its "Sprache" value.
    ''' </summary>
    Private m_ProduktRegkey As String

#Region "Konstanten"
    ''' <summary>
    ''' Keys of both the value table and the default table. WriteXml stores each member by its name
    ''' in the Parameter attribute and ReadXml maps that name back, so a renamed member no longer
    ''' matches the entries in existing files. UNBEKANNT is the only member without a default, and
    ''' ReadXml skips entries whose Parameter resolves to it.
    ''' </summary>
    Public Enum SettingsParameter
        UNBEKANNT = 0
        Sprache
        Mehrwertsteuer_prozent
        ProxyServerVerwenden
        ProxyServerAdresse
        ProxyServerPort
        ProxyServerBenutzer
        ProxyServerPasswort
        StuecklistenExportSeperator
        StuecklistenExportTextKeySpalte1
        StuecklistenExportTextKeySpalte2
        StuecklistenExportTextKeySpalte3
        StuecklistenExportTextKeySpalte4
        StuecklistenExportTextKeySpalte5
        StuecklistenExportTextKeySpalte6
        StuecklistenExportTextKeySpalte7
        ZeigeBannerAn
        MaximalePhasenSchieflastBeachten
        MaximalePhasenSchieflastManuell
        MaximalePhasenSchieflastManuellWert
        BenutzeUserAuslegungsveraheltnis
        BenutzeUserModulTemperatur
        MaximalesAuslegungsverhaeltnis
        MinimalesAuslegungsverhaeltnis
        MaximaleModulTemperatur
        MinimaleModulTemperaturUoc
        MinimaleModulTemperaturUmpp
        PVFilter
        DefaultWRFilterName
        Wartungsgang
        DefaultStandortID
        DefaultStandortDateiName
        PfadProjektdateien
        PfadStuecklistenexport
        DefaultPVM
        VerschattungSonnenstandsalgorithmus
        VerschattungSchrittweiteInMinuten
        VerschattungMinimaleElevationUeberHorizont_grad
        VerschattungMinimaleElevationUeberDach_grad
        VerschattungSchattenfarbeSonnenstandSehrHoch
        VerschattungSchattenfarbeSonnenstandHoch
        VerschattungSchattenfarbeSonnenstandNormal
        VerschattungSchattenfarbeSonnenstandNiedrig
        VerschattungSchattenfarbeSonnenstandSehrNiedrig
        TexturVerwendenBeiSchraegdach
        TexturSchraegdach
        TexturVerwendenBeiFlachdach
        TexturFlachdach
        DefaultWRFilterVerwenden
        Einheitensystem
        DefaultNachverschaltungsWR
        Umsatzsteuer
        PreissteigerungNetzbezugsstrom
        DefaultPrinter
        PrintSchwarzWeiß
        AuslegungsalternativenErtragZeigen
        MaximalerSpannungsabfall
        KundenArtikelnummern
        ModulvarianzAktiv
        PathToCentralDB
        UsePathToCentralDB
        SpeicherDiagrammEinspaltig
        DefaultPVFilterVerwenden
        DefaultPVFilterName
    End Enum

    Public Const c_EndkundenAufschlag_Alle As String = "AlleArtikel"
#End Region

#Region "Default Settings"
    ''' <summary>
    ''' Shared by all instances and rebuilt by InitDefaults on every construction; GetValue returns
    ''' the entry from here when an instance has no own value. Reference-type defaults such as the
    ''' filter, the Wartungsgang or the texture images are handed out as the same objects, so
    ''' changing one obtained from an instance without its own entry alters the shared default until
    ''' the next construction replaces the table.
    ''' </summary>
    Protected Shared s_DicDefaultSettings As Dictionary(Of SettingsParameter, Object)
    ''' <summary>
    ''' Returns a culture name derived from the registry value "Sprache" under m_ProduktRegkey, read
    ''' as an LCID. A missing key gives "de-DE"; an existing key with the value absent or zero gives
    ''' "de", since CInt of Nothing is 0. For example a stored 1033 yields New
    ''' CultureInfo(1033).Name, that is "en-US".
    ''' </summary>
    Public Function getDefaultSprache() As String
        Dim p_key As Microsoft.Win32.RegistryKey
        Dim p_Sprache As Integer = 1031
        p_key = Registry.LocalMachine.OpenSubKey(m_ProduktRegkey)
        If p_key IsNot Nothing Then
            Using p_key
                p_Sprache = CInt(p_key.GetValue("Sprache"))
                ' An LCID that the CultureInfo constructor does not know makes it throw, and
                ' nothing in this method catches that.
                If CInt(p_key.GetValue("Sprache")) <> 0 Then
                    Return (New CultureInfo(CInt(p_key.GetValue("Sprache")))).Name
                Else
                    Return "de"
                End If
            End Using
        End If
        Return "de-DE"
    End Function
    ''' <summary>
    ''' Creates a new shared default table and fills it with one entry per parameter except
    ''' UNBEKANNT. Because s_DicDefaultSettings is replaced outright, every call, one per Settings
    ''' construction, creates fresh default objects. Values are boxed in the type the matching
    ''' property converts from, e.g. Decimal 19 for Mehrwertsteuer_prozent, Integer 15 for the
    ''' shading step, a Color for each shadow band.
    ''' </summary>
    Public Sub InitDefaults()
        'Vorbelegung der Default-Werte, die benötigt werden, um beim
        'erstmaligem Start Startparameter zu besitzen. Diese Settings
        'müssen lediglich in Settings.xml abgelegt sein, damit das
        'Produkt starten kann.
        'Alle anderen Parameter müssen bei der Initialisierung des Settings-Objektes festgelegt werden.
        s_DicDefaultSettings = New Dictionary(Of SettingsParameter, Object)
        ' The default culture is fixed at de-DE here; getDefaultSprache, which reads the registry,
        ' is not called by this method.
        InitDefaultValue(SettingsParameter.Sprache, New CultureInfo("de-DE"))
        InitDefaultValue(SettingsParameter.Mehrwertsteuer_prozent, 19D)
        InitDefaultValue(SettingsParameter.ProxyServerVerwenden, False)
        InitDefaultValue(SettingsParameter.ProxyServerAdresse, String.Empty)
        InitDefaultValue(SettingsParameter.ProxyServerPort, String.Empty)
        InitDefaultValue(SettingsParameter.ProxyServerBenutzer, String.Empty)
        InitDefaultValue(SettingsParameter.ProxyServerPasswort, String.Empty)
        InitDefaultValue(SettingsParameter.StuecklistenExportSeperator, ";")
        InitDefaultValue(SettingsParameter.StuecklistenExportTextKeySpalte1, "Artikel")
        InitDefaultValue(SettingsParameter.StuecklistenExportTextKeySpalte2, "Schlussel_PVSC")
        InitDefaultValue(SettingsParameter.StuecklistenExportTextKeySpalte3, "SerialNumber")
        InitDefaultValue(SettingsParameter.StuecklistenExportTextKeySpalte4, "Surface_PVSC")
        InitDefaultValue(SettingsParameter.StuecklistenExportTextKeySpalte5, "ID_PVSC")
        InitDefaultValue(SettingsParameter.StuecklistenExportTextKeySpalte6, "Bestandteil_PVSC")
        InitDefaultValue(SettingsParameter.StuecklistenExportTextKeySpalte7, String.Empty)
        InitDefaultValue(SettingsParameter.ZeigeBannerAn, True)
        InitDefaultValue(SettingsParameter.MaximalePhasenSchieflastBeachten, True)
        InitDefaultValue(SettingsParameter.MaximalePhasenSchieflastManuell, True)

        'Dies sind Umsetzungen von 'Nicht-Strings' in der Datei Settings.xml
        InitDefaultValue(SettingsParameter.MaximalePhasenSchieflastManuellWert, 4.6D)

        'Zur Sicherheit, aber auch nicht schön:
        InitDefaultValue(SettingsParameter.BenutzeUserAuslegungsveraheltnis, False)
        InitDefaultValue(SettingsParameter.BenutzeUserModulTemperatur, False)
        ' The Auslegungsverhältnis bounds default to Decimal 80 and 115, the module temperature
        ' limits to 70, -10 for Uoc and 17 for Umpp.
        InitDefaultValue(SettingsParameter.MaximalesAuslegungsverhaeltnis, 115D)
        InitDefaultValue(SettingsParameter.MinimalesAuslegungsverhaeltnis, 80D)
        InitDefaultValue(SettingsParameter.MaximaleModulTemperatur, 70D)
        InitDefaultValue(SettingsParameter.MinimaleModulTemperaturUoc, -10D)
        InitDefaultValue(SettingsParameter.MinimaleModulTemperaturUmpp, 17D)
        InitDefaultValue(SettingsParameter.PVFilter, New Galnelio.PVGenerator.FilterPVModule)
        InitDefaultValue(SettingsParameter.DefaultWRFilterName, String.Empty)
        InitDefaultValue(SettingsParameter.DefaultPVFilterName, String.Empty)
        InitDefaultValue(SettingsParameter.Wartungsgang, New Galnelio.Dachzeichnung.Data.Wartungsgang)
        InitDefaultValue(SettingsParameter.DefaultStandortID, "")
        InitDefaultValue(SettingsParameter.DefaultStandortDateiName, "DefaultStandort_PVSC")
        ' The project and export folders default to the subfolders "projektdaten" and "ausgabe"
        ' below the user's Personal folder and a folder named after Application.ProductName,
        ' joined by Helper.IO.CombinePath each time InitDefaults runs.
        InitDefaultValue(SettingsParameter.PfadProjektdateien, Helper.IO.CombinePath(New String() {Environment.GetFolderPath(Environment.SpecialFolder.Personal), Application.ProductName, "projektdaten"}))
        InitDefaultValue(SettingsParameter.PfadStuecklistenexport, Helper.IO.CombinePath(New String() {Environment.GetFolderPath(Environment.SpecialFolder.Personal), Application.ProductName, "ausgabe"}))
        ' DefaultPVM and DefaultNachverschaltungsWR default to Nothing; WriteXml skips Nothing
        ' values, so these two appear in a file only after a module or inverter has been set.
        InitDefaultValue(SettingsParameter.DefaultPVM, Nothing)
        InitDefaultValue(SettingsParameter.DefaultNachverschaltungsWR, Nothing)
        ' These defaults are boxed Integers; the Decimal properties for the two elevations and
        ' MaximalerSpannungsabfall convert them with CDec, so 5 reads as 5D and 1 as 1D.
        InitDefaultValue(SettingsParameter.Umsatzsteuer, 0)
        InitDefaultValue(SettingsParameter.PreissteigerungNetzbezugsstrom, 3)
        InitDefaultValue(SettingsParameter.VerschattungSonnenstandsalgorithmus, New DIN5034Teil2)
        InitDefaultValue(SettingsParameter.VerschattungSchrittweiteInMinuten, 15)
        InitDefaultValue(SettingsParameter.VerschattungMinimaleElevationUeberHorizont_grad, 5)
        InitDefaultValue(SettingsParameter.VerschattungMinimaleElevationUeberDach_grad, 5)
        ' The five shadow colours, from SehrHoch down to SehrNiedrig, are the ones
        ' getColorVerschattung returns for its five bands; FromArgb with three arguments gives
        ' each of them alpha 255.
        InitDefaultValue(SettingsParameter.VerschattungSchattenfarbeSonnenstandSehrHoch, Color.FromArgb(0, 0, 0))
        InitDefaultValue(SettingsParameter.VerschattungSchattenfarbeSonnenstandHoch, Color.FromArgb(64, 0, 0))
        InitDefaultValue(SettingsParameter.VerschattungSchattenfarbeSonnenstandNormal, Color.FromArgb(0, 0, 255))
        InitDefaultValue(SettingsParameter.VerschattungSchattenfarbeSonnenstandNiedrig, Color.FromArgb(0, 128, 0))
        InitDefaultValue(SettingsParameter.VerschattungSchattenfarbeSonnenstandSehrNiedrig, Color.FromArgb(255, 255, 0))
        InitDefaultValue(SettingsParameter.TexturVerwendenBeiSchraegdach, False)
        ' Texture defaults are images from the project resources; WriteXml and ReadXml move images
        ' as a string in the Value attribute through Helper.XML.
        InitDefaultValue(SettingsParameter.TexturSchraegdach, My.Resources.TexturDachziegel)
        InitDefaultValue(SettingsParameter.TexturVerwendenBeiFlachdach, False)
        InitDefaultValue(SettingsParameter.TexturFlachdach, My.Resources.TexturKies)
        InitDefaultValue(SettingsParameter.DefaultWRFilterVerwenden, False)
        InitDefaultValue(SettingsParameter.DefaultPVFilterVerwenden, False)
        ' The unit system defaults to METRISCH; WriteXml writes it by its ToString name.
        InitDefaultValue(SettingsParameter.Einheitensystem, Typ.Einheitensystem.METRISCH)
        InitDefaultValue(SettingsParameter.DefaultPrinter, String.Empty)
        InitDefaultValue(SettingsParameter.PrintSchwarzWeiß, False)
        InitDefaultValue(SettingsParameter.AuslegungsalternativenErtragZeigen, False)
        InitDefaultValue(SettingsParameter.MaximalerSpannungsabfall, 1)
        ' KundenArtikelnummern defaults to a Welvotia.Typ.FremdKunde built from three empty
        ' strings; ReadXml recreates it through its IXmlSerializable path.
        InitDefaultValue(SettingsParameter.KundenArtikelnummern, New Welvotia.Typ.FremdKunde("", "", ""))
        InitDefaultValue(SettingsParameter.ModulvarianzAktiv, False)
        InitDefaultValue(SettingsParameter.PathToCentralDB, String.Empty)
        InitDefaultValue(SettingsParameter.UsePathToCentralDB, False)
        InitDefaultValue(SettingsParameter.SpeicherDiagrammEinspaltig, False)
    End Sub
#End Region

    ''' <summary>
    ''' Adds or overwrites the shared default for one parameter, so a duplicate call simply replaces
    ''' the value. It needs s_DicDefaultSettings to exist; called before InitDefaults has created
    ''' it, it fails on Nothing. The Einheitensystem getter also calls it to reset the shared
    ''' default at run time.
    ''' </summary>
    Private Shared Sub InitDefaultValue(p_Parameter As SettingsParameter, p_DefaultValue As Object)
        If Not s_DicDefaultSettings.ContainsKey(p_Parameter) Then
            s_DicDefaultSettings.Add(p_Parameter, p_DefaultValue)
        Else
            s_DicDefaultSettings(p_Parameter) = p_DefaultValue
        End If
    End Sub


#Region "Save also in project file"
    ''' <summary>
    ''' When True, WriteXml writes only parameters flagged True in
    ''' s_DicSettingsSaveAlsoInProjectFile, giving the reduced set that goes into a project file. It
    ''' is a public per-instance field that the constructor sets to False; while it stays True every
    ''' later WriteXml of this instance is filtered as well.
    ''' </summary>
    Public s_WriteOnlySettingsForProjectFile As Boolean
    ''' <summary>
    ''' Per-instance table, filled by InitSaveAlsoInProjectFile, telling for each parameter whether
    ''' it also goes into project files. GetSaveAlsoInProjectFileValue indexes it directly, so every
    ''' parameter that can hold a value needs an entry here, or a project-file write throws
    ''' KeyNotFoundException inside WriteXml's Try.
    ''' </summary>
    Protected s_DicSettingsSaveAlsoInProjectFile As Dictionary(Of SettingsParameter, Boolean)

    ''' <summary>
    ''' Rebuilds the flag table from scratch. Flagged True are VAT, the phase-imbalance switch, the
    ''' default WR and PV filter names and their use flags, the five shadow colours, the texture
    ''' flags and images, KundenArtikelnummern and ModulvarianzAktiv; all other parameters are
    ''' written only in full, non-project writes.
    ''' </summary>
    Protected Sub InitSaveAlsoInProjectFile()
        s_DicSettingsSaveAlsoInProjectFile = New Dictionary(Of SettingsParameter, Boolean)
        InitSaveAlsoInProjectFileValue(SettingsParameter.Sprache, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.Mehrwertsteuer_prozent, True)
        InitSaveAlsoInProjectFileValue(SettingsParameter.ProxyServerVerwenden, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.ProxyServerAdresse, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.ProxyServerPort, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.ProxyServerBenutzer, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.ProxyServerPasswort, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.StuecklistenExportSeperator, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.StuecklistenExportTextKeySpalte1, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.StuecklistenExportTextKeySpalte2, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.StuecklistenExportTextKeySpalte3, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.StuecklistenExportTextKeySpalte4, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.StuecklistenExportTextKeySpalte5, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.StuecklistenExportTextKeySpalte6, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.StuecklistenExportTextKeySpalte7, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.ZeigeBannerAn, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.MaximalePhasenSchieflastBeachten, True)
        InitSaveAlsoInProjectFileValue(SettingsParameter.MaximalePhasenSchieflastManuell, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.MaximalePhasenSchieflastManuellWert, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.BenutzeUserAuslegungsveraheltnis, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.BenutzeUserModulTemperatur, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.MaximalesAuslegungsverhaeltnis, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.MinimalesAuslegungsverhaeltnis, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.MaximaleModulTemperatur, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.MinimaleModulTemperaturUoc, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.MinimaleModulTemperaturUmpp, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.PVFilter, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.DefaultWRFilterName, True)
        InitSaveAlsoInProjectFileValue(SettingsParameter.DefaultPVFilterName, True)
        InitSaveAlsoInProjectFileValue(SettingsParameter.Wartungsgang, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.DefaultStandortID, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.DefaultStandortDateiName, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.PfadProjektdateien, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.PfadStuecklistenexport, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.DefaultPVM, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.DefaultNachverschaltungsWR, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.VerschattungSonnenstandsalgorithmus, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.VerschattungSchrittweiteInMinuten, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.VerschattungMinimaleElevationUeberHorizont_grad, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.VerschattungMinimaleElevationUeberDach_grad, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.VerschattungSchattenfarbeSonnenstandSehrHoch, True)
        InitSaveAlsoInProjectFileValue(SettingsParameter.VerschattungSchattenfarbeSonnenstandHoch, True)
        InitSaveAlsoInProjectFileValue(SettingsParameter.VerschattungSchattenfarbeSonnenstandNormal, True)
        InitSaveAlsoInProjectFileValue(SettingsParameter.VerschattungSchattenfarbeSonnenstandNiedrig, True)
        InitSaveAlsoInProjectFileValue(SettingsParameter.VerschattungSchattenfarbeSonnenstandSehrNiedrig, True)
        InitSaveAlsoInProjectFileValue(SettingsParameter.TexturVerwendenBeiSchraegdach, True)
        InitSaveAlsoInProjectFileValue(SettingsParameter.TexturSchraegdach, True)
        InitSaveAlsoInProjectFileValue(SettingsParameter.TexturVerwendenBeiFlachdach, True)
        InitSaveAlsoInProjectFileValue(SettingsParameter.TexturFlachdach, True)
        InitSaveAlsoInProjectFileValue(SettingsParameter.DefaultWRFilterVerwenden, True)
        InitSaveAlsoInProjectFileValue(SettingsParameter.DefaultPVFilterVerwenden, True)
        InitSaveAlsoInProjectFileValue(SettingsParameter.Einheitensystem, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.Umsatzsteuer, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.PreissteigerungNetzbezugsstrom, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.DefaultPrinter, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.PrintSchwarzWeiß, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.AuslegungsalternativenErtragZeigen, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.MaximalerSpannungsabfall, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.KundenArtikelnummern, True)
        InitSaveAlsoInProjectFileValue(SettingsParameter.ModulvarianzAktiv, True)
        InitSaveAlsoInProjectFileValue(SettingsParameter.PathToCentralDB, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.UsePathToCentralDB, False)
        InitSaveAlsoInProjectFileValue(SettingsParameter.SpeicherDiagrammEinspaltig, False)
    End Sub

    ''' <summary>
    ''' Adds or overwrites one flag; a duplicate call replaces the earlier value.
    ''' </summary>
    Private Sub InitSaveAlsoInProjectFileValue(p_Parameter As SettingsParameter, p_SaveAlsoInProjectFileValue As Boolean)
        If Not s_DicSettingsSaveAlsoInProjectFile.ContainsKey(p_Parameter) Then
            s_DicSettingsSaveAlsoInProjectFile.Add(p_Parameter, p_SaveAlsoInProjectFileValue)
        Else
            s_DicSettingsSaveAlsoInProjectFile(p_Parameter) = p_SaveAlsoInProjectFileValue
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Puts the shared default for a parameter into this instance's table unless the instance
    ''' already has an entry, creating the table first when it is Nothing. The If operator evaluates
    ''' ContainsKey only when the table exists, so a Nothing table counts as missing. It goes
    ''' through GetDefaultValue, which builds a temporary Settings when no default table exists yet.
    ''' </summary>
    Private Sub InitDefaultValueIfNothing(p_Parameter As SettingsParameter)
        If If(m_DicSettings Is Nothing, True, Not m_DicSettings.ContainsKey(p_Parameter)) Then
            If m_DicSettings Is Nothing Then
                m_DicSettings = New Dictionary(Of SettingsParameter, Object)
            End If
            m_DicSettings.Add(p_Parameter, GetDefaultValue(p_Parameter))
        End If
    End Sub

    ''' <summary> Eine neue, vorbelegte Einstellungsdatei erstellen. </summary>
    Public Shared Function GetDefaultSettings() As Settings
        ' Returns a new Settings whose own table holds every shared default. Its constructor has
        ' just rebuilt s_DicDefaultSettings, so the copied entries are the freshly made defaults,
        ' added by reference; the result then holds its own entry for every parameter that has a
        ' default and no longer falls back to the shared table for them.
        Dim names As Dictionary(Of SettingsParameter, Object).Enumerator
        Dim objSettings As New Settings
        names = s_DicDefaultSettings.GetEnumerator
        While names.MoveNext
            objSettings.m_DicSettings.Add(names.Current.Key, names.Current.Value)
        End While
        Return objSettings
    End Function

    ''' <summary>
    ''' Discards all own values of this instance and refills its table with the shared defaults, by
    ''' reference. List-view sortings and column widths are left untouched.
    ''' </summary>
    Public Sub SetDefaultValues()
        Dim names As Dictionary(Of SettingsParameter, Object).Enumerator
        If m_DicSettings Is Nothing Then
            m_DicSettings = New Dictionary(Of SettingsParameter, Object)
        End If
        m_DicSettings.Clear()

        names = s_DicDefaultSettings.GetEnumerator
        While names.MoveNext
            m_DicSettings.Add(names.Current.Key, names.Current.Value)
        End While
    End Sub


#Region "Getter und Setter"

    ''' <summary>
    ''' Every construction, including the temporary one in GetDefaultValue and the one inside
    ''' GetDefaultSettings, also rebuilds the shared default table through Init.
    ''' </summary>
    Public Sub New()
        m_ProduktRegkey = "SOFTWARE\" & Application.CompanyName & "\" & Application.ProductName
        s_WriteOnlySettingsForProjectFile = False
        Init()
    End Sub

    ''' <summary>
    ''' Backed by the Sprache parameter. ReadXml stores it as New CultureInfo of the file's Value,
    ''' and WriteXml writes CultureInfo.ToString, the culture name such as "de-DE".
    ''' </summary>
    Public Property CultureInfo As CultureInfo
        Get
            Return CType(GetValue(SettingsParameter.Sprache), CultureInfo)
        End Get
        Set(value As CultureInfo)
            SetValue(SettingsParameter.Sprache, value)
        End Set
    End Property


    Public Property ModulvarianzAktiv As Boolean
        Get
            Return CType(GetValue(SettingsParameter.ModulvarianzAktiv), Boolean)
        End Get
        Set(ByVal value As Boolean)
            SetValue(SettingsParameter.ModulvarianzAktiv, value)
        End Set
    End Property

    ''' <summary>
    ''' Stored as a Decimal percentage; CDec converts whatever boxed numeric value the table holds,
    ''' e.g. the default Decimal 19.
    ''' </summary>
    Public Property Mehrwertsteuer_prozent As Decimal
        Get
            Return CDec(GetValue(SettingsParameter.Mehrwertsteuer_prozent))
        End Get
        Set(ByVal value As Decimal)
            SetValue(SettingsParameter.Mehrwertsteuer_prozent, value)
        End Set
    End Property

#Region "Proxyeinstellungen"


    Public Property ProxyServerAdresse() As String
        Get
            Return CStr((GetValue(SettingsParameter.ProxyServerAdresse)))
        End Get
        Set(ByVal value As String)
            SetValue(SettingsParameter.ProxyServerAdresse, value)
        End Set
    End Property

    ''' <summary>
    ''' The port is kept as a string like the other proxy values; nothing here checks that it is
    ''' numeric.
    ''' </summary>
    Public Property ProxyServerPort() As String
        Get
            Return CStr((GetValue(SettingsParameter.ProxyServerPort)))
        End Get
        Set(ByVal value As String)
            SetValue(SettingsParameter.ProxyServerPort, value)
        End Set
    End Property

    Public Property ProxyServerVerwenden() As Boolean
        Get
            Return CBool(GetValue(SettingsParameter.ProxyServerVerwenden))
        End Get
        Set(ByVal value As Boolean)
            SetValue(SettingsParameter.ProxyServerVerwenden, value)
        End Set
    End Property

    Public Property ProxyServerBenutzer() As String
        Get
            Return CStr((GetValue(SettingsParameter.ProxyServerBenutzer)))
        End Get
        Set(ByVal value As String)
            SetValue(SettingsParameter.ProxyServerBenutzer, value)
        End Set
    End Property

    Public Property ProxyServerPasswort() As String
        Get
            Return CStr((GetValue(SettingsParameter.ProxyServerPasswort)))
        End Get
        Set(ByVal value As String)
            SetValue(SettingsParameter.ProxyServerPasswort, value)
        End Set
    End Property

#End Region

#Region "Stückliste"

    ''' <summary>
    ''' Column separator for the Stückliste export, default a semicolon; neither it nor the seven
    ''' column keys below go into project files.
    ''' </summary>
    Public Property StuecklistenExportSeperator() As String
        Get
            Return CStr((GetValue(SettingsParameter.StuecklistenExportSeperator)))
        End Get
        Set(ByVal value As String)
            SetValue(SettingsParameter.StuecklistenExportSeperator, value)
        End Set
    End Property

    Public Property StuecklistenExportTextKeySpalte1() As String
        Get
            Return CStr((GetValue(SettingsParameter.StuecklistenExportTextKeySpalte1)))
        End Get
        Set(ByVal value As String)
            SetValue(SettingsParameter.StuecklistenExportTextKeySpalte1, value)
        End Set
    End Property

    Public Property StuecklistenExportTextKeySpalte2() As String
        Get
            Return CStr((GetValue(SettingsParameter.StuecklistenExportTextKeySpalte2)))
        End Get
        Set(ByVal value As String)
            SetValue(SettingsParameter.StuecklistenExportTextKeySpalte2, value)
        End Set
    End Property

    Public Property StuecklistenExportTextKeySpalte3() As String
        Get
            Return CStr((GetValue(SettingsParameter.StuecklistenExportTextKeySpalte3)))
        End Get
        Set(ByVal value As String)
            SetValue(SettingsParameter.StuecklistenExportTextKeySpalte3, value)
        End Set
    End Property

    Public Property StuecklistenExportTextKeySpalte4() As String
        Get
            Return CStr((GetValue(SettingsParameter.StuecklistenExportTextKeySpalte4)))
        End Get
        Set(ByVal value As String)
            SetValue(SettingsParameter.StuecklistenExportTextKeySpalte4, value)
        End Set
    End Property

    Public Property StuecklistenExportTextKeySpalte5() As String
        Get
            Return CStr((GetValue(SettingsParameter.StuecklistenExportTextKeySpalte5)))
        End Get
        Set(ByVal value As String)
            SetValue(SettingsParameter.StuecklistenExportTextKeySpalte5, value)
        End Set
    End Property

    Public Property StuecklistenExportTextKeySpalte6() As String
        Get
            Return CStr((GetValue(SettingsParameter.StuecklistenExportTextKeySpalte6)))
        End Get
        Set(ByVal value As String)
            SetValue(SettingsParameter.StuecklistenExportTextKeySpalte6, value)
        End Set
    End Property

    Public Property StuecklistenExportTextKeySpalte7() As String
        Get
            Return CStr((GetValue(SettingsParameter.StuecklistenExportTextKeySpalte7)))
        End Get
        Set(ByVal value As String)
            SetValue(SettingsParameter.StuecklistenExportTextKeySpalte7, value)
        End Set
    End Property

#End Region

#Region "Auslegungsoptionen"
    ''' <summary>
    ''' Of the three phase-imbalance settings only this switch is also written to project files.
    ''' </summary>
    Public Property MaximalePhasenSchieflastBeachten As Boolean
        Get
            Return CBool(GetValue(SettingsParameter.MaximalePhasenSchieflastBeachten))
        End Get
        Set(value As Boolean)
            SetValue(SettingsParameter.MaximalePhasenSchieflastBeachten, value)
        End Set
    End Property

    Public Property MaximalePhasenSchieflastManuell As Boolean
        Get
            Return CBool(GetValue(SettingsParameter.MaximalePhasenSchieflastManuell))
        End Get
        Set(value As Boolean)
            SetValue(SettingsParameter.MaximalePhasenSchieflastManuell, value)
        End Set
    End Property

    Public Property MaximalePhasenSchieflastManuellWert As Decimal
        Get
            Return CDec(GetValue(SettingsParameter.MaximalePhasenSchieflastManuellWert))
        End Get
        Set(value As Decimal)
            SetValue(SettingsParameter.MaximalePhasenSchieflastManuellWert, value)
        End Set
    End Property

    Public Property BenutzeUserAuslegungsveraheltnis As Boolean
        Get
            Return CBool(GetValue(SettingsParameter.BenutzeUserAuslegungsveraheltnis))
        End Get
        Set(value As Boolean)
            SetValue(SettingsParameter.BenutzeUserAuslegungsveraheltnis, value)
        End Set
    End Property

    Public Property BenutzeUserModulTemperatur As Boolean
        Get
            Return CBool(GetValue(SettingsParameter.BenutzeUserModulTemperatur))
        End Get
        Set(value As Boolean)
            SetValue(SettingsParameter.BenutzeUserModulTemperatur, value)
        End Set
    End Property

    ''' <summary>
    ''' Both bounds are plain Decimal values; nothing here checks that the minimum stays below the
    ''' maximum.
    ''' </summary>
    Public Property MaximalesAuslegungsverhaeltnis As Decimal
        Get
            Return CDec(GetValue(SettingsParameter.MaximalesAuslegungsverhaeltnis))
        End Get
        Set(value As Decimal)
            SetValue(SettingsParameter.MaximalesAuslegungsverhaeltnis, value)
        End Set
    End Property

    Public Property MinimalesAuslegungsverhaeltnis As Decimal
        Get
            Return CDec(GetValue(SettingsParameter.MinimalesAuslegungsverhaeltnis))
        End Get
        Set(value As Decimal)
            SetValue(SettingsParameter.MinimalesAuslegungsverhaeltnis, value)
        End Set
    End Property

    Public Property MaximaleModulTemperatur As Decimal
        Get
            Return CDec(GetValue(SettingsParameter.MaximaleModulTemperatur))
        End Get
        Set(value As Decimal)
            SetValue(SettingsParameter.MaximaleModulTemperatur, value)
        End Set
    End Property

    Public Property MinimaleModulTemperaturUoc As Decimal
        Get
            Return CDec(GetValue(SettingsParameter.MinimaleModulTemperaturUoc))
        End Get
        Set(value As Decimal)
            SetValue(SettingsParameter.MinimaleModulTemperaturUoc, value)
        End Set
    End Property

    Public Property MinimaleModulTemperaturUmpp As Decimal
        Get
            Return CDec(GetValue(SettingsParameter.MinimaleModulTemperaturUmpp))
        End Get
        Set(value As Decimal)
            SetValue(SettingsParameter.MinimaleModulTemperaturUmpp, value)
        End Set
    End Property

    ''' <summary>
    ''' ReadXml recreates this only when the file's Type is assignable to FilterPVModule; a Type
    ''' value "DefaultPVFilter" is rewritten to "PVFilter" before the lookup.
    ''' </summary>
    Public Property PVFilter As Galnelio.PVGenerator.FilterPVModule
        Get
            Return CType(GetValue(SettingsParameter.PVFilter), Galnelio.PVGenerator.FilterPVModule)
        End Get
        Set(ByVal value As Galnelio.PVGenerator.FilterPVModule)
            SetValue(SettingsParameter.PVFilter, value)
        End Set
    End Property

    Public Property DefaultWRFilterName As String
        Get
            Return CType(GetValue(SettingsParameter.DefaultWRFilterName), String)
        End Get
        Set(value As String)
            SetValue(SettingsParameter.DefaultWRFilterName, value)
        End Set
    End Property

    ''' <summary>
    ''' The use flags are stored separately from the filter names, so a name may be set while its
    ''' flag is False.
    ''' </summary>
    Public Property DefaultWRFilterVerwenden() As Boolean
        Get
            Return CBool((GetValue(SettingsParameter.DefaultWRFilterVerwenden)))
        End Get
        Set(value As Boolean)
            SetValue(SettingsParameter.DefaultWRFilterVerwenden, value)
        End Set
    End Property

    Public Property DefaultPVFilterName As String
        Get
            Return CType(GetValue(SettingsParameter.DefaultPVFilterName), String)
        End Get
        Set(value As String)
            SetValue(SettingsParameter.DefaultPVFilterName, value)
        End Set
    End Property

    Public Property DefaultPVFilterVerwenden() As Boolean
        Get
            Return CBool((GetValue(SettingsParameter.DefaultPVFilterVerwenden)))
        End Get
        Set(value As Boolean)
            SetValue(SettingsParameter.DefaultPVFilterVerwenden, value)
        End Set
    End Property

#End Region

#Region "Dachzeichnung"
    ''' <summary>
    ''' The default is a new Wartungsgang per InitDefaults call; ReadXml restores it through its
    ''' IXmlSerializable implementation.
    ''' </summary>
    Public Property Wartungsgang As Wartungsgang
        Get
            Return CType(GetValue(SettingsParameter.Wartungsgang), Wartungsgang)
        End Get
        Set(value As Wartungsgang)
            SetValue(SettingsParameter.Wartungsgang, value)
        End Set
    End Property
#End Region


    Public Property DefaultStandortID As String
        Get
            Return CStr((GetValue(SettingsParameter.DefaultStandortID)))
        End Get
        Set(ByVal value As String)
            SetValue(SettingsParameter.DefaultStandortID, value)
        End Set
    End Property

    Public Property DefaultStandortDateiName As String
        Get
            Return CStr((GetValue(SettingsParameter.DefaultStandortDateiName)))
        End Get
        Set(ByVal value As String)
            SetValue(SettingsParameter.DefaultStandortDateiName, value)
        End Set
    End Property

    Public Property PfadProjektdateien() As String
        Get
            Return CStr((GetValue(SettingsParameter.PfadProjektdateien)))
        End Get
        Set(ByVal value As String)
            SetValue(SettingsParameter.PfadProjektdateien, value)
        End Set
    End Property

    Public Property PfadStuecklistenexport() As String
        Get
            Return CStr((GetValue(SettingsParameter.PfadStuecklistenexport)))
        End Get
        Set(ByVal value As String)
            SetValue(SettingsParameter.PfadStuecklistenexport, value)
        End Set
    End Property

    ''' <summary>
    ''' Nothing by default; GetValue then returns Nothing from the shared table and CType passes it
    ''' through.
    ''' </summary>
    Public Property DefaultPVM As Galnelio.Artikel.PVModul
        Get
            Return CType(GetValue(SettingsParameter.DefaultPVM), Galnelio.Artikel.PVModul)
        End Get
        Set(value As Galnelio.Artikel.PVModul)
            SetValue(SettingsParameter.DefaultPVM, value)
        End Set
    End Property

    Public Property AuslegungsalternativenErtragZeigen As Boolean
        Get
            Return CBool(GetValue(SettingsParameter.AuslegungsalternativenErtragZeigen))
        End Get
        Set(ByVal value As Boolean)
            SetValue(SettingsParameter.AuslegungsalternativenErtragZeigen, value)
        End Set
    End Property

    ''' <summary>
    ''' The property name differs from its parameter: it reads and writes
    ''' DefaultNachverschaltungsWR.
    ''' </summary>
    Public Property DefaultWR As Galnelio.Artikel.Wechselrichter
        Get
            Return CType(GetValue(SettingsParameter.DefaultNachverschaltungsWR), Galnelio.Artikel.Wechselrichter)
        End Get
        Set(value As Galnelio.Artikel.Wechselrichter)
            SetValue(SettingsParameter.DefaultNachverschaltungsWR, value)
        End Set
    End Property

    ''' <summary>
    ''' Umsatzsteuer is an Integer, unlike the Decimal Mehrwertsteuer_prozent, and defaults to 0;
    ''' PreissteigerungNetzbezugsstrom is an Integer too, default 3.
    ''' </summary>
    Public Property Umsatzsteuer As Integer
        Get
            Return CInt(GetValue(SettingsParameter.Umsatzsteuer))
        End Get
        Set(value As Integer)
            SetValue(SettingsParameter.Umsatzsteuer, value)
        End Set
    End Property

    Public Property PreissteigerungNetzbezugsstrom As Integer
        Get
            Return CInt(GetValue(SettingsParameter.PreissteigerungNetzbezugsstrom))
        End Get
        Set(value As Integer)
            SetValue(SettingsParameter.PreissteigerungNetzbezugsstrom, value)
        End Set
    End Property


    ''' <summary>
    ''' Holds a Sonnenstandsalgorithmus instance, DIN5034Teil2 by default. ReadXml recreates
    ''' whichever type the Type attribute names, provided it implements IXmlSerializable and is
    ''' assignable to Sonnenstandsalgorithmus.
    ''' </summary>
    Public Property VerschattungSonnenstandsalgorithmus As Galnelio.Verschattung.Sonnenstandsalgorithmus.Sonnenstandsalgorithmus
        Get
            Return CType(GetValue(SettingsParameter.VerschattungSonnenstandsalgorithmus), Galnelio.Verschattung.Sonnenstandsalgorithmus.Sonnenstandsalgorithmus)
        End Get
        Set(value As Galnelio.Verschattung.Sonnenstandsalgorithmus.Sonnenstandsalgorithmus)
            SetValue(SettingsParameter.VerschattungSonnenstandsalgorithmus, value)
        End Set
    End Property

    ''' <summary>
    ''' Integer minutes, default 15.
    ''' </summary>
    Public Property VerschattungSchrittweiteInMinuten As Integer
        Get
            Return CInt(GetValue(SettingsParameter.VerschattungSchrittweiteInMinuten))
        End Get
        Set(value As Integer)
            SetValue(SettingsParameter.VerschattungSchrittweiteInMinuten, value)
        End Set
    End Property
    ''' <summary>
    ''' Dieser Wert definiert, welche die minimale Elevation einer Leitenden in der Dachschattenberechnung ist. Die Disancen gelten
    ''' immer ausgehend vom Standort.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property VerschattungMinimaleElevationUeberHorizont_grad As Decimal
        Get
            Return CDec(GetValue(SettingsParameter.VerschattungMinimaleElevationUeberHorizont_grad))
        End Get
        Set(value As Decimal)
            SetValue(SettingsParameter.VerschattungMinimaleElevationUeberHorizont_grad, value)
        End Set
    End Property
    ''' <summary>
    ''' Dieser Wert definiert, welche die minimale Elevation einer Leitenden in der Verschattung (Dachschatten + horizontBefore + Horizonthistory
    ''' + Horizonte (von Verschattungsobjekten vom Grundstück) ist. Die Disancen gelten
    ''' immer ausgehend vom Datum. Berücksichtigt werden nur Leitende mit einer Elevation über der Verschattungsebene der PVModule minus dem Wert MinimaleElevationUeberDach_grad
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property VerschattungMinimaleElevationUeberDach_grad As Decimal
        Get
            Return CDec(GetValue(SettingsParameter.VerschattungMinimaleElevationUeberDach_grad))
        End Get
        Set(value As Decimal)
            SetValue(SettingsParameter.VerschattungMinimaleElevationUeberDach_grad, value)
        End Set
    End Property

    ''' <summary>
    ''' Returning Nothing from a Color property yields Color.Empty, so a Nothing entry reads as an
    ''' empty colour instead of failing in CType.
    ''' </summary>
    Public Property VerschattungSchattenfarbeSonnenstandSehrHoch As Color
        Get
            Dim p_Obj As Object = GetValue(SettingsParameter.VerschattungSchattenfarbeSonnenstandSehrHoch)
            If p_Obj Is Nothing Then Return Nothing
            Return CType(p_Obj, Color)
        End Get
        Set(value As Color)
            SetValue(SettingsParameter.VerschattungSchattenfarbeSonnenstandSehrHoch, value)
        End Set
    End Property

    Public Property VerschattungSchattenfarbeSonnenstandHoch As Color
        Get
            Dim p_Obj As Object = GetValue(SettingsParameter.VerschattungSchattenfarbeSonnenstandHoch)
            If p_Obj Is Nothing Then Return Nothing
            Return CType(p_Obj, Color)
        End Get
        Set(value As Color)
            SetValue(SettingsParameter.VerschattungSchattenfarbeSonnenstandHoch, value)
        End Set
    End Property

    Public Property VerschattungSchattenfarbeSonnenstandNormal As Color
        Get
            Dim p_Obj As Object = GetValue(SettingsParameter.VerschattungSchattenfarbeSonnenstandNormal)
            If p_Obj Is Nothing Then Return Nothing
            Return CType(p_Obj, Color)
        End Get
        Set(value As Color)
            SetValue(SettingsParameter.VerschattungSchattenfarbeSonnenstandNormal, value)
        End Set
    End Property

    Public Property VerschattungSchattenfarbeSonnenstandNiedrig As Color
        Get
            Dim p_Obj As Object = GetValue(SettingsParameter.VerschattungSchattenfarbeSonnenstandNiedrig)
            If p_Obj Is Nothing Then Return Nothing
            Return CType(p_Obj, Color)
        End Get
        Set(value As Color)
            SetValue(SettingsParameter.VerschattungSchattenfarbeSonnenstandNiedrig, value)
        End Set
    End Property
    Public Property VerschattungSchattenfarbeSonnenstandSehrNiedrig As Color
        Get
            Dim p_Obj As Object = GetValue(SettingsParameter.VerschattungSchattenfarbeSonnenstandSehrNiedrig)
            If p_Obj Is Nothing Then Return Nothing
            Return CType(p_Obj, Color)
        End Get
        Set(value As Color)
            SetValue(SettingsParameter.VerschattungSchattenfarbeSonnenstandSehrNiedrig, value)
        End Set
    End Property

    Public Property TexturVerwendenBeiSchraegdach As Boolean
        Get
            Return CBool(GetValue(SettingsParameter.TexturVerwendenBeiSchraegdach))
        End Get
        Set(value As Boolean)
            SetValue(SettingsParameter.TexturVerwendenBeiSchraegdach, value)
        End Set
    End Property

    Public Property TexturSchraegdach As Image
        Get
            Return CType(GetValue(SettingsParameter.TexturSchraegdach), Image)
        End Get
        Set(value As Image)
            SetValue(SettingsParameter.TexturSchraegdach, value)
        End Set
    End Property

    Public Property TexturVerwendenBeiFlachdach As Boolean
        Get
            Return CBool(GetValue(SettingsParameter.TexturVerwendenBeiFlachdach))
        End Get
        Set(value As Boolean)
            SetValue(SettingsParameter.TexturVerwendenBeiFlachdach, value)
        End Set
    End Property

    Public Property TexturFlachdach As Image
        Get
            Return CType(GetValue(SettingsParameter.TexturFlachdach), Image)
        End Get
        Set(value As Image)
            SetValue(SettingsParameter.TexturFlachdach, value)
        End Set
    End Property

    ''' <summary>
    ''' When the stored value is missing or of another type, the shared default is first set to
    ''' METRISCH. GetValue prefers this instance's own entry, so the reset default is what comes
    ''' back only when the instance has none; DirectCast then needs a boxed Typ.Einheitensystem.
    ''' </summary>
    Public Property Einheitensystem As Typ.Einheitensystem
        Get
            If GetValue(SettingsParameter.Einheitensystem) Is Nothing Then
                InitDefaultValue(SettingsParameter.Einheitensystem, Typ.Einheitensystem.METRISCH)
            ElseIf TypeOf GetValue(SettingsParameter.Einheitensystem) Is Typ.Einheitensystem Then
            Else
                InitDefaultValue(SettingsParameter.Einheitensystem, Typ.Einheitensystem.METRISCH)
            End If
            Return DirectCast(GetValue(SettingsParameter.Einheitensystem), Typ.Einheitensystem)
        End Get
        Set(value As Typ.Einheitensystem)
            SetValue(SettingsParameter.Einheitensystem, value)
        End Set
    End Property

    Public Property DefaultPrinter() As String
        Get
            Return CStr((GetValue(SettingsParameter.DefaultPrinter)))
        End Get
        Set(ByVal value As String)
            SetValue(SettingsParameter.DefaultPrinter, value)
        End Set
    End Property

    Public Property PrintSchwarzWeiß() As Boolean
        Get
            Return CBool(GetValue(SettingsParameter.PrintSchwarzWeiß))
        End Get
        Set(ByVal value As Boolean)
            SetValue(SettingsParameter.PrintSchwarzWeiß, value)
        End Set
    End Property

    Public Property SpeicherDiagrammEinspaltig() As Boolean
        Get
            Return CBool(GetValue(SettingsParameter.SpeicherDiagrammEinspaltig))
        End Get
        Set(ByVal value As Boolean)
            SetValue(SettingsParameter.SpeicherDiagrammEinspaltig, value)
        End Set
    End Property

    Public Property MaximalerSpannungsabfall As Decimal
        Get
            Return CDec(GetValue(SettingsParameter.MaximalerSpannungsabfall))
        End Get
        Set(value As Decimal)
            SetValue(SettingsParameter.MaximalerSpannungsabfall, value)
        End Set
    End Property

    Public Property KundenArtikelnummern() As Welvotia.Typ.FremdKunde
        Get
            Return CType(GetValue(SettingsParameter.KundenArtikelnummern), Welvotia.Typ.FremdKunde)
        End Get
        Set(ByVal value As Welvotia.Typ.FremdKunde)
            SetValue(SettingsParameter.KundenArtikelnummern, value)
        End Set
    End Property


#Region "CentralDB"
    ''' <summary>
    ''' The path and its use flag are independent values; neither goes into project files.
    ''' </summary>
    Public Property PathToCentralDB() As String
        Get
            Return CStr((GetValue(SettingsParameter.PathToCentralDB)))
        End Get
        Set(ByVal value As String)
            SetValue(SettingsParameter.PathToCentralDB, value)
        End Set
    End Property

    Public Property UsePathToCentralDB() As Boolean
        Get
            Return CBool(GetValue(SettingsParameter.UsePathToCentralDB))
        End Get
        Set(ByVal value As Boolean)
            SetValue(SettingsParameter.UsePathToCentralDB, value)
        End Set
    End Property

#End Region

    ''' <summary> Diese Methode bestimtm die Farbe der Verschattung basierend auf dem Sonnenstand in Grad und den minimal bzw. maximum Werten
    ''' die im Schlitten-Faktor angegeben werden. </summary>
    Public Function getColorVerschattung(ByVal p_SunHeight_grad As Double, _
                                         ByVal p_Minimum As Double, _
                                         ByVal p_Maximum As Double) As Color

        ' Splits the range from p_Minimum to p_Maximum into five equal bands and returns the
        ' colour of the band holding the sun height. With minimum 5 and maximum 90 the band width
        ' is 17: 5 to 22 gives SehrNiedrig, above 22 up to 39 Niedrig, up to 56 Normal, up to 73
        ' Hoch, and anything above 73 SehrHoch.
        Dim p_Schrittweite As Double = p_Maximum - p_Minimum
        Dim p_Unterteilung As Double = 5.0
        Dim p_UnterteilungWert As Double = p_Schrittweite / p_Unterteilung

        ' Only the first band includes its lower edge. A height below p_Minimum matches no band
        ' and falls through to the SehrHoch colour, as does any height above the fourth band.
        If p_SunHeight_grad >= (p_Minimum + 0 * p_UnterteilungWert) AndAlso
           p_SunHeight_grad <= (p_Minimum + 1 * p_UnterteilungWert) Then Return VerschattungSchattenfarbeSonnenstandSehrNiedrig
        If p_SunHeight_grad > (p_Minimum + 1 * p_UnterteilungWert) AndAlso
                       p_SunHeight_grad <= (p_Minimum + 2 * p_UnterteilungWert) Then Return VerschattungSchattenfarbeSonnenstandNiedrig
        If p_SunHeight_grad > (p_Minimum + 2 * p_UnterteilungWert) AndAlso
                       p_SunHeight_grad <= (p_Minimum + 3 * p_UnterteilungWert) Then Return VerschattungSchattenfarbeSonnenstandNormal
        If p_SunHeight_grad > (p_Minimum + 3 * p_UnterteilungWert) AndAlso
                       p_SunHeight_grad <= (p_Minimum + 4 * p_UnterteilungWert) Then Return VerschattungSchattenfarbeSonnenstandHoch
        ' Also reached when p_Maximum equals p_Minimum and the height lies above them, since every
        ' band is then zero wide; a height exactly at the minimum still gets SehrNiedrig.
        Return VerschattungSchattenfarbeSonnenstandSehrHoch
    End Function

#End Region

#Region "XML Serialisation de/serialize"
    Private Function erzeugeDictionaryEndkundenAufschlag() As Dictionary(Of String, Decimal)
        Dim p_Dic As New Dictionary(Of String, Decimal)

        Return p_Dic
    End Function
    ''' <summary>
    ''' Maps each parameter that ReadXml may rebuild through IXmlSerializable to the type its value
    ''' must be assignable to. Every other parameter gets Nothing, and ReadXml then skips such an
    ''' element instead of creating the type named in the file.
    ''' </summary>
    Private Shared Function GetXmlSerializableParameterType(p_Parameter As SettingsParameter) As Type
        Select Case p_Parameter
            Case SettingsParameter.PVFilter
                Return GetType(Galnelio.PVGenerator.FilterPVModule)
            Case SettingsParameter.Wartungsgang
                Return GetType(Galnelio.Dachzeichnung.Data.Wartungsgang)
            Case SettingsParameter.DefaultPVM
                Return GetType(Galnelio.Artikel.PVModul)
            Case SettingsParameter.DefaultNachverschaltungsWR
                Return GetType(Galnelio.Artikel.Wechselrichter)
            Case SettingsParameter.VerschattungSonnenstandsalgorithmus
                Return GetType(Galnelio.Verschattung.Sonnenstandsalgorithmus.Sonnenstandsalgorithmus)
            Case SettingsParameter.KundenArtikelnummern
                Return GetType(Welvotia.Typ.FremdKunde)
            Case Else
                Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' No schema is supplied, which IXmlSerializable allows.
    ''' </summary>
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the element the reader is positioned on; an empty element is consumed and leaves the
    ''' instance unchanged. Values are merged through SetValue, so parameters absent from the file
    ''' keep their current or default values.
    ''' </summary>
    Public Sub ReadXml(p_XmlReader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        If p_XmlReader.IsEmptyElement Then
            p_XmlReader.ReadElementString()
            Return
        End If

        Dim p_ParameterName As String
        Dim p_Type As String

        Try
            Dim p_elementStart As String = p_XmlReader.LocalName 'globale Eigenschaft
            ' p_elementStart remembers the outer element's name so the loop stops at its matching
            ' end tag; nested elements are consumed by their own branches.
            p_XmlReader.ReadStartElement(p_elementStart)

            ' Each pass either handles one child element or advances one node; a False from Read
            ' means the input ended before the end tag, and the method returns without consuming
            ' it.
            Do Until p_XmlReader.LocalName = p_elementStart And p_XmlReader.NodeType = XmlNodeType.EndElement
                If p_XmlReader.NodeType = XmlNodeType.Element Then
                    Dim p_Element As String = p_XmlReader.LocalName

                    Select Case p_Element
                        ' Each ListViewSorting child reads itself and is merged by
                        ' SetListViewSortierung, so a later entry for the same list view replaces
                        ' an earlier one.
                        Case "SortingListViews"
                            If p_XmlReader.IsEmptyElement Then
                                p_XmlReader.ReadElementString()
                            Else
                                Dim p_Element_Start As String = p_XmlReader.LocalName
                                p_XmlReader.ReadStartElement(p_Element_Start)
                                Do Until p_XmlReader.LocalName = p_Element_Start And p_XmlReader.NodeType = XmlNodeType.EndElement
                                    If p_XmlReader.NodeType = XmlNodeType.Element Then
                                        Dim p_Element_once As String = p_XmlReader.LocalName
                                        Select Case p_Element_once
                                            Case "ListViewSorting"
                                                Dim p_ListViewSorting As New Controls.ListViewSorting
                                                p_ListViewSorting.ReadXml(p_XmlReader)
                                                SetListViewSortierung(p_ListViewSorting)
                                            Case Else
                                                p_XmlReader.ReadElementString()
                                        End Select
                                    ElseIf Not p_XmlReader.Read() Then
                                        ' Running out of input inside this block ends the whole
                                        ' method, leaving the outer element unconsumed.
                                        Return
                                    End If
                                Loop
                                ' Consumes the block's end tag so the outer loop resumes at the
                                ' next sibling.
                                p_XmlReader.ReadEndElement()
                            End If
                        ' Column widths are read the same way; SetListViewColumnWidth ignores
                        ' negative widths and merges by list-view name and column index.
                        Case "ColumnWidthListViews"
                            If p_XmlReader.IsEmptyElement Then
                                p_XmlReader.ReadElementString()
                            Else
                                Dim p_Element_Start As String = p_XmlReader.LocalName
                                p_XmlReader.ReadStartElement(p_Element_Start)
                                Do Until p_XmlReader.LocalName = p_Element_Start And p_XmlReader.NodeType = XmlNodeType.EndElement
                                    If p_XmlReader.NodeType = XmlNodeType.Element Then
                                        Dim p_Element_once As String = p_XmlReader.LocalName
                                        Select Case p_Element_once
                                            Case "ColumnWidthListView"
                                                Dim p_ListViewColumnWith As New Controls.ListViewColumnWidth
                                                p_ListViewColumnWith.ReadXml(p_XmlReader)
                                                SetListViewColumnWidth(p_ListViewColumnWith)
                                            Case Else
                                                p_XmlReader.ReadElementString()
                                        End Select
                                    ElseIf Not p_XmlReader.Read() Then
                                        Return
                                    End If
                                Loop
                                p_XmlReader.ReadEndElement()
                            End If

                        ' A Setting element carries Type and Parameter and, for simple values, a
                        ' Value attribute; a Setting without any attributes is skipped.
                        Case "Setting"
                            If p_XmlReader.HasAttributes Then
                                p_Type = CStr(p_XmlReader.GetAttribute("Type"))
                                ' Two Type values that are not type names are rewritten before the
                                ' lookup; all other values go to Type.GetType unchanged.
                                If p_Type = "DefaultPVFilter" Then
                                    p_Type = "PVFilter"
                                End If
                                If p_Type = "DefaultNachverschaltungsWR" Then
                                    p_Type = "DefaultWR"
                                End If

                                Dim p_TypeOfParameter As Type
                                Try
                                    ' Type.GetType expects the assembly-qualified name that
                                    ' WriteXml writes; an unknown type yields Nothing, and a
                                    ' TypeLoadException is logged and also treated as Nothing, so
                                    ' the name-based branches below can still match on p_Type.
                                    p_TypeOfParameter = Type.GetType(p_Type)
                                Catch ex As System.TypeLoadException
                                    p_TypeOfParameter = Nothing
                                    Console.WriteLine("Type '" & ex.Message &
                                                      "' konnte nicht geladen werden" &
                                                      ex.Source & vbNewLine &
                                                      "Fehler:" &
                                                      ex.TargetSite.ToString & vbCrLf &
                                                      ex.StackTrace)
                                End Try

                                Dim p_ObjValue As Object = p_XmlReader.GetAttribute("Value")
                                p_ParameterName = CStr(p_XmlReader.GetAttribute("Parameter"))
                                Dim p_SettingsParameter As SettingsParameter = CType(Helper.Enum.getEnumFromName(GetType(SettingsParameter), p_ParameterName), SettingsParameter)

                                ' The branches are tried in order and the first match wins, so an
                                ' enum type is handled before any name-based check. Each branch
                                ' must leave the reader after the Setting element: simple ones
                                ' call ReadElementString, the Color branch ends with
                                ' ReadEndElement after the helper, and skipped entries use
                                ' ReadInnerXml.
                                If p_SettingsParameter = SettingsParameter.UNBEKANNT Then
                                    p_XmlReader.ReadInnerXml()
                                ElseIf p_TypeOfParameter IsNot Nothing AndAlso p_TypeOfParameter.IsEnum Then
                                    ' Enum values are stored by member name in Value and turned
                                    ' back into the enum by Helper.Enum.getEnumFromName.
                                    SetValue(p_SettingsParameter, Helper.Enum.getEnumFromName(p_TypeOfParameter, CStr(p_ObjValue)))
                                    p_XmlReader.ReadElementString()
                                ElseIf (Not String.IsNullOrEmpty(p_Type) AndAlso p_Type.StartsWith("System.Globalization.CultureInfo")) OrElse p_SettingsParameter = SettingsParameter.Sprache Then
                                    SetValue(p_SettingsParameter, New CultureInfo(p_ObjValue.ToString))
                                    p_XmlReader.ReadElementString()
                                ElseIf Not String.IsNullOrEmpty(p_Type) AndAlso p_Type.StartsWith("System.Drawing.Color") Then
                                    SetValue(p_SettingsParameter, Helper.XML.ReadColorToXML(p_XmlReader, p_ParameterName))
                                    p_XmlReader.ReadEndElement()
                                ElseIf Not String.IsNullOrEmpty(p_Type) AndAlso p_Type.StartsWith("Galnelio.Typ.Einheitensystem") AndAlso p_SettingsParameter = SettingsParameter.Einheitensystem Then
                                    SetValue(p_SettingsParameter, Galnelio.Typ.Einheitensystem.METRISCH)
                                    p_XmlReader.ReadInnerXml()
                                ElseIf Not String.IsNullOrEmpty(p_Type) AndAlso
                                        (p_Type.StartsWith("System.Drawing.Bitmap") OrElse
                                        p_Type.StartsWith("System.Byte")) Then
                                    ' Bitmaps and byte data are rebuilt from the Value string by
                                    ' Helper.XML.XMLStringToImage, the counterpart of
                                    ' ImageToXMLString in WriteXml.
                                    SetValue(p_SettingsParameter, Helper.XML.XMLStringToImage(CStr(p_ObjValue)))
                                    p_XmlReader.ReadElementString()
                                ElseIf p_TypeOfParameter IsNot Nothing AndAlso
                                    p_TypeOfParameter.GetInterfaces IsNot Nothing AndAlso
                                    p_TypeOfParameter.GetInterface("System.Xml.Serialization.IXmlSerializable", True) IsNot Nothing Then
                                    ' The expected type decides whether reflection may create an
                                    ' object: the parameterless constructor of the file's type is
                                    ' invoked only when that type fits the parameter, e.g. a
                                    ' Wechselrichter or subtype for DefaultNachverschaltungsWR.
                                    ' The new object's ReadXml then consumes the Setting element.
                                    Dim p_ExpectedType As Type = GetXmlSerializableParameterType(p_SettingsParameter)
                                    If p_ExpectedType IsNot Nothing AndAlso p_ExpectedType.IsAssignableFrom(p_TypeOfParameter) Then
                                        Dim p_IXmlSerializable As IXmlSerializable = CType(p_TypeOfParameter.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), IXmlSerializable)
                                        p_IXmlSerializable.ReadXml(p_XmlReader)
                                        SetValue(p_SettingsParameter, p_IXmlSerializable)
                                    Else
                                        p_XmlReader.ReadInnerXml()
                                    End If
                                ElseIf Not String.IsNullOrEmpty(p_Type) Then
                                    'bilder
                                    If p_Type.Contains("System.Drawing.Image") Then
                                        ' Image-typed entries not matched by the Bitmap branch are
                                        ' skipped without storing a value.
                                        p_XmlReader.ReadInnerXml()
                                    Else
                                        ' An empty or missing Value stores nothing, so the
                                        ' parameter keeps its previous or default value.
                                        If Not String.IsNullOrEmpty(CStr(p_ObjValue)) Then
                                            ' Types are matched by substring of the
                                            ' assembly-qualified name, e.g. "System.Decimal, ..."
                                            ' contains "System.Decimal". XmlConvert parses
                                            ' independent of the current culture, matching
                                            ' XmlConvert.ToString in WriteXml. Booleans fall
                                            ' through to the final Else and stay the string "true"
                                            ' or "false", which the Boolean getters turn back with
                                            ' CBool.
                                            If p_Type.Contains(GetType(Decimal).ToString) Then
                                                SetValue(p_SettingsParameter, XmlConvert.ToDecimal(CStr(p_ObjValue)))
                                            ElseIf p_Type.Contains(GetType(Integer).ToString) Then
                                                SetValue(p_SettingsParameter, XmlConvert.ToInt32(CStr(p_ObjValue)))
                                            ElseIf p_Type.Contains(GetType(String).ToString) Then
                                                SetValue(p_SettingsParameter, p_ObjValue)
                                            ElseIf p_Type.Contains(GetType(Single).ToString) Then
                                                SetValue(p_SettingsParameter, XmlConvert.ToSingle(CStr(p_ObjValue)))
                                            ElseIf p_Type.Contains(GetType(Double).ToString) Then
                                                SetValue(p_SettingsParameter, XmlConvert.ToDouble(CStr(p_ObjValue)))
                                            Else
                                                SetValue(p_SettingsParameter, p_ObjValue)
                                            End If
                                        End If
                                        p_XmlReader.ReadElementString()
                                    End If
                                End If
                            Else
                                p_XmlReader.ReadElementString() 'attribute
                            End If

                        Case Else
                            p_XmlReader.ReadElementString() 'block überspringen
                    End Select
                ElseIf Not p_XmlReader.Read() Then
                    Return
                End If
            Loop
            p_XmlReader.ReadEndElement()
        Catch ex As Exception
            ' Any exception ends reading; parameters already set stay in the instance, the rest
            ' keep their earlier values, and the error only goes to the console.
            Console.WriteLine("Fehler beim auslesen der Settings. Fehlermeldung: " &
                              ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub


    ''' <summary>
    ''' Writes into the element the serializer has already opened: header attributes first, then the
    ''' list-view blocks, then one Setting element per own value. Only this instance's table is
    ''' written, so parameters still falling back to the shared defaults do not appear; with a
    ''' Nothing table nothing at all is written.
    ''' </summary>
    Public Sub WriteXml(p_XmlWriter As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        Dim names As Dictionary(Of SettingsParameter, Object).Enumerator
        Dim p_Parameter As SettingsParameter
        Dim p_ParameterName As String

        If m_DicSettings Is Nothing Then
            Return
        End If

        ' Attributes must come before any child element of the enclosing element, so the header
        ' attributes are written first; ReadXml does not read them back.
        p_XmlWriter.WriteAttributeString("Company", Application.CompanyName)
        p_XmlWriter.WriteAttributeString("Product", Application.ProductName)
        p_XmlWriter.WriteAttributeString("Version", Application.ProductVersion)
        p_XmlWriter.WriteAttributeString("OS", My.Computer.Info.OSFullName)
        p_XmlWriter.WriteAttributeString("OSVersion", My.Computer.Info.OSVersion)

        'ListViews sortings
        If m_ListViewSortierung IsNot Nothing Then
            If m_ListViewSortierung.Count > 0 Then
                ' The block is written only when it has entries, under the element names ReadXml
                ' looks for; each entry writes its own content between the wrapper tags.
                p_XmlWriter.WriteStartElement("SortingListViews")
                For Each xmlSerializeProperty As Controls.ListViewSorting In m_ListViewSortierung
                    p_XmlWriter.WriteStartElement("ListViewSorting")
                    xmlSerializeProperty.WriteXml(p_XmlWriter)
                    p_XmlWriter.WriteEndElement()
                Next
                p_XmlWriter.WriteEndElement()
            End If
        End If

        'ListViews ColumnWidth
        If m_ListViewColumnWidth IsNot Nothing Then
            If m_ListViewColumnWidth.Count > 0 Then
                ' Column widths use the same structure, with the names ColumnWidthListViews and
                ' ColumnWidthListView that ReadXml expects.
                p_XmlWriter.WriteStartElement("ColumnWidthListViews")
                For Each xmlSerializeProperty As Controls.ListViewColumnWidth In m_ListViewColumnWidth
                    p_XmlWriter.WriteStartElement("ColumnWidthListView")
                    xmlSerializeProperty.WriteXml(p_XmlWriter)
                    p_XmlWriter.WriteEndElement()
                Next
                p_XmlWriter.WriteEndElement()
            End If
        End If

        names = m_DicSettings.GetEnumerator
        Try
            While names.MoveNext
                ' Nothing values are skipped, so on reading such a parameter keeps its default;
                ' DefaultPVM and DefaultNachverschaltungsWR are therefore left out until they are
                ' set.
                If names.Current.Value Is Nothing Then Continue While

                p_Parameter = names.Current.Key
                ' The name written here is what ReadXml maps back to the enum member.
                p_ParameterName = Helper.Enum.getEnumName(GetType(SettingsParameter), CInt(names.Current.Key))

                ' In project-file mode, parameters whose flag is False are left out.
                If s_WriteOnlySettingsForProjectFile AndAlso GetSaveAlsoInProjectFileValue(p_Parameter) = False Then
                    Continue While
                End If

                p_XmlWriter.WriteStartElement("Setting")
                ' The assembly-qualified type name is what ReadXml passes to Type.GetType and what
                ' its name-based branches match on.
                p_XmlWriter.WriteAttributeString("Type", names.Current.Value.GetType().AssemblyQualifiedName.ToString)
                p_XmlWriter.WriteAttributeString("Parameter", p_ParameterName)

                ' Value branches are checked in order: culture, colour, image, IXmlSerializable,
                ' string-decimal dictionary, Einheitensystem, other enums, strings, then
                ' everything else through XmlConvert; only the IXmlSerializable and dictionary
                ' branches write child elements instead of a Value attribute.
                If TypeOf names.Current.Value Is CultureInfo Then
                    p_XmlWriter.WriteAttributeString("Value", CType(names.Current.Value, CultureInfo).ToString)
                ElseIf TypeOf names.Current.Value Is System.Drawing.Color Then
                    ' Colours are written by Helper.XML.WriteColorToXML under the parameter name;
                    ' ReadXml reads them back with ReadColorToXML and then expects the Setting end
                    ' tag.
                    Helper.XML.WriteColorToXML(p_XmlWriter, p_ParameterName, CType(names.Current.Value, Color))
                ElseIf TypeOf names.Current.Value Is System.Drawing.Image OrElse TypeOf names.Current.Value Is System.Drawing.Bitmap Then
                    p_XmlWriter.WriteAttributeString("Value", Helper.XML.ImageToXMLString(CType(names.Current.Value, Image)))
                ElseIf TypeOf names.Current.Value Is System.Xml.Serialization.IXmlSerializable Then
                    Dim p_IXMLSerializeable As IXmlSerializable = CType(names.Current.Value, IXmlSerializable)
                    ' The object writes its content as children of the Setting element, and
                    ' ReadXml hands that same element to a new instance's ReadXml.
                    p_IXMLSerializeable.WriteXml(p_XmlWriter)
                ElseIf TypeOf names.Current.Value Is Dictionary(Of String, Decimal) Then
                    Dim p_Aufschlaege As Dictionary(Of String, Decimal).Enumerator = names.Current.Value.GetEnumerator
                    While p_Aufschlaege.MoveNext
                        If Not String.IsNullOrEmpty(CStr(CInt(names.Current.Key))) Then
                            p_XmlWriter.WriteStartElement("Item")
                            p_XmlWriter.WriteAttributeString("Key", p_Aufschlaege.Current.Key)
                            p_XmlWriter.WriteAttributeString("Value", p_Aufschlaege.Current.Value.ToString)
                            p_XmlWriter.WriteEndElement()
                        End If
                    End While
                ElseIf String.Compare(names.Current.Value.GetType().ToString, "Galnelio.Typ.Einheitensystem") = 0 Then
                    ' Einheitensystem is recognised by its full type name and written as its
                    ' ToString name, e.g. "METRISCH".
                    p_XmlWriter.WriteAttributeString("Value", names.Current.Value.ToString)
                ElseIf names.Current.Value.GetType.IsEnum Then
                    p_XmlWriter.WriteAttributeString("Value", Helper.Enum.getEnumName(names.Current.Value.GetType(), CInt(names.Current.Value)))
                ElseIf TypeOf names.Current.Value Is String Then
                    p_XmlWriter.WriteAttributeString("Value", CStr(names.Current.Value))
                Else
                    ' Other values reach the XmlConvert.ToString overload for their runtime type
                    ' through late binding: Decimal 19 becomes "19", Boolean True becomes "true",
                    ' Integer 15 becomes "15".
                    p_XmlWriter.WriteAttributeString("Value", CStr(XmlConvert.ToString(names.Current.Value)))
                End If

                p_XmlWriter.WriteEndElement()
            End While
            ' Flush runs only when every parameter was written; after an exception the writer is
            ' not flushed here.
            p_XmlWriter.Flush()
        Catch ex As Exception
            ' On failure the loop stops, so later parameters are not written; the log names the
            ' failing parameter by its number and replaces the proxy password with "***".
            Dim p_LogValue As Object = names.Current.Value
            If names.Current.Key = SettingsParameter.ProxyServerPasswort Then
                p_LogValue = "***"
            End If
            Console.WriteLine("Parameter: " & CInt(names.Current.Key) & " Wert: " & p_LogValue & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub


#End Region


    ''' <summary> Wo liegt die Settings.xml auf diesem Windows? </summary>
    Private Shared Function GetPfad() As String
        ' ReadSettings appends "Settings.xml" directly to the result, so the returned folder is
        ' expected to end with a separator; Helper.IO.existsDirectory is called on it with True
        ' before it is returned.
        Dim p_Path As String = ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(True)
        Helper.IO.existsDirectory(p_Path, True)
        Return p_Path
    End Function

    ''' <summary> Settings.xml aus dem Anwenderdaten-Verzeichnis lesen </summary>
    Public Sub ReadSettings()
        Try
            ' Reads into the global g_SettingsApplication, not into this instance. When a
            ' Settings.xml lies directly in the user data folder, it is read in abSpeicherort
            ' mode, saved again through SaveSettings in Appl_folder mode and then deleted, so
            ' later starts take the Appl_folder branch. Errors are only logged.
            If System.IO.File.Exists(GetPfad() & "Settings.xml") Then
                Helper.XML.Serialisation(Of Settings).startDeSerialize(GetPfad(), g_SettingsApplication, Helper.XML.enumSerialisationType.abSpeicherort, False)
                SaveSettings()
                ' The file is deleted only after SaveSettings returned without throwing; a failing
                ' save goes to the Catch and leaves the file in place.
                System.IO.File.Delete(GetPfad() & "Settings.xml")
            Else
                Helper.XML.Serialisation(Of Settings).startDeSerialize(GetPfad(), g_SettingsApplication, Helper.XML.enumSerialisationType.Appl_folder, False)
            End If
        Catch ex As Exception
            Console.WriteLine("Fehler beim Laden der Einstellungen. Fehlermeldung: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ' Alle Einstellungen komplett in das Zielverzeichnis speichrn
    Public Sub SaveSettings()
        ' Serializes g_SettingsApplication, whichever instance this is called on, in Appl_folder
        ' mode with GetPfad as base folder; unlike ReadSettings it does not catch errors.
        Helper.XML.Serialisation(Of Settings).startSerialize(GetPfad(), g_SettingsApplication, Helper.XML.enumSerialisationType.Appl_folder, False)
    End Sub

    ''' <summary>
    ''' This instance's own values; a parameter missing here reads its shared default through
    ''' GetValue. SetValue, ReadXml and SetDefaultValues fill it, and WriteXml writes only what is
    ''' in it.
    ''' </summary>
    Private m_DicSettings As Dictionary(Of SettingsParameter, Object)
#Region "ListViewSortierung"
    ''' <summary>
    ''' Sorting entries matched by NameListView; Nothing until the first SetListViewSortierung.
    ''' </summary>
    Private m_ListViewSortierung As List(Of Controls.ListViewSorting)
#End Region

#Region "ListViewColumnWidth"
    ''' <summary>
    ''' Column widths matched by list-view name and column index; Nothing until the first accepted
    ''' SetListViewColumnWidth.
    ''' </summary>
    Private m_ListViewColumnWidth As List(Of Controls.ListViewColumnWidth)
#End Region

    ''' <summary>
    ''' Both the shared defaults and the per-instance flag table exist after this; the own table
    ''' starts empty, so every property first returns its default.
    ''' </summary>
    Private Sub Init()
        InitDefaults()
        InitSaveAlsoInProjectFile()
        m_DicSettings = New Dictionary(Of SettingsParameter, Object)
    End Sub

    ''' <summary>
    ''' Adds or replaces this instance's entry without any type check; the typed getter converts on
    ''' read, so a value of the wrong type only fails there. Storing Nothing keeps the key, and
    ''' GetValue then returns Nothing instead of the default.
    ''' </summary>
    Private Sub SetValue(p_Parameter As SettingsParameter, p_Value As Object)
        If m_DicSettings Is Nothing Then
            m_DicSettings = New Dictionary(Of SettingsParameter, Object)
        End If
        If Not m_DicSettings.ContainsKey(p_Parameter) Then
            m_DicSettings.Add(p_Parameter, p_Value)
        Else
            m_DicSettings(p_Parameter) = p_Value
        End If

    End Sub


    ''' <summary>
    ''' Instance value first, then the shared default. A parameter without a default, such as
    ''' UNBEKANNT, makes the dictionary indexer throw KeyNotFoundException when the instance has no
    ''' own entry.
    ''' </summary>
    Private Function GetValue(p_Parameter As SettingsParameter) As Object
        If m_DicSettings IsNot Nothing AndAlso m_DicSettings.ContainsKey(p_Parameter) Then
            Return m_DicSettings.Item(p_Parameter)
        ElseIf s_DicDefaultSettings IsNot Nothing Then
            Return s_DicDefaultSettings(p_Parameter)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' When no Settings has been constructed yet, a temporary one creates the shared table; its
    ''' empty own table makes GetValue return the default.
    ''' </summary>
    Public Shared Function GetDefaultValue(p_Parameter As SettingsParameter) As Object
        If s_DicDefaultSettings Is Nothing Then
            Dim objSettings As New Settings
            Return objSettings.GetValue(p_Parameter)
        Else
            Return s_DicDefaultSettings(p_Parameter)
        End If
    End Function

    ''' <summary> Eine Eigenschaft in Settings.Settings.xml abfragen, ob sie auch in die Projektdatei gespeichert werden soll. </summary>
    Private Function GetSaveAlsoInProjectFileValue(p_Parameter As SettingsParameter) As Object
        ' Indexes the flag table directly, so a parameter without a flag throws; the Boolean comes
        ' back boxed and is compared with False in WriteXml.
        Return s_DicSettingsSaveAlsoInProjectFile(p_Parameter)
    End Function

#Region "ListViewSorting"
    ''' <summary>
    ''' Replaces an entry with the same NameListView or, failing that, the one IndexOf finds;
    ''' otherwise appends. When several entries share the name, the last of them is replaced.
    ''' Nothing is ignored.
    ''' </summary>
    Public Sub SetListViewSortierung(p_Sorting As Controls.ListViewSorting)
        If p_Sorting Is Nothing Then Return
        If m_ListViewSortierung Is Nothing Then
            m_ListViewSortierung = New List(Of Controls.ListViewSorting)
        End If
        Dim pIndex As Integer = m_ListViewSortierung.IndexOf(p_Sorting)
        For p_Index As Integer = 0 To m_ListViewSortierung.Count - 1
            If m_ListViewSortierung.Item(p_Index).NameListView = p_Sorting.NameListView Then
                pIndex = p_Index
            End If
        Next
        If pIndex <> -1 Then
            m_ListViewSortierung.Item(pIndex) = p_Sorting
        Else
            m_ListViewSortierung.Add(p_Sorting)
        End If
    End Sub

    ''' <summary>
    ''' Returns the first entry whose NameListView equals p_FullName exactly, or Nothing.
    ''' </summary>
    Public Function GetListViewSortierung(p_FullName As String) As Controls.ListViewSorting
        If m_ListViewSortierung Is Nothing Then Return Nothing
        For Each p_Sorting As Controls.ListViewSorting In m_ListViewSortierung
            If p_Sorting.NameListView <> p_FullName Then Continue For
            Return p_Sorting
        Next
        Return Nothing
    End Function
#End Region

#Region "ListViewColumnWidth"
    ''' <summary>
    ''' Nothing and negative widths are ignored. On a match by name and column index the existing
    ''' object stays and only its Width changes; its DefaultWidth is set once, while still -1.
    ''' Example: an entry with Width 80 and DefaultWidth -1 receives 120, giving Width 120 and
    ''' DefaultWidth 120; a later 150 changes only Width.
    ''' </summary>
    Public Sub SetListViewColumnWidth(p_ListViewColumnWidth As Controls.ListViewColumnWidth)
        If p_ListViewColumnWidth Is Nothing Then Return
        If p_ListViewColumnWidth.Width < 0 Then Return

        If m_ListViewColumnWidth Is Nothing Then
            m_ListViewColumnWidth = New List(Of Controls.ListViewColumnWidth)
        End If
        Dim pIndex As Integer = m_ListViewColumnWidth.IndexOf(p_ListViewColumnWidth)
        For p_Index As Integer = 0 To m_ListViewColumnWidth.Count - 1
            If m_ListViewColumnWidth.Item(p_Index).NameListView = p_ListViewColumnWidth.NameListView AndAlso
               m_ListViewColumnWidth.Item(p_Index).ColumnIndex = p_ListViewColumnWidth.ColumnIndex Then
                pIndex = p_Index
            End If
        Next
        If pIndex = -1 Then
            m_ListViewColumnWidth.Add(p_ListViewColumnWidth)
        Else
            m_ListViewColumnWidth.Item(pIndex).Width = p_ListViewColumnWidth.Width
            If m_ListViewColumnWidth.Item(pIndex).DefaultWidth = -1 Then
                m_ListViewColumnWidth.Item(pIndex).DefaultWidth = p_ListViewColumnWidth.Width
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the first entry matching both the list-view name and the column index, or Nothing.
    ''' </summary>
    Public Function GetListViewColumnWidth(p_FullName As String, p_ColumnIndex As Integer) As Controls.ListViewColumnWidth
        If m_ListViewColumnWidth Is Nothing Then Return Nothing
        For Each p_Width As Controls.ListViewColumnWidth In m_ListViewColumnWidth
            If p_Width.NameListView <> p_FullName OrElse p_Width.ColumnIndex <> p_ColumnIndex Then Continue For
            Return p_Width
        Next
        Return Nothing
    End Function

#End Region

End Class
End Namespace
