Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' Die Datenbank-Editoren (Bearbeiten → Datenbanken, ModPVscout.21): was ein Editor speichert,
''' schreibt ModPVscout in die Benutzerdatenbank im Ordner der Anwenderdaten, und diese liest das
''' Programm beim nächsten Start wieder.
''' </summary>
Public Class W20DatenbankTest

    ''' <summary>
    ''' Ein neuer Modulverteiler, im Editor eingegeben und mit "Speichern" (buSave) gesichert, geht
    ''' über das Ereignis schreibeModulverteilerInBenutzerDatenbank an ModPVscout (bew) und steht
    ''' in der Benutzerdatenbank, die getBenutzerModulverteilerDatabase beim nächsten Start liest.
    ''' </summary>
    <Fact>
    Public Sub NeuerModulverteiler_NachNeustartInDerDatenbank()
        Dim l_Statisch As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Static
        Dim l_Start As New W20Startzustand()
        Dim l_Datei As String = Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.Modulverteiler)).getDateinameMitPfad(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(False), GetType(List(Of Galnelio.Artikel.Modulverteiler)))
        Dim l_Vorher As Byte() = If(File.Exists(l_Datei), File.ReadAllBytes(l_Datei), Nothing)
        Try
            ' wie g_dlgMain_SetzeDatenbankenModulverteiler: der Editor mit der Benutzerliste, sein Speichern an bew
            Dim l_Frm As New FrmModulverteiler(Nothing, "", New List(Of Galnelio.Artikel.Modulverteiler), Nothing, New Galnelio.Artikel.Modulverteiler, Function(p_Text) p_Text)
            AddHandler l_Frm.schreibeModulverteilerInBenutzerDatenbank, CType([Delegate].CreateDelegate(GetType(FrmModulverteiler.schreibeModulverteilerInBenutzerDatenbankEventHandler), GetType(ModPVscout).GetMethod("bew", l_Statisch)), FrmModulverteiler.schreibeModulverteilerInBenutzerDatenbankEventHandler)
            ' der Hersteller des Verteilers ist der des Artikels (getBenutzerModulverteiler)
            Dim l_Hersteller As String = "Hersteller " & Guid.NewGuid().ToString("N")
            l_Frm.txtBezeichnung.Text = "Verteiler W20"
            l_Frm.txtHerstellername.Text = l_Hersteller
            l_Frm.txtTyp.Text = "GAK 4"
            l_Frm.lab_ModulName_extern.Text = "Verteiler W20"
            l_Frm.lab_ModulBezeichnung_extern.Text = l_Hersteller

            l_Frm.buSave.PerformClick()

            Dim l_Gelesen = ModPVscout.getBenutzerModulverteilerDatabase()
            Assert.Contains(l_Hersteller, l_Gelesen.Select(Function(p_Verteiler) p_Verteiler.Hersteller))
        Finally
            l_Start.Dispose()
            If l_Vorher Is Nothing Then
                File.Delete(l_Datei)
            Else
                File.WriteAllBytes(l_Datei, l_Vorher)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Ohne Namen (leeres Pflichtfeld) weist "Speichern" den Verteiler ab: checkName setzt die
    ''' Meldung des Editors (den Text seines Sprachschlüssels) in die Statuszeile; nichts geht an die
    ''' Benutzerdatenbank. (Die rote Farbe, die checkName setzt, verwirft LabelLanguage.Forecolor.)
    ''' </summary>
    <Fact>
    Public Sub LeererName_WirdMitMeldungAbgewiesen()
        Using New W20Startzustand()
            Dim l_Frm As New FrmModulverteiler(Nothing, "", New List(Of Galnelio.Artikel.Modulverteiler), Nothing, New Galnelio.Artikel.Modulverteiler, Function(p_Text) "Sprache[" & p_Text & "]")
            Dim l_Geschrieben As Integer = 0
            AddHandler l_Frm.schreibeModulverteilerInBenutzerDatenbank, Sub(p_Sender, p_Verteiler) l_Geschrieben += 1
            l_Frm.txtHerstellername.Text = "Hersteller W20"
            l_Frm.lab_ModulBezeichnung_extern.Text = "Hersteller W20"
            l_Frm.lab_ModulName_extern.Text = String.Empty

            l_Frm.buSave.PerformClick()

            Assert.Equal(0, l_Geschrieben)
            Assert.Equal("Sprache[]", l_Frm.labStatus.Text)
        End Using
    End Sub

End Class
