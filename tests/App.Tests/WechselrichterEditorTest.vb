' Checks that an inverter saved with the editor's save button can be selected and loaded back into
' the form, both in the form that saved it and in a newly built editor reading the user database.
' It also checks that the operating-equipment counting flag shows the same text as another set
' flag. The user inverter file and the global info tooltip are captured first and restored in the
' Finally block. If the file did not exist before, it is deleted there instead.
Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' Wechselrichter-Editor (Bearbeiten → Datenbanken → Wechselrichter): ein eigener Wechselrichter,
''' mit "Speichern" gesichert, lässt sich nach einem Neustart mit "Bearbeiten" wieder in die Maske laden.
''' </summary>
Public Class WechselrichterEditorTest
    <Fact>
    Public Sub EigenerWechselrichter_NachNeustartBearbeiten()
        ' This resolves the path the serializer uses for the user inverter list, so the test can
        ' put that file back afterwards.
        Dim l_Datei As String = Galnelio.Helper.XML.Serialisation(Of List(Of PVscout.Artikel.Wechselrichter)).getDateinameMitPfad(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(False), GetType(List(Of PVscout.Artikel.Wechselrichter)))
        ' Nothing here means no file existed, and the Finally block then deletes the file the test
        ' created instead of rewriting old bytes.
        Dim l_Vorher As Byte() = If(File.Exists(l_Datei), File.ReadAllBytes(l_Datei), Nothing)
        Dim l_Tip As System.Windows.Forms.ToolTip = ModPVscout.g_infoTip
        ' Disposed in the Finally block, after every editor opened by the test has been disposed.
        Dim l_Start As New Startzustand()
        Try
            ' The editor gets its own tooltip, and the previous one kept in l_Tip is put back in
            ' Finally.
            ModPVscout.g_infoTip = New System.Windows.Forms.ToolTip()
            ' A GUID in the name makes the row unique, so the later search cannot match an entry
            ' left by an earlier run.
            Dim l_Name As String = "WR " & Guid.NewGuid().ToString("N")
            ' wie g_dlgMain_SetzeDatenbankenWechselrichter
            Dim l_Frm As New FrmWechselrichter(Nothing, "", ModPVscout.getBenuterWRDatabase(), New List(Of PVscout.Artikel.Wechselrichter), New PVscout.Artikel.Wechselrichter, Function(p_Text) p_Text)
            ' The save event is wired by reflection to the module's private static handler, as the
            ' main window's setup does. The second editor's lookup depends on that write reaching
            ' the user database.
            Dim l_Ereignis As EventInfo = l_Frm.GetType().GetEvent("schreibeWRInBenutzerDatenbank")
            l_Ereignis.AddEventHandler(l_Frm, [Delegate].CreateDelegate(l_Ereignis.EventHandlerType, GetType(ModPVscout).GetMethod("schreibeBenutzerWRInDB", BindingFlags.NonPublic Or BindingFlags.Static)))
            l_Frm.txtBezeichnung.Text = l_Name
            l_Frm.txtHersteller.Text = "Hersteller Y2"
            ' All nine numeric fields get 50, so the form has a complete set of values to save.
            For Each l_Feld As Galnelio.Controls.TextBoxDescValueUnitLanguage In {l_Frm.txtPacNenn, l_Frm.txtEingangsspannungMin, l_Frm.txtEingangsspannungMax, l_Frm.txtEingangsspannungMPPmin, l_Frm.txtAusgangsspannung, l_Frm.txtNennspannungMax, l_Frm.txtFrequenz, l_Frm.txtMaxWirkungsgrad, l_Frm.txtPdcMaximalMPP}
                l_Feld.Text = "50"
            Next
            l_Frm.txtAnzahlMPPI.Text = "2"
            l_Frm.buSave.PerformClick()

            ' gleich nach dem Speichern und nach dem Neustart (der Editor mit der Benutzerdatenbank): die Zeile gewählt, Bearbeiten
            For Each l_Editor As FrmWechselrichter In {l_Frm, New FrmWechselrichter(Nothing, "", ModPVscout.getBenuterWRDatabase(), New List(Of PVscout.Artikel.Wechselrichter), New PVscout.Artikel.Wechselrichter, Function(p_Text) p_Text)}
                l_Editor.Show()
                ' First throws if no row's third column contains the name, and that fails the test
                ' before the edit click.
                l_Editor.lvListeOverview.Items.Cast(Of System.Windows.Forms.ListViewItem)().First(Function(p_Zeile) p_Zeile.SubItems(2).Text.Contains(l_Name)).Selected = True
                l_Editor.buEdit.PerformClick()

                Assert.Equal(l_Name, l_Editor.txtBezeichnung.Text)
                l_Editor.Dispose()
            Next
            ' ein Wechselrichter mit Betriebsmittelzählung, ohne Internetportal: das Feld der Zählung zeigt Ja wie ein anderes gesetztes Merkmal
            Using l_Editor As New FrmWechselrichter(Nothing, "", ModPVscout.getBenuterWRDatabase(), New List(Of PVscout.Artikel.Wechselrichter), New PVscout.Artikel.Wechselrichter, Function(p_Text) p_Text)
                ' The private setzeWechselrichter is invoked by reflection with an inverter that
                ' has only counting and Bluetooth set.
                l_Editor.GetType().GetMethod("setzeWechselrichter", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(l_Editor, {New PVscout.Artikel.Wechselrichter With {.Betriebsmittelzaehlung = True, .Bluetooth = True}})
                ' Bluetooth is set, so its field shows the set-text. Counting must equal it, and
                ' the unset internet portal must differ.
                Assert.Equal(l_Editor.txtBluetooth.Text, l_Editor.txtBetriebsfuehrungZaehlung.Text)
                Assert.NotEqual(l_Editor.txtBluetooth.Text, l_Editor.txtInternetserviceInternetportal.Text)
            End Using
        Finally
            l_Start.Dispose()
            ModPVscout.g_infoTip = l_Tip
            ' Restores the file state from before the test.
            If l_Vorher Is Nothing Then
                File.Delete(l_Datei)
            Else
                File.WriteAllBytes(l_Datei, l_Vorher)
            End If
        End Try
    End Sub

End Class
