' Exports the article master data of every catalogue source to a JSON file that the user picks.
' Export asks for the target path first, gathers the articles through getArtikelFuerStammdaten,
' turns each one into an ArtikelItem with returnStammartikel and hands the finished ArtikelListe
' to writeStammdaten. returnStammartikel fills each item from helpers in this module:
' getArtikelgruppe classifies the runtime type, convertArtikelNr and fillArtikelnummer rewrite and
' pad the article number, and getArtikelEinheit maps the unit. The module-level ArtikelID counter
' is read only by getNextArtikelID and keeps its value between calls for as long as the process
' runs.
Imports Galnelio
Imports Galnelio.ERP
Imports Galnelio.Typ

Namespace Galnelio.ERP
''' <summary>
''' A module's members exist once per process, so the ArtikelID counter below is one value that all
''' callers share.
''' </summary>
Module Stammdaten
  ''' <summary>
  ''' ID-Zähler für neue Artikel
  ''' </summary>
  Dim ArtikelID As Integer = -9
  ''' <summary>
  ''' Export der Stammdaten in eine JSON-Datei
  ''' </summary>
  ''' <param name="p_Auszug">FALSE = komplette Liste, TRUE = kleine Liste (Testdaten)</param>
  Function Export(ByVal p_Auszug As Boolean) As Boolean
    ' The dialog only supplies the target path. No catalogue is read and no file is written until
    ' the user confirms it.
    Dim saveDlg As New SaveFileDialog

    ' Dateiname ermitteln
    saveDlg.FileName = "Stammdaten.json"
    ' The filter offers only .json files, which matches the JSON serialisation type that
    ' writeStammdaten requests.
    saveDlg.Filter = "erp-Schnittstelle (.json)|*.json"
    saveDlg.InitialDirectory = CStr(0)
    saveDlg.FilterIndex = 0
    ' With OverwritePrompt set, the dialog itself asks before an existing file is replaced, so
    ' writeStammdaten can write without checking for an existing file.
    saveDlg.OverwritePrompt = True

    ' Any result other than OK, such as cancelling, ends the export with False before any
    ' catalogue is read or any file is touched.
    If saveDlg.ShowDialog <> System.Windows.Forms.DialogResult.OK Then Return False

    ' sa is the root object that gets serialised. ar collects one ArtikelItem per article before
    ' its contents are copied into sa.Artikel.
    Dim sa As New ArtikelListe
    Dim ar As New List(Of ArtikelItem)

    ' Artikelliste holen (alle Datenbanken)
    Dim liste As List(Of Galnelio.Artikel.Artikel) = getArtikelFuerStammdaten(p_Auszug)

    Dim itemart As Artikel.Artikel
    ' Artikelstammdaten ermitteln
    For Each itemart In liste
      ' Articles are converted in list order, so the file keeps the source order set in
      ' getArtikelFuerStammdaten. An article that does not derive from Galnelio.Artikel.Artikel
      ' makes returnStammartikel throw, which stops the export before anything is written.
      ar.Add(returnStammartikel(itemart))
    Next
    ' ToArray copies the collected items, so sa.Artikel holds its own array and later changes to
    ' ar would not reach it.
    sa.Artikel = ar.ToArray
    ' Errors raised while serialising are not caught here. They reach the caller as exceptions,
    ' not as a False result.
    writeStammdaten(saveDlg.FileName, sa)

    ' True only means that the dialog was confirmed and writeStammdaten returned without throwing.
    Return True

  End Function

  ''' <summary>
  ''' Merges all catalogue sources into one list. With p_Auszug set, each source is cut to its first
  ''' two entries, or its first entry only for the MiveTro rails; the DK Calnovia list is always taken
  ''' in full.
  ''' </summary>
  Private Function getArtikelFuerStammdaten(ByVal p_Auszug As Boolean) As List(Of Galnelio.Artikel.Artikel)
    ' lst receives the sources in the order of the AddRange block further down, which differs from
    ' the order the sources are declared in.
    Dim lst As New List(Of Galnelio.Artikel.Artikel)

    ' Artikel sammeln
    Dim arWechselrichter As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModPVscout.getWechselrichterDatabase()(0), ModPVscout.getWechselrichterDatabase()(1)}, ModPVscout.getWechselrichterDatabase())
    ' In excerpt mode each source function is called once for index 0 and once for index 1. The
    ' source must therefore hold at least two entries, or the index lookup fails before anything
    ' is added.
    Dim arModule As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModPVscout.getPVModulDatabase()(0), ModPVscout.getPVModulDatabase()(1)}, ModPVscout.getPVModulDatabase())
    Dim arAkkus As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModPVscout.getAkkuDatabase()(0), ModPVscout.getAkkuDatabase()(1)}, ModPVscout.getAkkuDatabase())

    ' The full-list branch passes the source result through unchanged, so it may be Nothing. The
    ' excerpt branch builds a new two-element array and is never Nothing.
    Dim arCalnovia As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankCalnovia.getDatabaseArtikelCalnovia()(0), ModDatenbankCalnovia.getDatabaseArtikelCalnovia()(1)}, ModDatenbankCalnovia.getDatabaseArtikelCalnovia())
    Dim arSonstGarleRen As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankGarleRen.getDatabaseSonstigeArtikelWelvotia()(0), ModDatenbankGarleRen.getDatabaseSonstigeArtikelWelvotia()(1)}, ModDatenbankGarleRen.getDatabaseSonstigeArtikelWelvotia())
    ' This source is not cut down for the test excerpt, so the excerpt always contains every DK
    ' Calnovia article.
    Dim arDK_Calnovia As IEnumerable(Of Galnelio.Artikel.Artikel) = ModDatenbankCalnovia.getDatabaseDKArtikelCalnovia()
    Dim arBlechWelvotia As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankGarleRen.getDatabaseBlecheWelvotia()(0), ModDatenbankGarleRen.getDatabaseBlecheWelvotia()(1)}, ModDatenbankGarleRen.getDatabaseBlecheWelvotia())
    Dim arBuegelWelvotia As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankGarleRen.getDatabaseBuegelWelvotia()(0), ModDatenbankGarleRen.getDatabaseBuegelWelvotia()(1)}, ModDatenbankGarleRen.getDatabaseBuegelWelvotia())
    ' getDatabaseVelterex is always called with False, in both the excerpt and the full branch.
    Dim arModuleVelterex As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankVelterex.getDatabaseVelterex(False)(0), ModDatenbankVelterex.getDatabaseVelterex(False)(1)}, ModDatenbankVelterex.getDatabaseVelterex(False))
    Dim arProfile As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankGarleRen.getDatabaseProfileWelvotia()(0), ModDatenbankGarleRen.getDatabaseProfileWelvotia()(1)}, ModDatenbankGarleRen.getDatabaseProfileWelvotia())

    ' HakenSysteme
    Dim arHakenLANNELIA As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankLANNELIA.getDatabaseHakenLANNELIA()(0), ModDatenbankLANNELIA.getDatabaseHakenLANNELIA()(1)}, ModDatenbankLANNELIA.getDatabaseHakenLANNELIA())
    ' The five hook sources follow the same pattern, one per catalogue, and all of them are later
    ' grouped as ARTIKELGRUPPE_HAKEN by getArtikelgruppe.
    Dim arHakenMivetro As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankMiveTro.getDatabaseHakenMiveTro()(0), ModDatenbankMiveTro.getDatabaseHakenMiveTro()(1)}, ModDatenbankMiveTro.getDatabaseHakenMiveTro())
    Dim arHakenRALLATIX As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankRALLATIX.getDatabaseHakenRALLATIX()(0), ModDatenbankRALLATIX.getDatabaseHakenRALLATIX()(1)}, ModDatenbankRALLATIX.getDatabaseHakenRALLATIX())
    Dim arHakenCalnovia As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankCalnovia.getDatabaseHakenCalnovia()(0), ModDatenbankCalnovia.getDatabaseHakenCalnovia()(1)}, ModDatenbankCalnovia.getDatabaseHakenCalnovia())
    Dim arHakenLanvotra As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankLanvotra.getDatabaseHakenLanvotra()(0), ModDatenbankLanvotra.getDatabaseHakenLanvotra()(1)}, ModDatenbankLanvotra.getDatabaseHakenLanvotra())

    ' Klemmen
    Dim arKlemmenLANNELIA As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankLANNELIA.getDatabaseKlemmenLANNELIA()(0), ModDatenbankLANNELIA.getDatabaseKlemmenLANNELIA()(1)}, ModDatenbankLANNELIA.getDatabaseKlemmenLANNELIA())
    Dim arKlemmenMiveTro As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankMiveTro.getDatabaseKlemmenMiveTro()(0), ModDatenbankMiveTro.getDatabaseKlemmenMiveTro()(1)}, ModDatenbankMiveTro.getDatabaseKlemmenMiveTro())
    Dim arKlemmenRALLATIX As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankRALLATIX.getDatabaseKlemmenRALLATIX()(0), ModDatenbankRALLATIX.getDatabaseKlemmenRALLATIX()(1)}, ModDatenbankRALLATIX.getDatabaseKlemmenRALLATIX())
    Dim arKlemmenCalnovia As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()(0), ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()(1)}, ModDatenbankCalnovia.getDatabaseKlemmenCalnovia())
    Dim arKlemmenLanvotra As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankLanvotra.getDatabaseKlemmenLanvotra()(0), ModDatenbankLanvotra.getDatabaseKlemmenLanvotra()(1)}, ModDatenbankLanvotra.getDatabaseKlemmenLanvotra())

    ' Schienen
    Dim arSchienenLANNELIA As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankLANNELIA.getDatabaseSchieneLANNELIA()(0), ModDatenbankLANNELIA.getDatabaseSchieneLANNELIA()(1)}, ModDatenbankLANNELIA.getDatabaseSchieneLANNELIA())
    ' Only the first MiveTro rail goes into the excerpt, so this source needs at least one entry here.
    Dim arSchienenMivetro As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankMiveTro.getDatabaseSchieneMiveTro()(0)}, ModDatenbankMiveTro.getDatabaseSchieneMiveTro())
    Dim arSchienenRALLATIX As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankRALLATIX.getDatabaseSchieneRALLATIX()(0), ModDatenbankRALLATIX.getDatabaseSchieneRALLATIX()(1)}, ModDatenbankRALLATIX.getDatabaseSchieneRALLATIX())
    Dim arSchienenCalnovia As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankCalnovia.getDatabaseSchieneCalnovia()(0), ModDatenbankCalnovia.getDatabaseSchieneCalnovia()(1)}, ModDatenbankCalnovia.getDatabaseSchieneCalnovia())
    Dim arSchienenLanvotra As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankLanvotra.getDatabaseSchieneLanvotra()(0), ModDatenbankLanvotra.getDatabaseSchieneLanvotra()(1)}, ModDatenbankLanvotra.getDatabaseSchieneLanvotra())

    ' Schrauben
    Dim arSchraubenLANNELIA As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankLANNELIA.getDatabaseSchraubenLANNELIA()(0), ModDatenbankLANNELIA.getDatabaseSchraubenLANNELIA()(1)}, ModDatenbankLANNELIA.getDatabaseSchraubenLANNELIA())
    Dim arSchraubenMivetro As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankMiveTro.getDatabaseSchraubenMiveTro()(0), ModDatenbankMiveTro.getDatabaseSchraubenMiveTro()(1)}, ModDatenbankMiveTro.getDatabaseSchraubenMiveTro())
    Dim arSchraubenRALLATIX As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX()(0), ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX()(1)}, ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX())
    Dim arSchraubenCalnovia As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankCalnovia.getDatabaseSchraubenCalnovia()(0), ModDatenbankCalnovia.getDatabaseSchraubenCalnovia()(1)}, ModDatenbankCalnovia.getDatabaseSchraubenCalnovia())
    Dim arSchraubenLanvotra As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankLanvotra.getDatabaseSchraubenLanvotra()(0), ModDatenbankLanvotra.getDatabaseSchraubenLanvotra()(1)}, ModDatenbankLanvotra.getDatabaseSchraubenLanvotra())

    ' Stuetzen
    Dim arStuetzenRALLATIX As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankRALLATIX.getDatabaseStuetzenRALLATIX()(0), ModDatenbankRALLATIX.getDatabaseStuetzenRALLATIX()(1)}, ModDatenbankRALLATIX.getDatabaseStuetzenRALLATIX())
    Dim arStuetzenCalnovia As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankCalnovia.getDatabaseStuetzenCalnovia()(0), ModDatenbankCalnovia.getDatabaseStuetzenCalnovia()(1)}, ModDatenbankCalnovia.getDatabaseStuetzenCalnovia())

    ' Unterkonstruktion
    Dim arUnterkonstruktionLANNELIA As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankLANNELIA.getDatabaseUnterkonstruktionLANNELIA()(0), ModDatenbankLANNELIA.getDatabaseUnterkonstruktionLANNELIA()(1)}, ModDatenbankLANNELIA.getDatabaseUnterkonstruktionLANNELIA())
    Dim arUnterkonstruktionMivetro As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankMiveTro.getDatabaseUnterkonstruktionMiveTro()(0), ModDatenbankMiveTro.getDatabaseUnterkonstruktionMiveTro()(1)}, ModDatenbankMiveTro.getDatabaseUnterkonstruktionMiveTro())
    Dim arUnterkonstruktionRALLATIX As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankRALLATIX.getDatabaseUnterkonstruktionRALLATIX()(0), ModDatenbankRALLATIX.getDatabaseUnterkonstruktionRALLATIX()(1)}, ModDatenbankRALLATIX.getDatabaseUnterkonstruktionRALLATIX())
    Dim arUnterkonstruktionCalnovia As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia()(0), ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia()(1)}, ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia())
    Dim arUnterkonstruktionLanvotra As IEnumerable(Of Galnelio.Artikel.Artikel) = If(p_Auszug, {ModDatenbankLanvotra.getDatabaseUnterkonstruktionLanvotra()(0), ModDatenbankLanvotra.getDatabaseUnterkonstruktionLanvotra()(1)}, ModDatenbankLanvotra.getDatabaseUnterkonstruktionLanvotra())

    ' The null checks only matter for the full lists: a source that returned Nothing is skipped
    ' instead of making AddRange fail. Calnovia articles come first in the resulting file.
    If arCalnovia IsNot Nothing Then lst.AddRange(arCalnovia)
    If arSonstGarleRen IsNot Nothing Then lst.AddRange(arSonstGarleRen)
    If arModuleVelterex IsNot Nothing Then lst.AddRange(arModuleVelterex)
    If arBlechWelvotia IsNot Nothing Then lst.AddRange(arBlechWelvotia)
    If arBuegelWelvotia IsNot Nothing Then lst.AddRange(arBuegelWelvotia)
    ' The DK Calnovia articles are added right after the Welvotia bracket list, in full in both
    ' modes.
    If arDK_Calnovia IsNot Nothing Then lst.AddRange(arDK_Calnovia)
    If arHakenLANNELIA IsNot Nothing Then lst.AddRange(arHakenLANNELIA)
    If arHakenMivetro IsNot Nothing Then lst.AddRange(arHakenMivetro)
    If arHakenRALLATIX IsNot Nothing Then lst.AddRange(arHakenRALLATIX)
    If arHakenCalnovia IsNot Nothing Then lst.AddRange(arHakenCalnovia)
    If arHakenLanvotra IsNot Nothing Then lst.AddRange(arHakenLanvotra)
    If arKlemmenLANNELIA IsNot Nothing Then lst.AddRange(arKlemmenLANNELIA)
    If arKlemmenMiveTro IsNot Nothing Then lst.AddRange(arKlemmenMiveTro)
    If arKlemmenRALLATIX IsNot Nothing Then lst.AddRange(arKlemmenRALLATIX)
    If arKlemmenCalnovia IsNot Nothing Then lst.AddRange(arKlemmenCalnovia)
    If arKlemmenLanvotra IsNot Nothing Then lst.AddRange(arKlemmenLanvotra)
    If arProfile IsNot Nothing Then lst.AddRange(arProfile)
    ' PV modules and batteries are added after the profiles, not next to the other sources read
    ' from ModPVscout.
    If arModule IsNot Nothing Then lst.AddRange(arModule)
    If arAkkus IsNot Nothing Then lst.AddRange(arAkkus)
    If arSchienenLANNELIA IsNot Nothing Then lst.AddRange(arSchienenLANNELIA)
    If arSchienenMivetro IsNot Nothing Then lst.AddRange(arSchienenMivetro)
    If arSchienenRALLATIX IsNot Nothing Then lst.AddRange(arSchienenRALLATIX)
    If arSchienenCalnovia IsNot Nothing Then lst.AddRange(arSchienenCalnovia)
    If arSchienenLanvotra IsNot Nothing Then lst.AddRange(arSchienenLanvotra)
    If arSchraubenLANNELIA IsNot Nothing Then lst.AddRange(arSchraubenLANNELIA)
    If arSchraubenMivetro IsNot Nothing Then lst.AddRange(arSchraubenMivetro)
    If arSchraubenRALLATIX IsNot Nothing Then lst.AddRange(arSchraubenRALLATIX)
    If arSchraubenCalnovia IsNot Nothing Then lst.AddRange(arSchraubenCalnovia)
    If arSchraubenLanvotra IsNot Nothing Then lst.AddRange(arSchraubenLanvotra)
    If arStuetzenRALLATIX IsNot Nothing Then lst.AddRange(arStuetzenRALLATIX)
    If arStuetzenCalnovia IsNot Nothing Then lst.AddRange(arStuetzenCalnovia)
    If arUnterkonstruktionLANNELIA IsNot Nothing Then lst.AddRange(arUnterkonstruktionLANNELIA)
    If arUnterkonstruktionMivetro IsNot Nothing Then lst.AddRange(arUnterkonstruktionMivetro)
    If arUnterkonstruktionRALLATIX IsNot Nothing Then lst.AddRange(arUnterkonstruktionRALLATIX)
    If arUnterkonstruktionCalnovia IsNot Nothing Then lst.AddRange(arUnterkonstruktionCalnovia)
    If arUnterkonstruktionLanvotra IsNot Nothing Then lst.AddRange(arUnterkonstruktionLanvotra)
    ' Inverters are added last even though they are read first.
    If arWechselrichter IsNot Nothing Then lst.AddRange(arWechselrichter)

    ' Example: in excerpt mode, 35 sources add two articles each, the MiveTro rails add one, and
    ' DK Calnovia adds all of its n entries, so the list holds 71 + n articles.
    Return lst

  End Function

  ''' <summary>
  ''' p_Artikel is untyped, so getArtikelgruppe sees its runtime type. The field reads below still
  ''' cast to Galnelio.Artikel.Artikel, so every item must derive from that type.
  ''' </summary>
  Public Function returnStammartikel(ByVal p_Artikel) As ArtikelItem
    ' Each call builds a new ArtikelItem, which the caller collects for the export list.
    Dim retArtikel As New ArtikelItem
    Dim isSonstArtikel As Boolean = False

    ' Artikelliste füllen
    retArtikel.Artikelgruppe = getArtikelgruppe(p_Artikel)
    retArtikel.Beschreibung = CType(p_Artikel, Galnelio.Artikel.Artikel).getBeschreibung1()
    retArtikel.BeschreibungZusatz = CType(p_Artikel, Galnelio.Artikel.Artikel).getBeschreibung2()
    ' The ERP number is the converted and padded form; MelvaToArtikelnummer below keeps the unchanged
    ' original number.
    retArtikel.ERPArtikelnummer = convertArtikelNr(CType(p_Artikel, Galnelio.Artikel.Artikel).Artikelnummer)
    ' Einheit ermitteln
    retArtikel.Einheit = getArtikelEinheit(p_Artikel)
    ' The manufacturer name and manufacturer ID are copied as they stand, with no conversion or
    ' padding.
    retArtikel.Hersteller = CType(p_Artikel, Galnelio.Artikel.Artikel).Hersteller
    retArtikel.HerstellerID = CType(p_Artikel, Galnelio.Artikel.Artikel).HerstellerID

    retArtikel.MelvaToArtikelnummer = CType(p_Artikel, Galnelio.Artikel.Artikel).Artikelnummer

    Return retArtikel
  End Function

  ''' <summary>
  ''' Both parameters are untyped. tmp_ArtikelListe must be convertible to ArtikelListe for the
  ''' generic call below, and p_FileName is the full path chosen in the save dialog of Export.
  ''' </summary>
  Public Sub writeStammdaten(ByVal p_FileName, ByVal tmp_ArtikelListe)

    ' The shared g_SerializerDatenbanken writes the file. The JSON serialisation type selects the
    ' output format, which matches the .json filter offered in Export.
    g_SerializerDatenbanken.startSerialize(Of ArtikelListe)(p_FileName, tmp_ArtikelListe, Galnelio.Helper.XML.enumSerialisationType.JSON)

  End Sub

#Region "Hilfsklassen"

  ''' <summary>
  ''' Classifies an article by its runtime type through a TypeOf chain in which the first matching
  ''' branch wins. Specific types must therefore stay ahead of the base Artikel checks near the end,
  ''' because any type placed after a type it derives from can never be reached.
  ''' </summary>
  Public Function getArtikelgruppe(ByVal p_Artikel) As Artikelgruppe
    Dim ret As Artikelgruppe

    ' The Galnelio types are checked first, then the other catalogues' types, each with its own
    ' namespace. Types from different catalogues can map to the same group, e.g. every Haken maps
    ' to ARTIKELGRUPPE_HAKEN.
    If TypeOf p_Artikel Is Galnelio.Artikel.Haken Then
      Return Artikelgruppe.ARTIKELGRUPPE_HAKEN
    ElseIf TypeOf p_Artikel Is Galnelio.Artikel.Freischalter Then
      Return Artikelgruppe.ARTIKELGRUPPE_FREISCHALTER
    ElseIf TypeOf p_Artikel Is Galnelio.Artikel.Kabel Then
      Return Artikelgruppe.ARTIKELGRUPPE_KABEL
    ElseIf TypeOf p_Artikel Is Galnelio.Artikel.Modulverteiler Then
      Return Artikelgruppe.ARTIKELGRUPPE_MODULVERTEILER
    ElseIf TypeOf p_Artikel Is Galnelio.Artikel.PVModul Then
      Return Artikelgruppe.ARTIKELGRUPPE_PVMODUL
    ElseIf TypeOf p_Artikel Is Galnelio.Artikel.PvSpeicher Then
      Return Artikelgruppe.ARTIKELGRUPPE_AKKU
    ElseIf TypeOf p_Artikel Is Global.PVscout.Artikel.Schiene Then
      Return Artikelgruppe.ARTIKELGRUPPE_SCHIENE
    ElseIf TypeOf p_Artikel Is Global.PVscout.Artikel.Schraube Then
      Return Artikelgruppe.ARTIKELGRUPPE_SCHRAUBE
    ElseIf TypeOf p_Artikel Is Galnelio.Artikel.Verbindung Then
      Return Artikelgruppe.ARTIKELGRUPPE_VERBINDUNG
    ElseIf TypeOf p_Artikel Is Galnelio.Artikel.Sicherung Then
      Return Artikelgruppe.ARTIKELGRUPPE_SICHERUNG
    ElseIf TypeOf p_Artikel Is Galnelio.Artikel.Wechselrichter Then
      Return Artikelgruppe.ARTIKELGRUPPE_WECHSELRICHTER
    ElseIf TypeOf p_Artikel Is Global.PVscout.Artikel.Haken Then
      Return Artikelgruppe.ARTIKELGRUPPE_HAKEN
    ElseIf TypeOf p_Artikel Is Global.PVscout.Artikel.Freischalter Then
      Return Artikelgruppe.ARTIKELGRUPPE_FREISCHALTER
    ElseIf TypeOf p_Artikel Is Global.PVscout.Artikel.KabelStrecke Then
      Return Artikelgruppe.ARTIKELGRUPPE_KABEL
    ElseIf TypeOf p_Artikel Is Global.PVscout.Artikel.Klemme Then
      Return Artikelgruppe.ARTIKELGRUPPE_KLEMMEN
    ElseIf TypeOf p_Artikel Is Global.PVscout.Artikel.Modulverteiler Then
      Return Artikelgruppe.ARTIKELGRUPPE_MODULVERTEILER
    ElseIf TypeOf p_Artikel Is Global.PVscout.Artikel.Schiene Then
      Return Artikelgruppe.ARTIKELGRUPPE_SCHIENE
    ElseIf TypeOf p_Artikel Is Global.PVscout.Artikel.Stuetzen Then
      Return Artikelgruppe.ARTIKELGRUPPE_STUETZEN
    ElseIf TypeOf p_Artikel Is Global.PVscout.Artikel.Unterkonstruktion Then
      Return Artikelgruppe.ARTIKELGRUPPE_UNTERKONSTRUKTRION
    ElseIf TypeOf p_Artikel Is Global.PVscout.Artikel.Wechselrichter Then
      Return Artikelgruppe.ARTIKELGRUPPE_WECHSELRICHTER
    ElseIf TypeOf p_Artikel Is LANNELIA.Artikel.Haken Then
      Return Artikelgruppe.ARTIKELGRUPPE_HAKEN
    ElseIf TypeOf p_Artikel Is LANNELIA.Artikel.Klemme Then
      Return Artikelgruppe.ARTIKELGRUPPE_KLEMMEN
    ElseIf TypeOf p_Artikel Is LANNELIA.Artikel.Schiene Then
      Return Artikelgruppe.ARTIKELGRUPPE_SCHIENE
    ElseIf TypeOf p_Artikel Is LANNELIA.Artikel.Schraube Then
      Return Artikelgruppe.ARTIKELGRUPPE_SCHRAUBE
    ElseIf TypeOf p_Artikel Is LANNELIA.Artikel.Stuetze Then
      Return Artikelgruppe.ARTIKELGRUPPE_STUETZEN
    ElseIf TypeOf p_Artikel Is LANNELIA.Artikel.Unterkonstruktion Then
      Return Artikelgruppe.ARTIKELGRUPPE_UNTERKONSTRUKTRION
    ElseIf TypeOf p_Artikel Is MiveTro.Artikel.Haken Then
      Return Artikelgruppe.ARTIKELGRUPPE_HAKEN
    ElseIf TypeOf p_Artikel Is MiveTro.Artikel.Klemme Then
      Return Artikelgruppe.ARTIKELGRUPPE_KLEMMEN
    ElseIf TypeOf p_Artikel Is MiveTro.Artikel.Schiene Then
      Return Artikelgruppe.ARTIKELGRUPPE_SCHIENE
    ElseIf TypeOf p_Artikel Is MiveTro.Artikel.Schraube Then
      Return Artikelgruppe.ARTIKELGRUPPE_SCHRAUBE
    ElseIf TypeOf p_Artikel Is MiveTro.Artikel.Stuetze Then
      Return Artikelgruppe.ARTIKELGRUPPE_STUETZEN
    ElseIf TypeOf p_Artikel Is MiveTro.Artikel.Unterkonstruktion Then
      Return Artikelgruppe.ARTIKELGRUPPE_UNTERKONSTRUKTRION
    ElseIf TypeOf p_Artikel Is RALLATIX.Artikel.Haken Then
      Return Artikelgruppe.ARTIKELGRUPPE_HAKEN
    ElseIf TypeOf p_Artikel Is RALLATIX.Artikel.Klemme Then
      Return Artikelgruppe.ARTIKELGRUPPE_KLEMMEN
    ElseIf TypeOf p_Artikel Is RALLATIX.Artikel.Schiene Then
      Return Artikelgruppe.ARTIKELGRUPPE_SCHIENE
    ElseIf TypeOf p_Artikel Is RALLATIX.Artikel.Schraube Then
      Return Artikelgruppe.ARTIKELGRUPPE_SCHRAUBE
    ElseIf TypeOf p_Artikel Is RALLATIX.Artikel.Stuetze Then
      Return Artikelgruppe.ARTIKELGRUPPE_STUETZEN
    ElseIf TypeOf p_Artikel Is RALLATIX.Artikel.Unterkonstruktion Then
      Return Artikelgruppe.ARTIKELGRUPPE_UNTERKONSTRUKTRION
    ElseIf TypeOf p_Artikel Is Calnovia.Artikel.DKArtikel Then
      ' DK articles from Calnovia are grouped with the substructures instead of getting a group of
      ' their own.
      Return Artikelgruppe.ARTIKELGRUPPE_UNTERKONSTRUKTRION
    ElseIf TypeOf p_Artikel Is Calnovia.Artikel.Haken Then
      Return Artikelgruppe.ARTIKELGRUPPE_HAKEN
    ElseIf TypeOf p_Artikel Is Calnovia.Artikel.Klemme Then
      Return Artikelgruppe.ARTIKELGRUPPE_KLEMMEN
    ElseIf TypeOf p_Artikel Is Calnovia.Artikel.Schiene Then
      Return Artikelgruppe.ARTIKELGRUPPE_SCHIENE
    ElseIf TypeOf p_Artikel Is Calnovia.Artikel.Schraube Then
      Return Artikelgruppe.ARTIKELGRUPPE_SCHRAUBE
    ElseIf TypeOf p_Artikel Is Calnovia.Artikel.Stuetze Then
      Return Artikelgruppe.ARTIKELGRUPPE_STUETZEN
    ElseIf TypeOf p_Artikel Is Calnovia.Artikel.Unterkonstruktion Then
      Return Artikelgruppe.ARTIKELGRUPPE_UNTERKONSTRUKTRION
    ElseIf TypeOf p_Artikel Is Welvotia.Artikel.BlecheVerblechung Then
      Return Artikelgruppe.ARTIKELGRUPPE_VERBLECHUNG
    ElseIf TypeOf p_Artikel Is Welvotia.Artikel.Buegel Then
      Return Artikelgruppe.ARTIKELGRUPPE_BUEGEL
    ElseIf TypeOf p_Artikel Is Welvotia.Artikel.Profil Then
      ' Welvotia profiles are exported in the rail group, together with the Schiene types of the
      ' other catalogues.
      Return Artikelgruppe.ARTIKELGRUPPE_SCHIENE
    ElseIf TypeOf p_Artikel Is Lanvotra.Artikel.Haken Then
      Return Artikelgruppe.ARTIKELGRUPPE_HAKEN
    ElseIf TypeOf p_Artikel Is Lanvotra.Artikel.Klemme Then
      Return Artikelgruppe.ARTIKELGRUPPE_KLEMMEN
    ElseIf TypeOf p_Artikel Is Lanvotra.Artikel.Schiene Then
      Return Artikelgruppe.ARTIKELGRUPPE_SCHIENE
    ElseIf TypeOf p_Artikel Is Lanvotra.Artikel.Schraube Then
      Return Artikelgruppe.ARTIKELGRUPPE_SCHRAUBE
    ElseIf TypeOf p_Artikel Is Lanvotra.Artikel.Unterkonstruktion Then
      Return Artikelgruppe.ARTIKELGRUPPE_UNTERKONSTRUKTRION
    ElseIf TypeOf p_Artikel Is Galnelio.Artikel.Artikel Then
      Return Artikelgruppe.ARTIKELGRUPPE_ALLGEMEIN
    ElseIf TypeOf p_Artikel Is Welvotia.Artikel.Artikel Then
      Return Artikelgruppe.ARTIKELGRUPPE_ALLGEMEIN
    ElseIf TypeOf p_Artikel Is Lanvotra.Artikel.Artikel Then
      Return Artikelgruppe.ARTIKELGRUPPE_ALLGEMEIN
    ElseIf TypeOf p_Artikel Is Calnovia.Artikel.Artikel Then
      Return Artikelgruppe.ARTIKELGRUPPE_ALLGEMEIN
    ElseIf TypeOf p_Artikel Is RALLATIX.Artikel.Artikel Then
      Return Artikelgruppe.ARTIKELGRUPPE_ALLGEMEIN
    ElseIf TypeOf p_Artikel Is LANNELIA.Artikel.Artikel Then
      Return Artikelgruppe.ARTIKELGRUPPE_ALLGEMEIN
    ElseIf TypeOf p_Artikel Is MiveTro.Artikel.Artikel Then
      Return Artikelgruppe.ARTIKELGRUPPE_ALLGEMEIN
    End If

    ' Objects that match no branch reach this line. Because ret is never assigned, they get the
    ' default value of the Artikelgruppe enum.
    Return ret

  End Function

  ''' <summary>
  ''' Artikelnummern für ERP anpassen
  ''' </summary>
  Public Function convertArtikelNr(ByVal p_artikelnummer) As String
    Dim ret As String = String.Empty

    ' The PLATZHALTER_1 text is removed wherever it occurs. The checks below test the original
    ' number, not the already edited ret.
    ret = ret & CStr(p_artikelnummer).Replace("PLATZHALTER_1", String.Empty)
    ' PLATZHALTER_2 is removed only when the original number contains one of the texts
    ' PLATZHALTER_3 to PLATZHALTER_8. For example, a number holding PLATZHALTER_2 and
    ' PLATZHALTER_5 loses PLATZHALTER_2, while a number without any of the texts 3 to 8 keeps it.
    ' Several matches change nothing further after the first removal.
    If CStr(p_artikelnummer).Contains("PLATZHALTER_3") Then ret = ret.Replace("PLATZHALTER_2", String.Empty)
    If CStr(p_artikelnummer).Contains("PLATZHALTER_4") Then ret = ret.Replace("PLATZHALTER_2", String.Empty)
    If CStr(p_artikelnummer).Contains("PLATZHALTER_5") Then ret = ret.Replace("PLATZHALTER_2", String.Empty)
    If CStr(p_artikelnummer).Contains("PLATZHALTER_6") Then ret = ret.Replace("PLATZHALTER_2", String.Empty)
    If CStr(p_artikelnummer).Contains("PLATZHALTER_7") Then ret = ret.Replace("PLATZHALTER_2", String.Empty)
    If CStr(p_artikelnummer).Contains("PLATZHALTER_8") Then ret = ret.Replace("PLATZHALTER_2", String.Empty)
    ' Only carriage-return and line-feed pairs are stripped. A lone CR or LF stays and counts
    ' toward the 20-character padding length.
    ret = ret.Replace(vbCrLf, String.Empty)
    ' Padding happens after every removal, so the number of zeros depends on the cleaned length,
    ' not on the original one.
    Return fillArtikelnummer(ret)

  End Function

  ''' <summary>
  ''' Einheit aus Artikel ermitteln
  ''' </summary>
  Private Function getArtikelEinheit(ByVal p_Artikel) As Einheit
    ' Assumes the article derives from Galnelio.Artikel.Artikel; any other type fails the cast.
    Dim art_unit As Unit = CType(p_Artikel, Galnelio.Artikel.Artikel).Einheit

    ' The four METER_ values all map to the same meter unit, so the export keeps no distinction
    ' between them.
    Select Case art_unit
      Case Unit.METER_KEINE_NKST : Return Einheit.UNIT_METER_LANG
      Case Unit.METER_EINE_NKST : Return Einheit.UNIT_METER_LANG
      Case Unit.METER_ZWEI_NKST : Return Einheit.UNIT_METER_LANG
      Case Unit.METER_DREI_NKST : Return Einheit.UNIT_METER_LANG
      Case Unit.STANGE : Return Einheit.UNIT_STANGE_LANG
      Case Unit.STUECK : Return Einheit.UNIT_STUECK_LANG
      ' Any Unit value not listed here, including values added later, is exported as pieces
      ' without an error.
      Case Else : Return Einheit.UNIT_STUECK_LANG
    End Select

  End Function

  ''' <summary>
  ''' Produces IDs made of SS- and a zero-padded number taken from the module counter ArtikelID,
  ''' which starts at -9 and grows by 10 on every call.
  ''' </summary>
  Private Function getNextArtikelID() As String
    ' Incrementing before reading makes the first call yield 1, then 11, 21 and so on. The counter
    ' restarts only with the process. Integer arithmetic in VB is checked by default, so an
    ' overflow would throw instead of wrapping.
    ArtikelID += 10

    Dim Prefix As String = "SS-"

    Dim retString As String = CStr(ArtikelID)
    ' Left-padding stops at 20 characters, and a longer number passes unpadded. For example, 11
    ' receives 18 zeros, and the ID is SS- followed by those 18 zeros and 11.
    While retString.Length < 20

      retString = "0" & retString

    End While

    Return Prefix & retString

  End Function

  ''' <summary>
  ''' p_ret is untyped and is assigned to a String, so an argument that is not a string is converted
  ''' on the way in.
  ''' </summary>
  Private Function fillArtikelnummer(ByVal p_ret) As String

    ' The Postfix text is placed in front of the padded number, as the Return line below shows.
    Dim Postfix As String = "-A"
    Dim retString As String = p_ret

    ' Pads on the left with zeros up to 20 characters, and longer numbers pass unchanged. For
    ' example, 123 receives 17 zeros, so the result is -A, then 17 zeros, then 123, which is 22
    ' characters in all.
    While retString.Length < 20

      retString = "0" & retString

    End While

    ' Every result is therefore at least 22 characters long: two for the prefix and at least 20
    ' for the padded number.
    Return Postfix & retString

  End Function

#End Region

End Module
End Namespace
