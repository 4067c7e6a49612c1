' Stores the results of a roof drawing on its data object and checks modules for extension faults,
' all through the shared Roof1 control's RoofData and RoofElemente.
' zusaetzlicheInformationenSpeichern takes a requirements list and fills its rail lists and rafter
' count from the drawn elements. It then hands the list to RoofData and rebuilds the AluGrid
' module-field info from StatikModulfelder. The Aufstaenderung handler answers a query raised by
' Roof1 through a ByRef flag read from GestellInfo. FehlerhafteModuleAufVerlaengernPruefen derives
' the roof construction type and routes to the single-layer or two-layer check according to the
' mounting system type.
Imports PVscout.Dachzeichnung
Imports PVscout.Gestellsystem
Imports PVscout.Gestellsystem.Calnovia
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Typ
Imports Galnelio.[Interface].Gestellsystem


Namespace GUI.PVGenerator
Partial Public Class UserDachZeichnung
    Inherits Galnelio.UserControl

    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

#Region " Private Methoden "

    ''' <summary>
    ''' Fills the given requirements list from the current drawing and attaches it to RoofData.
    ''' RoofElemente must be a RoofElemente throughout, and RoofData must be a DatenDachzeichnung in
    ''' the AluGrid branches, since DirectCast throws otherwise.
    ''' </summary>
    Private Sub zusaetzlicheInformationenSpeichern(ByVal bedarfsListe As BedarfsListe.BedarfsListe)

        Dim sparrenZaehlen As Boolean
        Dim anzahlSparren As Integer
        Dim sparrenpunkt As Galnelio.Dachzeichnung.Controls.RafterPoint

        Dim modulfeld1 As Galnelio.Dachzeichnung.Data.Modulfield
        Dim modulspalten As StatischesModulfeldAluGrid

        Dim modulfeld2 As Galnelio.Dachzeichnung.Data.Modulfield
        Dim modulspaltenPlus As StatischesModulfeldAluGridPlus

        Dim modulfeld3 As Galnelio.Dachzeichnung.Data.Modulfield
        Dim modulspalten100 As StatischesModulfeldAluGrid100

        Dim modulfeld4 As Galnelio.Dachzeichnung.Data.Modulfield
        Dim modulspalten100Plus As StatischesModulfeldAluGrid100Plus

        '--------------------------------------------------------------------------------- Schienen:

        If DirectCast(Me.Roof1.RoofElemente, RoofElemente).ListeSchienen.Count > 0 Then
            ' getSchienenFuerBedarfsliste is called once per rail kind on the same rail list,
            ' producing the cross, base and middle-cross lists. When there are no rails, the block
            ' is skipped and the three lists in bedarfsListe keep whatever they held before.
            bedarfsListe.ListeQuerMontageSchienen = Me.getSchienenFuerBedarfsliste(DirectCast(Me.Roof1.RoofElemente, RoofElemente).ListeSchienen, enumArtDerSchiene.Querschiene)
            bedarfsListe.ListeGrundMontageSchienen = Me.getSchienenFuerBedarfsliste(DirectCast(Me.Roof1.RoofElemente, RoofElemente).ListeSchienen, enumArtDerSchiene.Grundschiene)
            bedarfsListe.ListeMittelQuerSchienen = Me.getSchienenFuerBedarfsliste(DirectCast(Me.Roof1.RoofElemente, RoofElemente).ListeSchienen, enumArtDerSchiene.Mittelquerschiene)
        End If

        ' Rafter counting is on by default and switched off only by the two mounting-system cases
        ' below.
        sparrenZaehlen = True

        '--------------------------------------------------------------------------------- SingleFixMontageKit:

        If TypeOf Me.Roof1.RoofData.Gestellsystem Is SingleFix AndAlso _
           DirectCast(Me.Roof1.RoofData.Gestellsystem, SingleFix).SingleFixArt = SingleFix.Art.SingleFixMontageKit Then

            ' A SingleFix of the montage-kit kind skips the rafter recount, so AnzahlSparren stays
            ' as passed in.
            sparrenZaehlen = False

            '--------------------------------------------------------------------------------- IXRATEC.ReDuceTrapezblech:

        ElseIf TypeOf Me.Roof1.RoofData.Gestellsystem Is PVscout.Gestellsystem.IXRATEC.ReDuceEinlagigTrapez AndAlso _
               TryCast(Me.Roof1.RoofData.Gestellsystem, PVscout.Gestellsystem.IXRATEC.ReDuceEinlagigTrapez).Bezeichnung.Contains(Trim("")) Then

            sparrenZaehlen = False

        End If

        '--------------------------------------------------------------------------------- Sparren:

        If DirectCast(Me.Roof1.RoofElemente, RoofElemente).RafterPoints.Count <> bedarfsListe.AnzahlSparren AndAlso sparrenZaehlen Then
            ' The recount runs only when counting is on and the number of rafter points differs
            ' from the stored AnzahlSparren, and only active points are counted. For example, 12
            ' points with 3 inactive and a stored 0 give 9. If the point total already equals the
            ' stored value, inactive points are not subtracted.
            anzahlSparren = 0
            For Each sparrenpunkt In DirectCast(Me.Roof1.RoofElemente, RoofElemente).RafterPoints
                If sparrenpunkt.IsActive Then
                    anzahlSparren += 1
                End If
            Next
            bedarfsListe.AnzahlSparren = anzahlSparren
        End If

        ' The list is attached after the rafter count is settled, so RoofData receives the final
        ' count.
        Me.Roof1.RoofData.BedarfsListe = bedarfsListe

        '--------------------------------------------------------------------------------- AluGrid:

        If TypeOf Me.Roof1.RoofData.Gestellsystem Is AluGrid AndAlso Not TypeOf Me.Roof1.RoofData.Gestellsystem Is AluGridPlus Then
            ' Each AluGrid branch clears ModulfeldInfoAluGrid before refilling it, so the stored
            ' info holds one Modulfield per entry of StatikModulfelder and nothing from an earlier
            ' save. The Not TypeOf check keeps this plain AluGrid branch from running for
            ' AluGridPlus, which has its own branch.
            DirectCast(Me.Roof1.RoofData, DatenDachzeichnung).ModulfeldInfoAluGrid.Clear()
            For Each modulspalten In Me.StatikModulfelder
                modulfeld1 = New Galnelio.Dachzeichnung.Data.Modulfield
                ' ReihenProSpalte is taken from ModulSpaltenVonLinks and SpaltenProReihe from
                ' ModulReihenVonOben, and the same pairing is used in all four branches. ToList
                ' gives each Modulfield its own list.
                modulfeld1.ReihenProSpalte = modulspalten.ModulSpaltenVonLinks.ToList()
                modulfeld1.SpaltenProReihe = modulspalten.ModulReihenVonOben.ToList()
                DirectCast(Me.Roof1.RoofData, DatenDachzeichnung).ModulfeldInfoAluGrid.Add(modulfeld1)
            Next
        End If

        '--------------------------------------------------------------------------------- AluGridPlus:

        If TypeOf Me.Roof1.RoofData.Gestellsystem Is AluGridPlus Then
            DirectCast(Me.Roof1.RoofData, DatenDachzeichnung).ModulfeldInfoAluGrid.Clear()
            For Each modulspaltenPlus In Me.StatikModulfelder
                modulfeld2 = New Galnelio.Dachzeichnung.Data.Modulfield
                modulfeld2.ReihenProSpalte = modulspaltenPlus.ModulSpaltenVonLinks.ToList()
                modulfeld2.SpaltenProReihe = modulspaltenPlus.ModulReihenVonOben.ToList()
                DirectCast(Me.Roof1.RoofData, DatenDachzeichnung).ModulfeldInfoAluGrid.Add(modulfeld2)
            Next
        End If

        '--------------------------------------------------------------------------------- AluGrid100:

        If TypeOf Me.Roof1.RoofData.Gestellsystem Is AluGrid100 AndAlso Not TypeOf Me.Roof1.RoofData.Gestellsystem Is AluGrid100Plus Then
            ' In the same way, AluGrid100Plus is excluded here and handled by the last branch.
            DirectCast(Me.Roof1.RoofData, DatenDachzeichnung).ModulfeldInfoAluGrid.Clear()
            For Each modulspalten100 In Me.StatikModulfelder
                modulfeld3 = New Galnelio.Dachzeichnung.Data.Modulfield
                modulfeld3.ReihenProSpalte = modulspalten100.ModulSpaltenVonLinks.ToList()
                modulfeld3.SpaltenProReihe = modulspalten100.ModulReihenVonOben.ToList()
                DirectCast(Me.Roof1.RoofData, DatenDachzeichnung).ModulfeldInfoAluGrid.Add(modulfeld3)
            Next
        End If

        '--------------------------------------------------------------------------------- AluGrid100Plus:

        If TypeOf Me.Roof1.RoofData.Gestellsystem Is AluGrid100Plus Then
            DirectCast(Me.Roof1.RoofData, DatenDachzeichnung).ModulfeldInfoAluGrid.Clear()
            For Each modulspalten100Plus In Me.StatikModulfelder
                modulfeld4 = New Galnelio.Dachzeichnung.Data.Modulfield
                modulfeld4.ReihenProSpalte = modulspalten100Plus.ModulSpaltenVonLinks.ToList()
                modulfeld4.SpaltenProReihe = modulspalten100Plus.ModulReihenVonOben.ToList()
                DirectCast(Me.Roof1.RoofData, DatenDachzeichnung).ModulfeldInfoAluGrid.Add(modulfeld4)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Answers Roof1's query through the ByRef flag, which is True only when GestellInfo exists and
    ''' reports IstAufstaenderung. If RoofData is not a DatenDachzeichnung, the flag is left as the
    ''' caller set it.
    ''' </summary>
    Private Sub Roof1_istGestellsystemAufstaenderung(ByVal sender As Object, _
                                                        ByVal e As EventArgs, _
                                                        ByRef r_istGSysAufstaenderung As Boolean) Handles Roof1.istGestellsystemAufstaenderung

        Dim gsys As BaseGestellsystem = New PVscout.BaseGestellsystem.MelvaTo_OneFitsAll

        If TypeOf Me.Roof1.RoofData Is DatenDachzeichnung Then
            If DirectCast(Me.Roof1.RoofData, DatenDachzeichnung).GestellInfo IsNot Nothing AndAlso _
               DirectCast(Me.Roof1.RoofData, DatenDachzeichnung).GestellInfo.IstAufstaenderung Then
                r_istGSysAufstaenderung = True
            Else
                r_istGSysAufstaenderung = False
            End If
        End If

    End Sub

    Private Sub GestellsystemeMitGestellsystemDLLBerechnen(ByVal p_gsys As BaseGestellsystem)
    End Sub

    ''' <summary>
    ''' Works out the roof construction and the an_EW_oder_Sparren flag, then passes both, together
    ''' with the roof region and the rail width, to the check that matches the mounting system.
    ''' Mounting systems outside the three branches get no check. RoofData must be a
    ''' DatenDachzeichnung.
    ''' </summary>
    Private Sub FehlerhafteModuleAufVerlaengernPruefen()

        Dim art_d_dach As Galnelio.Typ.Dachkonstruktion
        Dim an_EW_oder_Sparren As Boolean
        Dim r_aktuelleDaten As DatenDachzeichnung
        Dim aktuelleRegion As System.Drawing.Region

        r_aktuelleDaten = DirectCast(Me.Roof1.RoofData, DatenDachzeichnung)

        art_d_dach = Galnelio.Typ.Dachkonstruktion.UNBEKANNT
        an_EW_oder_Sparren = False

        '--------------------------------------------------------------------------------- Dachart bestimmen:

        If r_aktuelleDaten.ModulfelderSindTrapezblech AndAlso r_aktuelleDaten.GestellInfo IsNot Nothing AndAlso r_aktuelleDaten.GestellInfo.IstTrapezblech Then
            ' Sheet-metal roof takes precedence and needs two things: the module fields flagged as
            ' trapezoidal, and GestellInfo present with IstTrapezblech. Sheet-metal and rafter
            ' roofs both set the flag to True.
            art_d_dach = Galnelio.Typ.Dachkonstruktion.BLECHDACH
            an_EW_oder_Sparren = True
        ElseIf r_aktuelleDaten.Dachart.Equals(Galnelio.Typ.Dachkonstruktion.SPARRENDACH) Then
            art_d_dach = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
            an_EW_oder_Sparren = True
        Else
            ' Any other Dachart, including UNBEKANNT, ends here as a purlin roof with the flag
            ' off.
            art_d_dach = Galnelio.Typ.Dachkonstruktion.PFETTENDACH
            an_EW_oder_Sparren = False
        End If

        ' The roof region is read from the drawn elements once and passed to whichever check runs.
        aktuelleRegion = CType(Me.Roof1.RoofElemente.DachRegion, System.Drawing.Region)

        ' EinlagigMelvaTo is tested first. It, KlemmsystemEinlagig and FixZ all go to the
        ' single-layer check with the one-dimensional rail width, so the system must implement
        ' IEindimensionalesGestellsystem.
        If TypeOf Me.Roof1.RoofData.Gestellsystem Is EinlagigMelvaTo Then

            Call KlemmenEinlagigFehlerhafteModuleAufVerlaengernPruefen(art_d_dach, _
                                             DirectCast(r_aktuelleDaten.Gestellsystem, IEindimensionalesGestellsystem).SchienenbreiteEindimensional_m, _
                                             an_EW_oder_Sparren, aktuelleRegion)

        ElseIf TypeOf Me.Roof1.RoofData.Gestellsystem Is KlemmsystemEinlagig OrElse _
               TypeOf Me.Roof1.RoofData.Gestellsystem Is FixZ Then

            Call KlemmenEinlagigFehlerhafteModuleAufVerlaengernPruefen(art_d_dach, _
                                             DirectCast(r_aktuelleDaten.Gestellsystem, IEindimensionalesGestellsystem).SchienenbreiteEindimensional_m, _
                                             an_EW_oder_Sparren, aktuelleRegion)

        ElseIf TypeOf Me.Roof1.RoofData.Gestellsystem Is ZweilaigigesKlemmsystem Then

            ' Two-layer clamp systems go to the two-layer check with the two-dimensional rail
            ' width, so the system must implement IZweidimensionalesGestell.
            Call KlemmenZweiLagigFehlerhafteModuleAufVerlaengernPruefen(art_d_dach, _
                                             DirectCast(r_aktuelleDaten.Gestellsystem, IZweidimensionalesGestell).SchienenbreiteZweindimensional_m, _
                                             an_EW_oder_Sparren, aktuelleRegion)

        End If

    End Sub


#End Region

End Class
End Namespace
