' Lets the user maintain personal lists of inverters, customers and contacts through modal
' dialogs, and keeps those lists as XML under the user data path. Each dialog opener loads its
' lists, subscribes module handlers to the form's events, and shows the form modally. It then
' removes the handlers again and disposes the form. The save handlers serialize a whole list,
' either as the form passed it or as the stored list with one entry added. The takeover handlers
' put the chosen entry into g_projekt and reload the matching page if it is active. Smaller
' helpers derive the next free user inverter article number and write ListView sorting and column
' widths to the settings file.
Imports Galnelio.verschattung
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Kontakt
Imports Galnelio.CAD
Imports Galnelio.Lastberechnung
Imports Galnelio.Berechnung.Apollon.Kabel
Imports System.Windows.Forms
Imports Galnelio.Statik.Statikbericht
Imports Galnelio.Berechnung.Einspeisung
Imports Galnelio.Berechnung.Apollon
Imports Galnelio.Akku.GSIBase.Typ
Imports Galnelio.Berechnung.Einspeisung.Text
Imports Galnelio.Lizenz
Imports System.Reflection
Imports Galnelio.Elektrosmog


Partial Module ModPVscout

#Region "Main Form"

#End Region

#Region "Wechselrichter Form"
#Region "Benutzerdatenbanken"
    ''' <summary>
    ''' Set to Nothing after the inverter dialog has been disposed.
    ''' </summary>
    Private Database_Wechselrichter As List(Of PVscout.Artikel.Wechselrichter)
    ''' <summary>
    ''' Opens the inverter dialog with two lists: the user's own inverters from the user data path
    ''' and the catalogue from the database path, trimmed by reduziereWRDatabase.
    ''' </summary>
    Private Sub g_dlgMain_SetzeDatenbankenWechselrichter(ByVal sender As Object)
        Dim ctlWR As FrmWechselrichter
        Dim lstBenutzerWR As List(Of PVscout.Artikel.Wechselrichter)
        Dim lstWRDatabase As List(Of PVscout.Artikel.Wechselrichter)

        ' Both lists start as Nothing before each load, so a value from an earlier call is never
        ' carried over.
        lstBenutzerWR = Nothing
        Galnelio.Helper.XML.Serialisation(Of List(Of PVscout.Artikel.Wechselrichter)).startDeSerialize(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(), lstBenutzerWR)
        lstWRDatabase = Nothing
        Galnelio.Helper.XML.Serialisation(Of List(Of PVscout.Artikel.Wechselrichter)).startDeSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar(), lstWRDatabase)
        lstWRDatabase = reduziereWRDatabase(lstWRDatabase)

        ctlWR = New FrmWechselrichter(g_dlgMain, PVscout.Sprache.Sprache.getText(""), lstBenutzerWR, lstWRDatabase, New PVscout.Artikel.Wechselrichter, objLanguageString)
        ' The handlers are attached before ShowDialog so that saves made during the modal session
        ' reach the serializers, and they are detached afterwards so the disposed form keeps no
        ' delegates into this module.
        AddHandler ctlWR.schreibeWRInBenutzerDatenbank, AddressOf schreibeBenutzerWRInDB
        AddHandler ctlWR.schreibeWRListeInBenutzerDatenbank, AddressOf schreibeBenutzerWRListeInDB
        g_dlgMain.AddOwnedForm(ctlWR)
        ' The dialog result is ignored: the same cleanup runs whether the user confirmed or
        ' cancelled.
        If ctlWR.ShowDialog <> DialogResult.OK Then

        End If
        g_dlgMain.RemoveOwnedForm(ctlWR)
        RemoveHandler ctlWR.schreibeWRInBenutzerDatenbank, AddressOf schreibeBenutzerWRInDB
        RemoveHandler ctlWR.schreibeWRListeInBenutzerDatenbank, AddressOf schreibeBenutzerWRListeInDB
        ' When the call came from a FrmMain, that form also releases ownership, in addition to
        ' g_dlgMain.
        If TypeOf (sender) Is FrmMain Then
            CType(sender, FrmMain).RemoveOwnedForm(ctlWR)
        End If
        ctlWR.Dispose()
        Database_Wechselrichter = Nothing
        g_dlgMain.setStatusBarText("", False)
    End Sub
    ''' <summary>
    ''' Serializes the list exactly as the form passed it, so the stored user inverters become that
    ''' list, including any deletions or reordering made in the dialog.
    ''' </summary>
    Private Sub schreibeBenutzerWRListeInDB(ByVal sender As Object, p_BenutzerPVModulListe As List(Of PVscout.Artikel.Wechselrichter))
        Galnelio.Helper.XML.Serialisation(Of List(Of PVscout.Artikel.Wechselrichter)).startSerialize(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(), p_BenutzerPVModulListe)
    End Sub
    ''' <summary>
    ''' Stores one new inverter: it goes first in a fresh list, and the stored entries from
    ''' getBenuterWRDatabase follow in their order, then the whole list is written back. An entry
    ''' with a number already in use is not filtered out.
    ''' </summary>
    Private Sub schreibeBenutzerWRInDB(ByVal sender As Object, p_benutzerWR As Object)
        Dim lstWR As List(Of PVscout.Artikel.Wechselrichter)

        lstWR = New List(Of PVscout.Artikel.Wechselrichter)

        lstWR.Add(CType(p_benutzerWR, PVscout.Artikel.Wechselrichter))

        If getBenuterWRDatabase() IsNot Nothing AndAlso getBenuterWRDatabase.Count > 0 Then
            lstWR.AddRange(getBenuterWRDatabase())
        End If

        Galnelio.Helper.XML.Serialisation(Of List(Of PVscout.Artikel.Wechselrichter)).startSerialize(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(), lstWR)
    End Sub
    ''' <summary>
    ''' Builds the article number for a new user inverter: the resource prefix followed by one more
    ''' than the largest number found after the second underscore of any stored article number.
    ''' Example: stored "A_B_7" and "A_B_12" give 12, then 13, so the result is the prefix plus
    ''' "13".
    ''' </summary>
    Public Function getNextBenutzerWRArtikelnummer() As String
        Dim strWRNummer As String

        Dim lstWR As List(Of PVscout.Artikel.Wechselrichter)
        Dim intBereich As Integer

        lstWR = Nothing
        '===============================================================================
        'Einlesen der vorhandenen benutzerspezifischen Wechselrichter-Nummer Datenbank
        '-------------------------------------------------------------------------------
        lstWR = getBenuterWRDatabase()

        strWRNummer = My.Resources.Resource.str_BenutzerdefinierterArtikel

        'Suche zuerst die grösste Zahl für den Bereich
        '---------------------------------------------
        intBereich = 0
        ' A missing or empty list skips the scan, so intBereich stays 0.
        If lstWR IsNot Nothing AndAlso lstWR.Count > 0 Then
            For Each wr As PVscout.Artikel.Wechselrichter In lstWR
                Try
                    ' Index 2 is the third underscore-separated part. A number with fewer parts, a
                    ' non-numeric part or a Nothing Artikelnummer throws here, and the catch skips
                    ' that entry.
                    If intBereich < CInt(wr.Artikelnummer.Split("_"c)(2)) Then
                        intBereich = CInt(wr.Artikelnummer.Split("_"c)(2))
                    End If
                Catch ex As System.Exception

                End Try
            Next
        End If

        'Suche nun eine Nummer, welche noch nicht verwendet wurde
        '--------------------------------------------------------
        intBereich += 1
        ' After the increment intBereich is at least 1, so this branch also runs for an empty
        ' list, which yields the prefix plus "1".
        If intBereich > 0 OrElse (lstWR IsNot Nothing AndAlso lstWR.Count > 0) Then
            ' Every range appends the plain number without zero padding. A value of 1000000 or
            ' more matches no range and leaves the prefix alone.
            If intBereich < 10 Then
                strWRNummer = strWRNummer & "" & intBereich.ToString
            End If
            If intBereich >= 10 AndAlso intBereich < 100 Then
                strWRNummer = strWRNummer & "" & intBereich.ToString
            End If
            If intBereich >= 100 AndAlso intBereich < 1000 Then
                strWRNummer = strWRNummer & "" & intBereich.ToString
            End If
            If intBereich >= 1000 AndAlso intBereich < 10000 Then
                strWRNummer = strWRNummer & "" & intBereich.ToString
            End If
            If intBereich >= 10000 AndAlso intBereich < 100000 Then
                strWRNummer = strWRNummer & "" & intBereich.ToString
            End If
            If intBereich >= 100000 AndAlso intBereich < 1000000 Then
                strWRNummer = strWRNummer & intBereich.ToString
            End If
        Else
            strWRNummer = ""
        End If

        Return strWRNummer
    End Function
#End Region
#End Region

#Region "Kundendaten"
#Region "Benutzerdatenbanken"
    ''' <summary>
    ''' Replaces the stored customer list with the list the customer dialog passes.
    ''' </summary>
    Private Sub schreibeBenutzerKundendatenListeInDB(ByVal sender As Object, p_BenutzerKundendaten As List(Of Galnelio.Kontakt.Kundendaten))
        Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Kontakt.Kundendaten)).startSerialize(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(), p_BenutzerKundendaten)
    End Sub
    ''' <summary>
    ''' Appends one customer to the end of the stored list and writes the whole list back. The
    ''' inverter path puts the new entry first instead.
    ''' </summary>
    Private Sub schreibeBenutzerKundendatenInDB(ByVal sender As Object, p_benutzerKundendaten As Object)
        Dim lstBenuterDatabase As List(Of Kundendaten)

        lstBenuterDatabase = New List(Of Kundendaten)
        lstBenuterDatabase = getBenuterKundendatenDatabase()

        lstBenuterDatabase.Add(CType(p_benutzerKundendaten, Kundendaten))

        Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Kontakt.Kundendaten)).startSerialize(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(), lstBenuterDatabase)
    End Sub
    ' Speichern der Kundenseite: ohne Name oder Vorname werden beide Felder markiert, sonst kommt der Kunde in die Benutzerdatenbank.
    Private Sub g_dlgMain_speicherKundendatenInDB(ByVal p_sender As Object, ByVal p_e As System.EventArgs, ByVal p_kundendaten As Kundendaten, ByVal p_func As UserKundendaten.setzeFarbenNameundVorname)
        If String.IsNullOrEmpty(GetKontaktName(p_kundendaten)) OrElse String.IsNullOrEmpty(GetKontaktVorName(p_kundendaten)) Then
            InvokeSetzeFarbenNameUndVorname(p_func, GetTextBoxErrorBackColor())
            Exit Sub
        End If
        ' The default colour is set before saving so that fields marked by an earlier failed
        ' attempt return to normal.
        InvokeSetzeFarbenNameUndVorname(p_func, GetTextBoxDefaultBackColor())
        ' What gets stored is p_kundendaten.Copy(), not the page's own object.
        schreibeBenutzerKundendatenInDB(p_sender, p_kundendaten.Copy())
    End Sub
#End Region
    ''' <summary>
    ''' Puts the customer chosen in the dialog into the current project. The Object argument is
    ''' assigned to the Kundendaten property by late-bound conversion.
    ''' </summary>
    Private Sub uebernehmeBenutzerKundendaten(ByVal sender As Object, p_benutzerKundendaten As Object)
        If Not g_projekt.Kundendaten Is Nothing Then
            g_projekt.Kundendaten = New Kundendaten
        End If
        g_projekt.Kundendaten = p_benutzerKundendaten

        ' Only the customer page that shows (AktivesModul) is reloaded, so it shows the newly
        ' taken-over customer.
        If Not g_dlgMain.AktivesModul Is Nothing AndAlso TypeOf (g_dlgMain.AktivesModul) Is UserKundendaten Then
            TryCast(g_dlgMain.AktivesModul, Galnelio.Controls.IReloadable).ReloadMe()
        End If
    End Sub
    ''' <summary>
    ''' Opens the customer dialog with the user's stored customers and subscribes three events:
    ''' single save, list save and takeover into the project.
    ''' </summary>
    Private Sub g_dlgMain_SetzeDatenbankenKundendaten(ByVal sender As Object)
        Dim ctlKundendaten As FrmKundendaten
        Dim lst_Kundendaten As List(Of Galnelio.Kontakt.Kundendaten)

        lst_Kundendaten = Nothing
        ' The list is read from the user data path and passed to the form as it comes back from
        ' the loader.
        Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Kontakt.Kundendaten)).startDeSerialize(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(), lst_Kundendaten)

        ctlKundendaten = New FrmKundendaten(g_dlgMain, PVscout.Sprache.Sprache.getText(""), lst_Kundendaten, objLanguageString)
        AddHandler ctlKundendaten.schreibeKundendatenInBenutzerDatenbank, AddressOf schreibeBenutzerKundendatenInDB
        AddHandler ctlKundendaten.schreibeKundendatenListeInBenutzerDatenbank, AddressOf schreibeBenutzerKundendatenListeInDB
        AddHandler ctlKundendaten.uebernehmeKundendaten, AddressOf uebernehmeBenutzerKundendaten
        g_dlgMain.AddOwnedForm(ctlKundendaten)
        If ctlKundendaten.ShowDialog <> DialogResult.OK Then

        End If
        g_dlgMain.RemoveOwnedForm(ctlKundendaten)
        RemoveHandler ctlKundendaten.schreibeKundendatenInBenutzerDatenbank, AddressOf schreibeBenutzerKundendatenInDB
        RemoveHandler ctlKundendaten.schreibeKundendatenListeInBenutzerDatenbank, AddressOf schreibeBenutzerKundendatenListeInDB
        RemoveHandler ctlKundendaten.uebernehmeKundendaten, AddressOf uebernehmeBenutzerKundendaten
        ' Handlers are removed before Dispose, matching the inverter dialog lifecycle.
        ctlKundendaten.Dispose()
    End Sub
#End Region

#Region "Kundendaten Ansprechpartner"
#Region "Benutzerdatenbanken"
    ''' <summary>
    ''' Replaces the stored contact list with the list the contact dialog passes.
    ''' </summary>
    Private Sub schreibeBenutzerAnsprechpartnerListeInDB(ByVal sender As Object, p_BenutzerAnsprechpartner As List(Of Galnelio.Kontakt.Ansprechpartner))
        Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Kontakt.Ansprechpartner)).startSerialize(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(), p_BenutzerAnsprechpartner)
    End Sub
    ''' <summary>
    ''' Appends one contact to the end of the stored list and writes the whole list back to the user
    ''' data path.
    ''' </summary>
    Private Sub schreibeBenutzerAnsprechpartnerInDB(ByVal sender As Object, p_benutzerAnsprechpartner As Object)
        Dim lstBenuterDatabase As List(Of Ansprechpartner)

        lstBenuterDatabase = New List(Of Ansprechpartner)
        lstBenuterDatabase = getBenuterAnsprechpartnerDatabase()

        lstBenuterDatabase.Add(CType(p_benutzerAnsprechpartner, Ansprechpartner))

        Galnelio.Helper.XML.Serialisation(Of List(Of Ansprechpartner)).startSerialize(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(), lstBenuterDatabase)
    End Sub
#End Region
    ''' <summary>
    ''' Makes the chosen contact the project's Ansprechpartner. The Object argument is assigned by
    ''' late-bound conversion.
    ''' </summary>
    Private Sub uebernehmeBenutzerAnsprechpartner(ByVal sender As Object, p_benutzerAnsprechpartner As Object)
        If Not g_projekt.Projektdaten.Ansprechpartner Is Nothing Then
            g_projekt.Projektdaten.Ansprechpartner = New Ansprechpartner
        End If
        g_projekt.Projektdaten.Ansprechpartner = p_benutzerAnsprechpartner

        ' Only the project data page that shows (AktivesModul) is reloaded, so it shows the newly
        ' taken-over contact.
        If Not g_dlgMain.AktivesModul Is Nothing AndAlso TypeOf (g_dlgMain.AktivesModul) Is UserProjektdaten Then
            TryCast(g_dlgMain.AktivesModul, Galnelio.Controls.IReloadable).ReloadMe()
        End If
    End Sub
    ''' <summary>
    ''' Opens the contact dialog with the stored contacts taken straight from
    ''' getBenuterAnsprechpartnerDatabase. Only the list-save and takeover events are subscribed.
    ''' </summary>
    Private Sub g_dlgMain_SetzeDatenbankenAnsprechpartner(ByVal sender As Object)
        Dim ctlAnsprechpartner As FrmAnsprechpartner

        ctlAnsprechpartner = New FrmAnsprechpartner(g_dlgMain, PVscout.Sprache.Sprache.getText(""), getBenuterAnsprechpartnerDatabase(), objLanguageString, True)
        AddHandler ctlAnsprechpartner.SchreibeAnsprechpartnerListeInBenutzerDatenbank, AddressOf schreibeBenutzerAnsprechpartnerListeInDB
        AddHandler ctlAnsprechpartner.uebernehmeAnsprechpartner, AddressOf uebernehmeBenutzerAnsprechpartner
        g_dlgMain.AddOwnedForm(ctlAnsprechpartner)
        If ctlAnsprechpartner.ShowDialog <> DialogResult.OK Then

        End If
        ' Same release order as the other dialogs: ownership first, then handlers, then Dispose.
        g_dlgMain.RemoveOwnedForm(ctlAnsprechpartner)
        RemoveHandler ctlAnsprechpartner.SchreibeAnsprechpartnerListeInBenutzerDatenbank, AddressOf schreibeBenutzerAnsprechpartnerListeInDB
        RemoveHandler ctlAnsprechpartner.uebernehmeAnsprechpartner, AddressOf uebernehmeBenutzerAnsprechpartner
        ctlAnsprechpartner.Dispose()
    End Sub

#End Region

#Region "Standort"

#End Region

#Region "PV-Anlage"

#End Region


#Region "Stringliste mit Hilfetexten für die einzelnen Eingaben"


#End Region

#Region "Dialog Tabs Pfade verwalten"


#End Region


#Region "Sortierung der ListView"
    ''' <summary>
    ''' Receives the sorting of a ListView and hands it to g_SettingsApplication.
    ''' </summary>
    Public Sub saveListViewSortingToSettingsFile(ByVal p_Sorting As Galnelio.Controls.ListViewSorting)
        With g_SettingsApplication
            .SetListViewSortierung(p_Sorting)
            ' SaveSettings runs after every change, so the sorting is on disk immediately.
            .SaveSettings()
        End With
    End Sub
#End Region

#Region "Spaltenbreite"
    ''' <summary>
    ''' Receives the column widths of a ListView and hands them to g_SettingsApplication.
    ''' </summary>
    Public Sub saveListViewColumnWidthToSettingsFile(ByVal p_ListViewColumnWidth As Galnelio.Controls.ListViewColumnWidth)
        With g_SettingsApplication
            .SetListViewColumnWidth(p_ListViewColumnWidth)
            ' SaveSettings runs after every change, so each column width is on disk immediately.
            .SaveSettings()
        End With
    End Sub
#End Region

#Region "Eigene Bibliotheken"


#End Region

    ''' <summary>
    ''' Public entry point that forwards sender, event arguments and the selected ID unchanged to
    ''' zeigeProgrammEinstellungenAn.
    ''' </summary>
    Public Sub zeigeProgrammEinstellungenAnOutside(ByVal sender As Object, ByVal e As System.EventArgs, ByVal p_selID As String)
        zeigeProgrammEinstellungenAn(sender, e, p_selID)
    End Sub

End Module
