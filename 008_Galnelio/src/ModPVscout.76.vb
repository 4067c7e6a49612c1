' Thin late-bound adapters that let callers holding values typed only as Object reach members of
' projects, contacts, forms, navigation history, files, serialisation and partner exports. Each
' one converts its arguments with CType to the concrete type and forwards to a single member or
' call, with no state of its own. Results go back as Object, except booleans, counts, doubles,
' colors, dates and dialog results. A reference of the wrong runtime type makes the cast throw
' InvalidCastException, while Nothing passes the cast and usually fails only when a member is
' accessed on it.
Imports System.IO
Imports Galnelio.Helper
Imports Galnelio.Sprache
Imports Galnelio.ERP
Imports Galnelio.Kontakt
Imports Galnelio.Typ
Imports Galnelio.Helper.XML
Imports Galnelio.Auslegung.Kombination
Imports Galnelio.Auslegung.Modul
Imports Galnelio.Auslegung.Wechselrichter
Imports Galnelio.Berechnung.Block
Imports Galnelio.Berechnung.Teilgeometrie
Imports Galnelio.Berechnung.Modulliste
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Statik
Imports Galnelio.ProduktDaten
Imports Galnelio.Artikel
Imports Galnelio.Verschattung
Imports Galnelio.Dachzeichnung
Imports Galnelio.WetterdatenSynthese
Imports Galnelio.Dachzeichnung.Data
Imports Calnovia.Montagesysteme
Imports velterex.dto
Imports Galnelio.Lastberechnung
Imports GUI.PVGenerator

Partial Module ModPVscout
    Friend Sub CollectGarbage()
        ' Forces an immediate blocking collection of all generations. It does not wait for pending
        ' finalizers, so objects with finalizers may survive until a later collection.
        GC.Collect()
    End Sub

    Friend Function GetCosine(ByVal angle As Double) As Double
        ' The angle is in radians, as Math.Cos expects. A right angle must be passed as about
        ' 1.5708, and the result is then a tiny value near zero rather than exactly 0.
        Return System.Math.Cos(angle)
    End Function

    Friend Function GetAnwenderdaten(ByVal project As Object) As Object
        ' The result feeds GetAnsprechpartner, whose contact can then go to GetTelefon, GetMobil
        ' or GetEmail. Each step casts again, so a Nothing anywhere in the chain surfaces as a
        ' NullReferenceException at the next member access.
        Return CType(project, Projekt).Anwenderdaten
    End Function

    Friend Function GetAnsprechpartner(ByVal userData As Object) As Object
        Return CType(userData, Galnelio.Kontakt.Anwenderdaten).Ansprechpartner
    End Function

    Friend Function GetTelefon(ByVal contact As Object) As Object
        Return CType(contact, Galnelio.Kontakt.Kontakt).Telefon
    End Function

    Friend Function GetMobil(ByVal contact As Object) As Object
        Return CType(contact, Galnelio.Kontakt.Kontakt).Mobil
    End Function

    Friend Function GetEmail(ByVal contact As Object) As Object
        Return CType(contact, Galnelio.Kontakt.Kontakt).Email
    End Function

    Friend Sub AddSchreibeAnsprechpartnerListeHandler(ByVal form As Object, ByVal handler As Object)
        ' The handler argument must already be a delegate of the form's own event handler type; a
        ' delegate of another type fails the cast. To detach it,
        ' RemoveSchreibeAnsprechpartnerListeHandler needs an equal delegate (same method and
        ' target); otherwise the subscription stays.
        AddHandler CType(form, FrmAnsprechpartner).SchreibeAnsprechpartnerListeInBenutzerDatenbank, CType(handler, FrmAnsprechpartner.SchreibeAnsprechpartnerListeInBenutzerDatenbankEventHandler)
    End Sub

    Friend Sub AddUebernehmeAnsprechpartnerHandler(ByVal form As Object, ByVal handler As Object)
        AddHandler CType(form, FrmAnsprechpartner).uebernehmeAnsprechpartner, CType(handler, FrmAnsprechpartner.uebernehmeAnsprechpartnerEventHandler)
    End Sub

    Friend Sub AddOwnedFormTo(ByVal owner As Object, ByVal ownedForm As Object)
        ' In WinForms an owned form is minimized and closed together with its owner and is kept in
        ' front of it. The ownership lasts until RemoveOwnedFormFrom is called with the same pair.
        CType(owner, Form).AddOwnedForm(CType(ownedForm, Form))
    End Sub

    Friend Function ShowFormDialog(ByVal form As Object) As DialogResult
        ' Blocks until the form closes. In WinForms a form shown modally is not disposed when it
        ' closes, which is why DisposeComponent exists for releasing it afterwards.
        Return CType(form, Form).ShowDialog()
    End Function

    Friend Function GetBenutzerAnsprechpartnerByDialogResult(ByVal form As Object) As Object
        ' The helpers around this one let a caller wrap the dialog: attach handlers and ownership
        ' before ShowFormDialog, read the contact here after it returns, then undo both and
        ' dispose the form.
        Return CType(form, FrmAnsprechpartner).getBenutzerAnsprechpartnerByDialogResultOK()
    End Function

    Friend Sub RemoveOwnedFormFrom(ByVal owner As Object, ByVal ownedForm As Object)
        CType(owner, Form).RemoveOwnedForm(CType(ownedForm, Form))
    End Sub

    Friend Sub RemoveSchreibeAnsprechpartnerListeHandler(ByVal form As Object, ByVal handler As Object)
        RemoveHandler CType(form, FrmAnsprechpartner).SchreibeAnsprechpartnerListeInBenutzerDatenbank, CType(handler, FrmAnsprechpartner.SchreibeAnsprechpartnerListeInBenutzerDatenbankEventHandler)
    End Sub

    Friend Sub RemoveUebernehmeAnsprechpartnerHandler(ByVal form As Object, ByVal handler As Object)
        RemoveHandler CType(form, FrmAnsprechpartner).uebernehmeAnsprechpartner, CType(handler, FrmAnsprechpartner.uebernehmeAnsprechpartnerEventHandler)
    End Sub

    Friend Sub DisposeComponent(ByVal component As Object)
        ' After Dispose a form cannot be shown again, so this belongs after the last use of the
        ' object.
        CType(component, ComponentModel.Component).Dispose()
    End Sub

    Friend Function GetNextHistoryEntry() As Object
        ' Returns whatever getNextHistory yields without conversion; the caller casts it.
        Return getNextHistory()
    End Function

    Friend Sub GotoMainFormID(ByVal mainForm As Object, ByVal id As Object, ByVal p_VonHistory As Boolean)
        ' CType to String on an Object applies VB conversion rules, so a boxed number arrives as
        ' its text rather than failing. The history flag is passed through unchanged to gotoID.
        CType(mainForm, FrmMain).gotoID(CType(id, String), p_VonHistory)
    End Sub

    Friend Function GetPreviousHistoryEntry() As Object
        Return getPreHistory()
    End Function

    Friend Sub AddHistoryEntry(ByVal id As Object)
        ' Same String conversion as in GotoMainFormID. Nothing is passed on as Nothing.
        addToHistory(CType(id, String))
    End Sub

    Friend Function GetArrayListCount(ByVal list As Object) As Integer
        Return CType(list, ArrayList).Count
    End Function

    Friend Sub DoMainFormHistoryNext(ByVal mainForm As Object, ByVal show As Boolean)
        CType(mainForm, FrmMain).doHistoryNext(show)
    End Sub

    Friend Sub DoMainFormHistoryPrevious(ByVal mainForm As Object, ByVal show As Boolean)
        CType(mainForm, FrmMain).doHistoryPre(show)
    End Sub

    Friend Function GetArrayListItem(ByVal list As Object, ByVal index As Integer) As Object
        ' ArrayList.Item throws ArgumentOutOfRangeException for an index below 0 or not below
        ' Count. For a list of 3 items, only indexes 0 to 2 are valid.
        Return CType(list, ArrayList).Item(index)
    End Function

    Friend Sub RemoveArrayListItem(ByVal list As Object, ByVal item As Object)
        ' ArrayList.Remove deletes only the first element that Equals the item and does nothing if
        ' none matches, so duplicates need repeated calls.
        CType(list, ArrayList).Remove(item)
    End Sub

    Friend Function AddArrayListItem(ByVal list As Object, ByVal item As Object) As Integer
        ' Returns the index the item was stored at, which equals the previous Count. Adding to a
        ' list of 3 items returns 3.
        Return CType(list, ArrayList).Add(item)
    End Function

    Friend Function CallOpenProject() As Boolean
        Return OpenProject()
    End Function

    Friend Function GetControls(ByVal control As Object) As Object
        Return CType(control, Control).Controls
    End Function

    Friend Sub InvokeReloadBereiche(ByVal callback As Object, ByVal controls As Object)
        ' Delegate.Invoke runs the callback synchronously on the calling thread. It does not
        ' marshal to the UI thread the way Control.Invoke does.
        CType(callback, FrmMain.reloadBereiche).Invoke(CType(controls, Control.ControlCollection))
    End Sub

    Friend Function GetNavUserSubNavContainer(ByVal mainForm As Object) As Object
        Return CType(mainForm, FrmMain).navUserSubNavContainer
    End Function

    Friend Sub SetSubNavHauptbereichActive(ByVal subNav As Object, ByVal id As Object, ByVal p_VonHistory As Boolean)
        ' The id goes through the same String conversion as in GotoMainFormID; the flag is
        ' forwarded unchanged.
        CType(subNav, Galnelio.Controls.Navigation.UserSubNav).SetHauptbereichActive(CType(id, String), p_VonHistory)
    End Sub

    Friend Function OpenProjectFile(ByVal path As Object, ByVal p_ProjectImport As Boolean) As Boolean
        Return OpenProject(CType(path, String), p_ProjectImport)
    End Function

    Friend Function GetProgramText(ByVal p_TextNummer As Integer) As Object
        ' The numeric text lookup reads PVscout.Sprache, and the string key lookup in
        ' GetLanguageText reads Galnelio.Sprache. The two are separate sources.
        Return PVscout.Sprache.Sprache.getText(p_TextNummer)
    End Function

    Friend Function GetProjectFileName() As Object
        Return getProjektDateiName()
    End Function

    Friend Sub ResetIDs()
        resetIDGenerator()
    End Sub

    Friend Function GetCurrentFileName() As Object
        Return getFileName()
    End Function

    Friend Sub InvokeSaveAktivePanel(ByVal callback As Object)
        ' Runs the save callback synchronously before returning, so any code after this call sees
        ' the panel already saved.
        CType(callback, FrmMain.saveAktivePanel).Invoke()
    End Sub

    Friend Function GetProjectsPath() As Object
        Return ModPfadangaben.getPfadProjekte()
    End Function

    Friend Function FileExistsAt(ByVal path As Object) As Boolean
        ' File.Exists never throws. It returns False for Nothing, an empty or invalid path, a
        ' directory, or a file the process may not read.
        Return File.Exists(CType(path, String))
    End Function

    Friend Function GetLanguageText(ByVal key As Object) As Object
        Return Galnelio.Sprache.Sprache.getText(CType(key, String))
    End Function

    Friend Function ShowMessage(ByVal text As Object) As DialogResult
        ' With only a text argument the box has a single OK button, so the result is normally
        ' DialogResult.OK.
        Return MessageBox.Show(CType(text, String))
    End Function

    Friend Function GetFileInfoName(ByVal fileInfo As Object) As Object
        ' FileInfo.Name is the last path segment with its extension and without the directory, for
        ' example "proj.ext" for "dir\proj.ext".
        Return CType(fileInfo, FileInfo).Name
    End Function

    Friend Sub SetDialogFileName(ByVal dialog As Object, ByVal fileName As Object)
        ' Preselects the file name the dialog shows. A boxed number is converted to text by the
        ' String conversion.
        CType(dialog, FileDialog).FileName = CType(fileName, String)
    End Sub

    Friend Sub SetDialogInitialDirectory(ByVal dialog As Object, ByVal directory As Object)
        CType(dialog, FileDialog).InitialDirectory = CType(directory, String)
    End Sub

    Friend Function GetProjectFileFilter() As Object
        Return getFilterProjektdateien()
    End Function

    Friend Function GetNavUserMainFrameUserContainer(ByVal mainForm As Object) As Object
        Return CType(mainForm, FrmMain).navUserMainFrameUserContainer
    End Function

    Friend Function GetMainFrameSelectedElement(ByVal mainFrame As Object) As Object
        Return CType(mainFrame, Galnelio.Controls.Navigation.UserMainFrame).SelectedElement
    End Function

    Friend Function GetDaecherliste(ByVal project As Object) As Object
        Return CType(project, Projekt).Daecherliste
    End Function

    Friend Function GetRoof1(ByVal roofDrawing As Object) As Object
        Return CType(roofDrawing, UserDachZeichnung).Roof1
    End Function

    Friend Function GetDatenZeichnung(ByVal roof As Object) As Object
        Return CType(roof, UserRoofComplete).DatenZeichnung
    End Function

    Friend Function GetDatenDachzeichnung(ByVal roof As Object, ByVal drawing As Object, ByVal firstFlag As Boolean, ByVal secondFlag As Boolean) As Object
        ' Both flags are passed unchanged to getDatenDachzeichnung. The drawing must be a
        ' Dachzeichnung from the Data namespace, not the control of similar name.
        Return CType(roof, UserRoofComplete).getDatenDachzeichnung(CType(drawing, Galnelio.Dachzeichnung.Data.Dachzeichnung), firstFlag, secondFlag)
    End Function

    Friend Sub AktualisiereDachInListe(ByVal roofList As Object, ByVal drawing As Object)
        CType(roofList, DaecherListe).aktualisiereDach(CType(drawing, Galnelio.Dachzeichnung.Data.Dachzeichnung))
    End Sub

    Friend Function GetProjektdaten(ByVal project As Object) As Object
        Return CType(project, Projekt).Projektdaten
    End Function

    Friend Sub SetDatumAenderung(ByVal projectData As Object, ByVal value As DateTime)
        ' The date is stored exactly as given, with no conversion between local and universal
        ' time.
        CType(projectData, Galnelio.Kontakt.Projektdaten).DatumAenderung = value
    End Sub

    Friend Function SerializeProjekt(ByVal path As Object, ByVal data As Object, ByVal serialisationType As enumSerialisationType, ByVal flag As Boolean) As Boolean
        ' The type parameter fixes the serialised type to Projekt, while the data itself is passed
        ' on uncast as Object. The boolean result comes straight from startSerialize.
        Return Serialisation(Of Projekt).startSerialize(CType(path, String), data, serialisationType, flag)
    End Function

    Friend Sub SetProjektdateiNameMitPfad(ByVal project As Object, ByVal path As Object)
        CType(project, Projekt).ProjektdateiNameMitPfad = CType(path, String)
    End Sub

    Friend Function GetProjektdateiNameMitPfad(ByVal project As Object) As Object
        Return CType(project, Projekt).ProjektdateiNameMitPfad
    End Function

    Friend Sub SetMainFormProjektdateiName(ByVal mainForm As Object, ByVal fileName As Object)
        CType(mainForm, FrmMain).setProjektdateiName(CType(fileName, String))
    End Sub

    Friend Sub ReloadMainFormProjektverlauf(ByVal mainForm As Object, ByVal fileName As Object)
        ' Forwards the file name to reloadProjekverlauf, whose name is spelled this way on the
        ' form.
        CType(mainForm, FrmMain).reloadProjekverlauf(CType(fileName, String))
    End Sub

    Friend Sub CloseStream(ByVal stream As Object)
        CType(stream, Stream).Close()
    End Sub

    Friend Function SetMainFormTitle(ByVal mainForm As Object, ByVal title As Object) As Object
        ' Returns whatever setzeTitel returns, unconverted.
        Return CType(mainForm, FrmMain).setzeTitel(CType(title, String))
    End Function

    Friend Function CallSaveProjectAs(ByVal callback As Object) As Boolean
        ' The callback must be a FrmMain.saveAktivePanel delegate; any other delegate type fails
        ' the cast before SaveProjectAs runs.
        Return SaveProjectAs(CType(callback, FrmMain.saveAktivePanel))
    End Function

    Friend Function GetProjektname(ByVal projectData As Object) As Object
        Return CType(projectData, Galnelio.Kontakt.Projektdaten).Projektname
    End Function

    Friend Function GetDefaultProjectFileName() As Object
        Return getDefaultFileName()
    End Function

    Friend Function ReplaceChar(ByVal text As Object, ByVal oldChar As Char, ByVal newChar As Char) As Object
        ' Replace swaps every occurrence and returns a new string, leaving the input unchanged.
        ' For example, replacing "/" with "_" in "a/b/c" gives "a_b_c".
        Return CType(text, String).Replace(oldChar, newChar)
    End Function

    Friend Function TextEndsWith(ByVal text As Object, ByVal suffix As Object) As Boolean
        ' EndsWith(String) is case-sensitive and culture-sensitive, so "Projekt.XML" does not end
        ' with ".xml". A Nothing suffix throws ArgumentNullException.
        Return CType(text, String).EndsWith(CType(suffix, String))
    End Function

    Friend Function GetKundendaten(ByVal project As Object) As Object
        Return CType(project, Projekt).Kundendaten
    End Function

    Friend Sub SetKundendaten(ByVal project As Object, ByVal customerData As Object)
        CType(project, Projekt).Kundendaten = CType(customerData, Galnelio.Kontakt.Kundendaten)
    End Sub

    Friend Function KundendatenEquals(ByVal customerData As Object, ByVal other As Object) As Boolean
        ' Uses the Equals of the Kundendaten type. Nothing as the first argument throws, because
        ' the method is called on it.
        Return CType(customerData, Galnelio.Kontakt.Kundendaten).Equals(CType(other, Galnelio.Kontakt.Kundendaten))
    End Function

    Friend Function CopyKundendaten(ByVal customerData As Object) As Object
        Return CType(customerData, Galnelio.Kontakt.Kundendaten).Copy()
    End Function

    Friend Sub InvokeSchreibeKundendatenWerte(ByVal callback As Object, ByVal customerData As Object)
        ' Calls the write-values delegate synchronously with the cast customer data.
        CType(callback, UserKundendaten.schreibeWerte).Invoke(CType(customerData, Galnelio.Kontakt.Kundendaten))
    End Sub

    Friend Sub SetKontaktFrom(ByVal contact As Object, ByVal source As Object)
        CType(contact, Galnelio.Kontakt.Kontakt).setKontakt(CType(source, Galnelio.Kontakt.Kontakt))
    End Sub

    Friend Function GetKundendatenLandISO(ByVal customerData As Object) As Object
        Return CType(customerData, Galnelio.Kontakt.Kundendaten).LandISO
    End Function

    Friend Sub SetProjektdatenLandISO(ByVal projectData As Object, ByVal landISO As Object)
        CType(projectData, Galnelio.Kontakt.Projektdaten).LandISO = CType(landISO, String)
    End Sub

    Friend Function GetKundendatenListCount(ByVal list As Object) As Integer
        ' The cast needs exactly List(Of Kundendaten). An array or a list of another element type
        ' throws InvalidCastException instead of being counted.
        Return CType(list, Global.System.Collections.Generic.List(Of Galnelio.Kontakt.Kundendaten)).Count
    End Function

    Friend Function GetKontaktName(ByVal contact As Object) As Object
        Return CType(contact, Galnelio.Kontakt.Kontakt).Name
    End Function

    Friend Function StringsEqual(ByVal first As Object, ByVal second As Object) As Boolean
        ' String.Equals compares ordinally and case-sensitively. Two Nothing values are equal, but
        ' Nothing and "" are not, and "Max" differs from "max".
        Return String.Equals(CType(first, String), CType(second, String))
    End Function

    Friend Function GetKontaktVorName(ByVal contact As Object) As Object
        Return CType(contact, Galnelio.Kontakt.Kontakt).VorName
    End Function

    Friend Function GetTextBoxErrorBackColor() As Color
        Return Style.Color.Textbox.getTextBoxErrorBackColor()
    End Function

    Friend Sub InvokeSetzeFarbenNameUndVorname(ByVal callback As Object, ByVal p_color As Color)
        ' Synchronous call of the color delegate on the current thread.
        CType(callback, UserKundendaten.setzeFarbenNameundVorname).Invoke(p_color)
    End Sub

    Friend Sub SetStatusMonitor(ByVal sender As Object, ByVal statusObject As Object)
        ' The sender is forwarded uncast; only the status object must be a StatusMonitor.Objekt.
        Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(sender, CType(statusObject, Galnelio.Controls.StatusMonitor.Objekt))
    End Sub

    Friend Function GetTextBoxDefaultBackColor() As Color
        Return Style.Color.Textbox.getTextBoxDefaultBackColor()
    End Function

    Friend Sub ResetStatusMonitor(ByVal sender As Object, ByVal key As Object)
        Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(sender, CType(key, String))
    End Sub

    Friend Function SerializeKundendatenListe(ByVal path As Object, ByVal data As Object, ByVal serialisationType As enumSerialisationType, ByVal flag As Boolean) As Boolean
        ' As in SerializeProjekt, the generic argument fixes the type to a list of Kundendaten
        ' while the data goes on as Object.
        Return Serialisation(Of Global.System.Collections.Generic.List(Of Galnelio.Kontakt.Kundendaten)).startSerialize(CType(path, String), data, serialisationType, flag)
    End Function

    Friend Sub SetProjektdaten(ByVal project As Object, ByVal projectData As Object)
        CType(project, Projekt).Projektdaten = CType(projectData, Galnelio.Kontakt.Projektdaten)
    End Sub

    Friend Function ProjektdatenEquals(ByVal projectData As Object, ByVal other As Object) As Boolean
        Return CType(projectData, Galnelio.Kontakt.Projektdaten).Equals(CType(other, Galnelio.Kontakt.Projektdaten))
    End Function

    Friend Function CopyProjektdaten(ByVal projectData As Object) As Object
        Return CType(projectData, Galnelio.Kontakt.Projektdaten).Copy()
    End Function

    Friend Sub InvokeSchreibeProjektdatenWerte(ByVal callback As Object, ByVal projectData As Object)
        ' Synchronous call of the project data write-values delegate.
        CType(callback, UserProjektdaten.schreibeWerte).Invoke(CType(projectData, Galnelio.Kontakt.Projektdaten))
    End Sub

    Friend Function GetProjektdatenLandISO(ByVal projectData As Object) As Object
        Return CType(projectData, Galnelio.Kontakt.Projektdaten).LandISO
    End Function

    Friend Sub SetKundendatenLandISO(ByVal customerData As Object, ByVal landISO As Object)
        CType(customerData, Galnelio.Kontakt.Kundendaten).LandISO = CType(landISO, String)
    End Sub

    Friend Function IsERPFaehig() As Boolean
        Return ModStyleVerwaltung.ERPFaehig()
    End Function

    Friend Function GetOrderDataDateiMitPfad(ByVal project As Object) As Object
        Return CType(project, Projekt).OrderDataDateiMitPfad
    End Function

    Friend Function GetFolderOf(ByVal path As Object) As Object
        ' The path is forwarded uncast, so any conversion happens inside getFolder.
        Return getFolder(path)
    End Function

    Friend Function GetStueckListe(ByVal project As Object) As Object
        Return CType(project, Projekt).StueckListe
    End Function

    Friend Function GetERPPartner() As Object
        ' Reads the shared Partner property on every call rather than caching it.
        Return Galnelio.ERP.ERPConnetion.Partner
    End Function

    Friend Function IsPartnerQuavitecSharp(ByVal partner As Object) As Boolean
        Return CType(partner, Galnelio.ERP.Partner).isQuavitecSharp()
    End Function

    Friend Function GetKombination(ByVal project As Object) As Object
        Return CType(project, Projekt).Kombination
    End Function

    Friend Function GetKombinationCount(ByVal list As Object) As Integer
        Return CType(list, Global.System.Collections.Generic.List(Of Galnelio.Auslegung.Kombination.Data)).Count
    End Function

    Friend Function GetGesamtErtragKWh(ByVal combination As Object, ByVal flag As Boolean) As Double
        ' Returns a Double, the same type as the p_ertrag argument of the export methods below;
        ' the flag is forwarded unchanged.
        Return CType(combination, Galnelio.Auslegung.Kombination.Data).getGesamtErtrag_kWh(flag)
    End Function

    Friend Function GetGesamtPVLeistungW(ByVal combination As Object, ByVal flag As Boolean) As Double
        ' Returns a Double, matching the p_nennleistung argument of the export methods; the flag
        ' is forwarded unchanged.
        Return CType(combination, Galnelio.Auslegung.Kombination.Data).getGesamtPVLeistung_W(flag)
    End Function

    Friend Sub ExportOrderDataQuavitecSharp(ByVal project As Object, ByVal p_isFile As Boolean, ByVal p_ertrag As Double, ByVal p_nennleistung As Double)
        ' The project is passed uncast as Object, so its type is checked only inside the export
        ' routine.
        doOrderDataExportQuavitecSharp(project, p_isFile, p_ertrag, p_nennleistung)
    End Sub

    Friend Function IsPartnerVellemex(ByVal partner As Object) As Boolean
        Return CType(partner, Galnelio.ERP.Partner).isVellemex()
    End Function

    Friend Sub ExportProjektdatenVellemex(ByVal project As Object, ByVal p_isFile As Boolean, ByVal p_ertrag As Double, ByVal p_nennleistung As Double)
        ' Like the other exports, this forwards the project as Object together with the yield and
        ' rated power values unchanged.
        Galnelio.ERP.Vellemex.ImExportProjektdaten.schreibeProjektdatenVellemex(project, p_isFile, p_ertrag, p_nennleistung)
    End Sub

    Friend Function IsPartnerStepAhead(ByVal partner As Object) As Boolean
        Return CType(partner, Galnelio.ERP.Partner).isStepAhead()
    End Function

    Friend Sub ExportProjektdatenStepAhead(ByVal project As Object, ByVal p_isFile As Boolean, ByVal p_ertrag As Double, ByVal p_nennleistung As Double)
        Galnelio.ERP.StepAhead.ImExportProjektdaten.schreibeProjektdatenStepAhead(project, p_isFile, p_ertrag, p_nennleistung)
    End Sub

    Friend Function GetDatumBenutzerdefiniert(ByVal projectData As Object) As Date
        ' Returns a value-type Date, so a Nothing projectData throws here rather than yielding an
        ' empty result.
        Return CType(projectData, Galnelio.Kontakt.Projektdaten).DatumBenutzerdefiniert
    End Function
End Module
