' Answers the queries and events of the roof drawing control Roof1 for this partial user control,
' mostly by checking the type of the mounting system in DatenDachzeichnung.Gestellsystem. The
' handlers fill ByRef parameters that Roof1 passes in, and most leave them unchanged when no
' listed system applies. They share DatenDachzeichnung and StatikModulfelder with the rest of the
' class, and several checks are handed off to Plugin helpers that take this control or Roof1. The
' hook density check adds warnings to a list the caller supplies.
Imports My.Resources
Imports Galnelio.Dachzeichnung

Namespace GUI.PVGenerator
Partial Public Class UserDachZeichnung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    ''' <summary>
    ''' Works out hooks per square metre of module area and warns if the minimum for the material is
    ''' above that ratio. ret is only ever set to False here, so the caller must set it to True
    ''' first. Example: 30 valid fastening points on TRfixEinlagigTrapez count as 60; over 40 m²
    ''' that gives 1.5; a required value of 2 then adds a warning.
    ''' </summary>
    Private Sub HakenProQmPruefenZenlalio(ByRef ret As Boolean, ByRef meldungen As List(Of Galnelio.Controls.StatusMonitor.Objekt))

        Dim anzahlHaken As Integer = 0
        Dim daten As PVscout.Dachzeichnung.DatenDachzeichnung
        Dim gui_bis As Double
        Dim modulflaecheQm As Double = 0

        ' StatikModulfelder must already be built for this drawing. If it is empty the area stays
        ' 0, the ratio becomes Infinity or NaN, and the comparison below adds no warning.
        For Each statikfeld As PVscout.Gestellsystem.StatischesModulfeld In StatikModulfelder
            modulflaecheQm += statikfeld.GeneratorFlaeche_m2
        Next
        anzahlHaken = 0

        ' Only points flagged BefestigungspunktGueltig count as hooks.
        For Each rafter As Galnelio.Dachzeichnung.Controls.RafterPoint In Roof1.RoofElemente.RafterPoints
            If rafter.BefestigungspunktGueltig Then
                anzahlHaken += 1
            End If
        Next
        daten = DatenDachzeichnung

        ' For this system each valid point counts twice.
        If TypeOf DatenDachzeichnung.Gestellsystem Is PVscout.Gestellsystem.Zenlalio.TRfixEinlagigTrapez Then
            anzahlHaken = anzahlHaken * 2
        End If

        Dim hakenProQm As Double = anzahlHaken / modulflaecheQm

        ' Throws InvalidCastException unless the mounting system is a BasisGestellZenlalio.
        gui_bis = CDbl(DirectCast(DatenDachzeichnung.Gestellsystem, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio).getHakenProQm(daten.Materialart))

        ' The message shows the required value and the actual ratio rounded to two places.
        If gui_bis > hakenProQm Then

            Dim msg As New Galnelio.Controls.StatusMonitor.Message(Namen.Warnung, String.Format(Namen.hakenProQmMax, gui_bis, Math.Round(hakenProQm, 2)), Namen.PluginProjekt, True, Namen.MehrInformationen)
            Dim meldeobjekt As New Galnelio.Controls.StatusMonitor.Objekt(msg, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
            meldungen.Add(meldeobjekt)
            ret = False

        End If

    End Sub


    ''' <summary>
    ''' The span check runs only when the sender is a RoofElemente and inWork is False, so nothing
    ''' is checked while inWork is set.
    ''' </summary>
    Private Sub Roof1_eventSpannWeitenPruefen(p_sender As Object, e As EventArgs) Handles Roof1.eventSpannWeitenPruefen
        If TypeOf p_sender Is RoofElemente AndAlso Not inWork Then
            PluginStatischeSpannweiteOk(Me, DirectCast(p_sender, RoofElemente))
        End If
    End Sub

    ''' <summary>
    ''' Decides whether the selected modules may be moved. For AluGrid systems the static fields are
    ''' rebuilt first, so the membership tested below matches the current layout; every other system
    ''' always allows the move.
    ''' </summary>
    Private Sub Roof1_VerschiebenMoeglich(p_selectierte As List(Of Galnelio.Dachzeichnung.Controls.PVModul), p_alle As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByRef r_moeglich As Boolean) Handles Roof1.VerschiebenMoeglich

        If TypeOf Roof1.DatenZeichnung.Gestellsystem Is PVscout.Gestellsystem.Calnovia.AluGrid Then
            erstelleStatischeModulfelder()

            ' Selecting every module always allows the move. With only one static field, any
            ' partial selection would split it, so the move is refused.
            If p_alle.Count = p_selectierte.Count Then
                r_moeglich = True
            ElseIf p_alle.Count <> p_selectierte.Count AndAlso StatikModulfelder.Count = 1 Then
                r_moeglich = False
            Else
                ' The move is allowed as soon as one field has all its modules selected. Example:
                ' fields of 6 and 4 modules with the 4 of the second selected gives anz = 4, so it
                ' is allowed; 3 from the first and 1 from the second match neither field.
                Dim anz As Integer
                For Each statikfeld As IModulFeld In StatikModulfelder
                    anz = 0
                    For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In p_selectierte
                        If statikfeld.PvModule.Contains(modul) Then
                            anz += 1
                        End If
                    Next
                    If TypeOf Roof1.DatenZeichnung.Gestellsystem Is PVscout.Gestellsystem.Calnovia.AluGrid AndAlso Not TypeOf Roof1.DatenZeichnung.Gestellsystem Is PVscout.Gestellsystem.Calnovia.AluGridPlus Then
                        If anz = DirectCast(statikfeld, PVscout.Gestellsystem.Calnovia.StatischesModulfeldAluGrid).PvModule.Count Then
                            r_moeglich = True
                            Exit Sub
                        End If
                    ElseIf TypeOf Roof1.DatenZeichnung.Gestellsystem Is PVscout.Gestellsystem.Calnovia.AluGridPlus Then
                        If anz = DirectCast(statikfeld, PVscout.Gestellsystem.Calnovia.StatischesModulfeldAluGridPlus).PvModule.Count Then
                            r_moeglich = True
                            Exit Sub
                        End If
                    End If
                Next
                ' No field was fully covered by the selection.
                r_moeglich = False
            End If

        Else
            r_moeglich = True
        End If


    End Sub


    ''' <summary>
    ''' Forces BLECHDACH only when both plugin checks pass. Otherwise, or when there is no drawing
    ''' data, p_DK keeps the value the caller passed.
    ''' </summary>
    Private Sub Roof1_relevanteDachkonstruktion(ByRef p_DK As Galnelio.Typ.Dachkonstruktion) Handles Roof1.relevanteDachkonstruktion
        Dim daten As PVscout.Dachzeichnung.DatenDachzeichnung = DatenDachzeichnung
        If daten Is Nothing Then Exit Sub

        If PluginDachkonstruktionLogikseitigBeachten(daten) Then
            If PluginGestellIstBlechdachsystem(daten.Gestellsystem) Then
                p_DK = Galnelio.Typ.Dachkonstruktion.BLECHDACH
            End If
        End If


    End Sub

    ''' <summary>
    ''' For these four systems hiding the roof construction is refused in SONSTIGE mode. Every other
    ''' case allows it.
    ''' </summary>
    Private Sub Roof1_DachkonstruktionAusblenden(ByRef r_moeglich As Boolean, p_DachModus As enumDachModus) Handles Roof1.DachkonstruktionAusblenden
        If TypeOf DatenDachzeichnung.Gestellsystem Is PVscout.Gestellsystem.Calnovia.SingleFix OrElse
           TypeOf DatenDachzeichnung.Gestellsystem Is PVscout.Gestellsystem.IXRATEC.ReDuceEinlagigTrapez OrElse
           TypeOf DatenDachzeichnung.Gestellsystem Is PVscout.Gestellsystem.Obrotor.Trapez OrElse
           TypeOf DatenDachzeichnung.Gestellsystem Is PVscout.Gestellsystem.Lanvotra.PlanKlemmsystem Then
            If p_DachModus = enumDachModus.SONSTIGE Then
                r_moeglich = False
            Else
                r_moeglich = True
            End If
            Exit Sub
        End If

        r_moeglich = True

    End Sub

    Private Sub Roof1_eventDachmodusChanged(sender As Object, e As EventArgs, p_dachmodus As enumDachModus) Handles Roof1.eventDachmodusChanged
        WelvotiaAufDachmodusAenderungReagiert(p_dachmodus, True)
    End Sub

    ''' <summary>
    ''' Public with a flag so the check can also run without touching the status display. Only
    ''' SONSTIGE mode with Garleren runs the hook-per-m² check.
    ''' </summary>
    Public Sub WelvotiaAufDachmodusAenderungReagiert(p_dachmodus As enumDachModus, p_mitDlgAnzeigen As Boolean)
        If p_dachmodus = enumDachModus.SONSTIGE Then
            If TypeOf DatenDachzeichnung.Gestellsystem Is PVscout.Gestellsystem.Welvotia.Garleren Then
                ' The status is cleared only when the dialog is shown. The Exit Sub skips
                ' Status.Browse, so the Garleren result stays in view.
                If p_mitDlgAnzeigen Then Status.Clear()
                Dim daten As PVscout.Dachzeichnung.DatenDachzeichnung = DatenDachzeichnung
                PluginHakenProQmPruefenWelvotia(Me, daten, True)
                Exit Sub
            End If
        End If
        If p_mitDlgAnzeigen Then Status.Browse()

    End Sub

    ''' <summary>
    ''' Only Garleren sets a colour: black for a PULFERBESCHICKTET surface, silver otherwise. For
    ''' other systems p_Farbe keeps the caller's value.
    ''' </summary>
    Private Sub Roof1_HintergrundModulfeld(ByRef p_Farbe As System.Drawing.Color) Handles Roof1.HintergrundModulfeld
        If TypeOf DatenDachzeichnung.Gestellsystem Is PVscout.Gestellsystem.Welvotia.Garleren Then
            If DirectCast(DatenDachzeichnung.Gestellsystem, PVscout.Gestellsystem.Welvotia.Garleren).Oberflaechenveredelung = Welvotia.Typ.GarlerenOberflaeche.PULFERBESCHICKTET Then
                p_Farbe = Color.Black
            Else
                p_Farbe = Color.Silver
            End If
        End If

    End Sub

    ''' <summary>
    ''' RallaTix and Velterex turn off forced rail lengthening and every other system turns it on.
    ''' If DatenDachzeichnung is not a DatenDachzeichnung, including when it is Nothing, the flag
    ''' keeps its incoming value.
    ''' </summary>
    Private Sub Roof1_SchienenZwangsweiseVerlaengern(sender As Object, e As EventArgs, ByRef r_SchienenZwangsweiseVerlaengern As Boolean) Handles Roof1.SchienenZwangsweiseVerlaengern
        Dim daten As PVscout.Dachzeichnung.DatenDachzeichnung

        If TypeOf DatenDachzeichnung Is PVscout.Dachzeichnung.DatenDachzeichnung Then
            daten = DatenDachzeichnung

            If TypeOf daten.Gestellsystem Is PVscout.BaseGestellsystem.RallaTix Then
                r_SchienenZwangsweiseVerlaengern = False
                Return
            End If

            If TypeOf daten.Gestellsystem Is PVscout.BaseGestellsystem.Velterex Then
                r_SchienenZwangsweiseVerlaengern = False
            Else
                r_SchienenZwangsweiseVerlaengern = True
            End If
        End If


    End Sub

    ''' <summary>
    ''' For a flat-roof Garleren, sets the cladding offsets in mm from sizes in metres. Example: a
    ''' rail set width of 0.05 gives 50 mm. The top offset uses the largest of the three grid
    ''' heights, and a double substructure doubles the subgrid height: 0.04 gives 80 mm instead of
    ''' 40.
    ''' </summary>
    Private Sub Roof1_OffsetVerblechung(ByRef p_links_mm As Double, ByRef p_rechts_mm As Double, ByRef p_Oben_mm As Double, ByRef p_unten_mm As Double) Handles Roof1.OffsetVerblechung
        Dim gestell As PVscout.Gestellsystem.Welvotia.Garleren
        If TypeOf DatenDachzeichnung.Gestellsystem Is PVscout.Gestellsystem.Welvotia.Garleren Then
            gestell = DatenDachzeichnung.Gestellsystem
            If PluginGestellIstFlachdach(gestell) Then
                p_links_mm = gestell.Width_Railset(False).Width * 1000
                p_rechts_mm = gestell.Width_RailsetRechts(False).Width * 1000
                p_Oben_mm = Math.Max(Math.Max(gestell.Height_UpperGrid(False).Height, gestell.Height_midGrid(False).Height), gestell.Heigh_LowerGrid(False).Height) * 1000
                If PluginGestellDoppelteUnterkonstruktion(gestell) Then
                    p_unten_mm = CDbl(gestell.Heigh_Subgrid) * 1000 * 2
                Else
                    p_unten_mm = CDbl(gestell.Heigh_Subgrid) * 1000
                End If
            End If

        End If


    End Sub

    ''' <summary>
    ''' For Garleren, widens each module field when p_korrigieren is True. A field containing a
    ''' module without an upper neighbour also moves its top up. Example on a flat roof: Left 1000,
    ''' Right 3000, Top 500 become 836, 3163 and 188.
    ''' </summary>
    Private Sub Roof1_ModulfeldNachkorrigieren(ByRef r_ListeModulfelder As List(Of Galnelio.Dachzeichnung.Controls.ModulField), p_korrigieren As Boolean) Handles Roof1.ModulfeldNachkorrigieren

        If p_korrigieren Then
        Else
            Exit Sub
        End If

        If TypeOf DatenDachzeichnung.Gestellsystem Is PVscout.Gestellsystem.Welvotia.Garleren Then
            Dim gestell As PVscout.Gestellsystem.Welvotia.Garleren
            gestell = DatenDachzeichnung.Gestellsystem


            For Each modulfeld As Galnelio.Dachzeichnung.Controls.ModulField In r_ListeModulfelder
                Dim oberer As Boolean = False
                ' arrPVmodule holds module ids, resolved through Roof1. The search stops at the
                ' first module that lacks an upper neighbour.
                For Each row As Integer In modulfeld.arrPVmodule
                    If Not Roof1.PVModulNachId(row).hatOberenNachbar Then
                        oberer = True
                        Exit For
                    End If
                Next
                If oberer Then modulfeld.Top_mm = modulfeld.Top_mm - 32
                modulfeld.Left_mm = modulfeld.Left_mm - 44
                modulfeld.Right_mm = modulfeld.Right_mm + 43

                If PluginGestellIstFlachdach(gestell) Then
                    If oberer Then modulfeld.Top_mm = modulfeld.Top_mm - 280
                    modulfeld.Left_mm = modulfeld.Left_mm - 120
                    modulfeld.Right_mm = modulfeld.Right_mm + 120
                End If

            Next
        End If


    End Sub
    Private Sub Roof1_DachflaechveraendertSich() Handles Roof1.DachflaechveraendertSich

    End Sub

    ''' <summary>
    ''' Ignores its three parameters and only reruns SuchePrüfungenDieEinenORSETZEndenStatusHaben.
    ''' </summary>
    Private Sub UserDachZeichnung_eventModulAnzahlChanged(p_anzModule As Integer, roofID As Integer, neuBerechnen As Boolean)

        SuchePrüfungenDieEinenORSETZEndenStatusHaben()

    End Sub

    ''' <summary>
    ''' Refreshes the status view and then adjusts Roof1's module placement parameters.
    ''' </summary>
    Private Sub UserDachZeichnung_LanguageChanged()
        PluginStatusBrowse(Me)

        PluginModulplazierungsParameterAnpassen(Roof1)

    End Sub
End Class
End Namespace
