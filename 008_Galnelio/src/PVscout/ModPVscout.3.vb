' Resets calculated design state on the global project and passes generator data between the
' generator dialog and the roof-drawing GUI. Both reset routines clear cached results on g_projekt
' first and then reset the string wiring of every roof through ZuruecksetzenDerStrangverschaltung.
' The generator handler may initialise the dialog with default data before transferring it and
' refreshing the roof menu. The reverse handler writes GUI roof data back into the project. The
' last routine hands main-roof values back through ByRef parameters.
Imports Infragistics.Win.UltraWinGrid

Imports PVscout.Dachzeichnung
Imports PVscout.Auslegung
Imports PVscout.Interface

Imports Galnelio
Imports Galnelio.Auslegung
Imports Galnelio.Berechnung

Namespace Global
Partial Public Module ModPVscout


#Region "Stränge"

    ''' <summary>
    ''' Zurücksetzen der Strangverschaltung einer Dachzeichnung.
    ''' </summary>
    Public Sub ZuruecksetzenDerStrangverschaltung(ByRef p_Dach As Galnelio.Dachzeichnung.Data.Dachzeichnung)

        ' A Nothing roof is ignored, and the ByRef parameter is never reassigned here.
        If (p_Dach IsNot Nothing) Then

            p_Dach.SetzeGesamteStrangVerschaltungZurueck()

        End If
    End Sub

#End Region

#Region "Kombination zurücksetzen"

    ''' <summary>
    ''' Zurücksetzen aller Kombinationen
    ''' </summary>
    Public Sub ZuruecksetzenAllerKombinationen(ByVal p_Dach As Galnelio.Dachzeichnung.Data.Dachzeichnung)

        ' With no roofs, neither the project results nor any roof wiring is reset.
        If (g_projekt.Daecher.Count <> 0) Then

            If (g_projekt.Kombinationen IsNot Nothing) Then

                ' Results are cleared only when a combination list exists, but the roof loop below
                ' runs whether or not they were cleared.
                If (DirectCast(g_projekt.Kombinationen, Galnelio.Auslegung.Kombination.DataList).getKombinationen() IsNot Nothing) Then

                    g_projekt.Ergebnisse = Nothing
                    g_projekt.AktuelleKombination = Nothing
                    g_projekt.KomponentenDaten = Nothing
                    g_projekt.Verschaltung = Nothing
                End If
            End If

            ' DirectCast needs Daecher to be a DaecherListe at runtime and throws otherwise; each
            ' entry is then handled as a Galnelio roof drawing.
            For Each dachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung In DirectCast(g_projekt.Daecher, DaecherListe)
                Dim dach As Galnelio.Dachzeichnung.Data.Dachzeichnung = dachzeichnung
                ZuruecksetzenDerStrangverschaltung(dach)
            Next

        End If

    End Sub

    ''' <summary>
    ''' Zurücksetzen der aktuellen Kombination
    ''' </summary>
    Public Sub resetAktuelleKombination()

        If (g_projekt.Kombinationen IsNot Nothing) Then

            If (g_projekt.Standort IsNot Nothing) Then

                ' A missing list and an empty list both skip clearing. Compared with
                ' ZuruecksetzenAllerKombinationen, this path also needs a location and
                ' additionally clears Ausruestung and Ertrag.
                If (DirectCast(g_projekt.Kombinationen, Galnelio.Auslegung.Kombination.DataList).getKombinationen() IsNot Nothing AndAlso DirectCast(g_projekt.Kombinationen, Galnelio.Auslegung.Kombination.DataList).getKombinationen().Count > 0) Then

                    If (g_projekt.Kombinationen.getKombination(0) IsNot Nothing) Then

                        g_projekt.Ergebnisse = Nothing
                        g_projekt.AktuelleKombination = Nothing
                        g_projekt.KomponentenDaten = Nothing
                        g_projekt.Ausruestung = Nothing ' Ausrüstung
                        g_projekt.Verschaltung = Nothing
                        g_projekt.Ertrag = Nothing
                    End If
                End If
            End If
        End If

        ' The irradiance and temperature tables are replaced with empty ones every time, even when
        ' the checks above cleared nothing.
        s_Einstrahlung = New Dictionary(Of String, List(Of Double))
        s_Temperatur = New Dictionary(Of String, List(Of Double))

        ' This loop has no roof-count check, unlike ZuruecksetzenAllerKombinationen, so wiring is
        ' reset even when the project state above was left unchanged.
        For Each dachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung In DirectCast(g_projekt.Daecher, DaecherListe)
            Dim dach As Galnelio.Dachzeichnung.Data.Dachzeichnung = dachzeichnung
            ZuruecksetzenDerStrangverschaltung(dach)
        Next
    End Sub

#End Region

#Region "Dachzeichnung DLG"

    ''' <summary>
    ''' Generatordaten an die Dachzeichnung übergeben und das Dachzeichnungsmenü aktualisieren.
    ''' </summary>
    Private Sub g_dlgMain_SchreibeGeneratorDatenAufDachZeichnungGui( _
        ByVal sender As Object, _
        ByVal func As Object)

        ' The dialog is filled with default data only on first use. A failed initialisation is
        ' only traced, and the transfer still runs with whatever data the dialog holds.
        If (g_dlgGenerator.Daten Is Nothing) Then

            Try

                g_dlgGenerator.Initialisieren(StandardGeneratorDaten)

            Catch ex As Exception

                Trace.WriteLine("")
                Trace.WriteLine(ex.Message)

            End Try
        End If

        ' The target roof is resolved from the sender, so the event source decides which roof
        ' receives the generator data.
        UebertrageGeneratorDaten(func, HoleDachzeichnung(sender), g_projekt)

        ' Without a roof in the dialog, the roof menu is shown empty. Otherwise it shows the
        ' roof's title, the dialog's designation and the roof itself.
        If (g_dlgGenerator.Dachzeichnung Is Nothing) Then

            DirectCast(g_dlgMain.MainFrame, Galnelio.Controls.Navigation.UserMainFrame).menuUserDachzeichnung.Anzeigen(Nothing, Nothing, Nothing)
        Else

            DirectCast(g_dlgMain.MainFrame, Galnelio.Controls.Navigation.UserMainFrame).menuUserDachzeichnung.Anzeigen(g_dlgGenerator.Dachzeichnung.Titel, g_dlgGenerator.Bezeichnung, g_dlgGenerator.Dachzeichnung)
        End If

    End Sub

    ''' <summary>
    ''' Daten der Dachzeichnung in das Projekt übernehmen.
    ''' </summary>
    ''' <param name="dachZeichnung">Dachzeichnung aus der Oberfläche</param>
    Private Sub g_dlgMain_LeseGeneratorDatenVonDachZeichnungGui( _
        ByVal sender As Object, _
        ByRef dachZeichnung As GUI.PVGenerator.UserDachZeichnung)

        ' This runs only when no generator dialog exists, and any exception is swallowed, so a
        ' failed update leaves the project and the roof selection as they were.
        If (g_dlgGenerator Is Nothing) Then

            Try

                ' The project roof is updated before the selection is refreshed by name, so the
                ' selection sees the new data.
                g_projekt.Daecher.aktualisiereDach(dachZeichnung.Dachzeichnung.getDatenDachzeichnung(dachZeichnung.Dachzeichnung.DatenZeichnung, False, True))
                AktualisiereDachAuswahl(dachZeichnung.Dachzeichnung.Name)

            Catch ex As Exception

            End Try
        End If
    End Sub

#End Region

#Region "FrmStoerobjekt_HauptdachWerteHolen"

    ''' <summary>
    ''' Fills the caller's four variables with the main roof's ridge height, width, depth and pitch,
    ''' each taken from its own helper function, instead of returning a value.
    ''' </summary>
    Public Sub FrmStoerobjekt_HauptdachWerteHolen( _
        ByRef r_HauptdachFirsthoehe_m As Decimal, _
        ByRef r_HauptdachBreite_m As Decimal, _
        ByRef r_HauptdachTiefe_m As Decimal, _
        ByRef r_HauptdachNeigung_grad As Decimal)

        r_HauptdachFirsthoehe_m = HauptdachFirsthoehe_m()

        r_HauptdachBreite_m = HauptdachBreite_m()

        r_HauptdachTiefe_m = HauptdachTiefe_m()

        r_HauptdachNeigung_grad = HauptdachNeigung_grad()

    End Sub

#End Region

End Module
End Namespace
