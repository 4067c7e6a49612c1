' Tests the user-database editors for inverters, module distributors and storage units across a
' restart. Each phase builds a fresh editor on a new read of the user database, so an entry
' reaches the next phase only if the previous save wrote it to disk. Each test backs up the XML
' file of its list type and runs between a Startzustand and its Dispose. In Finally it writes the
' backup back, or deletes the file when there was none. Editors are bound to the private
' ModPVscout writers by reflection, and beantworteMitJa clicks through the confirmation box where
' a delete asks one.
Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' Bearbeiten → Datenbanken: ein eigener Wechselrichter wird angelegt, nach einem Neustart (ein neuer Editor auf der
''' Benutzerdatenbank, wie g_dlgMain_SetzeDatenbankenWechselrichter ihn anlegt) mit Bearbeiten in die Maske geladen,
''' geändert gespeichert und gelöscht.
''' </summary>
Public Class DatenbankEditorNeustartTest
    ''' <summary>
    ''' Builds the inverter editor from a new read of getBenuterWRDatabase, so each call sees only
    ''' what an earlier editor saved to the file.
    ''' </summary>
    Private Shared Function neuerWREditor() As FrmWechselrichter
        Dim l_Frm As New FrmWechselrichter(Nothing, "", ModPVscout.getBenuterWRDatabase(), New List(Of PVscout.Artikel.Wechselrichter), New PVscout.Artikel.Wechselrichter, Function(p_Text) p_Text)
        ' Each pair is an event name, then a ModPVscout method name. A misspelled name makes
        ' GetEvent or GetMethod return Nothing, and a signature that does not fit the event's
        ' handler type makes CreateDelegate throw. Either way the test fails here instead of
        ' skipping the save.
        For Each l_Paar As String() In {New String() {"schreibeWRInBenutzerDatenbank", "schreibeBenutzerWRInDB"}, New String() {"schreibeWRListeInBenutzerDatenbank", "schreibeBenutzerWRListeInDB"}}
            Dim l_Ereignis As EventInfo = GetType(FrmWechselrichter).GetEvent(l_Paar(0))
            l_Ereignis.AddEventHandler(l_Frm, [Delegate].CreateDelegate(l_Ereignis.EventHandlerType, GetType(ModPVscout).GetMethod(l_Paar(1), BindingFlags.NonPublic Or BindingFlags.Static)))
        Next
        ' Button.PerformClick raises Click only when the button can be selected, which needs a
        ' visible form, so Show comes before every click.
        l_Frm.Show()
        Return l_Frm
    End Function

    ''' <summary>
    ''' Selects the overview row whose third column contains p_Name. Single throws when no row or
    ''' several rows match; the GUID in the test names keeps it at one.
    ''' </summary>
    Private Shared Sub waehleZeile(ByVal p_Frm As FrmWechselrichter, ByVal p_Name As String)
        p_Frm.lvListeOverview.Items.Cast(Of System.Windows.Forms.ListViewItem)().Single(Function(p_Zeile) p_Zeile.SubItems(2).Text.Contains(p_Name)).Selected = True
    End Sub

    <Fact>
    Public Sub EigenerWechselrichter_NachNeustartGeaendertUndGeloescht()
        ' Path of the XML file holding a List of Wechselrichter in the user data folder. Its bytes
        ' are kept so Finally can restore it exactly, or delete it when it did not exist.
        Dim l_Datei As String = Galnelio.Helper.XML.Serialisation(Of List(Of PVscout.Artikel.Wechselrichter)).getDateinameMitPfad(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(False), GetType(List(Of PVscout.Artikel.Wechselrichter)))
        Dim l_Vorher As Byte() = If(File.Exists(l_Datei), File.ReadAllBytes(l_Datei), Nothing)
        ' Deleting makes the first editor start from an empty user database, whatever this machine
        ' already holds.
        File.Delete(l_Datei)
        ' The global tooltip is kept here and replaced inside Try, because the editors' buttons
        ' set it; Finally puts the old one back.
        Dim l_Tip As System.Windows.Forms.ToolTip = ModPVscout.g_infoTip
        Dim l_Start As New Startzustand()
        Try
            ModPVscout.g_infoTip = New System.Windows.Forms.ToolTip()
            ' Guid format N gives 32 hex digits without hyphens, so waehleZeile finds exactly one
            ' row for this name.
            Dim l_Name As String = "WR " & Guid.NewGuid().ToString("N")
            Dim l_Frm As FrmWechselrichter = neuerWREditor()
            l_Frm.txtBezeichnung.Text = l_Name
            l_Frm.txtHersteller.Text = "Hersteller AB1"
            ' Nine required fields get 50, so the later read-back can check that untouched
            ' FrequenzNenn and UAusgangsspannung still hold 50 after the edit.
            For Each l_Feld As Galnelio.Controls.TextBoxDescValueUnitLanguage In {l_Frm.txtPacNenn, l_Frm.txtEingangsspannungMin, l_Frm.txtEingangsspannungMax, l_Frm.txtEingangsspannungMPPmin, l_Frm.txtAusgangsspannung, l_Frm.txtNennspannungMax, l_Frm.txtFrequenz, l_Frm.txtMaxWirkungsgrad, l_Frm.txtPdcMaximalMPP}
                l_Feld.Text = "50"
            Next
            l_Frm.txtAnzahlMPPI.Text = "2"
            ' Save raises schreibeWRInBenutzerDatenbank, which reaches schreibeBenutzerWRInDB.
            ' Dispose closes the editor so the next one starts from disk.
            l_Frm.buSave.PerformClick()
            l_Frm.Dispose()

            ' nach dem Neustart: Bearbeiten lädt alle Pflichtfelder, die Leistung geändert und gespeichert
            l_Frm = neuerWREditor()
            ' Edit loads the selected stored entry into the form; the Hersteller assert shows the
            ' load happened before only PacNenn is changed.
            waehleZeile(l_Frm, l_Name)
            l_Frm.buEdit.PerformClick()
            Assert.Equal("Hersteller AB1", l_Frm.txtHersteller.Text)
            l_Frm.txtPacNenn.Text = "60"
            l_Frm.buSave.PerformClick()
            l_Frm.Dispose()
            ' Read anew after Dispose, so the values come from the file: PacNenn 60 from the edit,
            ' and 50, 50 and 2 as first entered. Single also proves the edit replaced the entry
            ' instead of adding a second with the same Bezeichnung.
            Dim l_WR As PVscout.Artikel.Wechselrichter = ModPVscout.getBenuterWRDatabase().Single(Function(p_WR) p_WR.Bezeichnung = l_Name)
            Assert.Equal({"Hersteller AB1", "60", "50", "50", "2"}, {l_WR.Hersteller, CStr(l_WR.PacNenn), CStr(l_WR.FrequenzNenn), CStr(l_WR.UAusgangsspannung), CStr(l_WR.MPPTrackerMPPI)})

            ' Löschen, die Rückfrage mit Ja beantwortet
            l_Frm = neuerWREditor()
            waehleZeile(l_Frm, l_Name)
            ' Delete asks for confirmation; beantworteMitJa answers it with Yes so PerformClick
            ' can return.
            beantworteMitJa(Sub() l_Frm.buLoeschen.PerformClick())
            l_Frm.Dispose()
            ' If substitutes an empty list when the read returns Nothing, so DoesNotContain still
            ' gets a sequence.
            Assert.DoesNotContain(l_Name, If(ModPVscout.getBenuterWRDatabase(), New List(Of PVscout.Artikel.Wechselrichter)).Select(Function(p_WR) p_WR.Bezeichnung))
        Finally
            ' Runs even after a failed assertion: the start state is released, the tooltip
            ' restored, and the user database file restored or removed.
            l_Start.Dispose()
            ModPVscout.g_infoTip = l_Tip
            If l_Vorher Is Nothing Then File.Delete(l_Datei) Else File.WriteAllBytes(l_Datei, l_Vorher)
        End Try
    End Sub

    ''' <summary>
    ''' Bearbeiten → Datenbanken → Modulverteiler: ein Verteiler, gespeichert, wird nach einem Neustart in der Übersicht
    ''' gewählt, mit Bearbeiten in die Maske geladen, geändert an seiner Stelle gespeichert und gelöscht.
    ''' </summary>
    <Fact>
    Public Sub Modulverteiler_NachNeustartGeaendertUndGeloescht()
        ' Unlike the inverter test, the existing distributor file is not deleted first. The
        ' 8-hex-digit GUID part keeps the new name apart from stored entries.
        Dim l_Datei As String = Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.Modulverteiler)).getDateinameMitPfad(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(False), GetType(List(Of Galnelio.Artikel.Modulverteiler)))
        Dim l_Vorher As Byte() = If(File.Exists(l_Datei), File.ReadAllBytes(l_Datei), Nothing)
        Dim l_Start As New Startzustand()
        Dim l_Bezeichnung As String = "GAK " & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' wie g_dlgMain_SetzeDatenbankenModulverteiler
        Dim l_NeuerEditor As Func(Of FrmModulverteiler) =
            Function()
                ' Each call reads getBenutzerModulverteilerDatabase afresh, so each Using block
                ' sees only what the previous one saved.
                Dim l_Editor As New FrmModulverteiler(Nothing, "", ModPVscout.getBenutzerModulverteilerDatabase(), Nothing, New Galnelio.Artikel.Modulverteiler, Function(p_Text) p_Text)
                ' The single-entry write event goes to the private method bew, and the list event
                ' goes to schreibeBenutzerModulverteilerListeInDB. CType gives AddHandler the
                ' typed delegate it requires.
                AddHandler l_Editor.schreibeModulverteilerInBenutzerDatenbank, CType([Delegate].CreateDelegate(GetType(FrmModulverteiler.schreibeModulverteilerInBenutzerDatenbankEventHandler), GetType(ModPVscout).GetMethod("bew", BindingFlags.NonPublic Or BindingFlags.Static)), FrmModulverteiler.schreibeModulverteilerInBenutzerDatenbankEventHandler)
                AddHandler l_Editor.schreibeModulverteilerListeInBenutzerDatenbank, CType([Delegate].CreateDelegate(GetType(FrmModulverteiler.schreibeModulverteilerListeInBenutzerDatenbankEventHandler), GetType(ModPVscout).GetMethod("schreibeBenutzerModulverteilerListeInDB", BindingFlags.NonPublic Or BindingFlags.Static)), FrmModulverteiler.schreibeModulverteilerListeInBenutzerDatenbankEventHandler)
                l_Editor.Show()
                Return l_Editor
            End Function
        ' Matches the name exactly in the second column, unlike waehleZeile's Contains on the
        ' third.
        Dim l_Waehle As Action(Of FrmModulverteiler) = Sub(p_Editor) p_Editor.lvListeOverview.Items.Cast(Of System.Windows.Forms.ListViewItem)().Single(Function(p_Z) p_Z.SubItems(1).Text = l_Bezeichnung).Selected = True
        Try
            Using l_Frm As FrmModulverteiler = l_NeuerEditor()
                ' The editor opens on the overview, where Save is hidden; switching to pEdit first
                ' lets PerformClick reach it.
                l_Frm.userRegisterkarten.setAktive(NameOf(l_Frm.pEdit))
                l_Frm.txtBezeichnung.Text = l_Bezeichnung
                l_Frm.txtHerstellername.Text = "Verteilerbau"
                l_Frm.txtStk.Text = "1"
                l_Frm.buSave.PerformClick()
            End Using

            Using l_Frm As FrmModulverteiler = l_NeuerEditor()
                l_Waehle(l_Frm)
                l_Frm.buEdit.PerformClick()
                ' Stk 1 in the form shows that Edit loaded the saved entry.
                Assert.Equal("1", l_Frm.txtStk.Text)
                ' die Karte, die Bearbeiten nennt, ist leer: die Seite Bearbeiten von Hand
                l_Frm.userRegisterkarten.setAktive(NameOf(l_Frm.pEdit))
                l_Frm.txtStk.Text = "7"
                l_Frm.buSave.PerformClick()
            End Using
            ' Seven pieces under the same Name, found by Single, show the edit saved the entry in
            ' its place instead of appending a copy.
            Assert.Equal(7, ModPVscout.getBenutzerModulverteilerDatabase().Single(Function(p_V) p_V.Name = l_Bezeichnung).Stückzahl)

            Using l_Frm As FrmModulverteiler = l_NeuerEditor()
                l_Waehle(l_Frm)
                ' Delete is clicked without beantworteMitJa; the assert below still requires the
                ' entry gone after the editor is disposed.
                l_Frm.buLoeschen.PerformClick()
            End Using
            Assert.DoesNotContain(l_Bezeichnung, If(ModPVscout.getBenutzerModulverteilerDatabase(), New List(Of Galnelio.Artikel.Modulverteiler)).Select(Function(p_V) p_V.Name))
        Finally
            l_Start.Dispose()
            If l_Vorher Is Nothing Then File.Delete(l_Datei) Else File.WriteAllBytes(l_Datei, l_Vorher)
        End Try
    End Sub

    ''' <summary>
    ''' Bearbeiten → Datenbanken → Speicher: ein eigener Speicher der Benutzerdatenbank wird nach dem Neustart in der
    ''' Übersicht gewählt und gelöscht (die Rückfrage mit Ja beantwortet); die Benutzerdatenbank hält ihn nicht mehr.
    ''' </summary>
    <Fact>
    Public Sub Speicher_NachNeustartGeloescht()
        Dim l_Pfad As String = ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(False)
        Dim l_Datei As String = Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.PvSpeicher)).getDateinameMitPfad(l_Pfad, GetType(List(Of Galnelio.Artikel.PvSpeicher)))
        Dim l_Vorher As Byte() = If(File.Exists(l_Datei), File.ReadAllBytes(l_Datei), Nothing)
        Dim l_Tip As System.Windows.Forms.ToolTip = ModPVscout.g_infoTip
        Dim l_Start As New Startzustand()
        Try
            ModPVscout.g_infoTip = New System.Windows.Forms.ToolTip()
            ' The storage entry is serialised straight into the user data folder before any editor
            ' exists, so the editor meets it only through the file.
            Dim l_Liste As New List(Of Galnelio.Artikel.PvSpeicher) From {New Galnelio.Artikel.PvSpeicher With {.Name = "Speicher AB1", .Artikelnummer = "AB1-1", .Hersteller = "Hersteller AB1", .Kapazitaet = 10000, .ArtikelText = New Galnelio.Datentypen.ArtikelText("Speicher AB1")}}
            Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.PvSpeicher)).startSerialize(l_Pfad, l_Liste, Galnelio.Helper.XML.enumSerialisationType.xtsExtended, False)
            ' wie g_dlgMain_SetzeDatenbankenPVSpeicher
            Using l_Frm As New FrmPVSpeicher(Nothing, "", ModPVscout.getBenuterPVSpeicherDatabase(), New List(Of Galnelio.Artikel.PvSpeicher), New List(Of Galnelio.Artikel.Wechselrichter), New List(Of PVscout.Artikel.Wechselrichter), New Galnelio.Artikel.PvSpeicher, Function(p_Text) p_Text)
                ' Only the list write event is bound, the one this delete goes through.
                AddHandler l_Frm.schreibePVSpeicherListeInBenutzerDatenbank, CType([Delegate].CreateDelegate(GetType(FrmPVSpeicher.schreibePVSpeicherListeInBenutzerDatenbankEventHandler), GetType(ModPVscout).GetMethod("schreibeBenutzerPVSpeicherListeInDB", BindingFlags.NonPublic Or BindingFlags.Static)), FrmPVSpeicher.schreibePVSpeicherListeInBenutzerDatenbankEventHandler)
                l_Frm.Show()
                l_Frm.lvListeOverview.Items.Cast(Of System.Windows.Forms.ListViewItem)().Single(Function(p_Z) p_Z.SubItems(1).Text = "Speicher AB1").Selected = True
                beantworteMitJa(Sub() l_Frm.buLoeschen.PerformClick())
            End Using
            ' Checked by Artikelnummer AB1-1 in a fresh read after the editor was disposed.
            Assert.DoesNotContain("AB1-1", If(ModPVscout.getBenuterPVSpeicherDatabase(), New List(Of Galnelio.Artikel.PvSpeicher)).Select(Function(p_S) p_S.Artikelnummer))
        Finally
            l_Start.Dispose()
            ModPVscout.g_infoTip = l_Tip
            If l_Vorher Is Nothing Then File.Delete(l_Datei) Else File.WriteAllBytes(l_Datei, l_Vorher)
        End Try
    End Sub

    ''' <summary>Führt p_Schritt aus und beantwortet die Rückfrage (FrmMsgBox), die er stellt, mit Ja.</summary>
    Private Shared Sub beantworteMitJa(ByVal p_Schritt As Action)
        ' A Forms timer ticks on the UI thread, so every 200 ms while p_Schritt runs a message
        ' loop it looks for open FrmMsgBox forms. It clicks the button whose text equals
        ' getText(427924). ToList copies OpenForms first, because the click can close the box and
        ' change that collection.
        Using l_Antwort As New System.Windows.Forms.Timer With {.Interval = 200}
            AddHandler l_Antwort.Tick, Sub()
                                           For Each l_Box As Galnelio.Forms.FrmMsgBox In System.Windows.Forms.Application.OpenForms.OfType(Of Galnelio.Forms.FrmMsgBox).ToList()
                                               For Each l_Knopf As System.Windows.Forms.Button In alleKnoepfe(l_Box)
                                                   If l_Knopf.Text = PVscout.Sprache.Sprache.getText(427924) Then l_Knopf.PerformClick()
                                               Next
                                           Next
                                       End Sub
            ' Started before p_Schritt so it is already ticking when the box opens inside that
            ' call; Using stops and disposes it afterwards.
            l_Antwort.Start()
            p_Schritt()
        End Using
    End Sub

    ''' <summary>
    ''' Depth-first walk of the control tree. Each Button is collected and every child is searched
    ''' further, so buttons nested in panels are found too.
    ''' </summary>
    Private Shared Function alleKnoepfe(ByVal p_Control As System.Windows.Forms.Control) As IEnumerable(Of System.Windows.Forms.Button)
        Dim l_Knoepfe As New List(Of System.Windows.Forms.Button)
        For Each l_Kind As System.Windows.Forms.Control In p_Control.Controls
            If TypeOf l_Kind Is System.Windows.Forms.Button Then l_Knoepfe.Add(DirectCast(l_Kind, System.Windows.Forms.Button))
            l_Knoepfe.AddRange(alleKnoepfe(l_Kind))
        Next
        Return l_Knoepfe
    End Function

End Class
