Namespace elmenia.GUI

    ' Members the rail and column set-up of UserGestellsystemAuslastung.4 calls and that no file
    ' declares; written from those callers.
    Partial Public Class UserGestellsystemAuslastung

        ' As the other screens with a tab strip (FrmStandort...): after the designer, the tab strip's
        ' set-up initRegisterkarte, which nothing else calls; it selects the input card.
        Public Sub New()
            InitializeComponent()
            initRegisterkarte()
        End Sub

        ' Fills the lower and the upper rail choice with the maker's rail types and selects the
        ' given ones.
        Private Sub fillSchienen(ByVal p_SchieneUnten As Typ.Schienentyp, ByVal p_SchieneOben As Typ.Schienentyp)
            Me.fuelleSchienenAuswahl(Me.cbSchieneUnten, p_SchieneUnten)
            Me.fuelleSchienenAuswahl(Me.cbSchieneOben, p_SchieneOben)
        End Sub

        ' Whether the hook is an NwP49, by the name the hook carries.
        Private Function isHaken_NwP49(ByVal p_Haken As Artikel.Haken) As Boolean
            Return p_Haken IsNot Nothing AndAlso CStr(p_Haken.getBefestigungsmittelName()).Contains("NwP49")
        End Function


        ' Used by .8.vb, .9.vb: empties the result column of a utilisation
        ' list, so that a new calculation starts from the bare rows.
        Private Sub AuslastungListeLeeren(ByVal p_lv As ListView)
            For Each item As ListViewItem In p_lv.Items
                While item.SubItems.Count > 1
                    item.SubItems.RemoveAt(1)
                End While
            Next
        End Sub

        ' Written from erstelleGestellsystemVonGUI, whose first-commit body computes the loads and the
        ' module and returns the bare system, so the roof got no variant (IGestellsystem Nothing: no
        ' rails, no parts): the variant of the type chosen in comboGestellsystemTyp, built by the
        ' system's own erzeugeIGestellsystem with those loads, with the values GestellsystemManager.
        ' erzeugeGestellsystem gives elmenia's variants (its only caller starts from LANDANEX): hook
        ' U 50/20/2 on pitched roofs (the screen's hook lists are filled by nothing), aluminium clamps,
        ' every rafter, 6 m rails, its expansion joints; the rails are the screen's lower and upper choice (two layers:
        ' upper = module carrier, lower = base carrier; one layer: the lower, which initSchienen hands to both rows).
        Private Sub erzeugeVariante(ByVal p_Gestellsystem As PVscout.BaseGestellsystem.elmenia, ByVal p_Modul As Galnelio.Artikel.PVModul,
                                    ByVal p_Wind_kN_m2 As Decimal, ByVal p_Schnee_kN_m2 As Decimal, ByVal p_Dach As PVscout.Dachzeichnung.DatenDachzeichnung)
            Dim art As Typ.Gestellsystem = Typ.Gestellsystem.ELMENIA_EINLAGIG
            If Me.gestellsystemTyp = PVscout.Gestellsystem.GestellsystemManager.ELMENIA_ZWEILAGIG Then art = Typ.Gestellsystem.ELMENIA_ZWEILAGIG
            If Me.gestellsystemTyp = PVscout.Gestellsystem.GestellsystemManager.ELMENIA_EINLAGIG_TRAPEZ Then art = Typ.Gestellsystem.ELMENIA_EINLAGIG_TRAPEZ
            If Me.gestellsystemTyp = PVscout.Gestellsystem.GestellsystemManager.ELMENIA_AUFSTAENDERUNG_SUED Then art = Typ.Gestellsystem.ELMENIA_AUFSTAENDERUNG
            Dim haken As Artikel.Haken = Nothing
            If art IsNot Typ.Gestellsystem.ELMENIA_AUFSTAENDERUNG Then haken = ModDatenbankElmenia.getDatabaseHakenelmenia("U 50/20/2")
            Dim schieneUnten As Typ.Schienentyp = TryCast(Me.cbSchieneUnten.SelectedItem, Typ.Schienentyp)
            Dim schieneOben As Typ.Schienentyp = If(art Is Typ.Gestellsystem.ELMENIA_ZWEILAGIG, TryCast(Me.cbSchieneOben.SelectedItem, Typ.Schienentyp), schieneUnten)
            Dim trapez As Boolean = art Is Typ.Gestellsystem.ELMENIA_EINLAGIG_TRAPEZ
            p_Gestellsystem.erzeugeIGestellsystem(art, p_Modul, haken, p_Wind_kN_m2, p_Schnee_kN_m2, Nothing, Nothing, Nothing, Nothing, p_Dach.DachNeigung_grad,
                schieneOben, schieneUnten, p_Dach.DachKonstruktion, Typ.Klemmsystem.ALUMINIUM, Galnelio.Typ.GestellBelegung.JEDEDK, trapez,
                If(trapez, Galnelio.Typ.Materialart.Stahl, Nothing), If(trapez, 5, 0), 6000, p_Dach.Dacheindeckung, 10, False,
                If(art Is Typ.Gestellsystem.ELMENIA_AUFSTAENDERUNG, New Galnelio.Dachzeichnung.Data.Dehnungsfuge(False, True, 0, 100, 0, 18000),
                   If(trapez, New Galnelio.Dachzeichnung.Data.Dehnungsfuge(True, False, 50, 0, 6000, 0), New Galnelio.Dachzeichnung.Data.Dehnungsfuge(True, False, 50, 50, 12000, 12000))))
        End Sub

        ' The rail and base-carrier lists that the calculation without statics rates.
        Private Sub ListenZuruecksetzen()
            Me.AuslastungListeLeeren(Me.listViewSchienenHalterPosition)
            Me.AuslastungListeLeeren(Me.listViewGrundTraegerHalterPosition)
        End Sub

    End Class

End Namespace
