Partial Public Class UserGestellsystemVelterex
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

#Region "EventHandler vom Actor"
    'Sammelmethode
    Private Sub showFlachdach()
        Me.ucGesamtneigung.Visible = False
        Me.ucAufteilungsVerlauf.Visible = False
        Me.ucAnzahlSparren.Visible = False
        Me.ucMontagehoehe.Visible = True
        Me.ucMontagehoehe.BringToFront()
    End Sub

    Private Sub showLogin()
        Me.ucLogin.BringToFront()
    End Sub

    ''' <summary>
    ''' Reverses showFlachdach, and sends the mounting height behind the other panels.
    ''' </summary>
    Private Sub hideFlachdach()
        Me.ucGesamtneigung.Visible = True
        Me.ucAufteilungsVerlauf.Visible = True
        Me.ucAnzahlSparren.Visible = True
        Me.ucMontagehoehe.Visible = False
        Me.ucMontagehoehe.SendToBack()
    End Sub

#End Region

#Region "init-Methoden"
    Private Sub initMetaSole(ByVal p_Metasole_Moeglich As Boolean)
        Me.ucMetaSole.Enabled = p_Metasole_Moeglich
    End Sub

    Private Sub initFarbenVario()
        Me.ucFarbeVario.Items.Clear()
        Me.ucFarbeVario.Items.Add(Galnelio.Typ.Farbe.SCHWARZ)
        Me.ucFarbeVario.Items.Add(Galnelio.Typ.Farbe.SILBER)
        Me.ucFarbeVario.SelectedItem = Galnelio.Typ.Farbe.SILBER
    End Sub

    Private Sub initFarbenMeta()
        Me.ucFarbeMeta.Items.Clear()
        Me.ucFarbeMeta.Items.Add(Galnelio.Typ.Farbe.SCHWARZ)
        Me.ucFarbeMeta.Items.Add(Galnelio.Typ.Farbe.SILBER)
        Me.ucFarbeMeta.SelectedItem = Galnelio.Typ.Farbe.SILBER
    End Sub

    Private Sub initWinkeltyp()
        Me.ucWinkeltyp.Items.Clear()
        Me.ucWinkeltyp.Items.Add(Velterex.Typ.WinkelTyp.STANDARD)
        Me.ucWinkeltyp.Items.Add(Velterex.Typ.WinkelTyp.VERSETZT)
        Me.ucWinkeltyp.SelectedItem = Velterex.Typ.WinkelTyp.STANDARD
    End Sub

    Private Sub initMaterialUK()
        Me.ucDachmaterial.Items.Clear()
        Me.ucDachmaterial.Items.Add(Velterex.Typ.MaterialDachkonstruktion.HOLZ_HOLZBALKEN)
        Me.ucDachmaterial.Items.Add(Velterex.Typ.MaterialDachkonstruktion.STAHL_VIERKANTROHR)
        Me.ucDachmaterial.Items.Add(Velterex.Typ.MaterialDachkonstruktion.STAHL_U_TRAEGER)
        Me.ucDachmaterial.Items.Add(Velterex.Typ.MaterialDachkonstruktion.STAHL_Z_TRAEGER)
        Me.ucDachmaterial.Items.Add(Velterex.Typ.MaterialDachkonstruktion.STAHL_DOPPEL_T_TRAEGER)
        Me.ucDachmaterial.SelectedItem = Velterex.Typ.MaterialDachkonstruktion.HOLZ_HOLZBALKEN
    End Sub

    ''' <summary>
    ''' The PLUS variant of each clamp family is the default.
    ''' </summary>
    Private Sub initSchienenKlemmenTyp(ByVal p_Metasole As Boolean)
        Me.ucSchienenKlemmenTyp.Items.Clear()
        If p_Metasole Then
            Me.ucSchienenKlemmenTyp.Items.Add(Velterex.Typ.SchienenKlemmenTyp.METASOLE)
            Me.ucSchienenKlemmenTyp.Items.Add(Velterex.Typ.SchienenKlemmenTyp.METASOLE_PLUS)
            Me.ucSchienenKlemmenTyp.SelectedItem = Velterex.Typ.SchienenKlemmenTyp.METASOLE_PLUS
        Else
            Me.ucSchienenKlemmenTyp.Items.Add(Velterex.Typ.SchienenKlemmenTyp.VS)
            Me.ucSchienenKlemmenTyp.Items.Add(Velterex.Typ.SchienenKlemmenTyp.VS_PLUS)
            Me.ucSchienenKlemmenTyp.SelectedItem = Velterex.Typ.SchienenKlemmenTyp.VS_PLUS
        End If
    End Sub

    Private Sub initWerkzeuge()
        ' Entries are numbered 1 to 5, and index 0 selects 1.
        Me.ucInnerePanels.Items.Clear()

        'laufende Nummerierung
        For [iS] As Integer = 1 To 5
            Me.ucInnerePanels.Items.Add([iS])
        Next

        If Me.ucInnerePanels.Items.Count > 0 Then
            Me.ucInnerePanels.SelectedIndex = 0
        End If

        ' Spacing below 0.75 disables the inner panel choice, while exactly 0.75 keeps it enabled.
        ' Either way the first number stays selected.
        If CDbl(ModPVscout.getAktuellesDach().Sparrenabstand) < 0.75 Then
            Me.ucInnerePanels.Enabled = False
        Else
            Me.ucInnerePanels.Enabled = True
        End If
    End Sub

    Private Sub initBefestigungsmittel()
        Dim material As Velterex.Typ.MaterialDachkonstruktion
        Dim artikelnummer As String

        'Leeren der Pfannen Liste
        Me.Dachpfannen.Items.Clear()

        ' Falls back to HOLZ when no material is selected, so the hook query always gets a
        ' material.
        material = Velterex.Typ.MaterialDachkonstruktion.HOLZ
        If Me.ucDachmaterial IsNot Nothing Then
            If Me.ucDachmaterial.SelectedItem IsNot Nothing Then
                material = CType(Me.ucDachmaterial.SelectedItem, Velterex.Typ.MaterialDachkonstruktion)
            End If
        End If

        ' Trapezoidal sheet roofs draw their hooks from the trapezoid query, and all other
        ' coverings from the general one.
        If ModPVscout.getAktuellesDach().istTrapezblech Then
            For Each haki As Galnelio.Artikel.Haken In ModDatenbankVelterex.getDatabaseHakenVelterexTrapez(material, False)
                Me.Dachpfannen.Items.Add(haki)
            Next
        Else
            For Each pfanne As Galnelio.Artikel.Haken In ModDatenbankVelterex.getDatabaseHakenVelterex(material, False)
                Me.Dachpfannen.Items.Add(pfanne)
            Next
        End If

        artikelnummer = ""
        If ModPVscout.getAktuellesDach().Dacheindeckung = Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ Then
            artikelnummer = ""
        ElseIf ModPVscout.getAktuellesDach().Dacheindeckung = Galnelio.Typ.Dacheindeckung.SCHIEFER Then
            artikelnummer = ""
        End If

        ' The first hook whose article number matches becomes the default. Later duplicates are
        ' ignored.
        For Each pfanne As Galnelio.Artikel.Artikel In Me.Dachpfannen.Items
            If pfanne.Artikelnummer = artikelnummer Then
                Me.Dachpfannen.SelectedItem = pfanne
                Exit For
            End If
        Next

        ' If no article number matched, the first hook is taken. An empty list leaves no
        ' selection.
        If Me.Dachpfannen.SelectedItem Is Nothing Then
            If Me.Dachpfannen.Items.Count > 0 Then
                Me.Dachpfannen.SelectedIndex = 0
            End If
        End If
    End Sub

    Private Sub initDichtung()
        Dim dzd As PVscout.Dachzeichnung.DatenDachzeichnung

        Me.Dacheindeckung.Items.Clear()
        dzd = Nothing
        If TypeOf ModPVscout.getAktuellesDach() Is PVscout.Dachzeichnung.DatenDachzeichnung Then
            dzd = CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)
        End If

        For Each adSDA As Galnelio.Artikel.Artikel In ModDatenbankVelterex.getDatabaseDichtungVelterex(dzd.Dacheindeckung)
            Me.Dacheindeckung.Items.Add(adSDA)
        Next

        ' Only this article number is preselected. If it is not in the list, the seal stays
        ' unselected after the clear above.
        Dim sonderartikelnummerVelterexNulllast As String = "7653459"
        For Each s As Galnelio.Artikel.Artikel In Me.Dacheindeckung.Items
            If s.Artikelnummer = sonderartikelnummerVelterexNulllast Then
                Me.Dacheindeckung.SelectedItem = s
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' The entry without cross bond is always added first, so index 0 selects it. Cross bond is
    ''' only offered with Metasole.
    ''' </summary>
    Private Sub initKreuzschienensystem(ByVal p_Metasole As Boolean)
        Me.ucMontageart.Items.Clear()
        Me.ucMontageart.Items.Add(getText(Me.c_KEY_GESTELLSYSTEMTYP_KEIN_KREUZVERBUND))
        If p_Metasole Then
            Me.ucMontageart.Items.Add(getText(Me.c_KEY_GESTELLSYSTEMTYP_KREUZVERBUND))
        End If
        Me.ucMontageart.SelectedIndex = 0
    End Sub
#End Region

End Class
