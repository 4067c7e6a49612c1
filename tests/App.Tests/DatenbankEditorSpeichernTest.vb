' Checks that each database editor shows its save action on the edit page and hides or disables it
' once the overview is active again. Each test shows the form first, because a control reports
' Visible only while its form is visible. It then switches pages through
' userRegisterkarten.setAktive. The distributor test also clicks the apply button, reads the user
' database and restores its file in Finally. The contact and inverter tests swap the global
' tooltip and put it back.
Imports Xunit

''' <summary>
''' Die Datenbank-Editoren aus Bearbeiten > Datenbanken: "Speichern" ist auf der Seite Bearbeiten zu sehen
''' und aus, sobald die Übersicht wieder gezeigt wird (die Konstruktoren blenden es aus, die Seitenwechsel schalten es).
''' </summary>
Public Class DatenbankEditorSpeichernTest
    <Fact>
    Public Sub PVSpeicherEditor_SpeichernAufDerSeiteBearbeiten()
        Using l_Start As New Programmstart()
            Using l_Frm As New FrmPVSpeicher(Nothing, "", New List(Of Galnelio.Artikel.PvSpeicher), New List(Of Galnelio.Artikel.PvSpeicher), New List(Of Galnelio.Artikel.Wechselrichter), New List(Of PVscout.Artikel.Wechselrichter), New Galnelio.Artikel.PvSpeicher, Function(p_Text) p_Text)
                l_Frm.Show()
                ' Right after the constructor the overview is active and Save is hidden.
                Assert.False(l_Frm.buSave.Visible)
                l_Frm.userRegisterkarten.setAktive(NameOf(l_Frm.pEdit))
                ' Visible and Enabled are asserted together, because a visible but disabled button
                ' would not react to PerformClick.
                Assert.True(l_Frm.buSave.Visible AndAlso l_Frm.buSave.Enabled)
                l_Frm.userRegisterkarten.setAktive(NameOf(l_Frm.pOverview))
                ' Back on the overview only Enabled is asserted false, while Edit stays visible
                ' there.
                Assert.False(l_Frm.buSave.Enabled)
                Assert.True(l_Frm.buEdit.Visible)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Verteiler-Editor: außerhalb der Übersicht bietet p_Overview "Übernehmen" an; es speichert den Verteiler der Maske
    ''' (wie g_dlgMain_SetzeDatenbankenModulverteiler das Speichern an bew hängt).
    ''' </summary>
    <Fact>
    Public Sub ModulverteilerEditor_UebernehmenSpeichert()
        Dim l_Start As New Startzustand()
        ' The distributor file is backed up because the apply click below writes to the user
        ' database.
        Dim l_Datei As String = Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.Modulverteiler)).getDateinameMitPfad(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(False), GetType(List(Of Galnelio.Artikel.Modulverteiler)))
        Dim l_Vorher As Byte() = If(System.IO.File.Exists(l_Datei), System.IO.File.ReadAllBytes(l_Datei), Nothing)
        Try
            ' The list passed in is empty; the save goes to the user database file through bew,
            ' not into this list.
            Using l_Frm As New FrmModulverteiler(Nothing, "", New List(Of Galnelio.Artikel.Modulverteiler), Nothing, New Galnelio.Artikel.Modulverteiler, Function(p_Text) p_Text)
                AddHandler l_Frm.schreibeModulverteilerInBenutzerDatenbank, CType([Delegate].CreateDelegate(GetType(FrmModulverteiler.schreibeModulverteilerInBenutzerDatenbankEventHandler), GetType(ModPVscout).GetMethod("bew", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)), FrmModulverteiler.schreibeModulverteilerInBenutzerDatenbankEventHandler)
                l_Frm.Show()
                ' Found by name anywhere in the control tree; Single fails unless exactly one
                ' control has that name.
                Dim l_Uebernehmen As Galnelio.Controls.ButtonLanguage = CType(l_Frm.Controls.Find("buFrmBaseApply", True).Single(), Galnelio.Controls.ButtonLanguage)
                l_Frm.userRegisterkarten.setAktive(NameOf(l_Frm.pEdit))
                Assert.True(l_Uebernehmen.Visible AndAlso l_Uebernehmen.Enabled)
                ' A unique manufacturer lets the assert find the entry among whatever the user
                ' database already holds.
                Dim l_Hersteller As String = "Hersteller " & Guid.NewGuid().ToString("N")
                l_Frm.txtBezeichnung.Text = "Verteiler C11"
                l_Frm.txtHerstellername.Text = l_Hersteller
                l_Frm.txtTyp.Text = "GAK 2"
                l_Frm.lab_ModulName_extern.Text = "Verteiler C11"
                l_Frm.lab_ModulBezeichnung_extern.Text = l_Hersteller
                l_Uebernehmen.PerformClick()
                ' Read back from the user database, so the apply click must have reached the
                ' handler bound above.
                Assert.Contains(l_Hersteller, ModPVscout.getBenutzerModulverteilerDatabase().Select(Function(p_Verteiler) p_Verteiler.Hersteller))
                l_Frm.userRegisterkarten.setAktive(NameOf(l_Frm.pOverview))
                ' On the overview the apply button is hidden again.
                Assert.False(l_Uebernehmen.Visible)
            End Using
        Finally
            l_Start.Dispose()
            ' Restores the file as it was, or removes it when the test created it.
            If l_Vorher Is Nothing Then
                System.IO.File.Delete(l_Datei)
            Else
                System.IO.File.WriteAllBytes(l_Datei, l_Vorher)
            End If
        End Try
    End Sub

    ''' <summary>Ansprechpartner-Editor: auf der Seite Bearbeiten kann ein Kontakt gespeichert werden, auch der erste (leere Liste).</summary>
    <Fact>
    Public Sub AnsprechpartnerEditor_SpeichernAufDerSeiteBearbeiten()
        ' The tooltip is replaced for the duration because the editors' buttons set it, and
        ' restored in Finally.
        Dim l_Tip As System.Windows.Forms.ToolTip = ModPVscout.g_infoTip
        Dim l_Start As New Startzustand()
        Try
            ModPVscout.g_infoTip = New System.Windows.Forms.ToolTip()
            Using l_Frm As New FrmAnsprechpartner(Nothing, "", New List(Of Galnelio.Kontakt.Ansprechpartner), Function(p_Text) p_Text, True)
                l_Frm.Show()
                Assert.False(l_Frm.buSave.Visible)
                l_Frm.userRegisterkarten.setAktive(NameOf(l_Frm.pEdit))
                Assert.True(l_Frm.buSave.Visible AndAlso l_Frm.buSave.Enabled)
                l_Frm.userRegisterkarten.setAktive(NameOf(l_Frm.pOverview))
                Assert.False(l_Frm.buSave.Enabled)
            End Using
        Finally
            l_Start.Dispose()
            ModPVscout.g_infoTip = l_Tip
        End Try
    End Sub

    ''' <summary>Wechselrichter-Editor: außerhalb der Übersicht ist Speichern zu sehen und eingeschaltet, auf der Übersicht aus.</summary>
    <Fact>
    Public Sub WechselrichterEditor_SpeichernAufDerSeiteBearbeiten()
        Dim l_Tip As System.Windows.Forms.ToolTip = ModPVscout.g_infoTip
        Dim l_Start As New Startzustand()
        Try
            ModPVscout.g_infoTip = New System.Windows.Forms.ToolTip()
            ' Both lists are empty, so only the page switch decides the state of Save here.
            Using l_Frm As New FrmWechselrichter(Nothing, "", New List(Of PVscout.Artikel.Wechselrichter), New List(Of PVscout.Artikel.Wechselrichter), New PVscout.Artikel.Wechselrichter, Function(p_Text) p_Text)
                l_Frm.Show()
                Assert.False(l_Frm.buSave.Visible)
                l_Frm.userRegisterkarten.setAktive(NameOf(l_Frm.pEdit))
                Assert.True(l_Frm.buSave.Visible AndAlso l_Frm.buSave.Enabled)
                l_Frm.userRegisterkarten.setAktive(NameOf(l_Frm.pOverview))
                Assert.False(l_Frm.buSave.Enabled)
            End Using
        Finally
            l_Start.Dispose()
            ModPVscout.g_infoTip = l_Tip
        End Try
    End Sub

End Class
