' Turns a roof drawing and a location into one load calculation result per AluGrid module field.
' getErgebnisAlugrid walks the drawing's module fields. For each one, getKonfiguration builds a
' KonfigurationAluGrid from the private get* helpers and hands it to Auflastberechnung.Berechne.
' Most helpers take Object and cast it to the concrete drawing, rack system, module or location
' type, so a wrong type fails at run time with a cast exception rather than at compile time.
' getModulfarbe stands apart as a plain lookup from colour number to brush.
#Region " Imports "

Imports Galnelio
Imports Calnovia.Montagesysteme
Imports PVscout.Gestellsystem.Calnovia
Imports PVscout.Gestellsystem
Imports Calnovia.Montagesysteme.Eingangswerte

Imports Galnelio.Typ
Imports Galnelio.Dachzeichnung.Data
Imports PVscout.Dachzeichnung
Imports Galnelio.Lastberechnung

#End Region


Namespace Calnovia.Montagesysteme



    Public Class AuflastBerechnungKonverter

#Region " Public Methods "


        Public Shared Function getErgebnisAlugrid(p_DDZ As DatenDachzeichnung, minovio As Galnelio.Standort.Standort) As List(Of Calnovia.Montagesysteme.Ausgangswerte.IErgebnisAluGrid)

            Dim l_ErgebnisAluGridListe As New List(Of Calnovia.Montagesysteme.Ausgangswerte.IErgebnisAluGrid)

            ' Results keep the order of ModulfeldInfoAluGrid, one entry per field, and an empty
            ' field collection yields an empty list. The whole configuration, including building,
            ' loads and location, is rebuilt for every field even though only the module field
            ' part changes.
            For Each l_ModulFeld As Galnelio.Dachzeichnung.Data.Modulfield In p_DDZ.ModulfeldInfoAluGrid

                '' neue berechnung vom 10.02.2015
                Dim l_ErgebnissAuflastberechnung As Calnovia.Montagesysteme.Ausgangswerte.IErgebnisAluGrid = Calnovia.Montagesysteme.Auflastberechnung.Auflastberechnung.Berechne(getKonfiguration(minovio, p_DDZ, l_ModulFeld))
                l_ErgebnisAluGridListe.Add(l_ErgebnissAuflastberechnung)

            Next

            Return l_ErgebnisAluGridListe

        End Function


        ''' <summary>
        ''' gibt die jeweilige Modulfarbe entsprechend RendernModult wieder (ggf. diese auslagern)
        ''' </summary>
        ''' <param name="p_Farbnummer"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function getModulfarbe(ByVal p_Farbnummer As Integer) As Brush


            ' The numbers 0 to 7 map to fixed colours; any other value, including negative
            ' numbers, falls through to black.
            Select Case p_Farbnummer

                Case 1
                    Return Brushes.Red
                Case 2
                    Return Brushes.DarkRed
                Case 3
                    Return Brushes.Blue
                Case 4
                    Return Brushes.Green
                Case 0
                    Return Brushes.Orange
                Case 5
                    Return Brushes.Chartreuse
                Case 6
                    Return Brushes.Yellow
                Case 7
                    Return Brushes.Turquoise


                Case Else
                    Return Brushes.Black
            End Select


        End Function

        Private Shared Function getKonfiguration(minovio As Object, dach As Object, feldinfo As Object) As KonfigurationAluGrid
            Dim kfg As New KonfigurationAluGrid
            kfg.AluGridArt = getAluGridArt(dach)
            kfg.Gebaeude = getGebaeude(dach)
            ' Loads and module field both need the rack system as BasisGestellsystem; if the
            ' drawing holds any other type, this cast throws InvalidCastException.
            kfg.Lasten = getLasten(CType(CType(dach, Galnelio.Dachzeichnung.Data.Dachzeichnung).Gestellsystem, PVscout.Gestellsystem.Calnovia.BasisGestellsystem))
            kfg.Modulfeld = getModulfeld(CType(CType(dach, Galnelio.Dachzeichnung.Data.Dachzeichnung).Gestellsystem, PVscout.Gestellsystem.Calnovia.BasisGestellsystem), feldinfo)
            kfg.Standort = getStandort(minovio)
            ' This must run after Standort is assigned, because the safety factors are looked up
            ' by the country string that getStandort produced.
            kfg.Sicherheitsbeiwerte = getSicherheitsbeiwerte(kfg.Standort.Land)
            Return kfg
        End Function

        Private Shared Function getAluGridArt(dach As Object) As AluGridArt
            ' TypeOf also matches derived classes, so the first branch that matches decides the
            ' result. Any other rack system, including Nothing, ends in ArgumentException.
            If TypeOf (CType(dach, Galnelio.Dachzeichnung.Data.Dachzeichnung).Gestellsystem) Is PVscout.Gestellsystem.Calnovia.AluGridPlus Then
                Return AluGridArt.AluGridPlus
            ElseIf TypeOf (CType(dach, Galnelio.Dachzeichnung.Data.Dachzeichnung).Gestellsystem) Is PVscout.Gestellsystem.Calnovia.AluGrid100Plus Then
                Return AluGridArt.AluGrid100Plus
            ElseIf TypeOf (CType(dach, Galnelio.Dachzeichnung.Data.Dachzeichnung).Gestellsystem) Is PVscout.Gestellsystem.Calnovia.AluGrid100 Then
                Return AluGridArt.AluGrid100
            ElseIf TypeOf (CType(dach, Galnelio.Dachzeichnung.Data.Dachzeichnung).Gestellsystem) Is PVscout.Gestellsystem.Calnovia.AluGrid Then
                Return AluGridArt.AluGrid
            Else
                Throw New ArgumentException("Bitte den AluGridTyp übergeben")
            End If
        End Function

        Private Shared Function getGebaeude(p_dz As Object) As Gebaeude
            Dim g As New Gebaeude
            With g
                ' AttikaHoehe_m is in metres, and multiplying by 1000 gives millimetres, e.g. 0.5
                ' m becomes 500, in line with Hoehe_mm.
                g.AttikaHoehe = CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).AttikaHoehe_m * 1000
                ' The Width of the drawing dimensions becomes Breite and the Height becomes
                ' Laenge; getRandbereich below receives the same SizeF.
                g.Breite = CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).getAbmessungen.Width
                g.Hoehe = CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).Hoehe_mm
                g.Laenge = CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).getAbmessungen.Height
            End With
            g.Randbereich = getRandbereich(CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).Hoehe_mm, CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).getAbmessungen)
            Return g
        End Function

        Private Shared Function getLasten(p_gestellsystem As PVscout.Gestellsystem.Calnovia.BasisGestellsystem) As Lasten
            Dim l As New Lasten
            With l
                ' Ground snow load and wind pressure are taken over unchanged in kN/m², only
                ' converted to Double.
                .Schneelast = CDbl(p_gestellsystem.SchneelastAmBoden_kN_pro_m2)
                .Windlast = CDbl(p_gestellsystem.Winddruck_kN_pro_m2)
            End With
            Return l
        End Function

        ''' <summary>
        ''' übernimmt alle Daten bezogen auf das Modulfeld
        ''' </summary>
        ''' <param name="gestell"></param>
        ''' <param name="p_Modulfeld"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Shared Function getModulfeld(gestell As Object, p_Modulfeld As Object) As Eingangswerte.Modulfeld

            Dim modulfeldData As New Eingangswerte.Modulfeld

            With modulfeldData

                ' Rows are the modules stacked one above another; modules per row are the ones
                ' placed side by side.
                .AnzahlReihen = CType(p_Modulfeld, Galnelio.Dachzeichnung.Data.Modulfield).PVModuleUebereinander
                .ModuleProReihe = CType(p_Modulfeld, Galnelio.Dachzeichnung.Data.Modulfield).PVModuleNebeneinander

                ' Orientation is always set to landscape (Quer), whatever the field data says.
                .Ausrichtung = Ausrichtung.Quer

            End With

            ' When the rack system carries no module, Modulwerte is left unassigned.
            If CType(gestell, PVscout.Gestellsystem.Calnovia.BasisGestellsystem).Modul IsNot Nothing Then
                modulfeldData.Modulwerte = getModulwerte(CType(gestell, PVscout.Gestellsystem.Calnovia.BasisGestellsystem).Modul)
            End If

            Dim ber_logic As AluGrid.Berechnungen

            ' Only AluGrid maps an enum angle and sets Verschattungsabstand. The 100 and 100Plus
            ' systems copy a numeric angle instead. A system that matches none of the three checks
            ' keeps the default Neigungswinkel.
            If TypeOf (gestell) Is PVscout.Gestellsystem.Calnovia.AluGrid Then

                ber_logic = CType(CType(gestell, PVscout.Gestellsystem.Calnovia.AluGrid).Berechnungen, AluGrid.Berechnungen)

                ' Feld "Ausricht.z.Dachneig.s." wird nicht mehr beschickt, da die Eingabe schon etwas anderes
                ' bedeutet. Daher auch die neue Zuordnung zur Berechnung
                Select Case ber_logic.Aufstaenderungswinkel_Grad
                    ' ZEHN maps to 10 degrees and FUENFZEHN to 15; any other enum value falls back
                    ' to 10 degrees.
                    Case AluGrid.Berechnungen.Aufstaenderungswinkel.ZEHN
                        modulfeldData.Neigungswinkel = 10
                    Case AluGrid.Berechnungen.Aufstaenderungswinkel.FUENFZEHN
                        modulfeldData.Neigungswinkel = 15
                    Case Else
                        modulfeldData.Neigungswinkel = 10
                End Select

                modulfeldData.Verschattungsabstand = ber_logic.VerschattungsAbstand_mm()

            ElseIf TypeOf (gestell) Is PVscout.Gestellsystem.Calnovia.AluGrid100Plus Then

                modulfeldData.Neigungswinkel = CType(gestell, PVscout.Gestellsystem.Calnovia.AluGrid100Plus).Berechnungen.Aufstaenderungswinkel_Wert_Grad

            ElseIf TypeOf (gestell) Is PVscout.Gestellsystem.Calnovia.AluGrid100 Then

                modulfeldData.Neigungswinkel = CType(gestell, PVscout.Gestellsystem.Calnovia.AluGrid100).Berechnungen.Aufstaenderungswinkel_Wert_Grad

            End If

            Return modulfeldData

        End Function

        Private Shared Function getSicherheitsbeiwerte(p_Land As Object) As Eingangswerte.Sicherheitsbeiwerte

            Dim beiwerteData As New Eingangswerte.Sicherheitsbeiwerte

            With beiwerteData

                ' The country string may be empty for unmapped locations. The returned object is
                ' cast to the AluGrid Sicherheitsbeiwerte type, and its factors are then copied
                ' one by one into the input model.
                Dim sbw As Calnovia.Montagesysteme.AluGrid.Sicherheitsbeiwerte = CType(Calnovia.Montagesysteme.AluGrid.Sicherheitsbeiwerte.getSicherheitsbeiwerte(p_Land), Calnovia.Montagesysteme.AluGrid.Sicherheitsbeiwerte)

                .GammaG = sbw.gamma_g
                .GammaGuenstig = sbw.gamma_g_guenstig
                .GammaQ = sbw.gamma_q
                .Grenzhoehe = sbw.Grenzhoehe
                .PsiS = sbw.psi_s
                .PsiS2 = sbw.psi_s2
                .PsiW = sbw.psi_w

            End With

            Return beiwerteData

        End Function

        Private Shared Function getStandort(p_standort As Object) As Eingangswerte.Standort

            Dim standortData As New Eingangswerte.Standort

            With standortData

                .Breitengrad = CType(p_standort, Galnelio.Standort.Standort).GeoBreite_grad
                ' Distance to the coast is always sent as 0, whatever the actual location is.
                .EntfernungZurKueste = 0
                .Laengengrad = CType(p_standort, Galnelio.Standort.Standort).GeoLaenge_grad
                .Land = getLand(CType(p_standort, Galnelio.Standort.Standort)) 'Landobjekt aus Land
            End With

            Return standortData

        End Function


        ''' <summary>
        ''' A region string is returned only when both IDLand and IDKontinent match one of the
        ''' listed pairs exactly. For example, Oesterreich/Europa yields "Österreich", and Spanien
        ''' with either Europa or Afrika yields the same combined region. Kosovo and every unlisted
        ''' pair return an empty string.
        ''' </summary>
        Public Shared Function getLand(p_standort As Galnelio.Standort.Standort) As String

            Dim l_Land As String = ""

            If p_standort.IDLand = "Kosovo" AndAlso p_standort.IDKontinent = "Europa" Then
                l_Land = ""
            ElseIf p_standort.IDLand = "Dänemark" AndAlso p_standort.IDKontinent = "Europa" Then
                l_Land = "Dänemark_Jütland"
            ElseIf p_standort.IDLand = "Deutschland" AndAlso p_standort.IDKontinent = "Europa" Then
                l_Land = "Deutschland"
            ElseIf p_standort.IDLand = "Schottland" AndAlso p_standort.IDKontinent = "Europa" Then
                l_Land = "Großbritannien_Schottland"
            ElseIf p_standort.IDLand = "Niederlande" AndAlso p_standort.IDKontinent = "Europa" Then
                l_Land = "Niederlande"
            ElseIf p_standort.IDLand = "Oesterreich" AndAlso p_standort.IDKontinent = "Europa" Then
                l_Land = "Österreich"
            ElseIf p_standort.IDLand = "Spanien" AndAlso p_standort.IDKontinent = "Europa" Then
                l_Land = "Portugal_Spanien_Marokko"
            ElseIf p_standort.IDLand = "Belgien" AndAlso p_standort.IDKontinent = "Europa" Then
                l_Land = "Belgien"
            ElseIf p_standort.IDLand = "Frankreich" AndAlso p_standort.IDKontinent = "Europa" Then
                l_Land = "Frankreich_Nord"
            ElseIf p_standort.IDLand = "Großbritannien" AndAlso p_standort.IDKontinent = "Europa" Then
                l_Land = "Großbritannien_England_Wales"
            ElseIf p_standort.IDLand = "Italien" AndAlso p_standort.IDKontinent = "Europa" Then
                l_Land = "Italien_Nordwest_Sicilien_Sardinien_Korsika"
            ElseIf p_standort.IDLand = "Spanien" AndAlso p_standort.IDKontinent = "Afrika" Then
                l_Land = "Portugal_Spanien_Marokko"
            End If

            Return l_Land

        End Function

        ''' <summary>
        ''' Roof height is converted to Decimal for the flat roof zone formulas, and the results are
        ''' converted back to Double. The a2 result, from height and Width, becomes
        ''' AbstandObenUnten; the a1 result, from height and Height, becomes AbstandSeitlich.
        ''' </summary>
        Private Shared Function getRandbereich(p_DachHoehe_mm As Double, p_Dachabmessungen_mm As SizeF) As Eingangswerte.Randbereich
            Dim l_Randbereich As New Eingangswerte.Randbereich
            With l_Randbereich
                .AbstandObenUnten = CDbl(Galnelio.Statik.ZoneEinteilungFlachdach.a2_mm(CDec(p_DachHoehe_mm), p_Dachabmessungen_mm.Width))
                .AbstandSeitlich = CDbl(Galnelio.Statik.ZoneEinteilungFlachdach.a1_mm(CDec(p_DachHoehe_mm), p_Dachabmessungen_mm.Height))
            End With

            Return l_Randbereich

        End Function

        Private Shared Function getModulwerte(p_pvm As Object) As Eingangswerte.Modulwerte
            Dim modData As New Eingangswerte.Modulwerte
            With modData
                .Breite = CDbl(CType(p_pvm, Galnelio.Artikel.PVModul).Breite_mm)
                ' Dividing the mass in kg by 101.97 gives a weight force in kN (about 101.97 kg
                ' per kN at g ≈ 9.81 m/s²), e.g. 20 kg becomes about 0.196 kN.
                .Gewichtskraft = CDbl(CType(p_pvm, Galnelio.Artikel.PVModul).Gewicht_Kg) / 101.97
                ' Hoehe takes the module thickness, not its length.
                .Hoehe = CDbl(CType(p_pvm, Galnelio.Artikel.PVModul).Dicke_mm)
                .Laenge = CDbl(CType(p_pvm, Galnelio.Artikel.PVModul).Laenge_mm)
            End With
            Return modData
        End Function

#End Region

    End Class

End Namespace
