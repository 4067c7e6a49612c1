' Fills two dropdowns of a mounting-system control: roof hooks, then rail profiles. Hooks are
' filtered by availability, by the selected hook type and by a fastener class derived from the
' active drawing's roof covering. Rail profiles are filtered by the selected system type and the
' chosen hook. For other system types, a span check uses the project's snow and wind loads.
' initSchienen reads ComboDachhaken's current hook, so the hook list should be filled first. Both
' routines remember the previous selection before clearing and restore it afterwards, falling back
' to the first row.
Imports PVscout
Imports Calnovia.Typ
Imports Galnelio
Imports Galnelio.Artikel
Imports Galnelio.Konverter
Imports Galnelio.Typ

Partial Public Class UserGestellsystemCalnovia
    Inherits Galnelio.UserControl
    Implements IUserGestellsystemTyp

#Region "---------------------------------------Dachhaken-----------------------------------------"

    ''' <summary>
    ''' When p_NurSingleFixAnzeigen is True, only single-fix hooks are listed, ignoring the hook
    ''' type and the roof covering.
    ''' </summary>
    Private Sub initDachhaken(ByVal p_NurSingleFixAnzeigen As Boolean)
        ' Captured before the rows are cleared so the selection can be restored at the end.
        Dim bisherigerHaken As Calnovia.Artikel.Haken = Nothing
        If ComboDachhaken IsNot Nothing AndAlso ComboDachhaken.GetData() IsNot Nothing Then
            bisherigerHaken = CType(ComboDachhaken.GetData(), Calnovia.Artikel.Haken)
        End If

        ComboDachhaken.Rows.Clear()

        ' Defaults to ZIEGEL when there is no system data or the covering matches no case below.
        Dim befestigungsmittelart As Calnovia.Typ.Befestigungsmittel = Calnovia.Typ.Befestigungsmittel.ZIEGEL
        If DatenGestellsystem IsNot Nothing Then
            ' DatenGestellsystem only gates this lookup; the covering itself comes from the active
            ' drawing.
            Dim eindeckung As Galnelio.Typ.Dacheindeckung = CType(ModPVscout.getAktiveDachzeichnung().Dacheindeckung, Galnelio.Typ.Dacheindeckung)

            Select Case eindeckung
                Case Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ
                    befestigungsmittelart = Calnovia.Typ.Befestigungsmittel.BIBERSCHWANZ
                Case PVscout.Typ.Dacheindeckung.BITUMEN
                    befestigungsmittelart = Calnovia.Typ.Befestigungsmittel.BITUMEN
                Case Galnelio.Typ.Dacheindeckung.BLECHFALZ
                    ' Both seamed-sheet coverings, BLECHFALZ here and KALZIPDACH below, share the
                    ' BLECHFALZKLEMME fastener class.
                    befestigungsmittelart = Calnovia.Typ.Befestigungsmittel.BLECHFALZKLEMME
                Case Galnelio.Typ.Dacheindeckung.KALZIPDACH
                    befestigungsmittelart = Calnovia.Typ.Befestigungsmittel.BLECHFALZKLEMME
                Case Galnelio.Typ.Dacheindeckung.MOENCH_NONNE
                    befestigungsmittelart = Calnovia.Typ.Befestigungsmittel.MOENCH_NONNE
                Case Galnelio.Typ.Dacheindeckung.SCHIEFER
                    befestigungsmittelart = Calnovia.Typ.Befestigungsmittel.SCHIEFER
                Case PVscout.Typ.Dacheindeckung.TEGALIT
                    befestigungsmittelart = Calnovia.Typ.Befestigungsmittel.TEGALIT
                Case Galnelio.Typ.Dacheindeckung.TRAPEZBLECH
                    befestigungsmittelart = Calnovia.Typ.Befestigungsmittel.TRAPEZBLECH
                Case Galnelio.Typ.Dacheindeckung.WELLETERNIT
                    befestigungsmittelart = Calnovia.Typ.Befestigungsmittel.ETERNIT_WELLBLECH
            End Select
        End If

        Dim hakenliste As List(Of Calnovia.Artikel.Haken) = ModDatenbankCalnovia.getDatabaseHakenCalnovia()

        '-------------------------------------
        ' Dropbox Dachhaken initialisieren 
        '-------------------------------------
        For Each hakenAuswahl As Calnovia.Artikel.Haken In hakenliste
            ' Hooks without an article number or name, or marked unavailable, are never offered in
            ' either mode.
            If String.IsNullOrEmpty(hakenAuswahl.Artikelnummer) Then Continue For
            If hakenAuswahl.Bezeichnung = "" Then Continue For
            If Not hakenAuswahl.IstVerfuegbar Then Continue For

            'Sonderfall: NurSingleFixAnzeige
            If p_NurSingleFixAnzeigen Then
                If hakenAuswahl.IstSingleFix Then
                    ComboDachhaken.Rows.Add(hakenAuswahl)
                End If
            ElseIf hakenAuswahl.Dachhakenart = ComboDachhakenart.GetData() Then
                If befestigungsmittelart = Calnovia.Typ.Befestigungsmittel.BIBERSCHWANZ AndAlso hakenAuswahl.IstFuerBiberschwanz Then
                    ComboDachhaken.Rows.Add(hakenAuswahl)
                ElseIf befestigungsmittelart = Calnovia.Typ.Befestigungsmittel.BITUMEN AndAlso hakenAuswahl.IstFuerBitumen Then
                    ComboDachhaken.Rows.Add(hakenAuswahl)
                ElseIf befestigungsmittelart = Calnovia.Typ.Befestigungsmittel.BLECHFALZKLEMME AndAlso (hakenAuswahl.IstFuerBlechfalz OrElse hakenAuswahl.IstFuerKalzip OrElse hakenAuswahl.IstFuerBlechdach OrElse hakenAuswahl.IstUniversal) Then
                    ComboDachhaken.Rows.Add(hakenAuswahl)
                ElseIf befestigungsmittelart = Calnovia.Typ.Befestigungsmittel.ETERNIT_WELLBLECH AndAlso (hakenAuswahl.IstFuerEternit OrElse hakenAuswahl.IstFuerWellblech OrElse hakenAuswahl.IstFuerBlechdach OrElse hakenAuswahl.IstUniversal) Then
                    ComboDachhaken.Rows.Add(hakenAuswahl)
                ElseIf befestigungsmittelart = Calnovia.Typ.Befestigungsmittel.MOENCH_NONNE AndAlso hakenAuswahl.IstFuerMoenchNonne Then
                    ComboDachhaken.Rows.Add(hakenAuswahl)
                ElseIf befestigungsmittelart = Calnovia.Typ.Befestigungsmittel.TRAPEZBLECH AndAlso (hakenAuswahl.IstFuerTrapezblech OrElse hakenAuswahl.IstFuerBlechdach OrElse hakenAuswahl.IstUniversal) Then
                    ComboDachhaken.Rows.Add(hakenAuswahl)
                ElseIf befestigungsmittelart = Calnovia.Typ.Befestigungsmittel.ZIEGEL AndAlso hakenAuswahl.IstFuerZiegel Then
                    ComboDachhaken.Rows.Add(hakenAuswahl)
                ElseIf befestigungsmittelart = Calnovia.Typ.Befestigungsmittel.SCHIEFER AndAlso hakenAuswahl.IstFuerSchiefer Then
                    ComboDachhaken.Rows.Add(hakenAuswahl)
                ElseIf befestigungsmittelart = Calnovia.Typ.Befestigungsmittel.TEGALIT AndAlso hakenAuswahl.IstFuerTegalit Then
                    ComboDachhaken.Rows.Add(hakenAuswahl)
                End If
            End If
        Next

        'Keine passenden Dachhaken: andere Dachhakenart auswählen
        If Not p_NurSingleFixAnzeigen AndAlso ComboDachhaken.Rows.Count = 0 Then
            ' With no matching hooks, the hook-type selection is moved. From index 2 it goes back
            ' to 0. From index 0 with three rows it goes to 1. With a single row it is set to 0
            ' again.
            If ComboDachhakenart.SelectedIndex <> 0 Then
                ComboDachhakenart.SelectedIndex = 0
            ElseIf ComboDachhakenart.Rows.Count > 1 Then
                ComboDachhakenart.SelectedIndex = 1
            Else
                ComboDachhakenart.SelectedIndex = 0
            End If
        End If

        'Bisher ausgewählten Dachhaken wieder auswählen
        If ComboDachhaken.Rows.Count > 0 Then
            ' If the earlier hook is Nothing or no longer listed, the check below selects the
            ' first row.
            ComboDachhaken.SetData(bisherigerHaken)
            If ComboDachhaken.SelectedIndex = -1 Then
                ComboDachhaken.SelectedIndex = 0
            End If
        End If
    End Sub


#End Region

#Region "---------------------------------------"

    ''' <summary>
    ''' Returns Nothing when the combo is missing or has no selected data. initSchienen relies on
    ''' this to capture the previous profile.
    ''' </summary>
    Public ReadOnly Property TraegerProfilArtCombo As Calnovia.Typ.TraegerProfilArt Implements IUserGestellsystemTyp.TraegerProfilArtCombo
        Get
            If (ComboTraegerProfilArt IsNot Nothing) AndAlso (ComboTraegerProfilArt.GetData() IsNot Nothing) Then
                Return CType(ComboTraegerProfilArt.GetData(), Calnovia.Typ.TraegerProfilArt)
            End If
            Return Nothing
        End Get
    End Property

#End Region

#Region "----------------------------- methods ----------------------------------------"

    ''' <summary>
    ''' Fills ComboTraegerProfilArt according to the selected system type and hook. For general
    ''' systems, only profiles whose allowed span covers the drawing's hook spacing are kept.
    ''' </summary>
    Private Sub initSchienen()
        ' Any exception ends the routine without notice, so the combo can be left empty or partly
        ' filled.
        Try
            'Bisher ausgewählte Schiene bleibt ausgewählt
            Dim actVal As Calnovia.Typ.TraegerProfilArt = TraegerProfilArtCombo

            ' The early exits below happen after this clear, so they leave the profile list empty.
            ComboTraegerProfilArt.Rows.Clear()

            Dim zeichnung As PVscout.Dachzeichnung.DatenDachzeichnung = CType(ModPVscout.getAktiveDachzeichnung(), PVscout.Dachzeichnung.DatenDachzeichnung)

            Dim moeglicheRailtyp As List(Of Calnovia.Artikel.Schiene) = ModDatenbankCalnovia.getDatabaseSchieneCalnovia()
            If moeglicheRailtyp Is Nothing Then Exit Sub
            If ComboGestellsystemTyp.GetData() Is Nothing Then Exit Sub

            Dim nach_auswahl_verfuegbare_traeger As Calnovia.Typ.TraegerProfilArt()

            '-------------------------------------
            ' Dropbox Träger initialisieren
            '-------------------------------------
            If CType(ComboGestellsystemTyp.GetData(), PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_SINGLEFIX AndAlso CType(ComboDachhaken.GetData(), Calnovia.Artikel.Haken).IstSingleFixMitSchiene Then 'Single Fix
                ' The arrays taken in each branch are kept in nach_auswahl_verfuegbare_traeger for
                ' the fallback fill further down.
                nach_auswahl_verfuegbare_traeger = CType(Calnovia.Typ.TraegerProfilArt.getSingleFixTraeger(), Calnovia.Typ.TraegerProfilArt())
                If nach_auswahl_verfuegbare_traeger Is Nothing Then Exit Sub

                For Each profilart As Calnovia.Typ.TraegerProfilArt In nach_auswahl_verfuegbare_traeger
                    ComboTraegerProfilArt.Rows.Add(profilart)
                Next
            ElseIf CType(ComboGestellsystemTyp.GetData(), PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_FIXZ Then 'Fix Z
                nach_auswahl_verfuegbare_traeger = CType(Calnovia.Typ.TraegerProfilArt.getFixZTraeger(), Calnovia.Typ.TraegerProfilArt())
                If nach_auswahl_verfuegbare_traeger Is Nothing Then Exit Sub

                For Each profilart As Calnovia.Typ.TraegerProfilArt In nach_auswahl_verfuegbare_traeger
                    ComboTraegerProfilArt.Rows.Add(profilart)
                Next
            Else
                nach_auswahl_verfuegbare_traeger = CType(Calnovia.Typ.TraegerProfilArt.getAlleTraeger(), Calnovia.Typ.TraegerProfilArt())
                If nach_auswahl_verfuegbare_traeger Is Nothing Then Exit Sub

                For Each profilart As Calnovia.Typ.TraegerProfilArt In nach_auswahl_verfuegbare_traeger
                    'Schnee- und Windlast einlesen
                    Dim windlastliste As Tuple(Of Decimal, Decimal) = Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(ModPVscout.g_projekt, zeichnung)
                    If windlastliste Is Nothing Then Continue For

                    Dim windlast_in_kN_pro_m2 As Decimal = windlastliste.Item2
                    ' Item1 of the tuple is used as the ground load and Item2 as the wind load.
                    Dim auflast_in_kN_pro_m2 As Decimal = windlastliste.Item1
                    Dim schneeLast_in_kN_pro_m2 As Double = zeichnung.Schneelast
                    Dim deltaQ As Double = CDbl(zeichnung.DatenGestellsystem.WindlastAuf)
                    Dim hakenabstand_in_m As Double = CDbl(zeichnung.Hakenabstand_m)

                    'Prüfen, ob Schiene den Randbedingungen genügt
                    Dim maxSpannweite_in_m As Double = CDbl(Auflastberechnung.getSpannweiteZweifeldtraeger_cm_fuer_Schneelast_in_kN_pro_m2(profilart.Profil.Widerstandsmoment, CDec(schneeLast_in_kN_pro_m2), CDec(deltaQ), windlast_in_kN_pro_m2, auflast_in_kN_pro_m2) / 100D)

                    ' With a maximum span of 1.8 m, a hook spacing of 1.5 m keeps the profile and
                    ' 2.0 m drops it.
                    If hakenabstand_in_m <= maxSpannweite_in_m Then
                        ComboTraegerProfilArt.Rows.Add(profilart)
                    End If
                Next
            End If

            'Keine Schiene passt: alle verfügbaren Trägerprofilarten anzeigen
            If ComboTraegerProfilArt.Rows.Count = 0 Then
                ' When no profile passes the span check, every candidate of the chosen branch is
                ' listed, so the user always has something to pick.
                For Each profilart As Calnovia.Typ.TraegerProfilArt In nach_auswahl_verfuegbare_traeger
                    ComboTraegerProfilArt.Rows.Add(profilart)
                Next
            End If

            If ComboTraegerProfilArt.Rows.Count > 0 Then
                ' Restores the previously chosen profile; the index check falls back to the first
                ' row when nothing ends up selected.
                ComboTraegerProfilArt.SetData(actVal)
                If ComboTraegerProfilArt.SelectedIndex = -1 Then
                    ComboTraegerProfilArt.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region
End Class
