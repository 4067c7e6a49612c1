Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Solarspeicher > Filter: "Auswahl keine" hakt die Speicher der Liste ab, auch wenn das Projekt schon Speicher hat.
''' </summary>
Public Class SpeicherAuswahlKeineTest

    Private Const c_Instanz As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>
    ''' Nach einer Berechnung mit beiden Speichern hat das Projekt seine gewählten Speicher; "Auswahl keine" hakt alle
    ''' Zeilen ab (vorher blieb der Speicher des Projekts angehakt), und Berechnen meldet, dass kein Speicher angehakt ist.
    ''' </summary>
    <Fact>
    Public Sub Auswahl_keine_hakt_ab_und_Berechnen_meldet_es()
        SpeicherergebnisTest.imEntwurf(
            Sub(hauptfenster As FrmMain)
                SpeicherergebnisTest.rechne(hauptfenster, 3500D)
                Assert.True(ModPVscout.istSpeicherImProjekt())
                hauptfenster.ShowUserCtrl("PVSpeicherFilter", False)
                Dim seite As GUI.PVSpeicher.UserPVSpeicherFilter = AuslegungStartenTest.finde(Of GUI.PVSpeicher.UserPVSpeicherFilter)(hauptfenster)
                Dim liste As ListView = CType(GetType(GUI.PVSpeicher.UserPVSpeicherFilter).GetField("_lvListe", c_Instanz).GetValue(seite), ListView)
                Assert.Contains(liste.Items.Cast(Of ListViewItem)(), Function(z) z.Checked)

                ' der Knopf selbst, wie ein Klick des Anwenders (vorher war sein Klick mit nichts verbunden)
                Dim keine As Control = CType(GetType(GUI.PVSpeicher.UserPVSpeicherFilter).GetField("_btn_AuswahlKeine", c_Instanz).GetValue(seite), Control)
                GetType(Control).GetMethod("OnClick", c_Instanz).Invoke(keine, {EventArgs.Empty})
                Assert.DoesNotContain(liste.Items.Cast(Of ListViewItem)(), Function(z) z.Checked)

                Dim gemeldet As New List(Of String)
                Using l_Timer As New Timer With {.Interval = 200}
                    AddHandler l_Timer.Tick, Sub()
                                                 Dim hinweis As Form = Application.OpenForms.OfType(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "FrmMsgBox")
                                                 If hinweis Is Nothing Then Return
                                                 gemeldet.AddRange(hinweis.Controls.Cast(Of Control)().SelectMany(Function(c) c.Controls.Cast(Of Control)().Concat({c})).Select(Function(c) c.Text))
                                                 hinweis.Close()
                                             End Sub
                    l_Timer.Start()
                    GetType(GUI.PVSpeicher.UserPVSpeicherFilter).GetMethod("btn_AkkuBerechnen_Click", c_Instanz).Invoke(seite, {seite, EventArgs.Empty})
                End Using
                Assert.Contains(gemeldet, Function(t) t.Contains("mindestens einen Speicher"))
            End Sub)
    End Sub

    ''' <summary>
    ''' Der Filter nach Kapazität von 4 bis 6 kWh behält von den Speichern mit 5 und 10 kWh (ihre Kapazität in Wh) den
    ''' mit 5 kWh (vorher verglich er die Wh mit den Grenzen in kWh und ließ keinen übrig).
    ''' </summary>
    <Fact>
    Public Sub Kapazitaet_in_kWh_filtert_die_Speicher()
        Dim vorher = ModPVscout.g_projekt
        Try
            ModPVscout.g_projekt = New Projekt()
            Dim filter As New Galnelio.PVGenerator.FilterPVSpeicher() With {.Kapazitaet_Von_kwh = 4D, .Kapazitaet_Bis_kwh = 6D, .Kapazitaet_kwh_checked = True}
            Dim speicher As New List(Of Galnelio.Artikel.PvSpeicher) From {
                New Galnelio.Artikel.PvSpeicher With {.Artikelnummer = "SP-5", .Kapazitaet = 5000, .ArtikelIstVerfuegbar = True},
                New Galnelio.Artikel.PvSpeicher With {.Artikelnummer = "SP-10", .Kapazitaet = 10000, .ArtikelIstVerfuegbar = True}}
            Assert.Equal({"SP-5"}, filter.PVModuleVorsortieren(speicher).Select(Function(s) s.Artikelnummer).ToArray())
        Finally
            ModPVscout.g_projekt = vorher
        End Try
    End Sub

End Class
