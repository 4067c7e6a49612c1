' Handles events raised by the main dialog: it switches the roof tools, opens the modal dialogs
' for custom pages, roof notes and offer text, starts printouts and stores print options on the
' project. It also answers the dialog's availability queries, each through a ByRef Boolean. All
' handlers share the loaded project g_projekt and reach the main form through
' getDlgMainWithinModule. The custom-pages dialog does not print by itself: its StartPrinting
' event is wired to FrmAusdruckErweiterung_StartPrinting before it is shown and unwired after it
' closes. The remaining public functions pass print data between the print code and the project.
Imports System.Runtime.InteropServices

Imports Galnelio.Druck
Imports Galnelio.Forms
Imports Galnelio.Stueckliste
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Verschattung

Imports Galnelio.Typ
Imports Galnelio.Web
Imports Galnelio.Dachzeichnung
Imports Galnelio.Verkabelung.Serialisation
Imports Galnelio.Kontakt
Imports Galnelio.Helper.XML

Partial Public Module ModPVscout



#Region " Variablen "


#End Region ' Variablen

   ''' <summary>
   ''' Roof tools are enabled only in edit mode, and they are refreshed before being enabled so they
   ''' never show stale values; in any other mode they are only disabled.
   ''' </summary>
   Private Sub g_dlgMain_RoofSelectedChanged(ByRef roofElemente As RoofElemente)
      If roofElemente.DachModus = enumDachModus.Bearbeiten Then
         getDlgMainWithinModule().aktualisiereDachWerkzeuge()
         getDlgMainWithinModule().DachWerkzeuge.Enabled = True
      Else
         getDlgMainWithinModule().DachWerkzeuge.Enabled = False
      End If
   End Sub


#Region " Halbglobale Funktionen (diese Funktionen und Prozeduren sind der Erzeugung von Druckdaten vorbehalten) "

   ''' <summary>
   ''' Builds a new contact on each call and sets each field, including Anrede2 and
   ''' Internet_CompanyWebsite, to an empty string, so callers always receive a blank manufacturer
   ''' block that they may change freely.
   ''' </summary>
   Public Function getHerstellerdaten() As Galnelio.Kontakt.Kontakt
      Dim li_DruckdatenHerstellerdaten As New Kontakt()
      ' zeilenweise aufbauen

      Dim tmpHerstellerDatenzeile As String = String.Empty
      ' Vorzeile
      tmpHerstellerDatenzeile = ""
      li_DruckdatenHerstellerdaten.Ort = tmpHerstellerDatenzeile
      ' Zeile 1
      tmpHerstellerDatenzeile = ""
      li_DruckdatenHerstellerdaten.Firma = tmpHerstellerDatenzeile
      ' Zeile 2
      tmpHerstellerDatenzeile = ""
      li_DruckdatenHerstellerdaten.Anrede = tmpHerstellerDatenzeile
      li_DruckdatenHerstellerdaten.Anrede2 = ""
      ' Zeile 3
      tmpHerstellerDatenzeile = ""
      li_DruckdatenHerstellerdaten.Ansprechpartner = tmpHerstellerDatenzeile

      ' Zeile 4
      tmpHerstellerDatenzeile = ""
      li_DruckdatenHerstellerdaten.Strasse = tmpHerstellerDatenzeile
      ' Zeile 5
      tmpHerstellerDatenzeile = ""
      li_DruckdatenHerstellerdaten.PLZ_Ort = tmpHerstellerDatenzeile
      ' Zeile 6
      tmpHerstellerDatenzeile = ""
      li_DruckdatenHerstellerdaten.Land = tmpHerstellerDatenzeile

      tmpHerstellerDatenzeile = ""
      li_DruckdatenHerstellerdaten.Telefon = tmpHerstellerDatenzeile

      tmpHerstellerDatenzeile = ""
      li_DruckdatenHerstellerdaten.Telefax = tmpHerstellerDatenzeile

      tmpHerstellerDatenzeile = ""
      li_DruckdatenHerstellerdaten.Mobil = tmpHerstellerDatenzeile

      tmpHerstellerDatenzeile = ""
      li_DruckdatenHerstellerdaten.EMail = tmpHerstellerDatenzeile


      li_DruckdatenHerstellerdaten.Internet_CompanyWebsite = ""

      Return li_DruckdatenHerstellerdaten
   End Function

#Region " eigene Seiten "

   ''' <summary>
   ''' Custom pages and the battery diagram are kept in the same DruckdatenEigeneSeiten type but in
   ''' separate project properties; these accessors read or replace that reference on g_projekt
   ''' without checking it for Nothing.
   ''' </summary>
   Public Function getDruckdatenEigeneSeiten() As DruckdatenEigeneSeiten
      Return g_projekt.DruckdatenEigeneSeiten
   End Function

   Public Sub setDruckdatenEigeneSeiten(ByVal daten As DruckdatenEigeneSeiten)
      g_projekt.DruckdatenEigeneSeiten = daten
   End Sub

   Public Function getDruckdatenAkkuDiagramm() As DruckdatenEigeneSeiten
      Return g_projekt.DruckdatenAkkuDiagramm
   End Function

   Public Sub setDruckdatenAkkuDiagramm(ByVal daten As DruckdatenEigeneSeiten)
      g_projekt.DruckdatenAkkuDiagramm = daten
   End Sub


#End Region

#End Region    'Halbglobale Funktionen


#Region " Eigene Ereignisse "

#Region " Eigene Seiten "

   ''' <summary>
   ''' The wait cursor only covers building the dialog and is reset before the modal call, which
   ''' blocks until the dialog closes.
   ''' </summary>
   Private Sub g_dlgMain_StarteEigeneSeiten(ByVal p_sender As Object, ByVal p_e As Object)
      Dim li_frmAusdruckErweiterung As FrmAusdruckErweiterung
      getDlgMainWithinModule().Cursor = Cursors.WaitCursor
      li_frmAusdruckErweiterung = New FrmAusdruckErweiterung(CType(getDlgMainWithinModule(), FrmMain))
      ' Must be attached before the dialog is shown, because print and preview requests arrive as
      ' events while the dialog is open.
      AddHandler li_frmAusdruckErweiterung.StartPrinting, AddressOf FrmAusdruckErweiterung_StartPrinting
      getDlgMainWithinModule().Cursor = Cursors.Default
      FensterZentrierenUndModalAnzeigen(li_frmAusdruckErweiterung)

      ' Wenn wir hier wieder heraus kommen, ist der Ausdruck abgeschlossen,
      ' und wir können unsere Klassen für eigene Seiten und Akku-Diagramm wieder freigeben
      RemoveHandler li_frmAusdruckErweiterung.StartPrinting, AddressOf FrmAusdruckErweiterung_StartPrinting
      li_frmAusdruckErweiterung.Dispose()
   End Sub

#End Region ' Eigene Seiten

#Region " Dachnotizen "
   ''' <summary>
   ''' Same pattern as the custom pages dialog, but without event wiring and without saving
   ''' afterwards.
   ''' </summary>
   Private Sub g_dlgMain_StarteDachNotizen(ByVal p_sender As Object, ByVal p_e As Object)
      Dim li_FrmDachNotizen As FrmDachNotizen
      getDlgMainWithinModule().Cursor = Cursors.WaitCursor
      li_FrmDachNotizen = New FrmDachNotizen(CType(getDlgMainWithinModule(), FrmMain))
      getDlgMainWithinModule().Cursor = Cursors.Default
      FensterZentrierenUndModalAnzeigen(li_FrmDachNotizen)
      li_FrmDachNotizen.Dispose()
   End Sub

#End Region ' Dachnotizen

#Region " Angebotstext "
   Private Sub g_dlgMain_eventStarteAngebotstext(ByVal p_sender As Object, ByVal p_e As Object)
      Dim li_frmAngebot As FrmAngebotstext
      getDlgMainWithinModule().Cursor = Cursors.WaitCursor
      li_frmAngebot = New FrmAngebotstext(CType(getDlgMainWithinModule(), FrmMain))
      getDlgMainWithinModule().Cursor = Cursors.Default
      FensterZentrierenUndModalAnzeigen(li_frmAngebot)
      ' Runs after the dialog closes, whatever the user chose there, so the offer text is written
      ' to the user data folder under the project key as ORM XML each time.
      Auslegungsdaten.SpeichernAuslegung(getPfadAnwenderDatenInklDirectorySeparatorChar(True), g_projekt.Key, enumSerialisationType.OrmXml, False)
      li_frmAngebot.Dispose()
   End Sub

#End Region ' Angebotstext

#End Region

#Region " Druck-Events "

   ' der frmAusdruck hat einen Druck und/oder eine Vorschau angefordert
   Public Sub FrmAusdruckErweiterung_StartPrinting(ByVal p_sender As Object, ByVal p_e As System.EventArgs, ByVal p_preview As Boolean)
      Dim li_frmAusdruckErweiterung As FrmAusdruckErweiterung = Nothing
      Dim li_printRange() As PrintRange
      Dim li_PrintEngine As Galnelio.PrintEngine

#If DEBUG Then
      ' Equality means the break happens only with exactly Shift and Ctrl held; adding Alt, for
      ' example, skips it.
      If (System.Windows.Forms.Control.ModifierKeys = (Keys.Shift Or Keys.Control)) Then
         ' Debugging im Druck ist nur mit den Taste Shift+Ctrl möglich    
         Stop
      End If
#End If

      ' The sender must be the dialog itself, or the DirectCast throws.
      li_frmAusdruckErweiterung = DirectCast(p_sender, FrmAusdruckErweiterung)
      li_printRange = li_frmAusdruckErweiterung.getPrintRange
      ' An empty selection ends here, before any print engine is built, so nothing is printed or
      ' previewed.
      If li_printRange.Length <= 0 Then Return
      ' A fresh engine is created for each request, with the project and the text lookup passed in
      ' for both text delegates.
      li_PrintEngine = New Galnelio.PrintEngine(True, AddressOf Galnelio.Sprache.Sprache.getText, AddressOf Galnelio.Sprache.Sprache.getText, g_projekt)

      li_PrintEngine.setPrintRange(li_printRange)

      ' p_preview chooses between preview and print; the dialog and last-page settings come from
      ' module-wide flags.
      li_PrintEngine.Start(Nothing, "", True, p_preview, ModPVscout.MustPrintDialog, ModPVscout.MustPrintLastPageSettings, True)

   End Sub

   Private Sub g_dlgMain_eventSetMulitpageAnzahl(ByVal sender As System.Object, ByVal p_DictAnzahl As System.Collections.Generic.Dictionary(Of Integer, Integer))
      ' setAnzahl is called on the PrintEngine type, not on an instance, so the counts are stored
      ' for later print runs rather than for one engine.
      Galnelio.PrintEngine.setAnzahl(p_DictAnzahl)
   End Sub

   Private Sub g_dlgMain_eventStarteSchnellauslegungsAusdruck(ByVal sender As Object, ByVal p_Vorschau As Boolean)
      ModuleDruck.starteSchnellauslegungsAusdruck(g_projekt, p_Vorschau, False, False, False)
   End Sub

   Private Sub g_dlgMain_eventStartProjektAusdruck(ByVal sender As System.Object, ByVal p_Vorschau As Boolean)
      ModuleDruck.starteProjektAusdruck(g_projekt, p_Vorschau, False, False, False)
   End Sub

   ''' <summary>
   ''' Without a loaded project the choice is dropped, not kept for later.
   ''' </summary>
   Private Sub g_dlgMain_DatumsTypFuerAusdruckeChanged(ByVal p_sender As System.Object, ByVal p_DatumsTyp As Object)
      If g_projekt Is Nothing Then Return
      g_projekt.DruckeTypDatumFuerAusdrucke = p_DatumsTyp
   End Sub

   Private Sub g_dlgMain_eventDruckAuswahlChanged(ByVal p_sender As Object, ByVal p_WasIstZuDrucken As DruckAuswahl.enumWasIstZuDrucken, ByVal p_checked As Boolean)
      If g_projekt Is Nothing Then Return
      g_projekt.setzeDruckAuswahl(p_WasIstZuDrucken, p_checked)
   End Sub

#End Region


#Region " Farbe "

   Public Function colorToBlackWhite(ByVal col As System.Drawing.Color) As System.Drawing.Color
      ' Byte + Byte stays Byte in VB, so R is widened first; the sum is divided with "/" and
      ' rounded by CInt. Example: R=200, G=100, B=30 gives 330/3 = 110, so grey (110,110,110). The
      ' result is fully opaque whatever the input alpha.
      Dim li_IntensitaetGrauwert As Integer = CInt((CInt(col.R) + col.G + col.B) / 3)
      Return System.Drawing.Color.FromArgb(li_IntensitaetGrauwert, li_IntensitaetGrauwert, li_IntensitaetGrauwert)
   End Function

#End Region    'Farbe

#Region " Testen "


   Private Sub g_dlgMain_testeAuslegung(ByVal sender As Object, ByVal e As Object, ByRef p_tester As Boolean)
      ' The design counts as testable once a complete calculation result exists on the project.
      p_tester = g_projekt.BerechnungKomplett IsNot Nothing
   End Sub

   Private Sub g_dlgMain_testGeneratorInfo(ByVal sender As Object, ByVal e As Object, ByRef r_tester As Boolean, _
                                            ByRef r_AusdruckDachinformationenMoeglich As Boolean)
      Dim li_Dachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung
      Dim li_Das_Dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung
      Dim li_DachRechteckArray() As System.Drawing.PointF

      ' r_tester becomes True only if every roof is present and its drawn area (its extent in mm,
      ' Dachflaeche) has a width > 0. The first failing roof sets False and leaves at once. With an empty list
      ' r_tester keeps the caller's value.
      For Each li_Das_Dachzeichnung In g_projekt.DaecherListe
         If li_Das_Dachzeichnung Is Nothing Then
            r_tester = False
            Exit Sub
         End If
         ' Only the width, carried in X, is tested next, so a roof 5000 wide and 0 high passes
         ' while one 0 wide fails.
         li_DachRechteckArray = New System.Drawing.PointF() {New System.Drawing.PointF(li_Das_Dachzeichnung.Dachflaeche.Width, li_Das_Dachzeichnung.Dachflaeche.Height)}
         If li_DachRechteckArray Is Nothing OrElse li_DachRechteckArray(0).X <= 0 Then
            r_tester = False
            Exit Sub
         End If
         r_tester = True
      Next li_Das_Dachzeichnung

      ' The second pass runs only when every roof passed the first. It sets the printout flag at
      ' the first non-empty roof and never clears it, so with all roofs empty the caller's value
      ' stays.
      If r_tester Then
         For Each li_Dachzeichnung In g_projekt.DaecherListe
            If Not li_Dachzeichnung.istLeer() Then
               r_AusdruckDachinformationenMoeglich = True
               Exit For
            End If
         Next li_Dachzeichnung
      End If
   End Sub


   Private Sub g_dlgMain_testStueckliste(ByVal sender As Object, ByVal e As Object, ByRef p_tester As Boolean)
      ' The loop is a single-pass block: each path leaves through Exit While, so the checks can
      ' stop early without nesting.
      While True
         If g_projekt Is Nothing Then
            p_tester = False
            Exit While
         End If

         ' The main bill of materials takes priority: if it has at least one item the result is
         ' True and the custom bill is not looked at.
         If g_projekt.BillOfMaterials IsNot Nothing Then
            If CType(g_projekt.BillOfMaterials, BillOfMaterials).Items IsNot Nothing Then
               If CType(g_projekt.BillOfMaterials, BillOfMaterials).Items.Count > 0 Then
                  p_tester = True
                  Exit While
               End If
            End If
         End If

         ' wir sind fast am Ende ..
         If g_projekt.CustomBillOfMaterialOrganizerARP Is Nothing Then
            p_tester = False
            Exit While
         End If
         If CType(g_projekt.CustomBillOfMaterialOrganizerARP, BillOfMaterials).Items Is Nothing Then
            p_tester = False
            Exit While
         End If
         ' Fallback: with no items in the main bill, the result depends only on whether the custom
         ' bill has at least one item.
         If CType(g_projekt.CustomBillOfMaterialOrganizerARP, BillOfMaterials).Items.Count > 0 Then
            p_tester = True
         Else
            p_tester = False
         End If
         Exit While
      End While
   End Sub
   Private Sub testeWirtschaftlichkeit(ByVal sender As Object, ByVal e As Object, ByRef p_tester As Boolean)
      ' AndAlso stops at the first Nothing. The economics data entered are the project data of the
      ' economics project (WirtProjektdaten). The economics page also has to be one of the company's enabled menu items.
      p_tester = (g_projekt.Wirtschaftlichkeit IsNot Nothing AndAlso
         g_projekt.Wirtschaftlichkeit.WirtProjektdaten IsNot Nothing AndAlso
         c_FirmenEinstellungen.menuePunkte.Contains(CType(navigationsItemListe.Item(MenuePunkt.Wirtschaftlichkeit), FirmenEinstellungen.NavigationsItem)))
   End Sub


   ''' <summary>
   ''' These handlers share one shape: the answer goes back through ByRef p_tester and comes from a
   ''' single call, so the main dialog learns availability without knowing the rules behind it.
   ''' </summary>
   Private Sub g_dlgMain_testVerkabelung(ByVal sender As Object, ByVal e As Object, ByRef p_tester As Boolean)
      p_tester = appVerkabelungsplanung()
   End Sub

   Private Sub g_dlgMain_SchattenVorhanden(ByVal sender As Object, ByVal e As Object, ByRef p_tester As Boolean)
      p_tester = appVerschattung()
   End Sub

   Private Sub g_dlgMain_ErweiterungenVorhanden(ByVal sender As Object, ByVal e As Object, ByRef p_tester As Boolean)
      p_tester = appErweiterungen()
   End Sub


   Private Sub g_dlgMain_testeEigeneSeiten(ByVal sender As Object, ByVal e As Object, ByRef p_tester As Boolean)
      p_tester = EigeneSeitenAktiviert()
   End Sub

   Private Sub g_dlgMain_testeIpadImport(ByVal sender As Object, ByVal e As Object, ByRef p_tester As Boolean)
      p_tester = appIpadImport()
   End Sub


   Private Sub g_dlgMain_testeAkkuDiagramme(ByVal sender As Object, ByVal e As Object, ByRef p_tester As Boolean)
      p_tester = appAkkuDiagramm()
   End Sub

#End Region ' testen

   ''' <summary>
   ''' Die Programmteile Verkabelungsplanung, Verschattung, Erweiterungen, iPad-Import und
   ''' Speicher-Diagramm: freigeschaltet nur mit gültiger Lizenz der Vollversion
   ''' (Galnelio.Lizenz.LizenzInfo.istVollversion), wie die Programmteile des Mandanten; ohne Lizenz
   ''' ist keiner frei.
   ''' </summary>
   Private Function appVerkabelungsplanung() As Boolean
      Return Galnelio.Lizenz.LizenzInfo.istVollversion()
   End Function

   Private Function appVerschattung() As Boolean
      Return Galnelio.Lizenz.LizenzInfo.istVollversion()
   End Function

   Private Function appErweiterungen() As Boolean
      Return Galnelio.Lizenz.LizenzInfo.istVollversion()
   End Function

   Private Function appIpadImport() As Boolean
      Return Galnelio.Lizenz.LizenzInfo.istVollversion()
   End Function

   Private Function appAkkuDiagramm() As Boolean
      Return Galnelio.Lizenz.LizenzInfo.istVollversion()
   End Function

End Module
