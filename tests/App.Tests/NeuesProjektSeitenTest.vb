' Uses AuslegungStartenTest.plane to get a main window that already holds a design, then checks
' that File > New reloads the pages with the empty project and that reopening the design choice
' shows nothing old and raises no dialog.
Imports System.Linq
Imports Xunit

Public Class NeuesProjektSeitenTest

    ''' <summary>
    ''' Datei > Neu nach einer Auslegung, während die Kundenmaske mit einem Kunden steht: die Maske
    ''' zeigt das neue, leere Projekt, und die Seite Auswahl zeigt keine Auslegung des alten Projekts
    ''' und meldet keinen Fehler.
    ''' </summary>
    <Fact>
    Public Sub Neu_zeigt_leere_Seiten_ohne_die_alte_Auslegung()
        AuslegungStartenTest.plane(False,
            Sub(hauptfenster As FrmMain, dach As PVscout.Dachzeichnung.DatenDachzeichnung)
                hauptfenster.ShowUserCtrl("AuslegungAlternativenErgebnis", False)
                Dim l_Auswahl As GUI.Auslegung.UserAuslegung = CType(hauptfenster.AktivesModul, GUI.Auslegung.UserAuslegung)
                ' The panel must hold the old design's controls first, or the final empty check
                ' proves nothing.
                Assert.NotEmpty(l_Auswahl.LayoutPanel_AuslegungNeu.Controls)
                hauptfenster.ShowUserCtrl("Kundendaten", False)
                Dim l_Kunde As UserKundendaten = CType(hauptfenster.AktivesModul, UserKundendaten)
                l_Kunde.labName.Text = "Berger"

                hauptfenster.mIDateiProjektNeu.PerformClick()
                ' The same control instance is checked after File > New, so it shows that the page
                ' was reloaded; appending "" turns a Nothing text into "".
                Assert.Equal("", l_Kunde.labName.Text & "")
                Dim l_Meldungen As New List(Of String)
                ' A modal form runs its own message loop, so this timer still ticks there every
                ' 200 ms, records the form's title and closes it instead of blocking the test.
                Using l_Antwort As New System.Windows.Forms.Timer With {.Interval = 200}
                    AddHandler l_Antwort.Tick, Sub()
                                                   For Each l_Form As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToList()
                                                       If l_Form.Modal Then l_Meldungen.Add(l_Form.Text) : l_Form.Close()
                                                   Next
                                               End Sub
                    l_Antwort.Start()
                    hauptfenster.ShowUserCtrl("AuslegungAlternativenErgebnis", False)
                End Using
                Assert.Empty(l_Meldungen)
                Assert.Empty(l_Auswahl.LayoutPanel_AuslegungNeu.Controls)
            End Sub)
    End Sub

End Class
