' Shows a generator summary for one roof in a user control painted with flicker-reducing styles.
' updateInfos takes a roof ID and gets its info from ModPVscout. If an inverter and wiring exist,
' it fills the labels with module data, plus string voltages, currents, power and area computed
' from module methods at the temperature and irradiance limits that ModPVscout supplies. Otherwise
' it shows a translated placeholder and zeros.
Imports Galnelio.Controls

Namespace GUI.Auslegung
Public Class UserPVGeneratorInfo
    Inherits Galnelio.UserControl

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Hinzugefügt, um zu verhindern, dass Ansichten flackern
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.Opaque, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.UserPaint, True)
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Diese Funktion aktualisiert alle Elemente der Momentanansicht dieser Klasse
    ''' </summary>
    ''' <param name="ID">Ist die Dach-ID, deren Generatorinformationen aktualisiert werden sollen.</param>
    Public Sub updateInfos(ByVal ID As Integer)

        ' Paired with ResumeLayout(True) at the end, so the many label changes cause a single
        ' layout pass.
        Me.SuspendLayout()

        'Now get the module an display it.
        Dim dach As Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo = ModPVscout.getDachInfo(ID)

        If dach.verschaltungsInfo.isWechselrichterUndVerschaltungVorhanden Then
            Dim Modul As Galnelio.[Interface].Elektrik.IPVModul = dach.verschaltungsInfo.PVModul
            ' The same module object, viewed as an article, to read its manufacturer.
            Dim Hersteller As Galnelio.[Interface].Artikel.IArtikel = Modul

            ' When the name contains a colon anywhere, the first five characters are dropped;
            ' otherwise the full name is shown.
            If Hersteller.Hersteller.IndexOf(":") >= 0 Then
                Me.labModulherstellerWert.Text = Hersteller.Hersteller.Substring(5, Hersteller.Hersteller.Length - 5)
            Else
                Me.labModulherstellerWert.Text = Hersteller.Hersteller
            End If

            Me.labModultypWert.Text = Modul.Typ
            Me.labAnzahlModule.TextKeyValue = dach.verschaltungsInfo.ArrAnschlussklemmen.getMaxAnzahlModuleProString
            ' Highest open-circuit voltage, at the lowest module temperature, times the longest
            ' string. For example, 40 V × 20 modules = 800 V.
            Me.labMaxStrangSpannung.TextKeyValue = Modul.getUoc_V(ModPVscout.getMinTemperaturModulUoc_grad, ModPVscout.getMinBestrahlungsstaerke.Value, False) * dach.verschaltungsInfo.ArrAnschlussklemmen.getMaxAnzahlModuleProString
            ' Uses the highest module temperature but the same longest string length as the
            ' maximum.
            Me.labMinStrangspannung.TextKeyValue = Modul.getUoc_V(ModPVscout.getMaxTemperaturModul_grad, ModPVscout.getMinBestrahlungsstaerke.Value, False) * dach.verschaltungsInfo.ArrAnschlussklemmen.getMaxAnzahlModuleProString
            Me.labMaxStrangStrom.TextKeyValue = Modul.getIsc_A(ModPVscout.getMinTemperaturModulUoc_grad, ModPVscout.getMinBestrahlungsstaerke.Value, False)

            Me.labSpannungMPP.TextKeyValue = Modul.getUmpp_V(ModPVscout.getMinTemperaturModuluMpp_grad, ModPVscout.getMaxBestrahlungsstaerke.Value, False)

            ' Berechne  die Stranginformationen aus.
            ' Berechne die anzahl der Strings fuer das Teildach.

            Me.labanzahlstrings.TextKeyValue = dach.verschaltungsInfo.ArrAnschlussklemmen.getAnzahlStraengeProDach(ID, dach.verschaltungsInfo)

            ' Rounded to whole watts. For example, 400 W × 25 modules = 10000.
            Me.labGeneratorleistung.TextKeyValue = Math.Round(Modul.Pmpp_W * dach.verschaltungsInfo.getModuleAnzahl)

            ' Area scaled by efficiency as a percent. For example, 2 m² × 10 modules × 20/100 = 4.
            Me.labGeneratroflaeche.TextKeyValue = Modul.Flaeche_qm * dach.verschaltungsInfo.getModuleAnzahl * System.Decimal.Divide(Modul.ETA_STC_absolut, 100)

            Me.labMaxWirkungsgrad.TextKeyValue = Math.Round(dach.verschaltungsInfo.Wechselrichter.WirkungsgradMax, 2)

            Me.labStromMPP.TextKeyValue = Modul.Impp_A

            Dim temp As Decimal = Modul.UmaxSystem_V * dach.verschaltungsInfo.getMaxAnzahModulelProStrangAnMpptMitDCOptimizer(0, Modul.getUoc_V(ModPVscout.getMinTemperaturModulUoc_grad, ModPVscout.getMinBestrahlungsstaerke, True))

            ' Results below 13 are raised to 13 before display.
            If temp < 13 Then
                temp = 13
            End If

            Me.labMaxSystemSpannung.TextKeyValue = temp
        Else
            ' Without an inverter and wiring, the module count still comes from the terminals, and
            ' all other values are zeroed.
            Me.labModulherstellerWert.Text = Galnelio.Translation.umgebung.translate(2228).Value & "  "
            Me.labModultypWert.Text = Galnelio.Translation.umgebung.translate(2228).Value & "  "
            Me.labAnzahlModule.TextKeyValue = Math.Round(dach.verschaltungsInfo.ArrAnschlussklemmen.getAnzahlModuleProDach(ID), 0)

            Me.labMaxStrangStrom.TextKeyValue = 0

            Me.labanzahlstrings.TextKeyValue = 0
            Me.labGeneratorleistung.TextKeyValue = 0

            Me.labGeneratroflaeche.TextKeyValue = 0
            Me.labMaxWirkungsgrad.TextKeyValue = 0

            Me.labStromMPP.TextKeyValue = 0
            Me.labSpannungMPP.TextKeyValue = 0
            Me.labMaxSystemSpannung.TextKeyValue = 0
        End If

        Me.labDachname.TextKeyValue = Replace(dach.Dachname, "\u002D", "-")

        Me.ResumeLayout(True)

    End Sub
End Class
End Namespace
