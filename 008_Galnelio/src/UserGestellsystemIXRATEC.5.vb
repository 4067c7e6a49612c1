' When the rail profile selection changes, the control shows that profile's picture and
' recalculates rail utilisation from the current roof's support spacing.
' BerechneAuslastungSchienen reads snow and wind loads for the project and roof. It takes the
' permitted spacing for the selected profile and writes the rounded utilisation to a label.
Imports Galnelio.Typ
Imports Galnelio.Language
Imports PVscout.Property
Imports PVscout.Dachzeichnung
Imports Galnelio.Forms
Imports Galnelio.Interface
Imports Galnelio.Berechnung
Imports IXRATEC
Imports PVscout.Wirtschaftlichkeit


Partial Public Class UserGestellsystemIXRATEC
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

#Region "Events"
    Private Sub comboTraegerProfilArt_SelectedValueChanged(sender As Object, e As System.EventArgs)
        Dim schienentyp As IXRATEC.Typ.Schienentyp = CType(comboTraegerProfilArt.SelectedItem, IXRATEC.Typ.Schienentyp)
        'Bild des Trägerprofils updaten
        Me.setBildVonArtikel(ModPfadangaben.getPfadArtikelbilderIXRATEC(), schienentyp.Artikelnummer, pbTraegerprofil)
        ' The spacing is stored in centimetres, so dividing by 100 gives metres, e.g. 120 cm
        ' becomes 1.2 m.
        Dim abstandBFM_m As Double = CDbl(getAktuellesDach().AbstandBFM_cm / 100)
        'Auslastung neu berechnen
        BerechneAuslastungSchienen(CDec(abstandBFM_m))
    End Sub
#End Region

#Region "Funktionen"
    Private Sub BerechneAuslastungSchienen(ByVal abstandBFM_m As Decimal)

        Dim project As Projekt = ModPVscout.g_projekt
        Dim dachZeichnung As DatenDachzeichnung = CType(getAktuellesDach(), DatenDachzeichnung)

        ' Item1 is the ground snow load and Item2 the wind load, both in kN/m².
        Dim lastenSchneeWind As Tuple(Of Decimal, Decimal) = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(project, dachZeichnung)

        Dim wind As Decimal = lastenSchneeWind.Item2
        Dim schnee As Decimal = lastenSchneeWind.Item1

        Dim modul As Galnelio.Artikel.PVModul = CType(dachZeichnung.Modul, Galnelio.Artikel.PVModul)
        Dim dachneigung As Decimal = CDec(dachZeichnung.Dachneigung)

        ' Only a rail type selection yields a utilisation; any other item hides the label.
        If TypeOf comboTraegerProfilArt.SelectedItem Is IXRATEC.Typ.Schienentyp Then
            labAuslastungSchiene.Visible = True

            Dim auslastung As Double = 0
            Dim abstandX_m As Double = CDbl(abstandBFM_m)
            Dim schienentyp As IXRATEC.Typ.Schienentyp = CType(comboTraegerProfilArt.SelectedItem, IXRATEC.Typ.Schienentyp)

            ' Rafter roofs pass the module width as the span, other constructions pass the module
            ' length; millimetres divide by 1000, e.g. 1134 mm becomes 1.134 m.
            If dachZeichnung.Dachkonstruktion = Dachkonstruktion.SPARRENDACH Then
                Dim zulaessigSparrendach As Decimal = getZulaessigenAbstand_m(schienentyp.Profil, dachneigung, modul.Breite_mm / 1000, wind, schnee)
                auslastung = BerechneAuslastung(abstandX_m, CDbl(zulaessigSparrendach))
            Else
                Dim zulaessig As Decimal = getZulaessigenAbstand_m(schienentyp.Profil, dachneigung, modul.Laenge_mm / 1000, wind, schnee)
                auslastung = BerechneAuslastung(abstandX_m, CDbl(zulaessig))
            End If

            ' Rounded to two decimals, e.g. 0.8734 shows as 0.87.
            labAuslastungSchiene.TextValue = CStr(Math.Round(auslastung, 2))
        Else
            labAuslastungSchiene.Visible = False
        End If

    End Sub
#End Region

End Class
