' Small helpers that the partials of ModPVscout from 41 on call: attaching and
' detaching a form's event handlers by their delegate type, calling a handed-over callback, the status
' monitor messages, file-name parts, the active roof and the module temperatures of the project.
Partial Public Module ModPVscout

#Region "Ereignisse und Rückruffunktionen"

    ''' <summary>
    ''' Attaches p_Handler to every event of p_Objekt whose handler type is the delegate's type.
    ''' </summary>
    Private Sub addHdl(ByVal p_Objekt As Object, ByVal p_Handler As [Delegate])
        If p_Objekt Is Nothing OrElse p_Handler Is Nothing Then Return
        For Each ereignis As Reflection.EventInfo In p_Objekt.GetType().GetEvents()
            If ereignis.EventHandlerType Is p_Handler.GetType() Then ereignis.AddEventHandler(p_Objekt, p_Handler)
        Next
    End Sub

    ''' <summary>
    ''' Detaches p_Handler from every event of p_Objekt whose handler type is the delegate's type.
    ''' </summary>
    Private Sub remHdl(ByVal p_Objekt As Object, ByVal p_Handler As [Delegate])
        If p_Objekt Is Nothing OrElse p_Handler Is Nothing Then Return
        For Each ereignis As Reflection.EventInfo In p_Objekt.GetType().GetEvents()
            If ereignis.EventHandlerType Is p_Handler.GetType() Then ereignis.RemoveEventHandler(p_Objekt, p_Handler)
        Next
    End Sub

    ''' <summary>
    ''' Calls the callback a screen handed over (a delegate) with the given arguments.
    ''' </summary>
    Private Function execute(ByVal p_Funktion As Object, ByVal ParamArray p_Argumente() As Object) As Object
        Return DirectCast(p_Funktion, [Delegate]).DynamicInvoke(p_Argumente)
    End Function

#End Region

#Region "Statusmonitor"

    ''' <summary>
    ''' The sender of status monitor messages: the main window, whose status monitor shows them.
    ''' </summary>
    Private Function up() As Object
        Return g_dlgMain
    End Function

    ''' <summary>
    ''' A status monitor entry for a message, in the standard colour and always shown.
    ''' </summary>
    Private Function maMsg(ByVal p_Message As Galnelio.Controls.StatusMonitor.Message) As Galnelio.Controls.StatusMonitor.Objekt
        Return New Galnelio.Controls.StatusMonitor.Objekt(p_Message, Galnelio.Controls.StatusMonitor.Farbe.STANDARD, Galnelio.Controls.StatusMonitor.Show.ALWAYS)
    End Function

    Private Sub addMsg(ByVal p_Sender As Object, ByVal p_Objekt As Galnelio.Controls.StatusMonitor.Objekt)
        Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(p_Sender, p_Objekt)
    End Sub

    Private Sub remMsg(ByVal p_Sender As Object, ByVal p_Objekt As Galnelio.Controls.StatusMonitor.Objekt)
        Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(p_Sender, p_Objekt)
    End Sub

    ''' <summary>
    ''' Access to the main window's status monitor: entries are added and removed through its
    ''' events, and aktualisieren lays the display out again.
    ''' </summary>
    Private Class StatusMonitorZugang
        Public Sub addObjekt(ByVal p_Objekt As Galnelio.Controls.StatusMonitor.Objekt)
            Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(g_dlgMain, p_Objekt)
        End Sub

        Public Sub removeObjekt(ByVal p_Objekt As Galnelio.Controls.StatusMonitor.Objekt)
            Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(g_dlgMain, p_Objekt)
        End Sub

        ''' <summary>
        ''' Lays the display out again at once; p_Verzoegerung_ms is the longest the caller lets it
        ''' wait.
        ''' </summary>
        Public Sub aktualisieren(ByVal p_Verzoegerung_ms As Integer)
            Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(g_dlgMain, Nothing)
        End Sub
    End Class

    Private ReadOnly m_StatusMonitorZugang As New StatusMonitorZugang

    Private Function getStatusMonitor() As StatusMonitorZugang
        Return m_StatusMonitorZugang
    End Function

    ''' <summary>
    ''' The delay of a status refresh in milliseconds, as the caller names it.
    ''' </summary>
    Private Function getVerzoegerung(ByVal p_Verzoegerung_ms As Integer) As Integer
        Return p_Verzoegerung_ms
    End Function

#End Region

#Region "Dateinamen"

    ''' <summary>The file name of a path, with its extension.</summary>
    Private Function getDateiname(ByVal p_Pfad As String) As String
        Return IO.Path.GetFileName(p_Pfad)
    End Function

    ''' <summary>A file name without its extension.</summary>
    Private Function getOhneEndung(ByVal p_Dateiname As String) As String
        Return IO.Path.GetFileNameWithoutExtension(p_Dateiname)
    End Function

#End Region

#Region "Dach und Temperaturen"

    ''' <summary>The roof drawing selected in the project (getAktuellesDach).</summary>
    Public Function getAktiveDachzeichnung() As PVscout.Dachzeichnung.DatenDachzeichnung
        Return getAktuellesDach()
    End Function

    ''' <summary>
    ''' The PV generator being edited: the selected roof drawing, which holds its roof type, module, module
    ''' orientation, mounting system and roof covering.
    ''' </summary>
    Private ReadOnly Property g_Generator As PVscout.Dachzeichnung.DatenDachzeichnung
        Get
            Return getAktiveDachzeichnung()
        End Get
    End Property

    ''' <summary>
    ''' The roof drawing being edited (the selected one), which the survey import (Module.Main) sizes and
    ''' fills after it has put a drawing in place.
    ''' </summary>
    Private ReadOnly Property m_dachzeichnung_Dachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung
        Get
            Return getAktiveDachzeichnung()
        End Get
    End Property

    ''' <summary>A roof of the project by its number, Nothing if there is none.</summary>
    Private Function sucheDach(ByVal p_DachID As Integer) As Galnelio.Dachzeichnung.Data.Dachzeichnung
        If g_projekt Is Nothing OrElse g_projekt.Daecherliste Is Nothing Then Return Nothing
        Return g_projekt.Daecherliste.getDachzeichnung(p_DachID)
    End Function

    ''' <summary>The highest module temperature of the project (°C), for the module currents.</summary>
    Private Function getTemperaturMax() As Decimal
        Return g_projekt.MaxModulTemperatur
    End Function

    ''' <summary>The lowest module temperature of the project (°C), for the open-circuit voltage.</summary>
    Private Function getTemperaturMin() As Decimal
        Return g_projekt.MinModulTemperaturUoc
    End Function

    ''' <summary>The standard test temperature of modules: 25 °C.</summary>
    Private Function getTemperaturStandard() As Decimal
        Return 25D
    End Function

#End Region

    ''' <summary>
    ''' One argument: the value as text, "" for Nothing (the two-argument form turns article numbers).
    ''' </summary>
    Public Function CStrNull(ByVal p_Wert As Object) As String
        If p_Wert Is Nothing OrElse IsDBNull(p_Wert) Then Return ""
        Return CStr(p_Wert)
    End Function


#Region "Texte"

    ''' <summary>The text of a text key in the set language.</summary>
    Private Function getLangText(ByVal p_TextKey As String) As String
        Return PVscout.Sprache.Sprache.getText(p_TextKey)
    End Function

    ''' <summary>The text of a text number in the set language.</summary>
    Private Function getLangTextById(ByVal p_TextNr As Integer) As String
        Return PVscout.Sprache.Sprache.getText(p_TextNr)
    End Function

    ''' <summary>The text of a text key in the set language (as getLangText).</summary>
    Private Function getUebersetzung(ByVal p_TextKey As String) As String
        Return PVscout.Sprache.Sprache.getText(p_TextKey)
    End Function

    ''' <summary>The hint text with the given number, in the set language.</summary>
    Private Function getHinweisText(ByVal p_TextNr As Integer) As String
        Return PVscout.Sprache.Sprache.getText(p_TextNr)
    End Function

    ''' <summary>
    ''' A text for one cell of a CSV line: line breaks and tabs become spaces, and it is trimmed.
    ''' </summary>
    Private Function bereinigeText(ByVal p_Text As String) As String
        If p_Text Is Nothing Then Return ""
        Return p_Text.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ").Replace(vbTab, " ").Trim()
    End Function

    ''' <summary>
    ''' A value for one cell of a CSV line, in double quotes (quotes inside doubled), so that a
    ''' separator in it does not split the cell. Example: 2,5 m gives "2,5 m".
    ''' </summary>
    Private Function maskiereWert(ByVal p_Wert As String) As String
        Return """" & If(p_Wert, "").Replace("""", """""") & """"
    End Function

    ''' <summary>
    ''' Shows an error that the program goes on after as a warning, with its message.
    ''' </summary>
    Private Sub showWarningAdvanced(ByVal p_Fehler As Exception)
        If p_Fehler Is Nothing Then Return
        Trace.WriteLine(p_Fehler.ToString())
        Windows.Forms.MessageBox.Show(p_Fehler.Message, Windows.Forms.Application.ProductName, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning)
    End Sub

#End Region

    ''' <summary>The text of a text key in the set language (names of copies and the like).</summary>
    Private Function Localize(ByVal p_TextKey As String) As String
        Return PVscout.Sprache.Sprache.getText(p_TextKey)
    End Function

    ''' <summary>Manufacturer name part of the module distributors of that maker (upper MPP check).</summary>
    Private Const cStr_Sputnik As String = "Sputnik"

    ''' <summary>The roof to select after one was removed: the first of the list, -1 if it is empty.</summary>
    Private Function ermittleDachID(ByVal p_Daecher As DaecherListe) As Integer
        Return p_Daecher.getErsteDachID()
    End Function

    ''' <summary>The number of a new roof, from the roof number counter (getNextID).</summary>
    Private Function getneueNummer() As Integer
        Return getNextID()
    End Function

    ''' <summary>Selects the roof with the given number.</summary>
    Private Sub waehleDach(ByVal p_DachID As Integer)
        setzeSelektiertesDachID(p_DachID)
    End Sub

#Region "AC-Anschlussplan: Sicherungen und Leitungen"

    ''' <summary>The inverter item of the project's AC connection plan with the given number, or Nothing.</summary>
    Private Function WechselrichterbySerialNo(ByVal p_Projekt As Projekt, ByVal p_WechselrichterID As Integer) As Galnelio.ACAnschlussPlan.ItemWechselrichter
        If p_Projekt Is Nothing OrElse p_Projekt.ACAnschlussplan Is Nothing OrElse p_Projekt.ACAnschlussplan.m_arrACAnschlussplanWechselrichterItem Is Nothing Then Return Nothing
        Return p_Projekt.ACAnschlussplan.m_arrACAnschlussplanWechselrichterItem.Find(Function(p_Item) p_Item.ID = p_WechselrichterID)
    End Function

    ''' <summary>The main line of the project's AC connection plan, whose fuses sit before (HV) and after (NZ) the meter.</summary>
    Private Function Schutzbezeichnung(ByVal p_Projekt As Projekt) As Galnelio.ACAnschlussPlan.ItemHauptleitung
        Return p_Projekt.ACAnschlussplan.Hauptleitung
    End Function

    ''' <summary>The meter feed line of the project's AC connection plan.</summary>
    Private Function ZaehlerzuleitungSicherung(ByVal p_Projekt As Projekt) As Galnelio.ACAnschlussPlan.ItemZaehlerleitung
        Return p_Projekt.ACAnschlussplan.Zaehlerleitung
    End Function

    Private Property SicherungTypWR(ByVal p_Item As Galnelio.ACAnschlussPlan.ItemWechselrichter) As Galnelio.Typ.Sicherungstyp
        Get
            Return p_Item.SicherungArt
        End Get
        Set(ByVal value As Galnelio.Typ.Sicherungstyp)
            p_Item.SicherungArt = value
        End Set
    End Property

    Private Property SicherungStufeWR(ByVal p_Item As Galnelio.ACAnschlussPlan.ItemWechselrichter) As Decimal
        Get
            Return p_Item.SicherungStufe
        End Get
        Set(ByVal value As Decimal)
            p_Item.SicherungStufe = value
        End Set
    End Property

    Private Property SicherungTypHV(ByVal p_Item As Galnelio.ACAnschlussPlan.ItemHauptleitung) As Galnelio.Typ.Sicherungstyp
        Get
            Return p_Item.SicherungArtVorZaehler
        End Get
        Set(ByVal value As Galnelio.Typ.Sicherungstyp)
            p_Item.SicherungArtVorZaehler = value
        End Set
    End Property

    Private Property SicherungStufeHV(ByVal p_Item As Galnelio.ACAnschlussPlan.ItemHauptleitung) As Decimal
        Get
            Return p_Item.SicherungStufeVorZaehler
        End Get
        Set(ByVal value As Decimal)
            p_Item.SicherungStufeVorZaehler = value
        End Set
    End Property

    Private Property SicherungTypNZ(ByVal p_Item As Galnelio.ACAnschlussPlan.ItemHauptleitung) As Galnelio.Typ.Sicherungstyp
        Get
            Return p_Item.SicherungArtNachZaehler
        End Get
        Set(ByVal value As Galnelio.Typ.Sicherungstyp)
            p_Item.SicherungArtNachZaehler = value
        End Set
    End Property

    Private Property SicherungStufeNZ(ByVal p_Item As Galnelio.ACAnschlussPlan.ItemHauptleitung) As Decimal
        Get
            Return p_Item.SicherungStufeNachZaehler
        End Get
        Set(ByVal value As Decimal)
            p_Item.SicherungStufeNachZaehler = value
        End Set
    End Property

    Private Property SicherungTypZaehler(ByVal p_Item As Galnelio.ACAnschlussPlan.ItemZaehlerleitung) As Galnelio.Typ.Sicherungstyp
        Get
            Return p_Item.SicherungArt
        End Get
        Set(ByVal value As Galnelio.Typ.Sicherungstyp)
            p_Item.SicherungArt = value
        End Set
    End Property

    Private Property SicherungStufeZaehler(ByVal p_Item As Galnelio.ACAnschlussPlan.ItemZaehlerleitung) As Decimal
        Get
            Return p_Item.SicherungStufe
        End Get
        Set(ByVal value As Decimal)
            p_Item.SicherungStufe = value
        End Set
    End Property

    Private Property ZaehlerzuleitungKabel(ByVal p_Item As Galnelio.ACAnschlussPlan.ItemZaehlerleitung) As Galnelio.Typ.Kabelmaterial
        Get
            Return p_Item.KabelMaterial
        End Get
        Set(ByVal value As Galnelio.Typ.Kabelmaterial)
            p_Item.KabelMaterial = value
        End Set
    End Property

    ''' <summary>Whether the project's AC connection plan has a grid and plant protection (NA-Schutz).</summary>
    Private Property NASchutz(ByVal p_Projekt As Projekt) As Boolean
        Get
            Return p_Projekt.ACAnschlussplan.NASchutz
        End Get
        Set(ByVal value As Boolean)
            p_Projekt.ACAnschlussplan.NASchutz = value
        End Set
    End Property

#End Region

    ''' <summary>Whether the PV forum module database is active (ModStyleVerwaltung.PVForumDBAktiv).</summary>
    Public Function isPVForumAktiv() As Boolean
        Return ModStyleVerwaltung.PVForumDBAktiv()
    End Function

#Region "Hauptdach"

    ''' <summary>Height of the main roof (the project's first roof) in m, 0 without a roof.</summary>
    Private Function HauptdachFirsthoehe_m() As Decimal
        Dim dach As Galnelio.Dachzeichnung.Data.Dachzeichnung = getErstesDach()
        If dach Is Nothing Then Return 0D
        Return CDec(dach.Hoehe_mm) / 1000D
    End Function

    ''' <summary>Width of the main roof in m, 0 without a roof.</summary>
    Private Function HauptdachBreite_m() As Decimal
        Dim dach As Galnelio.Dachzeichnung.Data.Dachzeichnung = getErstesDach()
        If dach Is Nothing Then Return 0D
        Return dach.dachBreite_mm / 1000D
    End Function

    ''' <summary>Depth of the main roof in m, 0 without a roof.</summary>
    Private Function HauptdachTiefe_m() As Decimal
        Dim dach As Galnelio.Dachzeichnung.Data.Dachzeichnung = getErstesDach()
        If dach Is Nothing Then Return 0D
        Return dach.dachTiefe_mm / 1000D
    End Function

    ''' <summary>Pitch of the main roof in degrees, 0 without a roof.</summary>
    Private Function HauptdachNeigung_grad() As Decimal
        Dim dach As Galnelio.Dachzeichnung.Data.Dachzeichnung = getErstesDach()
        If dach Is Nothing Then Return 0D
        Return dach.DachNeigung_grad
    End Function

#End Region

#Region "Auslegungsparameter des Projekts"

    ''' <summary>Lowest DC/AC design ratio of the project in percent.</summary>
    Private Function getMinUeberdimensionierung_prozent() As Decimal
        Return g_projekt.MinAuslegungsverhaeltnis_prozent
    End Function

    ''' <summary>Highest DC/AC design ratio of the project in percent.</summary>
    Private Function getMaxUeberdimensionierung_prozent() As Decimal
        Return g_projekt.MaxAuslegungsverhaeltnis_prozent
    End Function

    ''' <summary>
    ''' Lowest total AC nominal power of the inverters (kW) where the project limits it, else 0.
    ''' </summary>
    Private Function getMinWechselrichterLeistung_kW() As Decimal
        If Not g_projekt.ACNennLeistung_TotalCheckedAuslegungsparameter Then Return 0D
        Return g_projekt.ACNennLeistungVon_TotalAuslegungsparameter
    End Function

    ''' <summary>
    ''' Highest total AC nominal power of the inverters (kW) where the project limits it, else no limit.
    ''' </summary>
    Private Function getMaxWechselrichterLeistung_kW() As Decimal
        If Not g_projekt.ACNennLeistung_TotalCheckedAuslegungsparameter Then Return Decimal.MaxValue
        Return g_projekt.ACNennLeistungBis_TotalAuslegungsparameter
    End Function

#End Region

    ''' <summary>
    ''' Whether a combination's phase imbalance exceeds the limit (W), i.e. the combination does not
    ''' keep it (Kombination.Data.PhasenschieflastEingehalten).
    ''' </summary>
    Private Function ueberschreitetSchieflast(ByVal p_Kombination As Object, ByVal p_GrenzeSchieflast_W As Double) As Boolean
        Return Not DirectCast(p_Kombination, Galnelio.Auslegung.Kombination.Data).PhasenschieflastEingehalten(p_GrenzeSchieflast_W)
    End Function

    ''' <summary>
    ''' Reads an object of the given type back from its XML text (as the project keeps the load
    ''' profile data); Nothing for empty text.
    ''' </summary>
    Private Function Deserialisieren(ByVal p_Typ As Type, ByVal p_XmlText As String) As Object
        If String.IsNullOrEmpty(p_XmlText) Then Return Nothing
        Using leser As New IO.StringReader(p_XmlText)
            Return New System.Xml.Serialization.XmlSerializer(p_Typ).Deserialize(leser)
        End Using
    End Function

    ''' <summary>The worker the design runs on (set through AuslegungsBackgroundWorkerSetzen); Nothing until one is set.</summary>
    Private Function getAuslegungsBackgroundWorker() As System.ComponentModel.BackgroundWorker
        Return m_auslegungsBackgroundWorker
    End Function

    ''' <summary>Marks the project as changed since it was created, loaded or saved.</summary>
    Public Sub setProjektGeaendert()
        g_projekt.Geaendert = True
    End Sub

    ''' <summary>
    ''' Performance ratio of a combination (Kombination.Data) from the site's irradiance frequencies and
    ''' temperatures, with the curtailment factor, as the specific yield of a combination is computed.
    ''' </summary>
    Private Function getPerformanceRatio(ByVal p_Kombination As Object) As Double
        Return Galnelio.Auslegung.ErtragsberechnungHaufigkeiten.getPerfomanceRation_Kombinaion_Prozent(DirectCast(p_Kombination, Galnelio.Auslegung.Kombination.Data), getEinstrahlungsHaeufigkeitenarray(), getTemperatrurarray(), getAbriegelungsfaktor())
    End Function

    ''' <summary>Sorts combinations by performance ratio, the higher first.</summary>
    Private Function CompareKombiNachPR(ByVal x As Object, ByVal y As Object) As Integer
        Return getPerformanceRatio(y).CompareTo(getPerformanceRatio(x))
    End Function

    ''' <summary>Sorts combinations by number of inverters, the fewer first; equal numbers by performance ratio.</summary>
    Private Function CompareKombiNachAnzWRUndPR(ByVal x As Object, ByVal y As Object) As Integer
        Dim anzahl As Integer = DirectCast(x, Galnelio.Auslegung.Kombination.Data).getAnzahlWechselrichter().CompareTo(DirectCast(y, Galnelio.Auslegung.Kombination.Data).getAnzahlWechselrichter())
        If anzahl <> 0 Then Return anzahl
        Return CompareKombiNachPR(x, y)
    End Function

    ''' <summary>
    ''' Latitude and longitude of the raw data record with that ID in the project site database;
    ''' Single.MinValue when there is none (getAngenaeherteRohdatenAusDB then takes the project's site).
    ''' </summary>
    Private Function getDBLatitude(ByVal p_KompletteID As String) As Single
        Dim rohdaten As ALVAVEL.Ertrag.Rohdaten = getRohdatenAusDB(p_KompletteID)
        If rohdaten Is Nothing Then Return Single.MinValue
        Return CSng(rohdaten.Latitude)
    End Function

    Private Function getDBLongitude(ByVal p_KompletteID As String) As Single
        Dim rohdaten As ALVAVEL.Ertrag.Rohdaten = getRohdatenAusDB(p_KompletteID)
        If rohdaten Is Nothing Then Return Single.MinValue
        Return CSng(rohdaten.Longitude)
    End Function

    ''' <summary>
    ''' Gibt alle Freischalter der Freischalterdatenbank als IFreischalter zurück (wie getElektrikIModulverteiler).
    ''' </summary>
    Public Function getElektrikIFreischalter() As List(Of Galnelio.Interface.Elektrik.IFreischalter)
        If getFreischalterDatabase() Is Nothing Then Return Nothing
        Return getFreischalterDatabase.ConvertAll(Of Galnelio.Interface.Elektrik.IFreischalter)(New Converter(Of PVscout.Artikel.Freischalter, Galnelio.Interface.Elektrik.IFreischalter)(AddressOf ConvertFreischalter))
    End Function

    ''' <summary>Whether an inverter has no MPP tracker (the manual rewiring offers only inverters with trackers).</summary>
    Public Function isOhneMppt(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        Return p_Wechselrichter.AnzahlMppTracker = 0
    End Function

    ''' <summary>
    ''' The decimal values of a text file of the site data (one or more a line, separated by blanks, tabs or
    ''' semicolons, written with a point); none when there is no file.
    ''' </summary>
    Private Function leseDezimalWerte(ByVal p_Datei As IO.StreamReader) As Decimal()
        Dim werte As New List(Of Decimal)
        If p_Datei Is Nothing Then Return werte.ToArray()
        Do While Not p_Datei.EndOfStream
            For Each feld As String In p_Datei.ReadLine().Split(New Char() {" "c, ControlChars.Tab, ";"c}, StringSplitOptions.RemoveEmptyEntries)
                Dim wert As Decimal
                If Decimal.TryParse(feld, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, wert) Then werte.Add(wert)
            Next
        Loop
        Return werte.ToArray()
    End Function

    ''' <summary>Whether a file is a project file: its extension is the project file extension (getProjektdateiendung).</summary>
    Private Function IstProjektDatei(ByVal p_Dateiname As String) As Boolean
        Return String.Equals(IO.Path.GetExtension(p_Dateiname).TrimStart("."c), getProjektdateiendung(), StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Separator between the storage article number and the inverter package number in the project's chosen
    ''' storage entries, as the storage filter writes them (UserPVSpeicherFilter.getGewaehlteWechselrichterArtikelnummern).
    ''' </summary>
    Public Const ARTIKELNUMMERTRENNER As String = "|"

End Module
