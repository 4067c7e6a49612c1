' Holds the bill-of-materials material selections and the remaining program-setting values, each
' as a public auto-property with a matching set method that assigns its argument unchanged. Some
' setters write values read elsewhere in Settings under other names: setPreferredCultureInfo feeds
' Kultur, and setMehrwertsteuer feeds getUmsatzsteuersatz. No setter here checks, converts or
' stores anything on disk, so changes persist only once Save (SaveSettings) runs.
Namespace Galnelio
    ''' <summary>
    ''' Die Materialangaben der Stückliste, die der Dialog Programmeinstellungen vorauswählt
    ''' (FrmProgrammSetting.writeValuesStueklisteSettings). Jede hält den Textschlüssel der Auswahl;
    ''' leer wählt der Dialog den ersten Eintrag.
    ''' </summary>
    Partial Public Class Settings

        ''' <summary>
        ''' Each material property starts as Nothing until set, which counts as empty for the
        ''' dialog's preselection rule.
        ''' </summary>
        Public Property MaterialMaterialverbund As String
        Public Property MaterialFlashing As String
        Public Property MaterialPVM_ARTIKEL_OR_BESCRIPTION As String
        Public Property MaterialMittenclips As String
        Public Property MaterialEndclips As String
        Public Property Rohr As String
        Public Property MaterialKappen As String

        ' Die Setzer, mit denen FrmProgrammSetting.readApplicationSettings die Werte übernimmt.
        Public Sub setPreferredCultureInfo(ByVal p_CultureInfo As System.Globalization.CultureInfo)
            ' Kultur in Settings.Namen reads and writes this same CultureInfo, so this setter and
            ' that property change one value.
            Me.CultureInfo = p_CultureInfo
        End Sub

        ''' <summary>
        ''' The unit system is assigned exactly as given; nothing here converts stored lengths or
        ''' prices to the new system.
        ''' </summary>
        Public Sub SetzeEinheitensystem(ByVal p_Einheitensystem As Typ.Einheitensystem)
            Me.Einheitensystem = p_Einheitensystem
        End Sub

        ''' <summary>
        ''' The maintenance-walkway object is stored by reference, so later changes to
        ''' p_Wartungsgang by the caller show through this setting.
        ''' </summary>
        Public Sub setWartungsGang(ByVal p_Wartungsgang As Galnelio.Dachzeichnung.Data.Wartungsgang)
            Me.Wartungsgang = p_Wartungsgang
        End Sub

        ''' <summary>
        ''' The setter name and the target differ: the customer lands in KundenArtikelnummern, and
        ''' readers must look there.
        ''' </summary>
        Public Sub setKunde(ByVal p_Kunde As Welvotia.Typ.FremdKunde)
            Me.KundenArtikelnummern = p_Kunde
        End Sub

        ''' <summary>
        ''' The path is stored without checking that it is non-empty or that the folder exists.
        ''' </summary>
        Public Sub setDBModulePath(ByVal p_Pfad As String)
            Me.PathToCentralDB = p_Pfad
        End Sub

        ' Die übrigen Werte, die FrmProgrammSetting.readApplicationSettings übernimmt: nur gehalten.
        Public Property CollaborationRoleSelection As Boolean
        ''' <summary>
        ''' The collaboration properties are publicly settable, so assigning one directly has the
        ''' same effect as its set method further down.
        ''' </summary>
        Public Property CollaborationActivated As Boolean
        Public Property CollaborationAutoLogin As Boolean
        Public Property CollaborationArtifactDownload As Boolean
        Public Property CollaborationUser As String
        Public Property CollaborationPropellant As String
        ''' <summary>
        ''' The endpoint is kept as a plain string and is not parsed as a URI here.
        ''' </summary>
        Public Property CollaborationEndpointURI As String
        Public Property GUIPreference As String
        Public Property DefaultTaschenPlatzierung As Decimal
        ''' <summary>
        ''' Typed Object, this value accepts anything, and readers must cast it themselves.
        ''' </summary>
        Public Property MaximaleNostalgieEmpfindlickeit As Object
        Public Property DachflaechenNeigungMax As String
        Public Property defaultDachAusrichtung As String
        Public Property defaultVerschattung As String
        Public Property Initialpreishalten As Decimal
        Public Property EDV_Buchhaltung As String
        Public Property SolarzellenWirkungsgrad As Decimal
        ''' <summary>
        ''' The minimum and maximum modules per string are written together by
        ''' setAnzahlPVModuleInReihe.
        ''' </summary>
        Public Property AnzahlPVModuleInReiheMin As Decimal
        Public Property AnzahlPVModuleInReiheMax As Decimal
        Public Property PreviewedReportNames As String
        Public Property PlanAbgabePfadFuer43TIT As String
        ''' <summary>
        ''' Also typed Object: whatever the dialog passes is kept as is.
        ''' </summary>
        Public Property AusgangsZustandGebaeude As Object
        ''' <summary>
        ''' Each test-site orientation and inclination comes as a trio of choice, value and tuning
        ''' factor, each stored independently.
        ''' </summary>
        Public Property PruefortOrientierung As Typ.enumPruefortOrientierung
        Public Property PruefortOrientierungWert As Decimal
        Public Property PruefortOrientierungTuningFaktor As Decimal
        Public Property PruefortNeigung As Typ.enumPruefortNeigung
        Public Property PruefortNeigungWert As Decimal
        Public Property PruefortNeigungTuningFaktor As Decimal
        ''' <summary>Kunden aus der Datenbank statt des zuletzt gewählten (dann hält setKunde einen leeren).</summary>
        Public Property importKundenAusDB As Boolean
        ''' <summary>
        ''' LetztePlanung and EigenesLogo are typed Object, so any type is accepted and nothing is
        ''' copied.
        ''' </summary>
        Public Property LetztePlanung As Object
        Public Property EigenesLogo As Object
        ''' <summary>
        ''' The three labour-cost values are separate settings, and no total is derived from them
        ''' here.
        ''' </summary>
        Public Property Lohnkosten As Decimal
        Public Property LohnkostenSolar As Decimal
        Public Property LohnkostenLoehne As Decimal
        ''' <summary>
        ''' The three price values are plain Decimals, with no range check or rounding applied when
        ''' set.
        ''' </summary>
        Public Property PreisAbstandZwischenModulInMM As Decimal
        Public Property PreisModulrahmenInMM As Decimal
        Public Property PreisKabelInMeterProEinheit As Decimal
        ''' <summary>Die zentralen Ordner im Netzwerkpfad anlegen (ModPVscout.zeigeProgrammEinstellungenAn).</summary>
        Public Property g_Internet0ParallelUpdate16 As Boolean

        ''' <summary>
        ''' This set method and those below assign their argument to the property of the same name,
        ''' with no checks.
        ''' </summary>
        Public Sub setCollaborationRoleSelection(ByVal p_Wert As Boolean)
            Me.CollaborationRoleSelection = p_Wert
        End Sub

        Public Sub setCollaborationActivated(ByVal p_Wert As Boolean)
            Me.CollaborationActivated = p_Wert
        End Sub

        Public Sub setCollaborationAutoLogin(ByVal p_Wert As Boolean)
            Me.CollaborationAutoLogin = p_Wert
        End Sub

        Public Sub setCollaborationArtifactDownload(ByVal p_Wert As Boolean)
            Me.CollaborationArtifactDownload = p_Wert
        End Sub

        Public Sub setCollaborationUser(ByVal p_Wert As String)
            Me.CollaborationUser = p_Wert
        End Sub

        Public Sub setCollaborationPropellant(ByVal p_Wert As String)
            Me.CollaborationPropellant = p_Wert
        End Sub

        Public Sub setCollaborationEndpointURI(ByVal p_Wert As String)
            Me.CollaborationEndpointURI = p_Wert
        End Sub

        Public Sub setGUIPreference(ByVal p_Wert As String)
            Me.GUIPreference = p_Wert
        End Sub

        Public Sub SetDefaultTaschenPlatzierung(ByVal p_Wert As Decimal)
            Me.DefaultTaschenPlatzierung = p_Wert
        End Sub

        ''' <summary>
        ''' This passes an Object straight through, matching the Object-typed property.
        ''' </summary>
        Public Sub setMaximaleNostalgieEmpfindlickeit(ByVal p_Wert As Object)
            Me.MaximaleNostalgieEmpfindlickeit = p_Wert
        End Sub

        Public Sub SetDachflaechenNeigungMax(ByVal p_Wert As String)
            Me.DachflaechenNeigungMax = p_Wert
        End Sub

        Public Sub SetdefaultDachAusrichtung(ByVal p_Wert As String)
            Me.defaultDachAusrichtung = p_Wert
        End Sub

        Public Sub SetdefaultVerschattung(ByVal p_Wert As String)
            Me.defaultVerschattung = p_Wert
        End Sub

        Public Sub SetInitialpreishalten(ByVal p_Wert As Decimal)
            Me.Initialpreishalten = p_Wert
        End Sub

        Public Sub setEDV_Buchhaltung(ByVal p_Wert As String)
            Me.EDV_Buchhaltung = p_Wert
        End Sub

        Public Sub setSolarzellenWirkungsgrad(ByVal p_Wert As Decimal)
            Me.SolarzellenWirkungsgrad = p_Wert
        End Sub

        Public Sub setPreviewedReportNames(ByVal p_Wert As String)
            Me.PreviewedReportNames = p_Wert
        End Sub

        Public Sub SetPlanAbgabePfadFuer43TIT(ByVal p_Wert As String)
            Me.PlanAbgabePfadFuer43TIT = p_Wert
        End Sub

        ''' <summary>
        ''' An Object goes straight through here too.
        ''' </summary>
        Public Sub setAusgangsZustandGebaeude(ByVal p_Wert As Object)
            Me.AusgangsZustandGebaeude = p_Wert
        End Sub

        Public Sub setPruefortOrientierung(ByVal p_Wert As Typ.enumPruefortOrientierung)
            Me.PruefortOrientierung = p_Wert
        End Sub

        Public Sub setPruefortOrientierungWert(ByVal p_Wert As Decimal)
            Me.PruefortOrientierungWert = p_Wert
        End Sub

        Public Sub setPruefortOrientierungTuningFaktor(ByVal p_Wert As Decimal)
            Me.PruefortOrientierungTuningFaktor = p_Wert
        End Sub

        Public Sub setPruefortNeigung(ByVal p_Wert As Typ.enumPruefortNeigung)
            Me.PruefortNeigung = p_Wert
        End Sub

        Public Sub setPruefortNeigungWert(ByVal p_Wert As Decimal)
            Me.PruefortNeigungWert = p_Wert
        End Sub

        Public Sub setPruefortNeigungTuningFaktor(ByVal p_Wert As Decimal)
            Me.PruefortNeigungTuningFaktor = p_Wert
        End Sub

        Public Sub setLetztePlanung(ByVal p_Wert As Object)
            Me.LetztePlanung = p_Wert
        End Sub

        Public Sub setEigenesLogo(ByVal p_Wert As Object)
            Me.EigenesLogo = p_Wert
        End Sub

        Public Sub setLohnkosten(ByVal p_Wert As Decimal)
            Me.Lohnkosten = p_Wert
        End Sub

        Public Sub setLohnkostenSolar(ByVal p_Wert As Decimal)
            Me.LohnkostenSolar = p_Wert
        End Sub

        Public Sub setLohnkostenLoehne(ByVal p_Wert As Decimal)
            Me.LohnkostenLoehne = p_Wert
        End Sub

        Public Sub setPreisAbstandZwischenModulInMM(ByVal p_Wert As Decimal)
            Me.PreisAbstandZwischenModulInMM = p_Wert
        End Sub

        Public Sub setPreisModulrahmenInMM(ByVal p_Wert As Decimal)
            Me.PreisModulrahmenInMM = p_Wert
        End Sub

        Public Sub setPreisKabelInMeterProEinheit(ByVal p_Wert As Decimal)
            Me.PreisKabelInMeterProEinheit = p_Wert
        End Sub

        ''' <summary>
        ''' The two bounds are set in one call so that the pair changes together.
        ''' </summary>
        Public Sub setAnzahlPVModuleInReihe(ByVal p_Min As Decimal, ByVal p_Max As Decimal)
            ' No ordering is enforced: p_Min 10 with p_Max 8 is stored as 10 and 8.
            Me.AnzahlPVModuleInReiheMin = p_Min
            Me.AnzahlPVModuleInReiheMax = p_Max
        End Sub

        ''' <summary>Der Mehrwertsteuersatz des Dialogs ist der gespeicherte Mehrwertsteuer_prozent.</summary>
        Public Sub setMehrwertsteuer(ByVal p_Wert As Decimal)
            ' The rate is in percent: setting 19 makes getUmsatzsteuersatz return 19, not 0.19.
            Me.Mehrwertsteuer_prozent = p_Wert
        End Sub

    End Class
End Namespace
