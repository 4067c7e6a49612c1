Imports System.Linq
Imports Xunit

''' <summary>
''' Issue 16, wave 16: die Maske von Lanvotra im Auswahlrahmen (FrmGestellsystem, Ziegel-Satteldach 30°, wie AC1Test):
''' ihre Designer-Listen tragen die Namen des Codes; GestellsystemAufGUISchreiben füllt Systemtyp, Schienentypen (aus
''' der mitgelieferten Datenbank_Lanvotra_Schienentyp.dat) und Klemmen; OK baut das gewählte System, das einlagige legt
''' seine Schienen (wie Z6bTest: 4 Module, je Feld 2 Schienen).
''' </summary>
Public Class AI1Test

    <Fact>
    Public Sub Lanvotra_Listen_gefuellt_OK_baut_das_gewaehlte_System()
        AC1Test.MitTabellen(Of PVscout.BaseGestellsystem.Lanvotra, UserGestellsystemLanvotra)("Lanvotra",
            Sub(b)
                Dim typ As Galnelio.IUserGestellsystemTyp = b
                Assert.Equal({PVscout.Gestellsystem.GestellsystemManager.LANVOTRA_EINLAGIG, PVscout.Gestellsystem.GestellsystemManager.LANVOTRA_ZWEILAGIG}, b.comboGestellsystemTyp.Items.Cast(Of Object)().ToArray())
                Assert.Equal({"Medium", "Strong"}, b.comboTraegerProfilArt.Items.OfType(Of Lanvotra.Typ.Schienentyp)().Select(Function(s) s.Bezeichnung).ToArray())
                Assert.NotEqual(-1, b.comboModulKlemmen.SelectedIndex)
                b.comboGestellsystemTyp.SelectedIndex = 1
                Assert.IsType(Of PVscout.Gestellsystem.Lanvotra.ZweilagigesKlemmsystem)(typ.erstelleGestellsystemVonGUI(True).IGestellsystem)
                b.comboGestellsystemTyp.SelectedIndex = 0
                Dim einlagig = typ.erstelleGestellsystemVonGUI(True)
                Assert.IsType(Of PVscout.Gestellsystem.Lanvotra.EinlagigesKlemmsystem)(einlagig.IGestellsystem)
                Assert.Equal(8, Z6bTest.Lege(einlagig).Count)
            End Sub,
            Sub() ModDatenbankLanvotra.getDatabase_LanvotraSchienentyp().Clear())
    End Sub

    ''' <summary>
    ''' Auf Trapezblech bietet die Maske dazu die Planklemme und als Befestigung die sechs Befestigungselemente fürs
    ''' Trapezblech (sortiert, wie die Liste des Designers; nicht die leeren Einträge des Designers, an denen OK scheiterte); OK baut mit der Planklemme das Plan-System.
    ''' </summary>
    <Fact>
    Public Sub Lanvotra_auf_Trapezblech_Planklemme_mit_Befestigungselement()
        AC1Test.MitTabellen(Of PVscout.BaseGestellsystem.Lanvotra, UserGestellsystemLanvotra)("Lanvotra",
            Sub(b)
                Dim typ As Galnelio.IUserGestellsystemTyp = b
                ModPVscout.getAktuellesDach().Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH
                typ.GestellsystemAufGUISchreiben(Nothing, 30, Galnelio.Typ.Dacheindeckung.TRAPEZBLECH)
                Assert.Contains(PVscout.Gestellsystem.GestellsystemManager.LANVOTRA_PLAN, b.comboGestellsystemTyp.Items.Cast(Of PVscout.Gestellsystem.Gestellsystemtyp)())
                Assert.Equal(Lanvotra.Typ.BefestigungselementBfmTrapez.getBefestigungselementBfmTrapezeRahmenlos().OrderBy(Function(e) e.ToString()), b.comboHolzschraube.Items.Cast(Of Lanvotra.Typ.BefestigungselementBfmTrapez)())
                b.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.LANVOTRA_PLAN
                Assert.IsType(Of PVscout.Gestellsystem.Lanvotra.PlanKlemmsystem)(typ.erstelleGestellsystemVonGUI(True).IGestellsystem)
            End Sub,
            Sub() ModDatenbankLanvotra.getDatabase_LanvotraSchienentyp().Clear())
    End Sub

End Class
