' Partial class of a user control that keeps the rack-system selection controls consistent with
' each other. Its event handlers react to changes in the rail/clamp type, cross-rail system,
' fastener and material combos. They respond by refilling the frame-colour and angle-type lists,
' enabling or locking the reduced wind calculation checkbox, and showing or hiding info labels.
' When the project has a roof drawing, several handlers call uebernehmeDachzeichnung first. The
' availability label's Name holds a text ID rather than a control name, and its VisibleChanged
' handler compares that ID to decide whether the label may stay visible beside the colour hint.
Partial Public Class UserGestellsystemVelterex
    Inherits Galnelio.UserControl

#Region "Verwendete Komponenten ein- oder ausblenden"

    ''' <summary>
    ''' Rebuilds the frame-colour list from the rail/clamp type and rail length, always preselecting
    ''' SILBER, and shows the colour hint only when a black choice was lost.
    ''' </summary>
    Private Sub setzeInfoSchienenverfuegbarkeit()
        'Hinweis einblenden, dass Schienen u.U. nicht verfügbar sind
        If Me.comboTypSchieneKlemme.SelectedItem IsNot Nothing AndAlso Me.comboTypSchieneKlemme.SelectedItem Is Velterex.Typ.SchienenKlemmenTyp.VS_PLUS Then
            ' With VS_PLUS both colours are offered whatever the rail length, and the colour hint
            ' label is left as it was.
            Me.comboGestellfarbe.Items.Clear()
            Me.comboGestellfarbe.Items.Add(Galnelio.Typ.Farbe.SCHWARZ)
            Me.comboGestellfarbe.Items.Add(Galnelio.Typ.Farbe.SILBER)
            Me.comboGestellfarbe.SelectedItem = Galnelio.Typ.Farbe.SILBER
        Else
            ' The selection is captured before Clear, because clearing and reselecting SILBER
            ' overwrites it and the earlier choice is needed for the hint below.
            Dim vorherigeFarbe As Object = Me.comboGestellfarbe.SelectedItem
            If Me.comboSchienenlaenge.SelectedItem = getText(c_KEY_SCHIENENLAENGE_3200) Then
                Me.comboGestellfarbe.Items.Clear()
                Me.comboGestellfarbe.Items.Add(Galnelio.Typ.Farbe.SILBER)
                Me.comboGestellfarbe.SelectedItem = Galnelio.Typ.Farbe.SILBER
            Else
                Me.comboGestellfarbe.Items.Clear()
                Me.comboGestellfarbe.Items.Add(Galnelio.Typ.Farbe.SCHWARZ)
                Me.comboGestellfarbe.Items.Add(Galnelio.Typ.Farbe.SILBER)
                Me.comboGestellfarbe.SelectedItem = Galnelio.Typ.Farbe.SILBER
            End If

            ' Example: with length 3200 and SCHWARZ selected before, the list now holds only
            ' SILBER, the selection has switched to SILBER and the hint is shown; with SILBER
            ' selected before, the hint stays hidden.
            If Me.comboSchienenlaenge.SelectedItem = getText(c_KEY_SCHIENENLAENGE_3200) AndAlso CType(vorherigeFarbe, Galnelio.Typ.Base) = Galnelio.Typ.Farbe.SCHWARZ Then
                Me.labInfoGestellfarbe.Visible = True
            Else
                Me.labInfoGestellfarbe.Visible = False
            End If
        End If
    End Sub

#End Region

#Region "Auswahl von Schrauben und/oder Befestigungshaken"

    ''' <summary>
    ''' The cross-lattice type locks the wind option to checked; any other type takes over the roof
    ''' drawing (if any) and sets the availability text ID and layout from the current roof data.
    ''' </summary>
    Private Sub comboKreuzschienensystem_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)
        Dim datenDach As PVscout.Dachzeichnung.DatenDachzeichnung

        ' Im Modul Gestellsystem alle Elemente aktualisieren, die vom
        ' verausgewählten Kreuzschienensystem abhängen.
        If Me.comboKreuzschienensystem.SelectedItem = getText(c_KEY_GESTELLSYSTEMTYP_KREUZVERBUND) Then
            Me.cbReduzierteWindberechnung.Enabled = False
            Me.cbReduzierteWindberechnung.Checked = True
            ' Name is set to a text ID, which labInfoSchienenVerfuegbarkeit_VisibleChanged
            ' compares against.
            Me.labInfoSchienenVerfuegbarkeit.Name = TextID.BESTELLBARKEIT_GESTELL_UK
            Me.labInfoSchienenVerfuegbarkeit.Visible = True
        Else
            If ModPVscout.g_projekt.istDachzeichnung Then
                uebernehmeDachzeichnung()
            Else
                Me.cbReduzierteWindberechnung.Enabled = True
                Me.labInfoSchienenVerfuegbarkeit.Visible = False
            End If

            ' The current roof is read and cast even when the project has no roof drawing.
            datenDach = CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)
            ' Only an existing roof without a hint switches to the general availability text,
            ' which gets a taller label at y=130; otherwise the UK text keeps its height at y=139.
            If datenDach.istVorhanden AndAlso datenDach.Hinweis = String.Empty Then
                Me.labInfoSchienenVerfuegbarkeit.Name = TextID.BESTELLBARKEIT_GESTELL
                Me.labInfoSchienenVerfuegbarkeit.Visible = True
                Me.labInfoSchienenVerfuegbarkeit.Size = New System.Drawing.Size(272, 51)
                Me.labInfoSchienenVerfuegbarkeit.Location = New System.Drawing.Point(5, 130)
            Else
                Me.labInfoSchienenVerfuegbarkeit.Name = TextID.BESTELLBARKEIT_GESTELL_UK
                Me.labInfoSchienenVerfuegbarkeit.Size = New System.Drawing.Size(272, Me.labInfoSchienenVerfuegbarkeit.Size.Height)
                Me.labInfoSchienenVerfuegbarkeit.Location = New System.Drawing.Point(5, 139)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Acts only when the selected fastener is a Haken; any other item leaves every control
    ''' unchanged.
    ''' </summary>
    Private Sub comboBefestigungsmittel_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)
        Dim istdach As Boolean

        ' Label der Kreuzschienenlänge und entsprechende Combobox abhängig vom ausgewählten Haken ein- oder ausblenden
        If TypeOf Me.comboBefestigungsmittel.SelectedItem Is Galnelio.Artikel.Haken Then
            istdach = DirectCast(Me.comboBefestigungsmittel.SelectedItem, Galnelio.Artikel.Haken).Hakentyp.istDachhaken
            Me.labKreuzschienenlaenge.Visible = istdach
            Me.comboKreuzschienenlaenge.Visible = istdach

            If ModPVscout.g_projekt.istDachzeichnung Then
                uebernehmeDachzeichnung()
                If DirectCast(Me.comboBefestigungsmittel.SelectedItem, Galnelio.Artikel.Haken).Hakentyp.mitKreuzschiene Then
                    ' A and B are removed and re-added after C, so the list order becomes C, A, B
                    ' with C first.
                    Me.comboWinkeltyp.removeItem(TextID.WINKELTYP_A_KEY)
                    Me.comboWinkeltyp.removeItem(TextID.WINKELTYP_B_KEY)
                    Me.comboWinkeltyp.addItem(TextID.WINKELTYP_C_KEY, TextID.WINKELTYP_C)
                    Me.comboWinkeltyp.addItem(TextID.WINKELTYP_A_KEY, TextID.WINKELTYP_A)
                    Me.comboWinkeltyp.addItem(TextID.WINKELTYP_B_KEY, TextID.WINKELTYP_B)
                Else
                    Me.comboWinkeltyp.removeItem(TextID.WINKELTYP_C_KEY)
                End If
            Else
                ' Without a roof drawing, hooks with a cross rail also force the reduced wind
                ' calculation on and lock it.
                If DirectCast(Me.comboBefestigungsmittel.SelectedItem, Galnelio.Artikel.Haken).Hakentyp.mitKreuzschiene Then
                    Me.cbReduzierteWindberechnung.Checked = True
                    Me.cbReduzierteWindberechnung.Enabled = False
                    Me.comboWinkeltyp.removeItem(TextID.WINKELTYP_A_KEY)
                    Me.comboWinkeltyp.removeItem(TextID.WINKELTYP_B_KEY)
                    Me.comboWinkeltyp.addItem(TextID.WINKELTYP_C_KEY, TextID.WINKELTYP_C)
                    Me.comboWinkeltyp.addItem(TextID.WINKELTYP_A_KEY, TextID.WINKELTYP_A)
                    Me.comboWinkeltyp.addItem(TextID.WINKELTYP_B_KEY, TextID.WINKELTYP_B)
                Else
                    Me.cbReduzierteWindberechnung.Enabled = True
                    Me.comboWinkeltyp.removeItem(TextID.WINKELTYP_C_KEY)
                End If
            End If
        End If
    End Sub


#End Region

#Region "Auswahl von Material und Endkappen unterhalb der Kreuzschiene"

    ''' <summary>
    ''' Material changes are delegated to changeArtikelUnterkreuzschiene.
    ''' </summary>
    Private Sub comboMaterialUK_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)
        Me.changeArtikelUnterkreuzschiene()
    End Sub

#End Region

#Region "Info-Label für Schienenverfügbarkeit"

    ''' <summary>
    ''' Only for the general availability text is the label kept hidden while the frame-colour hint
    ''' is visible, so the two hints are not shown together.
    ''' </summary>
    Private Sub labInfoSchienenVerfuegbarkeit_VisibleChanged(sender As System.Object, e As System.EventArgs)

        If Me.labInfoSchienenVerfuegbarkeit.Name = TextID.BESTELLBARKEIT_GESTELL Then
            Me.labInfoSchienenVerfuegbarkeit.Visible = Not Me.labInfoGestellfarbe.Visible
        End If
    End Sub

#End Region

#Region "Änderung in Trägertyp"

    ''' <summary>
    ''' VS_PLUS passes True to setzeGELhoeheninPanel and every other type passes False; a null
    ''' selection leaves the panel untouched.
    ''' </summary>
    Private Sub comboTypSchieneKlemme_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)
        If Me.comboTypSchieneKlemme.SelectedItem IsNot Nothing Then
            If DirectCast(Me.comboTypSchieneKlemme.SelectedItem, Velterex.Typ.SchienenKlemmenTyp) = Velterex.Typ.SchienenKlemmenTyp.VS_PLUS Then
                setzeGELhoeheninPanel(True)
            Else
                setzeGELhoeheninPanel(False)
            End If
        End If
    End Sub

#End Region

#Region "Änderung der Kreuzschienenrichtung"

    Private Sub comboWinkeltyp_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)
    End Sub


#End Region

End Class
