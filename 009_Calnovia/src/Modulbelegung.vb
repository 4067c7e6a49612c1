''' <summary>
''' Builds the module grid AuflastData.ArrayModule that the colour routines of Funktionen_Auflast
''' work on. InputData must have run, because the grid size, the module size and the colour key
''' come from AuflastData and SolarmodulDaten.
''' </summary>
Module Modulbelegung

    ''' <summary>
    ''' One entry per module: AnzahlReihen rows of ModuleProReihe modules.
    ''' </summary>
    ''' <param name="par_Massstab">Scale of the plan coordinates in RectM, 1 gives mm.</param>
    Friend Sub ErstelleModule(ByVal par_Massstab As Single)
        ErstelleArrayModule(AuflastData.ModuleProReihe, 1, par_Massstab)
    End Sub

    ''' <summary>
    ''' One entry per AluGrid100 unit: AnzahlReihen rows of AluGrid100EinheitenProReihe units, each
    ''' unit carrying two modules side by side (RectM(0) and RectM(1)).
    ''' </summary>
    Friend Sub ErstelleModule_AluGrid100(ByVal par_Massstab As Single)
        ErstelleArrayModule(AuflastData.AluGrid100EinheitenProReihe, 2, par_Massstab)
    End Sub

    ''' <summary>
    ''' Every entry starts active and in Grau, the colour of the inner field; the colour presets
    ''' can only lower it towards Gelb. RectM places the modules in the plan, rows counted from the
    ''' front and one row pitch being the module depth plus the shading distance.
    ''' </summary>
    Private Sub ErstelleArrayModule(ByVal par_Spalten As Integer, ByVal par_ModuleJeSpalte As Integer, ByVal par_Massstab As Single)
        Dim breite, tiefe As Single

        ' Landscape puts the long side (ModulHoehe) along the row.
        If AuflastData.Ausrichtung = Montagesysteme.Ausrichtung.Quer Then
            breite = SolarmodulDaten.ModulHoehe * par_Massstab
            tiefe = SolarmodulDaten.ModulBreite * par_Massstab
        Else
            breite = SolarmodulDaten.ModulBreite * par_Massstab
            tiefe = SolarmodulDaten.ModulHoehe * par_Massstab
        End If
        Dim reihenabstand As Single = tiefe + AuflastData.Verschattungsabstand * par_Massstab

        Dim arrModule(AuflastData.AnzahlReihen - 1, par_Spalten - 1) As Solarmodul_Belegungsplan

        For idxReihe As Integer = 0 To AuflastData.AnzahlReihen - 1
            For idxSpalte As Integer = 0 To par_Spalten - 1
                Dim modul As New Solarmodul_Belegungsplan
                modul.IdxReihe = idxReihe
                modul.IdxSpalte = idxSpalte
                modul.Farbe = enumColorsBelegung.Grau
                modul.Anzeigefarbe = enumColorsBelegung.Grau
                For k As Integer = 0 To Math.Min(modul.RectM.GetUpperBound(0), par_ModuleJeSpalte - 1)
                    modul.RectM(k) = New RectangleF((idxSpalte * par_ModuleJeSpalte + k) * breite, idxReihe * reihenabstand, breite, tiefe)
                Next
                arrModule(idxReihe, idxSpalte) = modul
            Next
        Next

        AuflastData.ArrayModule = arrModule
    End Sub

End Module
