' Exposes a flat set of Friend helpers that take their operands as Object. Most of them cast each
' operand with DirectCast to a concrete project, ERP, contact, site, article, bill-of-materials,
' settings, roof-drawing or framework type, then read or assign one property or forward to one
' method or module routine. No helper keeps state of its own: values come in through the
' parameters or from the called member and go straight back, boxed as Object unless the signature
' names a value type. DirectCast does no conversion, so an argument of the wrong runtime type
' raises InvalidCastException, and a Nothing target object raises NullReferenceException at the
' member access.
Imports System.IO
Imports PVscout

Partial Public Module ModPVscout
	''' <summary>
	''' Forwards the roof ID, field ID and recompute flag unchanged to getGesamteStueckliste. The
	''' projekt argument must be a Projekt instance, and whatever that method returns is handed back
	''' as Object.
	''' </summary>
	Friend Function ProjektGetGesamteStueckliste(ByVal projekt As Object, ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByVal p_stuecklisteNeuBerechnen As Boolean) As Object
		Return DirectCast(projekt, Projekt).getGesamteStueckliste(p_DachID, p_FeldID, p_stuecklisteNeuBerechnen)
	End Function
	''' <summary>
	''' Each OrderData getter casts to Galnelio.ERP.OrderData and returns one property boxed as
	''' Object, so the caller must cast the result back to the property's real type.
	''' </summary>
	Friend Function OrderDataGetCostumer(ByVal orderData As Object) As Object
		Return DirectCast(orderData, Galnelio.ERP.OrderData).Costumer
	End Function
	''' <summary>
	''' Passes the order data on untyped; no cast happens here, so any type check is left to
	''' setKundendatenVonOrderData.
	''' </summary>
	Friend Sub CallSetKundendatenVonOrderData(ByVal orderData As Object)
		setKundendatenVonOrderData(orderData)
	End Sub
	Friend Function ProjektdatenGetProjektnummer(ByVal projektdaten As Object) As Object
		Return DirectCast(projektdaten, Galnelio.Kontakt.Projektdaten).Projektnummer
	End Function
	Friend Function OrderDataGetCommission(ByVal orderData As Object) As Object
		Return DirectCast(orderData, Galnelio.ERP.OrderData).Commission
	End Function
	Friend Function OrderDataGetReferee(ByVal orderData As Object) As Object
		Return DirectCast(orderData, Galnelio.ERP.OrderData).Referee
	End Function
	Friend Function OrderDataGetDeliveryAddress(ByVal orderData As Object) As Object
		Return DirectCast(orderData, Galnelio.ERP.OrderData).DeliveryAddress
	End Function
	Friend Function OrderDataGetDeliveryDate(ByVal orderData As Object) As Object
		Return DirectCast(orderData, Galnelio.ERP.OrderData).DeliveryDate
	End Function
	''' <summary>
	''' Unlike ProjektdatenSetProjektnummer, which needs a String, this routine receives the project
	''' number as Int32, while the other four arguments are forwarded untyped in the same positions.
	''' </summary>
	Friend Sub CallSetProjektdatenVonOrderData(ByVal arg1 As Object, ByVal arg2 As Object, ByVal tmp_Projektnummer As Int32, ByVal arg4 As Object, ByVal arg5 As Object)
		setProjektdatenVonOrderData(arg1, arg2, tmp_Projektnummer, arg4, arg5)
	End Sub
	''' <summary>
	''' The contact setters use DirectCast(value, String), which does not convert: passing an
	''' Integer such as 12345 raises InvalidCastException, while Nothing is assigned as Nothing.
	''' </summary>
	Friend Sub KontaktSetName(ByVal kontakt As Object, ByVal value As Object)
		DirectCast(kontakt, Galnelio.Kontakt.Kontakt).Name = DirectCast(value, String)
	End Sub
	Friend Function KontaktGetName2(ByVal kontakt As Object) As Object
		Return DirectCast(kontakt, Galnelio.Kontakt.Kontakt).Name2
	End Function
	Friend Sub KontaktSetName2(ByVal kontakt As Object, ByVal value As Object)
		DirectCast(kontakt, Galnelio.Kontakt.Kontakt).Name2 = DirectCast(value, String)
	End Sub
	Friend Sub KontaktSetVorName(ByVal kontakt As Object, ByVal value As Object)
		DirectCast(kontakt, Galnelio.Kontakt.Kontakt).VorName = DirectCast(value, String)
	End Sub
	Friend Function KontaktGetStrasse(ByVal kontakt As Object) As Object
		Return DirectCast(kontakt, Galnelio.Kontakt.Kontakt).Strasse
	End Function
	Friend Sub KontaktSetStrasse(ByVal kontakt As Object, ByVal value As Object)
		DirectCast(kontakt, Galnelio.Kontakt.Kontakt).Strasse = DirectCast(value, String)
	End Sub
	Friend Function KontaktGetPostleitzahl(ByVal kontakt As Object) As Object
		Return DirectCast(kontakt, Galnelio.Kontakt.Kontakt).Postleitzahl
	End Function
	Friend Sub KontaktSetPostleitzahl(ByVal kontakt As Object, ByVal value As Object)
		DirectCast(kontakt, Galnelio.Kontakt.Kontakt).Postleitzahl = DirectCast(value, String)
	End Sub
	Friend Function KontaktGetOrt(ByVal kontakt As Object) As Object
		Return DirectCast(kontakt, Galnelio.Kontakt.Kontakt).Ort
	End Function
	Friend Sub KontaktSetOrt(ByVal kontakt As Object, ByVal value As Object)
		DirectCast(kontakt, Galnelio.Kontakt.Kontakt).Ort = DirectCast(value, String)
	End Sub
	Friend Sub KontaktSetTelefon(ByVal kontakt As Object, ByVal value As Object)
		DirectCast(kontakt, Galnelio.Kontakt.Kontakt).Telefon = DirectCast(value, String)
	End Sub
	Friend Function KontaktGetFax(ByVal kontakt As Object) As Object
		Return DirectCast(kontakt, Galnelio.Kontakt.Kontakt).Fax
	End Function
	Friend Sub KontaktSetFax(ByVal kontakt As Object, ByVal value As Object)
		DirectCast(kontakt, Galnelio.Kontakt.Kontakt).Fax = DirectCast(value, String)
	End Sub
	Friend Sub KontaktSetEmail(ByVal kontakt As Object, ByVal value As Object)
		DirectCast(kontakt, Galnelio.Kontakt.Kontakt).Email = DirectCast(value, String)
	End Sub
	''' <summary>
	''' The project number must already be a String here, e.g. "4711" rather than the Integer 4711,
	''' or the cast fails before anything is assigned.
	''' </summary>
	Friend Sub ProjektdatenSetProjektnummer(ByVal projektdaten As Object, ByVal value As Object)
		DirectCast(projektdaten, Galnelio.Kontakt.Projektdaten).Projektnummer = DirectCast(value, String)
	End Sub
	Friend Function ProjektdatenGetAnsprechpartner(ByVal projektdaten As Object) As Object
		Return DirectCast(projektdaten, Galnelio.Kontakt.Projektdaten).Ansprechpartner
	End Function
	Friend Sub ProjektdatenSetAnsprechpartner(ByVal projektdaten As Object, ByVal value As Object)
		' The value must be an Ansprechpartner instance or Nothing; any other object fails the
		' cast and the project data stays unchanged.
		DirectCast(projektdaten, Galnelio.Kontakt.Projektdaten).Ansprechpartner = DirectCast(value, Galnelio.Kontakt.Ansprechpartner)
	End Sub
	Friend Sub AnsprechpartnerSetNachName(ByVal ansprechpartner As Object, ByVal value As Object)
		DirectCast(ansprechpartner, Galnelio.Kontakt.Ansprechpartner).NachName = DirectCast(value, String)
	End Sub
	Friend Sub ProjektdatenSetProjektname(ByVal projektdaten As Object, ByVal value As Object)
		DirectCast(projektdaten, Galnelio.Kontakt.Projektdaten).Projektname = DirectCast(value, String)
	End Sub
	''' <summary>
	''' FilterIndex is one-based: with a filter "CSV|*.csv|Text|*.txt", a value of 2 preselects the
	''' Text entry.
	''' </summary>
	Friend Sub FileDialogSetFilterIndex(ByVal dialog As Object, ByVal value As Int32)
		DirectCast(dialog, FileDialog).FilterIndex = value
	End Sub
	''' <summary>
	''' When True, the save dialog asks for confirmation before a file name that already exists is
	''' accepted.
	''' </summary>
	Friend Sub SaveFileDialogSetOverwritePrompt(ByVal dialog As Object, ByVal value As Boolean)
		DirectCast(dialog, SaveFileDialog).OverwritePrompt = value
	End Sub
	''' <summary>
	''' convertArtikelNr is called on the OrderData type, so no order instance is needed, but the
	''' article number must arrive as a String or the cast fails before conversion starts.
	''' </summary>
	Friend Function OrderDataConvertArtikelNr(ByVal artikelNr As Object, ByVal p_Type As Galnelio.ERP.OrderData.enumArtNrTypen) As Object
		Return Galnelio.ERP.OrderData.convertArtikelNr(DirectCast(artikelNr, String), p_Type)
	End Function
	Friend Function ArtikelGetBeschreibung2(ByVal artikel As Object) As Object
		Return DirectCast(artikel, Galnelio.Artikel.Artikel).getBeschreibung2()
	End Function
	Friend Function CallGetPfadStandorte() As Object
		Return ModPfadangaben.getPfadStandorte()
	End Function
	''' <summary>
	''' Directory.GetFiles returns full paths of matching files in that folder only, without
	''' subfolders, and raises DirectoryNotFoundException for a missing path. With the pattern
	''' "*.xml", a folder holding a.xml and b.txt yields one entry.
	''' </summary>
	Friend Function DirectoryGetFiles(ByVal path As Object, ByVal searchPattern As Object) As Object
		Return Directory.GetFiles(DirectCast(path, String), DirectCast(searchPattern, String))
	End Function
	''' <summary>
	''' DirectoryName is the full path of the file's parent folder, e.g. C:\Daten for
	''' C:\Daten\x.csv.
	''' </summary>
	Friend Function FileInfoGetDirectoryName(ByVal info As Object) As Object
		Return DirectCast(info, FileInfo).DirectoryName
	End Function
	Friend Function StandortGetIDLand(ByVal standort As Object) As Object
		Return DirectCast(standort, Galnelio.Standort.Standort).IDLand
	End Function
	Friend Function StandortGetID(ByVal standort As Object) As Object
		Return DirectCast(standort, Galnelio.Standort.Standort).ID
	End Function
	''' <summary>
	''' The ID is handed to getOrtFromID as a String, so a numeric site ID has to be converted by
	''' the caller first.
	''' </summary>
	Friend Function StandortListeGetOrtFromID(ByVal liste As Object, ByVal id As Object) As Object
		Return DirectCast(liste, Galnelio.StandortListe).getOrtFromID(DirectCast(id, String))
	End Function
	Friend Function StandortGetLieferant(ByVal standort As Object) As Object
		Return DirectCast(standort, Galnelio.Standort.Standort).Lieferant
	End Function
	''' <summary>
	''' Uses the ToString of the Lieferant object's runtime type, so the text depends entirely on
	''' how that type formats itself.
	''' </summary>
	Friend Function LieferantToString(ByVal lieferant As Object) As Object
		Return DirectCast(lieferant, Galnelio.Standort.Typ.Lieferant).ToString()
	End Function
	''' <summary>
	''' Decimal addition keeps the scale, e.g. 1.50 + 2.25 gives 3.75. It raises OverflowException
	''' instead of wrapping when the sum passes Decimal.MaxValue.
	''' </summary>
	Friend Function DecimalAdd(ByVal value1 As Decimal, ByVal value2 As Decimal) As Decimal
		Return value1 + value2
	End Function
	''' <summary>
	''' Returns False once the enumerator has moved past the last element; a call that returns True
	''' must come before Current is read.
	''' </summary>
	Friend Function EnumeratorMoveNext(ByVal enumerator As Object) As Boolean
		Return DirectCast(enumerator, IEnumerator).MoveNext()
	End Function
	''' <summary>
	''' The argument must implement IDisposable. With Nothing, the cast succeeds but the Dispose
	''' call raises NullReferenceException, so callers that may hold Nothing need to check first.
	''' </summary>
	Friend Sub DisposeObject(ByVal disposable As Object)
		DirectCast(disposable, IDisposable).Dispose()
	End Sub
	Friend Function CallGetArtikelGruppe() As Object
		Return Galnelio.Typ.ArtikelGruppe.getArtikelGruppe()
	End Function
	''' <summary>
	''' MinLizenz comes back as Int32 for inverters and PV modules alike, so the two values can be
	''' compared directly without further casts.
	''' </summary>
	Friend Function WechselrichterGetMinLizenz(ByVal wechselrichter As Object) As Int32
		Return DirectCast(wechselrichter, Galnelio.Artikel.Wechselrichter).MinLizenz
	End Function
	Friend Function PVModulGetMinLizenz(ByVal modul As Object) As Int32
		Return DirectCast(modul, Galnelio.Artikel.PVModul).MinLizenz
	End Function
	Friend Function PVModulGetAktuell(ByVal modul As Object) As Boolean
		Return DirectCast(modul, Galnelio.Artikel.PVModul).Aktuell
	End Function
	Friend Function ArtikelGruppeToString(ByVal gruppe As Object) As Object
		Return DirectCast(gruppe, Galnelio.Typ.ArtikelGruppe).ToString()
	End Function
	''' <summary>
	''' The export-order-list flag is forwarded untouched to starteStuecklistenExport.
	''' </summary>
	Friend Sub CallStarteStuecklistenExport(ByVal pExportBestellliste As Boolean)
		starteStuecklistenExport(pExportBestellliste)
	End Sub
	Friend Function SettingsGetPfadStuecklistenexport(ByVal settings As Object) As Object
		Return DirectCast(settings, Galnelio.Settings).PfadStuecklistenexport
	End Function
	Friend Sub SettingsSetDefaultValues(ByVal settings As Object)
		DirectCast(settings, Galnelio.Settings).SetDefaultValues()
	End Sub
	Friend Sub SettingsReadSettings(ByVal settings As Object)
		DirectCast(settings, Galnelio.Settings).ReadSettings()
	End Sub
	Friend Function BillOfMaterialsGetCount(ByVal stueckliste As Object) As Int32
		Return DirectCast(stueckliste, Galnelio.Stueckliste.BillOfMaterials).Count
	End Function
	Friend Function CallGetStuecklistensortierTabelle() As Object
		Return getStuecklistensortierTabelle()
	End Function
	''' <summary>
	''' The sort table must be a Hashtable at runtime. p_anzahlProduktgruppen is forwarded
	''' unchanged, and the sorted result is returned as Object.
	''' </summary>
	Friend Function BillOfMaterialsSortierenNachVorgabeTabelle(ByVal stueckliste As Object, ByVal tabelle As Object, ByVal p_anzahlProduktgruppen As Int32) As Object
		Return DirectCast(stueckliste, Galnelio.Stueckliste.BillOfMaterials).SortierenNachVorgabeTabelle(DirectCast(tabelle, Hashtable), p_anzahlProduktgruppen)
	End Function
	''' <summary>
	''' Only one format argument is supplied, so the format may reference {0} only: "Pos {0}" with 3
	''' gives "Pos 3", while a {1} placeholder raises FormatException.
	''' </summary>
	Friend Function StringFormat(ByVal format As Object, ByVal arg As Object) As Object
		Return String.Format(DirectCast(format, String), arg)
	End Function
	''' <summary>
	''' Together with ApplicationGetInfo and AssemblyInfoGetAssemblyName, this forms a chain from
	''' My.Application to Info to the running program's simple assembly name, without path or
	''' extension.
	''' </summary>
	Friend Function GetMyApplication() As Object
		Return My.Application
	End Function
	Friend Function ApplicationGetInfo(ByVal application As Object) As Object
		Return DirectCast(application, Microsoft.VisualBasic.ApplicationServices.ApplicationBase).Info
	End Function
	Friend Function AssemblyInfoGetAssemblyName(ByVal info As Object) As Object
		Return DirectCast(info, Microsoft.VisualBasic.ApplicationServices.AssemblyInfo).AssemblyName
	End Function
	''' <summary>
	''' Encoding.Default depends on the runtime. On .NET Framework it is the machine's ANSI code
	''' page; on .NET Core and later it is UTF-8. Text written with it can therefore differ between
	''' machines.
	''' </summary>
	Friend Function GetDefaultEncoding() As Object
		Return System.Text.Encoding.Default
	End Function
	''' <summary>
	''' Anzahl is Decimal, so fractional quantities such as 2.5 come back unrounded.
	''' </summary>
	Friend Function BillOfMaterialsItemGetAnzahl(ByVal item As Object) As Decimal
		Return DirectCast(item, Galnelio.Stueckliste.BillOfMaterialsItem).Anzahl
	End Function
	Friend Sub BillOfMaterialsItemSetPosition(ByVal item As Object, ByVal value As Int32)
		DirectCast(item, Galnelio.Stueckliste.BillOfMaterialsItem).Position = value
	End Sub
	''' <summary>
	''' The separator and the six column text keys are read through separate helpers, one setting
	''' each; a further column needs its own helper here.
	''' </summary>
	Friend Function SettingsGetStuecklistenExportSeperator(ByVal settings As Object) As Object
		Return DirectCast(settings, Galnelio.Settings).StuecklistenExportSeperator
	End Function
	Friend Function SettingsGetStuecklistenExportTextKeySpalte1(ByVal settings As Object) As Object
		Return DirectCast(settings, Galnelio.Settings).StuecklistenExportTextKeySpalte1
	End Function
	Friend Function SettingsGetStuecklistenExportTextKeySpalte2(ByVal settings As Object) As Object
		Return DirectCast(settings, Galnelio.Settings).StuecklistenExportTextKeySpalte2
	End Function
	Friend Function SettingsGetStuecklistenExportTextKeySpalte3(ByVal settings As Object) As Object
		Return DirectCast(settings, Galnelio.Settings).StuecklistenExportTextKeySpalte3
	End Function
	Friend Function SettingsGetStuecklistenExportTextKeySpalte4(ByVal settings As Object) As Object
		Return DirectCast(settings, Galnelio.Settings).StuecklistenExportTextKeySpalte4
	End Function
	Friend Function SettingsGetStuecklistenExportTextKeySpalte5(ByVal settings As Object) As Object
		Return DirectCast(settings, Galnelio.Settings).StuecklistenExportTextKeySpalte5
	End Function
	Friend Function SettingsGetStuecklistenExportTextKeySpalte6(ByVal settings As Object) As Object
		Return DirectCast(settings, Galnelio.Settings).StuecklistenExportTextKeySpalte6
	End Function
	''' <summary>
	''' Write appends no line terminator, so a caller building rows must add the separator and line
	''' ending itself, e.g. "A;B" &amp; vbCrLf.
	''' </summary>
	Friend Sub StreamWriterWrite(ByVal writer As Object, ByVal text As Object)
		DirectCast(writer, StreamWriter).Write(DirectCast(text, String))
	End Sub
	Friend Sub CallStarteCADExport()
		starteCADExport()
	End Sub
	''' <summary>
	''' Setting SelectedPath before the dialog is shown makes it open on that folder; the path must
	''' be a String.
	''' </summary>
	Friend Sub FolderBrowserDialogSetSelectedPath(ByVal dialog As Object, ByVal value As Object)
		DirectCast(dialog, FolderBrowserDialog).SelectedPath = DirectCast(value, String)
	End Sub
	''' <summary>
	''' The list must be exactly List(Of Dachzeichnung); another collection type holding the same
	''' items fails the cast.
	''' </summary>
	Friend Function DachzeichnungListGetCount(ByVal liste As Object) As Int32
		Return DirectCast(liste, List(Of Galnelio.Dachzeichnung.Data.Dachzeichnung)).Count
	End Function
	Friend Function FolderBrowserDialogGetSelectedPath(ByVal dialog As Object) As Object
		Return DirectCast(dialog, FolderBrowserDialog).SelectedPath
	End Function
	Friend Function DachzeichnungGetName(ByVal dach As Object) As Object
		Return DirectCast(dach, Galnelio.Dachzeichnung.Data.Dachzeichnung).Name
	End Function
	''' <summary>
	''' String.LastIndexOf with a String argument compares culture-sensitively and returns -1 when
	''' the value is absent. For "C:\a\b" and "\", it returns 4, the index of the final backslash.
	''' </summary>
	Friend Function StringLastIndexOf(ByVal text As Object, ByVal value As Object) As Int32
		Return DirectCast(text, String).LastIndexOf(DirectCast(value, String))
	End Function
	''' <summary>
	''' Both the drawing and the target path are cast before the shared Cad.ExportDach is called, so
	''' a wrong type fails before any export starts.
	''' </summary>
	Friend Sub CadExportDach(ByVal dach As Object, ByVal pfad As Object)
		Galnelio.CAD.Cad.ExportDach(DirectCast(dach, Galnelio.Dachzeichnung.Data.Dachzeichnung), DirectCast(pfad, String))
	End Sub
	''' <summary>
	''' Returns the argument as it is, with no cast or conversion.
	''' </summary>
	Friend Function ObjectValue(ByVal value As Object) As Object
		Return value
	End Function
	''' <summary>
	''' The handler must be a schreibeWerte delegate. Invoke runs synchronously on the calling
	''' thread and calls each attached target in order; sender passes through untouched, while the
	''' data is cast to DatenDachzeichnung.
	''' </summary>
	Friend Sub InvokeSchreibeWerte(ByVal handler As Object, ByVal sender As Object, ByVal daten As Object)
		DirectCast(handler, UserGeneratorDaten.schreibeWerte).Invoke(sender, DirectCast(daten, PVscout.Dachzeichnung.DatenDachzeichnung))
	End Sub
	''' <summary>
	''' Reads the ID from UserRoofComplete, a different type from Data.Dachzeichnung, whose ID
	''' DachzeichnungSetID writes.
	''' </summary>
	Friend Function UserRoofCompleteGetID(ByVal dach As Object) As Int32
		Return DirectCast(dach, Galnelio.Dachzeichnung.UserRoofComplete).ID
	End Function
	Friend Sub CallSetzeSelektiertesDachID(ByVal p_DachId As Int32)
		setzeSelektiertesDachID(p_DachId)
	End Sub
	Friend Sub DachzeichnungSetID(ByVal dach As Object, ByVal value As Int32)
		DirectCast(dach, Galnelio.Dachzeichnung.Data.Dachzeichnung).ID = value
	End Sub
	Friend Function FrmMainGetNavRegisterkarten(ByVal form As Object) As Object
		Return DirectCast(form, FrmMain).navRegisterkarten
	End Function
	Friend Sub RegisterkartenUpdateNames(ByVal registerkarten As Object, ByVal name1 As Object, ByVal name2 As Object, ByVal name3 As Object)
		DirectCast(registerkarten, Galnelio.Controls.Navigation.RegisterkartenScrollable).UpdateNames(DirectCast(name1, String), DirectCast(name2, String), DirectCast(name3, String))
	End Sub
	''' <summary>
	''' Both arguments must be Dachart, and the result uses that type's &lt;&gt; operator;
	''' DachartGleich uses its = operator the same way.
	''' </summary>
	Friend Function DachartUngleich(ByVal dachart1 As Object, ByVal dachart2 As Object) As Boolean
		Return DirectCast(dachart1, Galnelio.Typ.Dachart) <> DirectCast(dachart2, Galnelio.Typ.Dachart)
	End Function
	Friend Function DachzeichnungGetDachKonstruktion(ByVal dach As Object) As Object
		Return DirectCast(dach, Galnelio.Dachzeichnung.Data.Dachzeichnung).DachKonstruktion
	End Function
	''' <summary>
	''' Same pattern as DachartUngleich, but for Galnelio.Typ.Base and its &lt;&gt; operator.
	''' </summary>
	Friend Function BaseUngleich(ByVal base1 As Object, ByVal base2 As Object) As Boolean
		Return DirectCast(base1, Galnelio.Typ.Base) <> DirectCast(base2, Galnelio.Typ.Base)
	End Function
	''' <summary>
	''' The unit is carried in each property name. Abstand values are centimetres, DachAbmessung,
	''' Hoehe and Blechdicke are millimetres, and Ausrichtung and DachNeigung are degrees. An
	''' Abstand of 60 cm therefore equals 600 mm.
	''' </summary>
	Friend Function DachzeichnungGetAbstandDachkonstruktion(ByVal dach As Object) As Decimal
		Return DirectCast(dach, Galnelio.Dachzeichnung.Data.Dachzeichnung).AbstandDachkonstruktion_cm
	End Function
	Friend Function DachzeichnungGetAbstandErsteDachkonstruktion(ByVal dach As Object) As Decimal
		Return DirectCast(dach, Galnelio.Dachzeichnung.Data.Dachzeichnung).AbstandErsteDachkonstruktion_cm
	End Function
	Friend Function DachzeichnungGetAusrichtung(ByVal dach As Object) As Int32
		Return DirectCast(dach, Galnelio.Dachzeichnung.Data.Dachzeichnung).Ausrichtung_grad
	End Function
	Friend Function DachzeichnungGetDachNeigung(ByVal dach As Object) As Int32
		Return DirectCast(dach, Galnelio.Dachzeichnung.Data.Dachzeichnung).DachNeigung_grad
	End Function
	Friend Function DachartGleich(ByVal dachart1 As Object, ByVal dachart2 As Object) As Boolean
		Return DirectCast(dachart1, Galnelio.Typ.Dachart) = DirectCast(dachart2, Galnelio.Typ.Dachart)
	End Function
	''' <summary>
	''' The DachAbmessung getters read from PVscout.Dachzeichnung.DatenDachzeichnung, not from
	''' Galnelio's Dachzeichnung; passing the latter raises InvalidCastException.
	''' </summary>
	Friend Function DatenDachzeichnungGetDachAbmessungA(ByVal daten As Object) As Decimal
		Return DirectCast(daten, PVscout.Dachzeichnung.DatenDachzeichnung).DachAbmessung_a_mm
	End Function
	Friend Function DatenDachzeichnungGetDachAbmessungB(ByVal daten As Object) As Decimal
		Return DirectCast(daten, PVscout.Dachzeichnung.DatenDachzeichnung).DachAbmessung_b_mm
	End Function
	Friend Function DatenDachzeichnungGetDachAbmessungC(ByVal daten As Object) As Decimal
		Return DirectCast(daten, PVscout.Dachzeichnung.DatenDachzeichnung).DachAbmessung_c_mm
	End Function
	Friend Function DatenDachzeichnungGetDachAbmessungD(ByVal daten As Object) As Decimal
		Return DirectCast(daten, PVscout.Dachzeichnung.DatenDachzeichnung).DachAbmessung_d_mm
	End Function
	Friend Function DachzeichnungGetHochsickenAnzeigen(ByVal dach As Object) As Boolean
		Return DirectCast(dach, Galnelio.Dachzeichnung.Data.Dachzeichnung).HochsickenAnzeigen
	End Function
	Friend Function DatenDachzeichnungGetBlechdicke(ByVal daten As Object) As Decimal
		Return DirectCast(daten, PVscout.Dachzeichnung.DatenDachzeichnung).Blechdicke_mm
	End Function
	Friend Function DatenDachzeichnungGetStahlqualitaet(ByVal daten As Object) As Object
		Return DirectCast(daten, PVscout.Dachzeichnung.DatenDachzeichnung).Stahlqualitaet
	End Function
	Friend Function DachzeichnungGetAbstandErsteHochSicke(ByVal dach As Object) As Decimal
		Return DirectCast(dach, Galnelio.Dachzeichnung.Data.Dachzeichnung).AbstandErsteHochSicke_cm
	End Function
	Friend Function DachzeichnungGetAbstandHochSicken(ByVal dach As Object) As Decimal
		Return DirectCast(dach, Galnelio.Dachzeichnung.Data.Dachzeichnung).AbstandHochSicken_cm
	End Function
	Friend Function DachzeichnungGetDachparallel(ByVal dach As Object) As Boolean
		Return DirectCast(dach, Galnelio.Dachzeichnung.Data.Dachzeichnung).Dachparallel
	End Function
	''' <summary>
	''' Hoehe comes back as Int32 millimetres while the Abstand values are Decimal centimetres, so
	''' combining them needs both a factor of 10 and a type conversion.
	''' </summary>
	Friend Function DachzeichnungGetHoehe(ByVal dach As Object) As Int32
		Return DirectCast(dach, Galnelio.Dachzeichnung.Data.Dachzeichnung).Hoehe_mm
	End Function
	Friend Function DatenDachzeichnungGetBlitzschutzVorhanden(ByVal daten As Object) As Boolean
		Return DirectCast(daten, PVscout.Dachzeichnung.DatenDachzeichnung).BlitzschutzVorhanden
	End Function
	Friend Function DatenDachzeichnungGetUessTyp2(ByVal daten As Object) As Boolean
		Return DirectCast(daten, PVscout.Dachzeichnung.DatenDachzeichnung).UessTyp2
	End Function
	''' <summary>
	''' The visible tile width is Double, unlike the Decimal centimetre distances above, so
	''' comparing it with them involves a Decimal-to-Double conversion.
	''' </summary>
	Friend Function DachzeichnungGetSichtbareBreiteZiegel(ByVal dach As Object) As Double
		Return DirectCast(dach, Galnelio.Dachzeichnung.Data.Dachzeichnung).SichtbareBreiteZiegel_cm
	End Function
End Module
