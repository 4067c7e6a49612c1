Imports System.IO
Imports Xunit

''' <summary>
''' Der Knopf "in Datenbank speichern" der Kundenseite (UserKundendaten.buSave): FrmMain.speicherKundendatenInDB,
''' an g_dlgMain_speicherKundendatenInDB gebunden, schreibt den Kunden in die Benutzerdatenbank.
''' </summary>
Public Class KundendatenSpeichernTest

    ''' <summary>
    ''' Ein Kunde mit Name und Vorname, auf der Kundenseite mit ihrem Speichern-Knopf gesichert, steht danach in der
    ''' Benutzerdatenbank, die der Kundeneditor liest; vorher tat der Knopf nichts.
    ''' </summary>
    <Fact>
    Public Sub SpeichernKnopf_KundeInDerBenutzerdatenbank()
        Dim l_Datei As String = Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Kontakt.Kundendaten)).getDateinameMitPfad(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(False), GetType(List(Of Galnelio.Kontakt.Kundendaten)))
        Dim l_Vorher As Byte() = If(File.Exists(l_Datei), File.ReadAllBytes(l_Datei), Nothing)
        Dim l_Name As String = "Berg" & Guid.NewGuid().ToString("N")
        Using l_Start As New Programmstart()
            Try
                ModPVscout.g_projekt = New Projekt()
                Using l_Hauptfenster As New FrmMain(), l_Seite As New UserKundendaten()
                    ModPVscout.g_dlgMain = l_Hauptfenster
                    ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                    l_Hauptfenster.addHandlers(l_Seite)
                    l_Seite.labName.Text = l_Name
                    l_Seite.labVorName.Text = "Eva"

                    l_Seite.buSave.PerformClick()
                End Using

                Assert.Contains(l_Name, ModPVscout.getBenuterKundendatenDatabase().Select(Function(p_Kunde) p_Kunde.Name))
            Finally
                If l_Vorher Is Nothing Then
                    File.Delete(l_Datei)
                Else
                    File.WriteAllBytes(l_Datei, l_Vorher)
                End If
            End Try
        End Using
    End Sub

End Class
