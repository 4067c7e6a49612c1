Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Xunit

''' <summary>
''' Issue 16, wave 17: Hersteller der Gruppe C im laufenden Programm (Rahmen FrmGestellsystem, Füllen der Dachzeichnung).
''' </summary>
Public Class BD1Test

    ''' <summary>
    ''' IXRATEC: die Klemmenliste des Bildschirms (comboModulKlemmen) steht auf dem Platz des Designers, unten in der Gruppe; sie
    ''' bietet bei unbekanntem Modulrahmen die vier Klemmsysteme, und die eloxierte Klemme gewählt baut OK das System mit
    ''' eloxierten Klemmen (erstelleGestellsystemVonGUI: Druck Setup), die Pressklemme ohne.
    ''' </summary>
    <Fact>
    Public Sub IXRATEC_Klemmenwahl_bestimmt_die_eloxierten_Klemmen()
        AC1Test.MitTabellen(Of PVscout.BaseGestellsystem.IXRATEC, UserGestellsystemIXRATEC)("IXRATEC",
            Sub(b)
                Dim typ As Galnelio.IUserGestellsystemTyp = b
                Assert.Same(b.GroupBoxGestellsystem, b.comboModulKlemmen.Parent)
                Assert.Equal(IXRATEC.Typ.Klemmsystem.getKlemmsysteme().Length, b.comboModulKlemmen.Items.Count)
                b.comboModulKlemmen.SelectedItem = IXRATEC.Typ.Klemmsystem.ALUMINIUM_ELOXIERT
                Assert.True(DirectCast(typ.erstelleGestellsystemVonGUI(True).IGestellsystem, PVscout.Gestellsystem.IXRATEC.BasisGestellIXRATEC).EloxierteKlemmenVerwenden)
                b.comboModulKlemmen.SelectedItem = IXRATEC.Typ.Klemmsystem.ALUMINIUM
                Assert.False(DirectCast(typ.erstelleGestellsystemVonGUI(True).IGestellsystem, PVscout.Gestellsystem.IXRATEC.BasisGestellIXRATEC).EloxierteKlemmenVerwenden)
            End Sub,
            Sub()
            End Sub)
    End Sub

    ''' <summary>
    ''' Lanvotra zweilagig (wie HerstellerGruppeBCTest Lanvotra einlagig, Sparren bei 20, 80 und 140 cm): unter den beiden
    ''' Modulschienen liegen zwei Grundschienen auf den Sparren bei 20 und 80 cm, so hoch wie das Modul (35..95 cm); die vier
    ''' Haken sitzen auf ihnen.
    ''' </summary>
    <Fact>
    Public Sub Lanvotra_Zweilagig_legt_Grundschienen_auf_die_Sparren()
        Dim schiene As New Global.Lanvotra.Typ.Schienentyp(HerstellerGruppeBCTest.Tabelle(), New List(Of Galnelio.Typ.Profilart), Nothing, False, "Standard", "Icon")
        Dim basis As New PVscout.BaseGestellsystem.Lanvotra()
        basis.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.ZweilagigesKlemmsystem, HerstellerGruppeBCTest.Modul(), 0.5D, 0.85D, 30D, Galnelio.Typ.Dachkonstruktion.SPARRENDACH, False,
                                    New Global.Lanvotra.Artikel.Haken(), Nothing, False, schiene, schiene, False, Nothing, False)
        Using fenster As New Form()
            Dim dach As RoofElemente = Nothing
            Dim bedarf = HerstellerGruppeBCTest.LegeGestell(fenster, basis, dach)
            Dim grund = dach.ListeSchienen.FindAll(Function(s) s.ArtDerSchiene = enumArtDerSchiene.Grundschiene)
            Assert.Equal({19.0F, 79.0F}, grund.Select(Function(s) s.Left_cm).ToArray())
            Assert.All(grund, Sub(s) Assert.Equal(New SizeF(10, 60), s.RailSize))
            Assert.Equal(2, dach.ListeSchienen.Count - grund.Count)
            Assert.Equal(4, bedarf.AnzahlBefestigungsmittel_St)
        End Using
    End Sub

End Class
