Imports System.Linq
Imports Xunit

Public Class ProjektOhneAuslegungTest

    ''' <summary>
    ''' Ein Projekt ohne Auslegung: die Seite AC-Anschlussplan lädt sich, wie das Hauptfenster sie
    ''' anbindet (schreibeProjektWerteAufDieGui), ohne Fehler und ohne Anschlussplan, und die Speicherpräsentation
    ''' ohne Diagramm, so dass das Laden der übrigen Seiten weitergeht (vorher liefen beide auf die erste
    ''' Kombination, die es nicht gibt).
    ''' </summary>
    <Fact>
    Public Sub Seiten_laden_ohne_Auslegung()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                l_Hauptfenster.navUserMainFrameUserContainer.initUserControls()
                Dim l_Seite = l_Hauptfenster.navUserMainFrameUserContainer.Controls.OfType(Of GUI.ACAnschlussplan.UserACAnschlussplan)().Single()

                Assert.Null(Record.Exception(Sub() l_Seite.ReloadMe()))
                Assert.Null(ModPVscout.g_projekt.ACAnschlussPlan)
                Dim l_Speicher = l_Hauptfenster.navUserMainFrameUserContainer.Controls.OfType(Of GUI.PVSpeicher.UserPVSpeicherPraesentation)().Single()
                Assert.Null(Record.Exception(Sub() l_Speicher.ReloadMe()))
            End Using
        End Using
    End Sub

End Class
