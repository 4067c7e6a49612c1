Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Issue 15, Welle 18 (cc1): die Stücklisten der Hersteller RALLATIX, MiveTro, Obrotor und welvinex mit verschalteten
''' Modulen, wie die Seite Stückliste sie zeigt.
''' </summary>
Public Class CC1Test

    ''' <summary>
    ''' Ein Dach (1,8 m x 1,1 m) der gegebenen Art im Hauptfenster; im Schritt "Dachhaken" (FrmGestellsystem, gezeigt, wie die
    ''' Navigation ihn öffnet) der Hersteller T gewählt und OK; 4 Module M-1 (35 mm) gelegt, "Statik berechnen", die Seite
    ''' verlassen, die Module verschaltet (wie BE1Test), dann die Seite Stückliste: ihre Zeilen (Artikelnummer, Anzahl).
    ''' Die Tabellen Datenbank_&lt;p_Hersteller&gt;_*.dat werden wie bei der Installation kopiert; p_Leeren leert die
    ''' Zwischenspeicher der Tabellen des Herstellers vorher und nachher.
    ''' </summary>
    Friend Shared Function Stueckliste(Of T As PVscout.Dachzeichnung.BaseGestellsystem)(ByVal p_Dachart As Galnelio.Typ.Dachart, ByVal p_Eindeckung As Galnelio.Typ.Dacheindeckung,
                                                                                     ByVal p_Hersteller As String, ByVal p_Leeren As Action) As Dictionary(Of String, String)
        Dim l_Zeilen As Dictionary(Of String, String) = Nothing
        CA1Test.MitTabellen(p_Hersteller, p_Leeren,
            Sub()
                Using l_Start As New W18Start(), l_Hauptfenster As New FrmMain()
                    ModPVscout.g_projekt = New Projekt()
                    ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
                    ModPVscout.g_projekt.GelaendeKategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_2
                    ModPVscout.g_projekt.Schneelastzone = Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_2
                    ModPVscout.g_dlgMain = l_Hauptfenster
                    ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                    l_Hauptfenster.initialisieren()
                    l_Hauptfenster.ShowUserCtrl("FrmDach", False)
                    Dim l_Seite = DirectCast(l_Hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                    Dim l_Dach As New PVscout.Dachzeichnung.DatenDachzeichnung() With {.ID = 1, .Dachart = p_Dachart, .DachNeigung_grad = If(p_Dachart = Galnelio.Typ.Dachart.FLACHDACH, 0, 30),
                        .Dacheindeckung = p_Eindeckung, .DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH,
                        .PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D},
                        .ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint) From {
                            New Galnelio.Dachzeichnung.Data.RoofPoint(0, "", New Drawing.PointF(0, 0)), New Galnelio.Dachzeichnung.Data.RoofPoint(1, "", New Drawing.PointF(1800, 0)),
                            New Galnelio.Dachzeichnung.Data.RoofPoint(2, "", New Drawing.PointF(1800, 1100)), New Galnelio.Dachzeichnung.Data.RoofPoint(3, "", New Drawing.PointF(0, 1100))}}
                    ModPVscout.g_projekt.Daecherliste.Clear()
                    ModPVscout.g_projekt.Daecherliste.Add(l_Dach)
                    ModPVscout.setzeSelektiertesDachID(l_Dach.ID)
                    l_Seite.Roof1.setDaten(l_Dach)
                    l_Seite.importDatenAusDatenDachzeichnung(l_Dach)
                    l_Seite.Roof1.UpdateModul(l_Dach.PVModul, False)

                    Using l_Dialog = CType(Activator.CreateInstance(GetType(FrmGestellsystem), l_Hauptfenster), FrmGestellsystem)
                        ModPVscout.addHandlerToWindowsForm(l_Dialog)
                        l_Dialog.setAktiv()
                        l_Dialog.Show()
                        l_Dialog.comboGestellsystemHersteller.SelectedItem = l_Dialog.comboGestellsystemHersteller.Items.OfType(Of T)().Single()
                        GetType(FrmGestellsystem).GetMethod("buFrmBaseOk_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(l_Dialog, {Nothing, EventArgs.Empty})
                        ModPVscout.removeHandlerToWindowsForm(l_Dialog)
                    End Using
                    Assert.IsType(Of T)(l_Dach.BaseGestellsystem)

                    l_Zeilen = BE1Test.ZurStueckliste(l_Hauptfenster, l_Seite, l_Dach, 0, 110).lvListe.Items.Cast(Of ListViewItem)().ToDictionary(Function(z) z.SubItems(1).Text, Function(z) z.SubItems(4).Text)
                End Using
            End Sub)
        Return l_Zeilen
    End Function

    Private Shared Sub MiveTroLeeren()
        ModDatenbankMiveTro.getDatabase_MiveTroSchienentyp().Clear()
        ModDatenbankMiveTro.getDatabaseSchraubenMiveTro().Clear()
        ModDatenbankMiveTro.getDatabaseUnterkonstruktionMiveTro().Clear()
    End Sub

    ''' <summary>
    ''' MiveTro auf dem Flachdach (Kies): die Aufständerung listet je Modul ihre Klemmen und Schrauben
    ''' (Aufstaenderung.getStueckliste, Artikel aus Datenbank_MiveTro_Schraube/_Unterkonstruktion.dat): 4 Module geben
    ''' 4 Mittel- und 4 Endklemmen, 16 Flachkopf- und 16 Sechskantschrauben, 3 Distanzstücke. Ohne Bautenschutz (auf
    ''' dem Bildschirm nicht angehakt) keine Schutzmatte (vorher warf die Liste an ihm, und sie hielt nur die Module).
    ''' Auf dem Ziegel-Satteldach das einlagige System: je Modul außer einem die Schraube CRP (BasisGestellMiveTro).
    ''' </summary>
    <Fact>
    Public Sub MiveTro_listet_Klemmen_und_Schrauben_je_Modul()
        Dim l_Zeilen = Stueckliste(Of PVscout.BaseGestellsystem.MiveTro)(Galnelio.Typ.Dachart.FLACHDACH, Galnelio.Typ.Dacheindeckung.KIESSCHUETTUNG, "MiveTro", AddressOf MiveTroLeeren)
        Assert.Equal({"4100576", "4100582", "4100690", "4101102", "4101696", "M-1"}, l_Zeilen.Keys.OrderBy(Function(k) k, StringComparer.Ordinal).ToArray())
        Assert.Equal({"3", "16", "4", "4", "16", "4"}, l_Zeilen.OrderBy(Function(z) z.Key, StringComparer.Ordinal).Select(Function(z) z.Value).ToArray())

        l_Zeilen = Stueckliste(Of PVscout.BaseGestellsystem.MiveTro)(Galnelio.Typ.Dachart.SATTELDACH, Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE, "MiveTro", AddressOf MiveTroLeeren)
        Assert.Equal("3", l_Zeilen("CRP/A4/A4 6.3/19 (20mm)"))
    End Sub

    Private Shared Sub RALLATIXLeeren()
        ModDatenbankRALLATIX.getDatabaseHakenRALLATIX().Clear()
        ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp().Clear()
        ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX().Clear()
        ModDatenbankRALLATIX.getDatabaseUnterkonstruktionRALLATIX().Clear()
    End Sub

    ''' <summary>
    ''' RALLATIX auf dem Ziegel-Satteldach (sein einlagiges Klemmsystem, 4 Felder je 2 Schienen): je Endklemme (4 Felder
    ''' zu 4) die Schraube M8x25 (Schraube.getArtNrSchraubeFuerEndklemme) und die Klemmschraube 8000946 der Schiene ohne
    ''' Nutenstein, aus Datenbank_RALLATIX_Schraube.dat (vorher keine Tabelle: die Liste hielt nur die Module).
    ''' </summary>
    <Fact>
    Public Sub RALLATIX_Einlagig_listet_die_Schrauben_seiner_Endklemmen()
        Dim l_Zeilen = Stueckliste(Of PVscout.BaseGestellsystem.RallaTix)(Galnelio.Typ.Dachart.SATTELDACH, Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE, "RALLATIX", AddressOf RALLATIXLeeren)
        Assert.Equal("16", l_Zeilen(RALLATIX.Artikel.Schraube.c_ARTNR_M8x25))
        Assert.Equal("16", l_Zeilen("8000946"))
    End Sub

End Class
