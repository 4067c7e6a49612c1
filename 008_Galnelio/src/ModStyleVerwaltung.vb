' Answers the program's feature and display switches. Most functions return a constant. A few
' derive their answer from licence checks in ModMelvaToLizenz, from other switches, from an ERP
' parameter, or from the current project's location. The Ist... wrappers at the end route these
' lookups, so dependent switches form a chain: AngebotsdatenAktiv follows the Angebot licence,
' PreiseUndVerfügbarkeitAktiv follows AngebotsdatenAktiv, and PreiskalkulationAktiv follows
' PreiseUndVerfügbarkeitAktiv. ColorFromName turns colour names into System.Drawing colours and
' maps certain style names onto ModStyle palette colours only while PVscout20Design is on. The
' only outside state read is the global g_projekt.
#Region "Modul_StyleVerwaltung"
Module ModStyleVerwaltung
    '======================================================
    ' Module_Style
    '======================================================


#Region "Globale Style Verwaltung"

    '------------------------------------------
    ' Styleverwaltung
    '------------------------------------------
    Function PVscout20Design() As Boolean

        Return True

    End Function

    Function zeigeSpeicherWechselrichterAn() As Boolean

        Return False

    End Function

    Function zeigePLAlsStatikStandortAn() As Boolean

        Return False

    End Function

    Function zeigeLIAlsStatikStandortAn() As Boolean

        Return False

    End Function
    Function zeigeSKAlsStatikStandortAn() As Boolean

        Return False

    End Function
    Function zeigeGRAlsStatikStandortAn() As Boolean

        Return False

    End Function
    Function zeigeBEAlsStatikStandortAn() As Boolean

        Return False

    End Function
    Function zeigeNLAlsStatikStandortAn() As Boolean

        Return False

    End Function

    Function PVscout20DruckDesign() As Boolean

        Return True

    End Function

    ''' <summary>
    ''' Legt fest ob auf dem Ausdrucksdeckblatt die Flaggen anzuklicken sind oder nur der Text
    ''' </summary>
    ''' <returns>True ist Flagge nur anklickbar, nicht der Text</returns>
    ''' <remarks>Gilt für DeckblattAllgemein, DeckblattDynAngebot, DeckblattGebrauchsanleitung von PVscout2.0</remarks>
    Function FlaggenSprachumstellung() As Boolean

        Return False

    End Function

    Function HandbuchSprachabhaengigAktiv() As Boolean

        Return True

    End Function

    Function AngebotsdatenAktivAdmin() As Boolean

        Return False

    End Function

    ''' <summary>
    ''' Returns True only when the licence reports an Angebot version. PreiseUndVerfügbarkeitAktiv
    ''' and, through it, PreiskalkulationAktiv inherit this answer, so on any other licence all
    ''' three are False.
    ''' </summary>
    Function AngebotsdatenAktiv() As Boolean


        If IstAngebotVersion() Then
            Return True
        End If

        Return False

    End Function

    Function PreiseUndVerfügbarkeitAktiv() As Boolean


        If IstAngebotsdatenAktiv() Then
            Return True
        End If

        Return False

    End Function

    Function MonitoringAktiv() As Boolean

        Return False

    End Function

    Function PreiskalkulationAktiv() As Boolean


        If IstPreiseUndVerfügbarkeitAktiv() Then
            Return True
        End If

        Return False

    End Function

    Function PreiskalkulationALVAVELAktiv() As Boolean

        Return True

    End Function

    Function LaenderfreigabeAktiv() As Boolean

        Return False

    End Function

    ''' <summary>
    ''' Not IstLaenderfreigabeAktiv() is still evaluated, but AndAlso False makes the result False
    ''' whatever it returns.
    ''' </summary>
    Function LaenderfreigabeNachAnwenderdatenLandAktiv() As Boolean

        Return Not IstLaenderfreigabeAktiv() AndAlso False

    End Function

    Function AnwenderdatenEigeneDruckpositionAktiv() As Boolean

        Return False

    End Function

    Function DachzeichnungsausdrucksLegende() As Boolean

        Return True

    End Function

    Function EigeneSeitenAktiviert() As Boolean

        Return True

    End Function

    Function MehrfachAusruckAktiv() As Boolean

        Return False

    End Function

    ''' <summary>
    ''' Mirrors BlitzschutzAktiv: False when lightning protection is off, otherwise True.
    ''' </summary>
    Function BlitzschutzDachparameterAktiv() As Boolean


        If Not IstBlitzschutzAktiv() Then
            Return False
        End If


        Return True

    End Function

    Function BlitzschutzProjektdatenAktiv() As Boolean

        ' As with the country release switch, AndAlso False keeps this False regardless of
        ' BlitzschutzAktiv.
        Return Not IstBlitzschutzAktiv() AndAlso False

    End Function

    Function BlitzschutzAktiv() As Boolean

        Return True

    End Function

    Friend Function getMaximalDachAnzahl() As Integer

        ' An Integer cannot hold Nothing, so this starts at 0 before being set, and callers always
        ' receive 3.
        Dim retValue As Integer = Nothing

        retValue = 3


        Return retValue

    End Function
    Function SchraegdachAktiv() As Boolean

        Return True

    End Function

    Function FlachdachAktiv() As Boolean

        Return True

    End Function
    ' Die Auslegungs-, Dachzeichnungs- und Stücklistenteile (Registerkarten der Programmeinstellungen).
    Function BerechnungsoftwareAktiv() As Boolean

        Return True

    End Function

    Function FlachdachNeigungAktiv() As Boolean

        Return False

    End Function

    Function DreiecksdachAktiv() As Boolean

        Return False

    End Function

    Function CalnoviaAuslastungAktiv() As Boolean

        Return False

    End Function

    Function zeigeStoerobjektErweitert() As Boolean

        Dim retValue As Boolean


        retValue = False
        ' Or evaluates both licence checks even when the first is True. Either an expert or a demo
        ' licence enables the extended view.
        If IstExpertVersion() Or IstDemoVersion() Then
            retValue = True
        End If

        Return retValue

    End Function

    Function StoerobjekteErweitertAktiviert() As Boolean

        Return True

    End Function

    Function ZiegelRasterAktiv() As Boolean

        Return True

    End Function

    Function GestellsystemberechnungAktiv() As Boolean

        Return True

    End Function

    Function AkkuAktiv() As Boolean

        Return True

    End Function

    ''' <summary>
    ''' Steuert, ob man den Lastgang beim Akku importieren kann
    ''' </summary>
    ''' <remarks>Wird zur Versionierung des Akkus benötigt.</remarks>
    Function AkkuLastgangImportAktiv() As Boolean

        Return True

    End Function


    ''' <summary>
    ''' Vorübergehend zur Demonstration im Messestand 2013 gewünscht
    ''' </summary>
    ''' <returns>True, wenn der Einspeisemanagmentzuschlag beim Bezug des Speichers automatischgesetzt werden soll.</returns>
    Function EinspeisemanagmentAbhaengigVomVerbrauchBZWSpeicherSetzen() As Boolean

        Return True

    End Function

    Function zeigePreiseZuschlagBeiProjektdatenAn() As Boolean

        Return True

    End Function

    Function zeigePreiseBeiStuecklisteAn() As Boolean

        Return True

    End Function

    Function druckeBewertungsZahl() As Boolean

        Return True

    End Function

    Function Akku2ndEditionAktiv() As Boolean


        ' Defaults to False, which is what is returned when none of the three licence checks
        ' succeeds.
        Dim retValue As Boolean


        ' OrElse stops at the first licence check that returns True.
        If IstExpertVersion() OrElse IstDemoVersion() OrElse IstAngebotVersionAdmin() Then
            Return True
        End If

        Return retValue

    End Function

    Function VerbrauchsDiagrammAktiv() As Boolean

        Return True


    End Function

    Function VerbrauchAktiv() As Boolean


        ' Follows AkkuAktiv, so the consumption features are available exactly when the battery
        ' features are.
        If IstAkkuAktiv() Then
            Return True
        End If

        Return False

    End Function

    Function VerbrauchLastgangImportAktiv() As Boolean

        Return True

    End Function

    Function ErzeugerlastgangAktiv() As Boolean


        Return False

    End Function

    Function SchnellauslegungAktiv() As Boolean


        Return False

    End Function

    Function NavigationUeberGestellsystemansichtAktiv() As Boolean


        Return False

    End Function


    Function ErtragsdiagrammMonatswerteAktiviert() As Boolean

        Return True
    End Function

    Function ErtragsdiagrammAktiviert() As Boolean

        Return True
    End Function

    Function ProjektdatenAktiv() As Boolean

        Return True
    End Function

    Function ManuelleStuecklisteAktiv() As Boolean

        Return True
    End Function

    Function NiederSpannungsRichtlinieCosPhiAktiv() As Boolean

        Return True

    End Function

    Function ArtikelsucheAktiv() As Boolean

        Return True

    End Function

    Function ERPFaehig() As Boolean

        Return False

    End Function

#End Region

#Region "ERP"

    Function ERPStammdatenübertragungAktiv() As Boolean

        ' Bereits durch Parameter abgesichert.
        Dim mdbFile As String

        ' The parameter value is cast to String, so a non-String value raises InvalidCastException
        ' before any check runs. Having no file name returns False at once.
        mdbFile = DirectCast(HoleNamedParameter(Galnelio.ERP.ERPConnetion.Parametertyp.StammdatenFile), String)

        If mdbFile = String.Empty Then
            Return False
        End If

        If IstERPFaehig() Then
            Return False
        End If

        Return False

    End Function

    Function PVForumDBAktiv() As Boolean

        Return True

    End Function

#End Region

#Region "Standort"

    Function isStandortDE() As Boolean

        ' OrElse short-circuits, so HoleStandort is only called with a non-null project, and the
        ' ID is only read once a location exists.
        If g_projekt Is Nothing OrElse HoleStandort(g_projekt) Is Nothing Then
            Return False
        ElseIf BeginntMit(HoleStandortID(HoleStandort(g_projekt)), "49") Then
            Return True
        End If

        Return False

    End Function

#End Region

    ''' <summary>
    ''' Invertiert die Scrollrichtung in VPrintpreview 
    ''' </summary>
    ''' <returns>True, wenn die gescrollte Richtung umgekehrt werden soll. Sonst false - original Microsoftverhalten.</returns>
    ''' <remarks>Bei PVScout1 vollständig ohne alternativ Scrollschalter.</remarks>
    Function InvertScrollingPrintPreview() As Boolean

        Return True

    End Function

    Function ZeigeVerwaltungPVSpeicher() As Boolean

        Return True

    End Function

    Function SpeicherFilterAlteVersion() As Boolean

        Return False

    End Function

    Function ZeigeBewertungsZahlUeberZyklenAn() As Boolean

        Return True

    End Function

    Function ZeigeBewertungsZahlImAusdruckAn() As Boolean

        Return True

    End Function

    Function ZeigeFehlerBeiBewertungszahlAn() As Boolean

        Return True

    End Function

    Function ZeigeTeilzyklenAnImReport() As Boolean

        Return True

    End Function

    Function BeachteAnzahlAnschlussklemmenBeiNachverschaltung() As Boolean

        Return True

    End Function

    Function ZeugeEulaBeimInternetUpdateAn() As Boolean

        Return True
    End Function

#Region "Farben Paletten"
    ''' <summary>
    ''' Resolves a colour name in two stages. It first tries the name as a known System.Drawing
    ''' colour, then, only under PVscout20Design, looks it up in a table of style names that map
    ''' onto ModStyle palette colours. Anything else yields the default empty Color.
    ''' </summary>
    Function ColorFromName(ByVal p_farbeKey As Object) As System.Drawing.Color

        Dim retValue As Color = Nothing, myKey As String

        ' Color.FromName gives all four channels zero for an unrecognised name, so any non-zero
        ' channel means the name was known. The colorNameBlau key is let through even when all
        ' channels are zero. Because False selects a binary StrComp, a key that differs from it
        ' only in case does not match.
        If FarbeAusName(p_farbeKey).R <> 0 _
        OrElse FarbeAusName(p_farbeKey).G <> 0 _
        OrElse FarbeAusName(p_farbeKey).B <> 0 _
        OrElse FarbeAusName(p_farbeKey).A <> 0 _
        OrElse VergleicheText(p_farbeKey, Galnelio.ModStyle.ModStyle.ModStyleConst.colorNameBlau, False) = 0 Then
            Return FarbeAusName(p_farbeKey)
        End If

        ' Without the PVscout20Design switch, unknown names stop here with the empty Color held in
        ' retValue.
        If Not IstPVscout20Design() Then
            Return retValue
        End If

        ' The key must be a String; FarbeAusName has already cast it the same way above.
        myKey = DirectCast(p_farbeKey, String)

        ' Only these six style names are mapped. For example, colorNameWeissSolar yields
        ' GrauDunkel and colorNameSchwarzSolar yields GrauHell.
        Select Case myKey
            Case Galnelio.ModStyle.ModStyle.ModStyleConst.colorNameBlauhellAusAm
                Return Galnelio.ModStyle.Color.TuerkisDunkel
            Case Galnelio.ModStyle.ModStyle.ModStyleConst.colorNameBlauhellSolar
                Return Galnelio.ModStyle.Color.TuerkisHell
            Case Galnelio.ModStyle.ModStyle.ModStyleConst.colorNameBlauSD
                Return Galnelio.ModStyle.Color.BlauDunkel
            Case Galnelio.ModStyle.ModStyle.ModStyleConst.colorNameBlauhell
                Return Galnelio.ModStyle.Color.BlauHell
            Case Galnelio.ModStyle.ModStyle.ModStyleConst.colorNameWeissSolar
                Return Galnelio.ModStyle.Color.GrauDunkel
            Case Galnelio.ModStyle.ModStyle.ModStyleConst.colorNameSchwarzSolar
                Return Galnelio.ModStyle.Color.GrauHell
        End Select

        ' Names matching none of the cases fall through to the empty Color.
        Return retValue
    End Function
#End Region


#Region "Shortcuts"
    ''' <summary>
    ''' The functions below are thin wrappers. Licence queries delegate to ModMelvaToLizenz and
    ''' switch queries to the functions above. The remaining helpers cast their Object arguments
    ''' with DirectCast, so a wrong runtime type raises InvalidCastException.
    ''' </summary>
    Friend Function IstAngebotVersion() As Boolean

        Return ModMelvaToLizenz.isAngebotVersion()

    End Function

    Friend Function KonstantWahr() As Boolean

        Return True

    End Function

    Friend Function KonstantFalsch() As Boolean

        Return False

    End Function

    Friend Function IstAngebotsdatenAktiv() As Boolean

        Return AngebotsdatenAktiv()

    End Function

    Friend Function IstPreiseUndVerfügbarkeitAktiv() As Boolean

        Return PreiseUndVerfügbarkeitAktiv()

    End Function

    Friend Function IstLaenderfreigabeAktiv() As Boolean

        Return LaenderfreigabeAktiv()

    End Function

    Friend Function IstBlitzschutzAktiv() As Boolean

        Return BlitzschutzAktiv()

    End Function

    Friend Function IstExpertVersion() As Boolean

        Return ModMelvaToLizenz.isExpertVersion()

    End Function

    Friend Function IstDemoVersion() As Boolean

        Return ModMelvaToLizenz.isDemoVersion()

    End Function

    Friend Function IstAngebotVersionAdmin() As Boolean

        Return ModMelvaToLizenz.isAngebotVersionAdmin()

    End Function

    Friend Function IstAkkuAktiv() As Boolean

        Return AkkuAktiv()

    End Function

    Friend Function HoleNamedParameter(p_Parameter As Galnelio.ERP.ERPConnetion.Parametertyp) As Object

        Return getNamedParameter(p_Parameter)

    End Function

    ''' <summary>
    ''' Returns StrComp's -1, 0 or 1. Passing e as True selects a case-insensitive Text comparison
    ''' and False a binary one, so callers test for 0 to mean equal.
    ''' </summary>
    Friend Function VergleicheText(b As Object, c As Object, e As Boolean) As Integer

        Return StrComp(DirectCast(b, String), DirectCast(c, String), If(e, CompareMethod.Text, CompareMethod.Binary))

    End Function

    Friend Function IstERPFaehig() As Boolean

        Return ERPFaehig()

    End Function

    Friend Function HoleStandort(b As Object) As Object

        ' Expects a Projekt. The returned Standort may be Nothing, which isStandortDE checks
        ' before using it.
        Return DirectCast(b, Projekt).Standort

    End Function

    Friend Function HoleStandortID(b As Object) As Object

        Return DirectCast(b, Galnelio.Standort.Standort).IDKomplett

    End Function

    Friend Function BeginntMit(b As Object, c As Object) As Boolean

        ' The first argument must be a non-Nothing string, since StartsWith is called on it
        ' directly.
        Return DirectCast(b, String).StartsWith(DirectCast(c, String))

    End Function

    Friend Function FarbeAusName(b As Object) As Color

        ' Used by ColorFromName; an unknown name gives a Color whose A, R, G and B are all zero.
        Return Color.FromName(DirectCast(b, String))

    End Function

    Friend Function IstPVscout20Design() As Boolean

        Return PVscout20Design()

    End Function
#End Region

End Module
#End Region
