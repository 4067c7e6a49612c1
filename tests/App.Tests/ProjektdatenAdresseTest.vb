' Drives the real main window to check that address values typed into the project-data mask reach
' the project and survive a save and reopen. It sets `ModPVscout.g_projekt` and `g_dlgMain`, wires
' the window's events and creates its modules before any mask is shown. Then it fills six fields
' and leaves the mask by showing another module. It saves compressed XML to a temporary file,
' replaces the project and opens the file through `OpenProject`. Finally it reads each value back
' by property name.
Imports System.Linq
Imports Galnelio.Helper.XML
Imports Xunit

Public Class ProjektdatenAdresseTest

    ''' <summary>
    ''' Projekt > Projektdaten: Straße, PLZ, Ort, Land, Telefon und E-Mail, jeweils in das (obere) Feld der Maske getippt,
    ''' sind nach dem Verlassen, Speichern und Öffnen in den Projektdaten (ein Feld, das nichts liest, verlöre sie).
    ''' </summary>
    <Fact>
    Public Sub Getippte_Adresse_ist_nach_Speichern_und_Oeffnen_da()
        ' Each key doubles as a field-name suffix on the mask and as the property name read back,
        ' so `"Plz"` must find a field ending in `Plz` and `ProjektDaten.Plz` must return
        ' `"4020"`.
        Dim l_Werte As New Dictionary(Of String, String) From {{"Strasse", "Hauptstr. 1"}, {"Plz", "4020"}, {"Ort", "Linz"}, {"Land", "AT"}, {"Telefon", "0732 12345"}, {"Email", "eva@berg.de"}}
        Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "ProjektdatenAdresse_" & Guid.NewGuid().ToString("N") & ".pvs")
        Dim l_Start As New Programmstart()
        Try
            ModPVscout.g_projekt = New Projekt()
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                l_Hauptfenster.navUserMainFrameUserContainer.initUserControls()
                l_Hauptfenster.ShowUserCtrl("Projektdaten", False)
                Dim l_Maske As UserProjektdaten = CType(l_Hauptfenster.AktivesModul, UserProjektdaten)
                ' `Single` throws unless the mask holds exactly one `FlowLayoutPanel` directly,
                ' and only that panel's direct children are searched.
                Dim l_Felder As List(Of System.Windows.Forms.Control) = l_Maske.Controls.OfType(Of System.Windows.Forms.FlowLayoutPanel)().Single().Controls.Cast(Of System.Windows.Forms.Control)().ToList()
                For Each l_Wert As KeyValuePair(Of String, String) In l_Werte
                    ' ComboBoxes are skipped so that a key such as `"Land"` picks the typed field
                    ' even when a list ending in the same name exists; `First` throws if no field
                    ' matches.
                    Dim l_Feld As Object = l_Felder.First(Function(c) c.Name.EndsWith(l_Wert.Key) AndAlso Not TypeOf c Is System.Windows.Forms.ComboBox)
                    l_Feld.Text = l_Wert.Value
                Next
                ' The values reach the project only when the mask is left, so the save must come
                ' after this switch.
                l_Hauptfenster.ShowUserCtrl("Kundendaten", False)
                Assert.True(Serialisierer.Speichere(l_Datei, ModPVscout.g_projekt, enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))

                ' A fresh project guarantees that the asserted values can only have come from the
                ' file.
                ModPVscout.g_projekt = New Projekt()
                Assert.True(StandortProjektdateiTest.schliesseFragen(Function() ModPVscout.OpenProject(l_Datei, False)))
                ' Values and keys are enumerated in matching order, so each expected value is
                ' compared with the property named by its own key.
                Assert.Equal(l_Werte.Values, l_Werte.Keys.Select(Function(w) CStr(CallByName(ModPVscout.g_projekt.ProjektDaten, w, CallType.Get))))
            End Using
        Finally
            l_Start.Dispose()
            ' Runs even after a failed assertion; `File.Delete` does not throw when the file was
            ' never written.
            IO.File.Delete(l_Datei)
        End Try
    End Sub

End Class
