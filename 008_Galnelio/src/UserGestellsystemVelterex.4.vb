' Part of a user control for a mounting-rack setup. It switches the input panels between flat-roof
' and pitched-roof layouts, and it fills the combo boxes with choice lists and default selections.
' The colour, angle, material, clamp, tool-count and cross-rail lists come from fixed enum values
' or numbers, while the fastener and seal lists come from ModDatenbankVelterex queries. The
' current roof from ModPVscout.getAktuellesDach() is the shared input for the tool count,
' fasteners and seals. initBefestigungsmittel reads the material selected in comboMaterialUK, so
' initMaterialUK should run first. initSchienenKlemmenTyp and initKreuzschienensystem take the
' same Metasole flag, which decides which choices they offer.
Partial Public Class UserGestellsystemVelterex
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

#Region "EventHandler vom Actor"
    'Sammelmethode
    Private Sub showFlachdach()
        ' hideFlachdach reverses exactly these four controls, so a control added to one layout
        ' must also be handled in the other method.
        Me.ucGesamtneigung.Visible = False
        Me.ucAufteilungsVerlauf.Visible = False
        Me.ucAnzahlSparren.Visible = False
        Me.ucMontagehoehe.Visible = True
        Me.ucMontagehoehe.BringToFront()
    End Sub

    Private Sub showLogin()
        ' Only the z-order changes here; p_Login is not made visible, so it appears only if it is
        ' already visible.
        Me.p_Login.BringToFront()
    End Sub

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
        ' Only the enabled state follows the flag; the colour and clamp lists are not touched
        ' here.
        Me.pbMetaSole.Enabled = p_Metasole_Moeglich
    End Sub

    Private Sub initFarbenVario()
        ' Clearing first keeps repeated calls from adding the entries twice, and SILBER is the
        ' default of the two colours.
        Me.cbFarbeVariosole.Items.Clear()
        Me.cbFarbeVariosole.Items.Add(Galnelio.Typ.Farbe.SCHWARZ)
        Me.cbFarbeVariosole.Items.Add(Galnelio.Typ.Farbe.SILBER)
        Me.cbFarbeVariosole.SelectedItem = Galnelio.Typ.Farbe.SILBER
    End Sub

    Private Sub initFarbenMeta()
        ' Same two colours and default as the Variosole list, but held in a separate list with its
        ' own selection.
        Me.cbFarbeMetasole.Items.Clear()
        Me.cbFarbeMetasole.Items.Add(Galnelio.Typ.Farbe.SCHWARZ)
        Me.cbFarbeMetasole.Items.Add(Galnelio.Typ.Farbe.SILBER)
        Me.cbFarbeMetasole.SelectedItem = Galnelio.Typ.Farbe.SILBER
    End Sub

    Private Sub initWinkeltyp()
        Me.comboWinkeltyp.Items.Clear()
        Me.comboWinkeltyp.Items.Add(Velterex.Typ.WinkelTyp.STANDARD)
        Me.comboWinkeltyp.Items.Add(Velterex.Typ.WinkelTyp.VERSETZT)
        Me.comboWinkeltyp.SelectedItem = Velterex.Typ.WinkelTyp.STANDARD
    End Sub

    Private Sub initMaterialUK()
        Me.comboMaterialUK.Items.Clear()
        Me.comboMaterialUK.Items.Add(Velterex.Typ.MaterialDachkonstruktion.HOLZ_HOLZBALKEN)
        Me.comboMaterialUK.Items.Add(Velterex.Typ.MaterialDachkonstruktion.STAHL_VIERKANTROHR)
        Me.comboMaterialUK.Items.Add(Velterex.Typ.MaterialDachkonstruktion.STAHL_U_TRAEGER)
        Me.comboMaterialUK.Items.Add(Velterex.Typ.MaterialDachkonstruktion.STAHL_Z_TRAEGER)
        Me.comboMaterialUK.Items.Add(Velterex.Typ.MaterialDachkonstruktion.STAHL_DOPPEL_T_TRAEGER)
        ' This selection is what initBefestigungsmittel reads to query fasteners, so this list
        ' must be filled before that method runs.
        Me.comboMaterialUK.SelectedItem = Velterex.Typ.MaterialDachkonstruktion.HOLZ_HOLZBALKEN
    End Sub

    Private Sub initSchienenKlemmenTyp(ByVal p_Metasole As Boolean)
        Me.comboTypSchieneKlemme.Items.Clear()
        ' The flag picks the clamp family, and the PLUS variant is the default in both cases; for
        ' example, False offers VS and VS_PLUS and selects VS_PLUS.
        If p_Metasole Then
            Me.comboTypSchieneKlemme.Items.Add(Velterex.Typ.SchienenKlemmenTyp.METASOLE)
            Me.comboTypSchieneKlemme.Items.Add(Velterex.Typ.SchienenKlemmenTyp.METASOLE_PLUS)
            Me.comboTypSchieneKlemme.SelectedItem = Velterex.Typ.SchienenKlemmenTyp.METASOLE_PLUS
        Else
            Me.comboTypSchieneKlemme.Items.Add(Velterex.Typ.SchienenKlemmenTyp.VS)
            Me.comboTypSchieneKlemme.Items.Add(Velterex.Typ.SchienenKlemmenTyp.VS_PLUS)
            Me.comboTypSchieneKlemme.SelectedItem = Velterex.Typ.SchienenKlemmenTyp.VS_PLUS
        End If
    End Sub

    Private Sub initWerkzeuge()
        Me.comboAnzahlWerkzeuge.Items.Clear()

        'laufende Nummerierung
        For [iS] As Integer = 1 To 5
            ' Items are Integers 1 to 5, so SelectedIndex 0 below means the value 1.
            Me.comboAnzahlWerkzeuge.Items.Add([iS])
        Next

        If Me.comboAnzahlWerkzeuge.Items.Count > 0 Then
            Me.comboAnzahlWerkzeuge.SelectedIndex = 0
        End If

        ' Rafter spacing below 0.75 m disables the inner panel choice, while exactly 0.75 keeps it enabled.
        ' Either way the first number stays selected.
        If CDbl(ModPVscout.getAktuellesDach().AbstandDachkonstruktion_cm) / 100 < 0.75 Then
            ' For example, 70 cm gives 0.70, which locks the list at 1, while 80 cm gives 0.80 and
            ' the list stays editable.
            Me.comboAnzahlWerkzeuge.Enabled = False
        Else
            Me.comboAnzahlWerkzeuge.Enabled = True
        End If
    End Sub

    Private Sub initBefestigungsmittel()
        Dim material As Velterex.Typ.MaterialDachkonstruktion
        Dim artikelnummer As String

        'Leeren der Pfannen Liste
        Me.comboBefestigungsmittel.Items.Clear()

        ' HOLZ is used only when the material combo or its selection is missing; it is not one of
        ' the entries that initMaterialUK offers.
        material = Velterex.Typ.MaterialDachkonstruktion.HOLZ
        If Me.comboMaterialUK IsNot Nothing Then
            If Me.comboMaterialUK.SelectedItem IsNot Nothing Then
                material = CType(Me.comboMaterialUK.SelectedItem, Velterex.Typ.MaterialDachkonstruktion)
            End If
        End If

        ' Trapezoidal roofs take hooks from the trapezoid query, and all other roofs take them
        ' from bfa; both calls use the chosen material and False.
        If ModPVscout.getAktuellesDach().istTrapez Then
            For Each haki As Galnelio.Artikel.Haken In ModDatenbankVelterex.getDatabaseHakenVelterexTrapez(material, False)
                Me.comboBefestigungsmittel.Items.Add(haki)
            Next
        Else
            For Each pfanne As Galnelio.Artikel.Haken In ModDatenbankVelterex.bfa(material, False)
                Me.comboBefestigungsmittel.Items.Add(pfanne)
            Next
        End If

        artikelnummer = ""
        If ModPVscout.getAktuellesDach().Dacheindeckung = Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ Then
            artikelnummer = ""
        ElseIf ModPVscout.getAktuellesDach().Dacheindeckung = Galnelio.Typ.Dacheindeckung.SCHIEFER Then
            artikelnummer = ""
        End If

        ' A matching article number is preferred; each item is read as an Artikel to compare its
        ' number.
        For Each pfanne As Galnelio.Artikel.Artikel In Me.comboBefestigungsmittel.Items
            If pfanne.Artikelnummer = artikelnummer Then
                Me.comboBefestigungsmittel.SelectedItem = pfanne
                Exit For
            End If
        Next

        ' With no match, the first entry becomes the default, and an empty list is left with
        ' nothing selected.
        If Me.comboBefestigungsmittel.SelectedItem Is Nothing Then
            If Me.comboBefestigungsmittel.Items.Count > 0 Then
                Me.comboBefestigungsmittel.SelectedIndex = 0
            End If
        End If
    End Sub

    Private Sub initDichtung()
        Dim dzd As PVscout.Dachzeichnung.DatenDachzeichnung

        Me.comboDichtung.Items.Clear()
        dzd = Nothing
        ' The seal list depends on the roof covering, which is read through the drawing type of
        ' the current roof.
        If TypeOf ModPVscout.getAktuellesDach() Is PVscout.Dachzeichnung.DatenDachzeichnung Then
            dzd = CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)
        End If

        For Each adSDA As Galnelio.Artikel.Artikel In ModDatenbankVelterex.getDatabaseDichtungVelterex(dzd.Dacheindeckung)
            Me.comboDichtung.Items.Add(adSDA)
        Next

        ' This fixed article number is selected if present, and the search stops at the first
        ' match; with no match, no seal is selected, unlike the fastener list, which falls back to
        ' its first entry.
        Dim sonderartikelnummerVelterexNulllast As String = "7653459"
        For Each s As Galnelio.Artikel.Artikel In Me.comboDichtung.Items
            If s.Artikelnummer = sonderartikelnummerVelterexNulllast Then
                Me.comboDichtung.SelectedItem = s
                Exit Sub
            End If
        Next
    End Sub

    Private Sub initKreuzschienensystem(ByVal p_Metasole As Boolean)
        Me.comboKreuzschienensystem.Items.Clear()
        ' The "no cross connection" text is always added first, so SelectedIndex 0 always selects
        ' it; the cross-connection text is offered only when the Metasole flag is set.
        Me.comboKreuzschienensystem.Items.Add(getText(Me.c_KEY_GESTELLSYSTEMTYP_KEIN_KREUZVERBUND))
        If p_Metasole Then
            Me.comboKreuzschienensystem.Items.Add(getText(Me.c_KEY_GESTELLSYSTEMTYP_KREUZVERBUND))
        End If
        Me.comboKreuzschienensystem.SelectedIndex = 0
    End Sub
#End Region

End Class
