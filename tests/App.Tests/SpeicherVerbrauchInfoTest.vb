Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Die Verbrauchsübersicht eines Speichers (FrmPvSpeicherVerbrauchInfo), wie die Alternativen des Solarspeichers sie öffnen.
''' </summary>
Public Class SpeicherVerbrauchInfoTest

    ''' <summary>
    ''' Nach einer Berechnung mit beiden mitgelieferten Speichern öffnet der Knopf "ohne Speicher" der ersten Zeile die
    ''' Übersicht ohne Speicher: Eigenverbrauch und Autarkie des Direktverbrauchs, Direktverbrauch, Einspeisung und Bezug
    ''' (vorher 0: die Speicherrechnung gab die Werte ohne Speicher nicht weiter).
    ''' </summary>
    <Fact>
    Public Sub Uebersicht_ohne_Speicher_zeigt_den_Direktverbrauch()
        SpeicherergebnisTest.imEntwurf(
            Sub(hauptfenster As FrmMain)
                SpeicherergebnisTest.rechne(hauptfenster, 3500D)
                hauptfenster.ShowUserCtrl("PVSpeicher", False)
                Dim alternativen As GUI.PVSpeicher.UserPVSpeicherAlternativen = CType(hauptfenster.AktivesModul, GUI.PVSpeicher.UserPVSpeicherAlternativen)
                Dim liste As ListView = CType(GetType(GUI.PVSpeicher.UserPVSpeicherAlternativen).GetField("_lvListe", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(alternativen), ListView)
                Dim knopf As Control = liste.Controls.Cast(Of Control)().First(Function(c) "OhneAkku_1".Equals(c.Tag))
                GetType(GUI.PVSpeicher.UserPVSpeicherAlternativen).GetMethod("ButtonDetailsOhneAkku_Clicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(alternativen, {knopf, EventArgs.Empty})
                Dim kombi = ModPVscout.g_projekt.AkkuKombinationen.getKombinationen()(0)
                Using info As FrmPvSpeicherVerbrauchInfo = CType(GetType(GUI.PVSpeicher.UserPVSpeicherAlternativen).GetField("m_frmDialogVerbrauchInfoOAkku", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(alternativen), FrmPvSpeicherVerbrauchInfo)
                    Assert.InRange(CDbl(info.labEigenverbrauchquote.TextValue), 1, kombi.EigenverbrauchsQuote_Absolut * 100)
                    Assert.InRange(CDbl(info.labAutarkiegrad.TextValue), 1, kombi.AutakieGrad_Absolut * 100)
                    Assert.Equal(kombi.DirektVerbrauch_kWh, CDbl(info.labDirektverbrauch.TextValue), 3)
                    Assert.True(CDbl(info.labEingespeist.TextValue) > kombi.EingespeistNetz_kWh)
                    Assert.True(CDbl(info.labBezogen.TextValue) > kombi.BezogenNetz_kWh)
                End Using
            End Sub)
    End Sub

    ''' <summary>
    ''' Die Übersicht mit Speicher (Knopf "mit Speicher" der zweiten Zeile) nennt Hersteller und Typ des Speichers (vorher
    ''' blieb der Typ leer: die mitgelieferten Speicher trugen ihren Namen, aber keine Typbezeichnung, die die Übersicht liest).
    ''' </summary>
    <Fact>
    Public Sub Uebersicht_mit_Speicher_nennt_Hersteller_und_Typ()
        SpeicherergebnisTest.imEntwurf(
            Sub(hauptfenster As FrmMain)
                SpeicherergebnisTest.rechne(hauptfenster, 3500D)
                hauptfenster.ShowUserCtrl("PVSpeicher", False)
                Dim alternativen As GUI.PVSpeicher.UserPVSpeicherAlternativen = CType(hauptfenster.AktivesModul, GUI.PVSpeicher.UserPVSpeicherAlternativen)
                Dim liste As ListView = CType(GetType(GUI.PVSpeicher.UserPVSpeicherAlternativen).GetField("_lvListe", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(alternativen), ListView)
                Dim knopf As Control = liste.Controls.Cast(Of Control)().First(Function(c) "MitAkku_2".Equals(c.Tag))
                GetType(GUI.PVSpeicher.UserPVSpeicherAlternativen).GetMethod("ButtonDetailsMitAkku_Clicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(alternativen, {knopf, EventArgs.Empty})
                Dim speicher = ModPVscout.g_projekt.AkkuKombinationen.getKombinationen()(1).PVSpeicher
                Using info As FrmPvSpeicherVerbrauchInfo = CType(GetType(GUI.PVSpeicher.UserPVSpeicherAlternativen).GetField("m_frmDialogVerbrauchInfoMAkku", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(alternativen), FrmPvSpeicherVerbrauchInfo)
                    Assert.Equal("Allgemein", info.labSpeicherHerstellerWert.Text)
                    Assert.Equal(speicher.Name, info.labSpeicherTypWert.Text)
                    Assert.StartsWith("Speicher ", info.labSpeicherTypWert.Text)
                End Using
            End Sub)
    End Sub

End Class
