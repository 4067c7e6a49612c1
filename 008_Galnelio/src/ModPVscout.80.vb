' Adapter functions that let code holding values typed only as Object reach the concrete project,
' settings, combination, wiring, roof-drawing, bill-of-materials and catalogue types. Each member
' converts whatever Object arguments it has with CType or CStr and forwards to a single property,
' method or function, handing the result back boxed as Object or as a primitive. No state is kept
' here and no member depends on another, so calls can come in any order. A wrong runtime type
' fails at the cast with an InvalidCastException, and Nothing cast to a class type fails with a
' NullReferenceException once its member is read.
Imports System.IO
Imports Galnelio.Artikel
Imports Galnelio.CAD
Imports Galnelio.[Interface]
Imports Galnelio.PVGenerator
Imports Galnelio.Hilfsfunktionen
Imports Galnelio.Statik
Imports Galnelio.Typ
Imports Renvotro.Dachzeichnung
Imports Galnelio.Sprache

Partial Public Module ModPVscout

#Region "Durchlauf"

	''' <summary>
	''' The cast to Projekt is the only check made, so any other object throws InvalidCastException
	''' before the list is read.
	''' </summary>
	Friend Function GetKombinationsListeMitPVSpeicher(b As Object) As Object
		Return CType(b, Projekt).KombinationListeMitAkku
	End Function

	''' <summary>
	''' Reads a flag from the Settings object; the caller gets a plain Boolean and needs no cast of
	''' its own.
	''' </summary>
	Friend Function ZeigeErtragsvariante(b As Object) As Boolean
		Return CType(b, Galnelio.Settings).AuslegungsalternativenErtragZeigen
	End Function

	''' <summary>
	''' The argument goes through uncast; the filtering rules and the type they expect belong to
	''' FiltereKombinationNachLeistung.
	''' </summary>
	Friend Function Kombination_Filter_Leistung(b As Object) As Object
		Return FiltereKombinationNachLeistung(b)
	End Function

	''' <summary>
	''' The limit is forwarded unchanged, so what happens for zero, a negative count or a count
	''' above the list size is decided by remove_Kombinationen.
	''' </summary>
	Friend Function RemoveToMuch(b As Object, p_AnzahlMaxKombinationen As Integer) As Object
		Return remove_Kombinationen(b, p_AnzahlMaxKombinationen)
	End Function

	''' <summary>
	''' The optimizer type comes back boxed; isEqual below compares two such values by unboxing both
	''' to SolarEdgeDCOptimizertyp.
	''' </summary>
	Friend Function getDCOptimizerTyp(b As Object) As Object
		Return CType(b, Galnelio.PVGenerator.FilterWechselrichter).DCOptimizerTyp
	End Function

	''' <summary>
	''' Both sides are unboxed to the enum and compared with =, so two separate boxes holding the
	''' same member give True; Nothing unboxes to the enum's zero value.
	''' </summary>
	Friend Function isEqual(b As Object, c As Object) As Boolean
		Return CType(b, Galnelio.Typ.SolarEdgeDCOptimizertyp) = CType(c, Galnelio.Typ.SolarEdgeDCOptimizertyp)
	End Function
	''' <summary>
	''' c must already be a Stufe.DCOptimierer; getDCOpimizer reads the same property back.
	''' </summary>
	Friend Sub setDCOpimizer(b As Object, c As Object)
		CType(b, Galnelio.Auslegung.Verschaltung).DCOptimierer = CType(c, Galnelio.Auslegung.Stufe.DCOptimierer)
	End Sub
	Friend Function getDCOpimizer(b As Object) As Object
		Return CType(b, Galnelio.Auslegung.Verschaltung).DCOptimierer
	End Function

	''' <summary>
	''' c is cast to the IDCOptimierer interface, so any implementing class is accepted;
	''' getDCOpimizerGerät reads it back from the same step object.
	''' </summary>
	Friend Sub setDCOpimizerGerät(b As Object, c As Object)
		CType(b, Galnelio.Auslegung.Stufe.DCOptimierer).DCOptimierer = CType(c, Galnelio.[Interface].Elektrik.IDCOptimierer)
	End Sub

	''' <summary>
	''' Reads the module count from a Verschaltung as Double, while setModulAnzahl and
	''' getAnzahlModule work on the Anzahl property of Stufe.Base as Integer.
	''' </summary>
	Friend Function get_ModulAnzahl(b As Object) As Double
		Return CType(b, Galnelio.Auslegung.Verschaltung).getModuleAnzahl()
	End Function
	''' <summary>
	''' Anzahl is written as given; nothing here rejects zero or a negative c.
	''' </summary>
	Friend Sub setModulAnzahl(b As Object, c As Integer)
		CType(b, Galnelio.Auslegung.Stufe.Base).Anzahl = c
	End Sub

	''' <summary>
	''' The Boolean result is whatever checkVerschaltungTechnisch_SolarEgeOptimzer3Party returns for
	''' this one wiring.
	''' </summary>
	Friend Function pruefkombinationen(b As Object) As Boolean
		Return checkVerschaltungTechnisch_SolarEgeOptimzer3Party(CType(b, Galnelio.Auslegung.Verschaltung))
	End Function

	''' <summary>
	''' Enum.Parse is case-sensitive and accepts a member name, a comma-separated list of names, or
	''' a numeric string; "2" yields value 2 even if no member has it, and an unknown name throws
	''' ArgumentException. The result is boxed, so the caller still casts it to b.
	''' </summary>
	Friend Function ParseTypeFromString(b As Type, c As Object) As Object
		Return [Enum].Parse(b, CStr(c))
	End Function

	''' <summary>
	''' Returned boxed, so callers receive whatever type Projekt declares for this property.
	''' </summary>
	Friend Function getLastprofil_Datenjahr(b As Object) As Object
		Return CType(b, Projekt).Lastprofil_Datenjahr
	End Function
	''' <summary>
	''' b is converted with CStr before the lookup, so a number such as 5 arrives as "5".
	''' </summary>
	Friend Function responseLastgang(p_Profil As Galnelio.Berechnung.Elektrik.Lastprofil.Profil, b As Object) As Object
		Return getLastgangAusDB(p_Profil, CStr(b))
	End Function

	''' <summary>
	''' Returns Decimal, whereas skaliereLaastgang and get_Leistungsverhaeltnis_prozent take the
	''' total as Double, so callers convert between them.
	''' </summary>
	Friend Function getGesamtLeistung(b As Object) As Decimal
		Return CType(b, Projekt).Lastprofil_Gesamtleistung_kWh
	End Function

	''' <summary>
	''' Scaling itself is done by skalieren on the profile data; the scaled result is handed back as
	''' Object.
	''' </summary>
	Friend Function skaliereLaastgang(b As Object, the_jahresertrag As Double) As Object
		Return CType(b, Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data).skalieren(the_jahresertrag)
	End Function

	''' <summary>
	''' Expects PVscout.Artikel.Wechselrichter, a different type from the
	''' Galnelio.Artikel.Wechselrichter cast in istZenlalioWechselrichterMitPVSpeicher, so one
	''' object need not fit both.
	''' </summary>
	Friend Function checkhybridWR(b As Object) As Boolean
		Return IstDiehlAkoHWechselrichter(CType(b, PVscout.Artikel.Wechselrichter))
	End Function

	''' <summary>
	''' c must be a Kombination.Data; the Integer returned is the one addKombination produces.
	''' </summary>
	Friend Function addKombination(b As Object, c As Object) As Integer
		Return CType(b, Galnelio.Auslegung.Kombination.DataList).addKombination(CType(c, Galnelio.Auslegung.Kombination.Data))
	End Function

	''' <summary>
	''' Returns a Boolean project flag; the lower and upper AC bounds are read by
	''' getGesamtAcNennLeistungVon and getGesamtAcNennLeistungBis.
	''' </summary>
	Friend Function getACMaxLeistungsgrenze(b As Object) As Boolean
		Return CType(b, Projekt).ACNennLeistung_TotalCheckedAuslegungsparameter
	End Function
	''' <summary>
	''' d is passed unchanged to getGesamtACMaxLeistung_W and its Double comes back as is.
	''' </summary>
	Friend Function getACGesamtLeistung(b As Object, d As Boolean) As Double
		Return CType(b, Galnelio.Auslegung.Kombination.Data).getGesamtACMaxLeistung_W(d)
	End Function
	Friend Function getGesamtAcNennLeistungVon(b As Object) As Decimal
		Return CType(b, Projekt).ACNennLeistungVon_TotalAuslegungsparameter
	End Function
	Friend Function getGesamtAcNennLeistungBis(b As Object) As Decimal
		Return CType(b, Projekt).ACNennLeistungBis_TotalAuslegungsparameter
	End Function

	''' <summary>
	''' How deep the copy goes is decided by DataList.Copy; this wrapper only casts and forwards.
	''' </summary>
	Friend Function Copy(b As Object) As Object
		Return CType(b, Galnelio.Auslegung.Kombination.DataList).Copy()
	End Function

	''' <summary>
	''' Takes no arguments and triggers the shared reset on StatusMonitor.EventHandling, so it acts
	''' on whatever state that class holds.
	''' </summary>
	Friend Sub resetStatusMonitorSub_AllExcept_NOT_OK()
		Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub_AllExceptNOTOK()
	End Sub

	Friend Function getDCOpimizerGerät(b As Object) As Object
		Return CType(b, Galnelio.Auslegung.Stufe.DCOptimierer).DCOptimierer
	End Function

	''' <summary>
	''' b must be the FrmMain instance; the call goes back into the form.
	''' </summary>
	Friend Sub BerechnungDerKominationenBeendet(b As Object)
		CType(b, FrmMain).BerechnungDerKominationenBeendet()
	End Sub

	Friend Function hasPVSpeicherinKombination(b As Object) As Boolean
		Return CType(b, Galnelio.Auslegung.Kombination.Data).hatPvSpeicher()
	End Function

#End Region

#Region "Durchlauf"

	''' <summary>
	''' Both combinations pass through uncast; the ordering rule and its Integer result belong to
	''' CompareKombiNachAnzWRUndPR.
	''' </summary>
	Friend Function CheckSpeicherSeriell(k1 As Object, k2 As Object) As Integer
		Return CompareKombiNachAnzWRUndPR(k1, k2)
	End Function

	''' <summary>
	''' Same pass-through, with the ordering taken from CompareKombiNachLVUndAnzWR.
	''' </summary>
	Friend Function CheckKombisseriell(k1 As Object, k2 As Object) As Integer
		Return CompareKombiNachLVUndAnzWR(k1, k2)
	End Function

	''' <summary>
	''' Integer counterpart of setModulAnzahl, reading the same Anzahl property.
	''' </summary>
	Friend Function getAnzahlModule(b As Object) As Integer
		Return CType(b, Galnelio.Auslegung.Stufe.Base).Anzahl
	End Function
	Friend Function get_AnzahlStraengeGesamt(b As Object) As Integer
		Return CType(b, Galnelio.Auslegung.Verschaltung).getAnzahlStraengeGesamt()
	End Function

	''' <summary>
	''' Math.Max returns NaN if either argument is NaN, so getMAX(3.5, Double.NaN) is NaN rather
	''' than 3.5.
	''' </summary>
	Friend Function getMAX(b As Double, c As Double) As Double
		Return Math.Max(b, c)
	End Function

	Friend Function get_AnzahlWR(b As Object) As Integer
		Return CType(b, Galnelio.Auslegung.Kombination.Data).getAnzahlWechselrichter()
	End Function

	Friend Function getCosPhiEingestellt(b As Object) As Double
		Return CType(b, Galnelio.Auslegung.Verschaltung).CosPhi_Eingestellt
	End Function

	''' <summary>
	''' The two flags and the profile total are forwarded in the same order to
	''' getLeistungsverhaeltnis_prozent.
	''' </summary>
	Friend Function get_Leistungsverhaeltnis_prozent(b As Object, p_Speicherueberlassung_nutzen As Boolean, p_Eigenverbrauchimmer_nutzen As Boolean, p_Lastprofil_Gesamtleistung_kWh As Double) As Double
		Return CType(b, Galnelio.Auslegung.Kombination.Data).getLeistungsverhaeltnis_prozent(p_Speicherueberlassung_nutzen, p_Eigenverbrauchimmer_nutzen, p_Lastprofil_Gesamtleistung_kWh)
	End Function

	''' <summary>
	''' Parameterless wrapper; any state the factor depends on is read inside getAbriegelungsfaktor.
	''' </summary>
	Friend Function get_Abriegelungsfaktor() As Double
		Return getAbriegelungsfaktor()
	End Function

	Friend Function istZenlalioWechselrichterMitPVSpeicher(b As Object) As Boolean
		Return CType(b, Galnelio.Artikel.Wechselrichter).WrMitPvSpeicher
	End Function

	Friend Function get_DefaultStandort() As Object
		Return getDefaultStandort()
	End Function

	Friend Function getDefaultStandortDateiName(b As Object) As Object
		Return CType(b, Galnelio.Settings).DefaultStandortDateiName
	End Function

	''' <summary>
	''' Directory.GetFiles lists only files directly in that folder, not in subfolders, as full
	''' paths in no guaranteed order; a missing folder throws DirectoryNotFoundException. The String
	''' array is returned as Object.
	''' </summary>
	Friend Function get_Directory_files(b As Object) As Object
		Return Directory.GetFiles(CStr(b))
	End Function

	''' <summary>
	''' Neither argument is cast, so Nothing or an object of another type reaches Equals unchanged
	''' instead of failing here.
	''' </summary>
	Friend Function isGleicheKombination(b As Object, c As Object) As Boolean
		Return Galnelio.Auslegung.Kombination.Data.Equals(b, c)
	End Function
	''' <summary>
	''' The Double c is passed unchanged to PhasenschieflastEingehalten on the combination.
	''' </summary>
	Friend Function PhasenschieflastEingehalten(b As Object, c As Double) As Boolean
		Return CType(b, Galnelio.Auslegung.Kombination.Data).PhasenschieflastEingehalten(c)
	End Function

#End Region

#Region "Dachzeichnung"

	''' <summary>
	''' Accepts any ICollection of PVModul, such as a List; only Count is read, so an empty
	''' collection gives 0.
	''' </summary>
	Friend Function get_Anzahl(b As Object) As Integer
		Return CType(b, System.Collections.Generic.ICollection(Of Galnelio.Dachzeichnung.Data.PVModul)).Count
	End Function
	''' <summary>
	''' c is forwarded as is to GesamtAusrichtung_Grad, which computes the angle.
	''' </summary>
	Friend Function get_modulausrichtung(b As Object, c As Double) As Double
		Return CType(b, Galnelio.Dachzeichnung.Data.PVModul).GesamtAusrichtung_Grad(c)
	End Function
	''' <summary>
	''' Both Integer keys are passed to findeAbgeaenderteID on the roof list, which decides the
	''' returned ID.
	''' </summary>
	Friend Function get_neueID(b As Object, ausrichtung As Integer, dachID As Integer) As Integer
		Return CType(b, DaecherListe).findeAbgeaenderteID(ausrichtung, dachID)
	End Function

	''' <summary>
	''' This and the next two wrappers take no arguments and report whatever project state the
	''' called functions examine.
	''' </summary>
	Friend Function gibt_es_Speicher() As Boolean
		Return IsSpeicherInProjektKombiGueltig()
	End Function
	Friend Function wird_speicher_gewollt() As Boolean
		Return CheckProjektKombiWrMitSpeicher()
	End Function

	Friend Function Gibt_es_AkkuWr() As Boolean
		Return NachverschaltungMitAkkuWrZulassen()
	End Function

#End Region

#Region "Drucken"

	Friend Function getVerpackungsEinheit(item As Object) As Decimal
		Return CType(item, Galnelio.Stueckliste.BillOfMaterialsItem).VerpackungsEinheit
	End Function

	''' <summary>
	''' Clone's result is returned without a cast, so the caller casts it back to
	''' BillOfMaterialsItem.
	''' </summary>
	Friend Function cloneItem(item As Object) As Object
		Return CType(item, Galnelio.Stueckliste.BillOfMaterialsItem).Clone()
	End Function

	''' <summary>
	''' c must be a BillOfMaterialsItem; how it merges into the list is up to joinItem.
	''' </summary>
	Friend Sub JoinItem(b As Object, c As Object)
		CType(b, Galnelio.Stueckliste.BillOfMaterials).joinItem(CType(c, Galnelio.Stueckliste.BillOfMaterialsItem))
	End Sub
	''' <summary>
	''' Invoke runs the delegate synchronously on the calling thread, after BOM has been cast to
	''' BillOfMaterials.
	''' </summary>
	Friend Sub RaiseEventSchreibeWerte(b As Object, BOM As Object)
		CType(b, GUI.Warenkorb.UserStueckliste.delegateSchreibeWerte).Invoke(CType(BOM, Galnelio.Stueckliste.BillOfMaterials))
	End Sub

	''' <summary>
	''' All four flags go in the same order to ModDruck.drucken; b itself is not cast here.
	''' </summary>
	Friend Sub druckeDach(b As Object, p_Preview As Boolean, p_PrintToImgeToPDF As Boolean, p_PrintToImgeToPDF_Manuell As Boolean, p_NurStuecklisteDrucken As Boolean)
		ModDruck.drucken(b, p_Preview, p_PrintToImgeToPDF, p_PrintToImgeToPDF_Manuell, p_NurStuecklisteDrucken)
	End Sub

	''' <summary>
	''' Both values are cast to ArtikelGruppe and compared with the two-argument Equals, not with =
	''' as in isEqual.
	''' </summary>
	Friend Function CheckArtikelGruppe(b As Object, c As Object) As Boolean
		Return Galnelio.Typ.ArtikelGruppe.Equals(CType(b, Galnelio.Typ.ArtikelGruppe), CType(c, Galnelio.Typ.ArtikelGruppe))
	End Function

	Friend Function getNurZenlalioArtikelAnzeigen(b As Object) As Boolean
		Return CType(b, Projekt).NurZenlalioArtikelAnzeigen
	End Function

#End Region

#Region "Datenbank"

	''' <summary>
	''' Key-based catalogue lookups in this region convert their argument with CStr; the
	''' supplier-specific loaders pass it on uncast.
	''' </summary>
	Friend Function getPVModulsFromDatenbank(data As Object) As Object
		Return getPVModulAusDB(CStr(data))
	End Function

	Friend Function getWechselrichterpaketeFromDatenbank(b As Object) As Object
		Return getWechselrichterpakete(CStr(b))
	End Function

	Friend Function getVerbindungFromDatenbank(data As Object) As Object
		Return getVerbindungAusDB(CStr(data))
	End Function

	Friend Function getDCFreischalterFromDatenbank(data As Object) As Object
		Return getDCFreischalterAusDB(CStr(data))
	End Function

	Friend Function getKabelSteckeFromDatenbank(b As Object) As Object
		Return getKabelSteckeAusDBdurchArtikelnummer(CStr(b))
	End Function

	Friend Function getModulverteilerFromDatenbank(b As Object) As Object
		Return getModulverteilerAusDB(CStr(b))
	End Function

	Friend Function getMonitoringFromDatenbank(b As Object) As Object
		Return getMonitoringDatabasePVscout(CStr(b))
	End Function

	''' <summary>
	''' Uses the = operator available on Artikel; both sides must be Artikel or the cast fails.
	''' </summary>
	Friend Function isGleicherArtikel(b As Object, c As Object) As Boolean
		Return CType(b, Galnelio.Artikel.Artikel) = CType(c, Galnelio.Artikel.Artikel)
	End Function

#Region "Schrauben"

	''' <summary>
	''' Each Schrauben loader passes b uncast to one catalogue module; the Standard entry goes to
	''' Renvotro.Datenbank.ModDatenbank.
	''' </summary>
	Friend Function getDatabaseSchrauben_Calnovia(b As Object) As Object
		Return ModDatenbankCalnovia.getDatabaseSchraubenCalnovia(b)
	End Function

	Friend Function getDatabaseSchrauben_RALLATIX(b As Object) As Object
		Return ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX(b)
	End Function

	Friend Function getDatabaseSchrauben_Standard(b As Object) As Object
		Return Renvotro.Datenbank.ModDatenbank.GetDatabaseSchrauben(b)
	End Function

	Friend Function getDatabaseSchrauben_Zenlalio(b As Object) As Object
		Return ModDatenbankZenlalio.getDatabaseSchraubenZenlalio(b)
	End Function

#End Region

#Region "Haken"

	''' <summary>
	''' Only this Haken entry converts b to String; the others pass it uncast.
	''' </summary>
	Friend Function getDatabaseHaken_AusDB(b As Object) As Object
		Return getHakenAusDB(CStr(b))
	End Function

	''' <summary>
	''' This is the only loader here with an extra flag, forwarded unchanged.
	''' </summary>
	Friend Function getDatabaseHaken_Velterex(b As Object, p_inclIgnoreArtikel As Boolean) As Object
		Return ModDatenbankVelterex.getDatabaseHakenVelterex(b, p_inclIgnoreArtikel)
	End Function

	Friend Function getDatabaseHaken_Calnovia(b As Object) As Object
		Return ModDatenbankCalnovia.getDatabaseHakenCalnovia(b)
	End Function

	Friend Function getDatabaseHaken_RALLATIX(b As Object) As Object
		Return ModDatenbankRALLATIX.getDatabaseHakenRALLATIX(b)
	End Function

	Friend Function getDatabaseHaken_Lanvotra(b As Object) As Object
		Return ModDatenbankLanvotra.getDatabaseHakenLanvotra(b)
	End Function

	Friend Function getDatabaseHaken_IXRATEC(b As Object) As Object
		Return ModDatenbankIXRATEC.getDatabaseHakenIXRATEC(b)
	End Function

	Friend Function getDatabaseHaken_Welvinex(b As Object) As Object
		Return ModDatenbankWelvinex.getDatabaseHakenWelvinex(b)
	End Function

	Friend Function getDatabaseHaken_Standard(b As Object) As Object
		Return Renvotro.Datenbank.ModDatenbank.GetDatabaseHaken(b)
	End Function

	Friend Function getDatabaseHaken_Zenlalio(b As Object) As Object
		Return ModDatenbankZenlalio.getDatabaseHakenZenlalio(b)
	End Function

#End Region

#Region "Klemmen"

	''' <summary>
	''' Klemmen follow the same pattern: the AusDB entry takes a String key, the others take b as
	''' is.
	''' </summary>
	Friend Function getDatabaseKlemmen_AusDB(b As Object) As Object
		Return getKlemmenAusDB(CStr(b))
	End Function

	''' <summary>
	''' Velterex clamps are loaded through getDatabaseModulklemmenVelterex.
	''' </summary>
	Friend Function getDatabaseKlemmen_Velterex(b As Object) As Object
		Return ModDatenbankVelterex.getDatabaseModulklemmenVelterex(b)
	End Function

	Friend Function getDatabaseKlemmen_RALLATIX(b As Object) As Object
		Return ModDatenbankRALLATIX.getDatabaseKlemmenRALLATIX(b)
	End Function

	Friend Function getDatabaseKlemmen_Calnovia(b As Object) As Object
		Return ModDatenbankCalnovia.getDatabaseKlemmenCalnovia(b)
	End Function

	Friend Function getDatabaseKlemmen_Lanvotra(b As Object) As Object
		Return ModDatenbankLanvotra.getDatabaseKlemmenLanvotra(b)
	End Function

	Friend Function getDatabaseKlemmen_IXRATEC(b As Object) As Object
		Return ModDatenbankIXRATEC.getDatabaseKlemmenIXRATEC(b)
	End Function

	Friend Function getDatabaseKlemmen_Welvinex(b As Object) As Object
		Return ModDatenbankWelvinex.getDatabaseKlemmenWelvinex(b)
	End Function

	Friend Function getDatabaseKlemmen_Standard(b As Object) As Object
		Return Renvotro.Datenbank.ModDatenbank.GetDatabaseKlemmen(b)
	End Function

	Friend Function getDatabaseKlemmen_Zenlalio(b As Object) As Object
		Return ModDatenbankZenlalio.getDatabaseKlemmenZenlalio(b)
	End Function

#End Region

#Region "Schiene"

	''' <summary>
	''' Schienen use the same split between a String-keyed lookup and uncast supplier loaders.
	''' </summary>
	Friend Function getDatabaseSchienen_AusDB(b As Object) As Object
		Return getSchieneDatabase(CStr(b))
	End Function

	Friend Function getDatabaseSchienen_Velterex(b As Object) As Object
		Return ModDatenbankVelterex.getDatabaseSchienenVelterex(b)
	End Function

	Friend Function getDatabaseSchienen_RALLATIX(b As Object) As Object
		Return ModDatenbankRALLATIX.getDatabaseSchieneRALLATIX(b)
	End Function

	Friend Function getDatabaseSchienen_Calnovia(b As Object) As Object
		Return ModDatenbankCalnovia.getDatabaseSchieneCalnovia(b)
	End Function

	Friend Function getDatabaseSchienen_Lanvotra(b As Object) As Object
		Return ModDatenbankLanvotra.getDatabaseSchieneLanvotra(b)
	End Function

	Friend Function getDatabaseSchienen_IXRATEC(b As Object) As Object
		Return ModDatenbankIXRATEC.getDatabaseSchieneIXRATEC(b)
	End Function

	Friend Function getDatabaseSchienen_Welvinex(b As Object) As Object
		Return ModDatenbankWelvinex.getDatabaseSchieneWelvinex(b)
	End Function

	Friend Function getDatabaseSchienen_Standard(b As Object) As Object
		Return Renvotro.Datenbank.ModDatenbank.GetDatabaseSchiene(b)
	End Function

	Friend Function getDatabaseSchienen_Zenlalio(b As Object) As Object
		Return ModDatenbankZenlalio.getDatabaseSchieneZenlalio(b)
	End Function

#End Region

#Region "Konstruktion/Stuetze"

	''' <summary>
	''' Unterkonstruktion lookup by String key; the supplier entries that follow pass b uncast.
	''' </summary>
	Friend Function getDatabaseUnterkonstruktion_AusDB(b As Object) As Object
		Return getUnterkonstruktionAusDB(CStr(b))
	End Function

	''' <summary>
	''' Velterex's entry in this group loads its Sonstiges catalogue, not an Unterkonstruktion one.
	''' </summary>
	Friend Function getDatabaseSonstiges_Velterex(b As Object) As Object
		Return ModDatenbankVelterex.getDatabaseSonstigesVelterex(b)
	End Function

	Friend Function getDatabaseUnterkonstruktion_Calnovia(b As Object) As Object
		Return ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia(b)
	End Function

	Friend Function getDatabaseUnterkonstruktion_RALLATIX(b As Object) As Object
		Return ModDatenbankRALLATIX.getDatabaseUnterkonstruktionRALLATIX(b)
	End Function

	Friend Function getDatabaseUnterkonstruktion_Lanvotra(b As Object) As Object
		Return ModDatenbankLanvotra.getDatabaseUnterkonstruktionLanvotra(b)
	End Function

	Friend Function getDatabaseUnterkonstruktion_IXRATEC(b As Object) As Object
		Return ModDatenbankIXRATEC.getDatabaseUnterkonstruktionIXRATEC(b)
	End Function

	Friend Function getDatabaseUnterkonstruktion_Welvinex(b As Object) As Object
		Return ModDatenbankWelvinex.getDatabaseUnterkonstruktionWelvinex(b)
	End Function

	''' <summary>
	''' SelraRio has an entry only in this group.
	''' </summary>
	Friend Function getDatabaseUnterkonstruktion_SelraRio(b As Object) As Object
		Return ModDatenbankSelraRio.getDatabaseUnterkonstruktionSelraRio(b)
	End Function

	Friend Function getDatabaseUnterkonstruktion_Standard(b As Object) As Object
		Return Renvotro.Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion(b)
	End Function

	Friend Function getDatabaseUnterkonstruktion_Zenlalio(b As Object) As Object
		Return ModDatenbankZenlalio.getDatabaseUnterkonstruktionZenlalio(b)
	End Function

	''' <summary>
	''' Stuetze data is looked up by a String key through getStuetzeAusDB.
	''' </summary>
	Friend Function getDatabaseUnterkonstruktion_Stuetze(b As Object) As Object
		Return getStuetzeAusDB(CStr(b))
	End Function

#End Region

#End Region

End Module
