' Drives the RALLATIX mounting-system part of the settings control. Selection handlers on the
' combo boxes load icons from embedded assembly resources. They also show, hide and relabel the
' base-profile, carrier-profile, clamp and hammer-head controls according to the chosen system
' type and hook. A span lookup reads the current roof drawing from ModPVscout together with the
' project's snow and wind loads, and asks the rail type's span table for the allowed span. Handler
' errors are logged with the stack trace, the affected controls are hidden, and
' UniversalExceptionHandler is called.
Imports RALLATIX.Artikel
Imports RALLATIX.Typ
Imports PVscout.Gestellsystem
Imports Galnelio.Helper

Partial Class UserGestellsystemRALLATIX
    Inherits Galnelio.UserControl

#Region "Objekte und Control"

#Region "initSchrauben"

    <Obsolete("Mal schauen ob wir des noch brauchen")> _
    Private Sub initSchrauben()
        ' The list is cleared first so repeated calls do not duplicate entries. Only non-null,
        ' active screws of the wood, hex-socket, hexagon or special type are added; every other
        ' screw type is skipped.
        comboHolzschrauben.Items.Clear()
        For Each s As Schraube In ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX()
            If s Is Nothing Then Continue For
            If Not s.Aktiv Then Continue For
            If Not (s.Schraubentyp = Schraube.enumSchraubenTyp.HolzSchraube Or _
                    s.Schraubentyp = Schraube.enumSchraubenTyp.InbusSchraube Or _
                    s.Schraubentyp = Schraube.enumSchraubenTyp.SechskantSchraube Or _
                    s.Schraubentyp = Schraube.enumSchraubenTyp.SpezialSchraube) Then Continue For

            comboHolzschrauben.Items.Add(s)
        Next
    End Sub
#End Region

#Region "get SpannweitenTabelle für Schienentyp und Modulauslegung = RALLATIX"

    ''' <summary>
    ''' Gibt die Spannweite einer Schiene für den aktuellen Projektstand an.
    ''' </summary>
    Private Function getSpannweiteSchienenTyp(ByVal p_schienenTyp As RALLATIX.Typ.Schienentyp) As Object

        Dim tmpDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung
        Dim maxSchneelast_kN_Pro_m_2 As Double
        Dim dDachneigung As Double
        Dim boolEinfeldträger As Boolean
        Dim SchneeLastAmBoden As Tuple(Of Decimal, Decimal)
        Dim dModulDicke, ModulFlaecheSpezifischeLast_kN_Pro_m_2 As Double
        Dim dSchneeLast, WindLast As Decimal

        ' Defaults to the single-span table; only a PVModul with a frameless frame switches the
        ' lookup to the other table.
        boolEinfeldträger = True

        ' The roof drawing is read before the rail type is checked, so this call runs even when
        ' the function then returns 0.
        tmpDachzeichnung = ModPVscout.getAktuellesDach

        If TypeOf tmpDachzeichnung.Modul Is Galnelio.Artikel.PVModul Then
            If CType(tmpDachzeichnung.Modul, Galnelio.Artikel.PVModul).Modulrahmen = Galnelio.Typ.PVModulrahmen.RAHMENLOS Then
                boolEinfeldträger = False
            End If
        End If

        ' The return type is Object, so this returns a boxed Integer 0 while a successful lookup
        ' returns a Decimal. Callers see 0 both for a missing rail type and for a missing table
        ' for the chosen span case.
        If p_schienenTyp Is Nothing Then Return 0
        If p_schienenTyp.getSpannweitenTabelle(boolEinfeldträger) Is Nothing Then Return 0

        'Schnee und Wind wird jetzt nur noch über die Dachneigung
        'abgeleitet
        SchneeLastAmBoden = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(ModPVscout.g_projekt,
                          tmpDachzeichnung)

        ' The converter's tuple is split with the first item as snow load and the second as wind
        ' load, matching the argument order of getSpannweite below.
        WindLast = SchneeLastAmBoden.Item2
        dSchneeLast = SchneeLastAmBoden.Item1

        ' Passed as the first table argument after a conversion from Double to Decimal, alongside
        ' the module's area load.
        maxSchneelast_kN_Pro_m_2 = tmpDachzeichnung.l_dTechRegionHoeheSchnee_m
        ModulFlaecheSpezifischeLast_kN_Pro_m_2 = CDbl(tmpDachzeichnung.Modul.Flaechenlast_kN_pro_m2)
        dDachneigung = CDbl(tmpDachzeichnung.Dachneigung)

        dModulDicke = 0 ' ??? wofür

        ' The span table is fetched a second time with the same flag. Its value is scaled down by
        ' 100, so a table result of 180 becomes 1.8.
        Return p_schienenTyp.getSpannweitenTabelle(boolEinfeldträger).getSpannweite(CDec(maxSchneelast_kN_Pro_m_2),
                                                                                     CDec(ModulFlaecheSpezifischeLast_kN_Pro_m_2),
                                                                                     WindLast,
                                                                                     dSchneeLast) / 100D

    End Function
#End Region

#Region "comboModulKlemmen"

    Private Sub comboModulKlemmen_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' SelectedIndex is -1 while the selection is cleared or the list is being refilled, and
        ' nothing is shown then.
        If comboModulKlemmen.SelectedIndex = -1 Then Exit Sub
        Try
            If TypeOf comboModulKlemmen.SelectedItem Is RALLATIX.Typ.Klemmsystem Then

                Dim p_klemmTyp As Klemmsystem = CType(comboModulKlemmen.SelectedItem, RALLATIX.Typ.Klemmsystem)

                ' The icon comes from an embedded manifest resource named by the clamp system. If
                ' no resource has that name, GetManifestResourceStream returns Nothing, the Bitmap
                ' constructor throws, and the Catch block hides the icon and description.
                pbKlemme.Image = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(p_klemmTyp.NameResourceStreamIcon))
                pbKlemme.Visible = True
                labKlemmeBeschreibung.Visible = True
                labKlemmeBeschreibung.Text = CStr(p_klemmTyp.Beschreibung)

            End If
        Catch ex As Exception
            ' Hiding both controls keeps a previous clamp's icon and text from staying visible
            ' after a failed load.
            addToLog("Fehler in comboModulKlemmen_SelectedIndexChanged: " & ex.Message & "; " & ex.StackTrace)
            pbKlemme.Visible = False
            labKlemmeBeschreibung.Visible = False
            UniversalExceptionHandler()
        End Try
    End Sub

#End Region

#Region "comboTraegerProfilArt"

    Private Sub comboTraegerProfilArt_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        If comboTraegerProfilArt.SelectedIndex = -1 Then Exit Sub
        Try
            If TypeOf comboTraegerProfilArt.SelectedItem Is RALLATIX.Typ.Schienentyp Then

                ' Same resource lookup as for clamps; a failed load hides only the carrier-rail
                ' picture.
                pbTraegerSchiene.Image = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(CType(comboTraegerProfilArt.SelectedItem, RALLATIX.Typ.Schienentyp).NameResourceStreamIcon))
            End If
        Catch ex As Exception
            addToLog("Fehler in comboTraegerProfilArt_SelectedIndexChanged: " & ex.Message & "; " & ex.StackTrace)
            pbTraegerSchiene.Visible = False
            UniversalExceptionHandler()
        End Try

    End Sub
#End Region

#Region "comboGrundProfilArt"

    Private Sub comboGrundProfilArt_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        If comboGrundProfilArt.SelectedIndex = -1 Then Exit Sub
        Try
            If TypeOf comboGrundProfilArt.SelectedItem Is RALLATIX.Typ.Schienentyp Then
                ' Same pattern for the base profile; on failure only its picture box is hidden.
                pbGrundSchiene.Image = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(CType(comboGrundProfilArt.SelectedItem, RALLATIX.Typ.Schienentyp).NameResourceStreamIcon))
            End If
        Catch ex As Exception
            addToLog("Fehler in comboGrundProfilArt_SelectedIndexChanged: " & ex.Message & "; " & ex.StackTrace)
            pbGrundSchiene.Visible = False

            UniversalExceptionHandler()
        End Try

    End Sub

#End Region

#Region "comboGestellSystemTyp"

    Private Sub comboGestellsystemTyp_SelectedIndexChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)

        ' Used only by the single-layer branch to choose the fastening label from the roof
        ' construction.
        Dim p_AktuelleDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung = ModPVscout.getAktuellesDach

        ' Two-layer: hook fastening, with both the base and the carrier profile selections shown.
        If CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = GestellsystemManager.RALLATIX_ZWEILAGIG Then

            Me.labBefestigungsmittel.setText("Dachhaken")
            setTextUndVisibleTrägerProfil(True, "Trägerprofil")
            Me.setVisibleGrundProfil(True)
            Me.labGestellsystemSchiene.setText("Grundprofil")
            Me.labGrundprofil.setText("Grundprofil")

        ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = GestellsystemManager.RALLATIX_EINLAGIG Then

            ' Purlin and rafter roofs get their own fastening label; any other construction falls
            ' back to the hook label.
            If p_AktuelleDachzeichnung.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
                Me.labBefestigungsmittel.setText("Pfettenbefestigung")
            ElseIf p_AktuelleDachzeichnung.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                Me.labBefestigungsmittel.setText("Sparrenbefestigung")
            Else
                Me.labBefestigungsmittel.setText("Dachhaken")
            End If

            Me.setVisibleGrundProfil(True)
            ' The carrier controls are hidden and no text is passed, so their labels keep their
            ' previous text. The single profile is chosen through the base-profile combo, which is
            ' relabelled as the carrier profile.
            setTextUndVisibleTrägerProfil(False,)
            Me.labGestellsystemSchiene.setText("Trägerprofil")
            Me.labGrundprofil.setText("Trägerprofil")

        ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = GestellsystemManager.RALLATIX_EINLEGE Then

            Me.labBefestigungsmittel.setText("Dachhaken")
            ' Insert system: the base-profile selection is hidden and the carrier controls are
            ' shown under the insert-profile label.
            Me.setVisibleGrundProfil(False)
            setTextUndVisibleTrägerProfil(True, "Einlegeprofil")
            Me.labGestellsystemSchiene.setText("Grundprofil")
            Me.labGrundprofil.setText("Grundprofil")

        End If

        ' Nebeneffekte:
        Me.refreshGestellsystem()

    End Sub


#End Region

#Region "comboDacheindeckung, DruckAuflast"

    ''' <summary>
    ''' When the roof covering changes, the current roof's stand weight per square metre is written
    ''' back as the active drawing's pressure load.
    ''' </summary>
    Private Sub comboDacheindeckung_SelectedIndexChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)

        ' Ändert sich mit Dachdeckung, Eindeckung. Es sollte eine Rückkopplung jeweils geben.
        Me.setDruckAuflastToActiveDrawing(ModPVscout.getAktuellesDach.getAufstandsgewicht_pro_m2)

    End Sub

    ''' <summary>
    ''' Zeigt oder verbirgt die Grundprofil-Auswahl (Beschriftung, Auswahl und Bild), wie
    ''' setTextUndVisibleTrägerProfil die Trägerprofil-Auswahl.
    ''' </summary>
    Private Sub setVisibleGrundProfil(ByVal p_Value As Boolean)
        Me.labGrundprofil.Visible = p_Value
        Me.comboGrundProfilArt.Visible = p_Value
        Me.pbGrundprofil.Visible = p_Value
    End Sub

    ''' <summary>
    ''' Visibility is applied to all four carrier-profile controls on every call, while the labels
    ''' change only when a text key is given.
    ''' </summary>
    Private Sub setTextUndVisibleTrägerProfil(ByVal p_Value As Boolean, Optional ByVal p_TextKey As String = "")
        Me.labGestellsystemTraegerSchiene.Visible = p_Value
        Me.comboTraegerProfilArt.Visible = p_Value
        Me.labTraegerProfilArt.Visible = p_Value
        Me.pbTraegerSchiene.Visible = p_Value

        If Not p_TextKey = String.Empty Then
            Me.labTraegerProfilArt.setText(p_TextKey)
            Me.labGestellsystemTraegerSchiene.setText(p_TextKey)

        End If

    End Sub

    ''' <summary>
    ''' Shows or hides the clamp description, label, combo and picture together so they never get
    ''' out of step.
    ''' </summary>
    Private Sub setVisibleKlemmen(ByVal p_Value As Boolean)
        labKlemmeBeschreibung.Visible = p_Value
        labModulKlemmen.Visible = p_Value
        Me.comboModulKlemmen.Visible = p_Value
        pbKlemme.Visible = p_Value
    End Sub

    Private Sub comboDachhaken_SelectedIndexChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
        ' Selection events are ignored while the hook combo is hidden or has no selection.
        If Not Me.comboDachhaken.Visible Then Exit Sub
        If Me.comboDachhaken.SelectedIndex < 0 Then Exit Sub

        Dim tmpHAKEN As Haken = CType(Me.comboDachhaken.SelectedItem, Haken)

        ' The two load-weighted hook articles cannot have a hammer head, so the checkbox is
        ' unchecked and locked. Any other hook re-enables it but leaves its checked state
        ' unchanged.
        If tmpHAKEN.Artikelnummer = "Haken_Auflast_Artikel" OrElse tmpHAKEN.Artikelnummer = "Haken_Auflast_Artikel_2" Then
            Me.cbHammerKopf.Checked = False
            Me.cbHammerKopf.Enabled = False
            labHammerkopf.Enabled = False
        Else
            Me.cbHammerKopf.Enabled = True
            labHammerkopf.Enabled = True
        End If
    End Sub

#End Region

#End Region

End Class
