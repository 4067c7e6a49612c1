' Counts clamps, fastening means, rail crossings and faulty modules from the rows, rails and
' points kept in the base class, and places base rails, insertion rails and fastening points by
' handing this object's measures to GestellsystemFunktionen. Both setzeGrundSchienen and
' setzeBefestigungsmittel pick their branch from DatenZeichnung.GrundschienenParallelZurDk for the
' current module orientation. Either placement runs only on roof structures that pass a size and
' position filter, or runs freely over the whole area. setzeBefestigungsmittel reads
' GrundSchienen, so base rails have to be placed before fastening points. Afterwards the counting
' properties reflect the rails and points placed last.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Auslegung

Namespace welvinex.Modulfeld
Partial Public Class WasefixEinlegeSystemVertikal
    Inherits PVscout.Gestellsystem.StatischesModulfeld


    ''' <summary>
    ''' Every segment of every row adds four end clamps, whatever its module count; e.g. two rows
    ''' with three segments in total give 12.
    ''' </summary>
    Public ReadOnly Property anzahlEndklemmen As Integer
        Get
            Dim Anzahl As Integer = 0
            For Each Reihe In ModulReihenVonOben.Values
                For Each ReihenSegment In Reihe
                    Anzahl += 4
                Next
            Next
            Return Anzahl
        End Get
    End Property

    Public ReadOnly Property anzahlMittelklemmen As Integer
        Get
            Dim Anzahl As Integer = 0
            For Each Reihe In ModulReihenVonOben.Values
                For Each ReihenSegment In Reihe
                    ' A segment of n modules has n - 1 module joints, each counted with two middle
                    ' clamps; a segment of 4 modules adds 6, and a single module segment adds
                    ' nothing.
                    Anzahl += (ReihenSegment.ModuleDerReihe.Count - 1) * 2
                Next
            Next
            Return Anzahl
        End Get
    End Property

    Public ReadOnly Property anzahlBefestigungsmittel As Integer
        Get
            ' Only counts what is currently in BefestigungsPunkte, so the value is up to date only
            ' after setzeBefestigungsmittel has run.
            Return BefestigungsPunkte.Count
        End Get
    End Property

    Public ReadOnly Property anzahlKreuzungspunkte As Integer
        Get
            Dim Anzahl As Integer = 0
            ' For each insertion rail, counts the base rails whose lageZu reports Kreuzung. A base
            ' rail crossing two insertion rails is counted twice, so the result is crossings, not
            ' rails.
            For Each Einlegeschiene In EinlegeSchienen
                Dim TempEinlegeSchienen As List(Of Rail) = Nothing
                TempEinlegeSchienen = GrundSchienen.FindAll(
                            Function(s) s.lageZu(Einlegeschiene) = RailLage.Kreuzung)
                Anzahl += TempEinlegeSchienen.Count
            Next
            Return Anzahl
        End Get
    End Property

    Public ReadOnly Property FehlerhafteModule As List(Of PVModul)
        Get
            ' Builds a new list on each access, so callers get a snapshot of the modules whose
            ' HasError is set at that moment.
            Dim Fehlerhaft As New List(Of PVModul)
            For Each Modul In PvModule
                If Modul.HasError Then Fehlerhaft.Add(Modul)
            Next
            Return Fehlerhaft
        End Get
    End Property

    Private ReadOnly Property AbstandDK_cm As Double
        Get
            ' The vertical distance is used only when the roof structures run vertically and
            ' AbweichendeMasseVertikal is set; every other case falls back to AbstandDk_cm.
            If Me.DachKonstruktionenAusrichtungVertikal Then
                If Me.DatenZeichnung.AbweichendeMasseVertikal Then
                    Return CDbl(Me.DatenZeichnung.AbstandDkVertikal_cm)
                Else
                    Return CDbl(Me.DatenZeichnung.AbstandDk_cm)
                End If
            End If
            Return CDbl(Me.DatenZeichnung.AbstandDk_cm)
        End Get
    End Property

    Private ReadOnly Property BreiteDK_cm As Double
        Get
            ' Same choice as AbstandDK_cm: BreiteDkVertikal_cm only for vertical roof structures
            ' with deviating vertical measures, otherwise BreiteDk_cm. The value stays in
            ' centimetres.
            If Me.DachKonstruktionenAusrichtungVertikal Then
                If Me.DatenZeichnung.AbweichendeMasseVertikal Then
                    Return CDbl(Me.DatenZeichnung.BreiteDkVertikal_cm)
                Else
                    Return CDbl(Me.DatenZeichnung.BreiteDk_cm)
                End If
            End If
            Return CDbl(Me.DatenZeichnung.BreiteDk_cm)
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Hands modules, roof elements and drawing data straight to the base constructor without
    ''' further setup.
    ''' </summary>
    Private Sub New(ByVal p_Module As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_Roofelemente As Galnelio.Dachzeichnung.RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
        MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)

    End Sub
    Private Sub setzeGrundSchienenParalellZurDk(ByVal DkUnter As List(Of Dachkonstruktion))
        ' Receives only the roof structures that passed the filter in setzeGrundSchienen, not all
        ' of DachKonstruktionen, and passes BreiteDK_cm in centimetres.
        GestellsystemFunktionen.setzeGrundSchienenParalellZurDk(Me.GrundSchienen,
                                                                Me.PvModule,
                                                                DkUnter,
                                                                MaximaleBreite_m,
                                                                MaximaleHoehe_m,
                                                                Me.Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant),
                                                                Gestellsystem.SchienenbreiteZweindimensional_m,
                                                                BreiteDK_cm,
                                                                Skalierungsfaktor,
                                                                RoofElemente,
                                                                DachKonstruktionenAusrichtungVertikal,
                                                                5)

    End Sub
    Private Sub setzeGrundSchienenFrei()
        ' Free placement works over all DachKonstruktionen and also uses generator area,
        ' theoretical hooks per square metre and the Links_m/Oben_m offsets. Here BreiteDK_cm is
        ' divided by 100 to metres, unlike the other calls.
        GestellsystemFunktionen.setzeGrundSchienenFrei(Me.GrundSchienen,
                                                       Me.PvModule,
                                                       Me.DachKonstruktionen,
                                                       Me.MaximaleBreite_m,
                                                       Me.MaximaleHoehe_m,
                                                       Me.Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(Me.ModulausrichtungHochkant),
                                                       Me.Gestellsystem.KragarmEindimensional_m,
                                                       Me.GeneratorFlaeche_m2,
                                                       Me.getHakenProQmTheoretisch(),
                                                       Me.Gestellsystem.SchienenbreiteZweindimensional_m,
                                                       Me.Links_m,
                                                       Me.Oben_m,
                                                       Me.BreiteDK_cm / 100,
                                                        Me.Skalierungsfaktor,
                                                        Me.RoofElemente,
                                                        Me.DachKonstruktionenAusrichtungVertikal,
                                                        False,
                                                        1,
                                                        5)
    End Sub
    Private Sub setzeGrundSchienen()

        ' The setting is read per module orientation, so portrait and landscape layouts can place
        ' base rails differently.
        If Me.DatenZeichnung.GrundschienenParallelZurDk(Me.ModulausrichtungHochkant) Then
            Dim GrundSchienenDK As New List(Of Dachkonstruktion)
            For Each Dk In Me.DachKonstruktionen
                If DachKonstruktionenAusrichtungVertikal Then
                    ' Width and height swap roles with orientation, each with 1 cm slack: for
                    ' vertical structures width plus 1 must reach the minimum width and height
                    ' minus 1 must not exceed the maximum length. E.g. with a minimum of 0.08 m (8
                    ' cm), a width of 7.2 cm passes because 8.2 >= 8.
                    If Not (CDbl(Dk.DachkonstruktionsSize_cm.Width + 1) >= MinimaleBreiteDkVertikal_m * 100) Then Continue For
                    If Not (MaximaleLaengeDkVertikal_m * 100 >= CDbl(Dk.DachkonstruktionsSize_cm.Height - 1)) Then Continue For
                    ' Vertical structures must pass IstGedrehtInnerhalbDachfläche, horizontal ones
                    ' IstInnerhalbAnzuzeigenderDachfläche; a structure failing any of the checks
                    ' gets no rails.
                    If Not Dk.IstGedrehtInnerhalbDachfläche Then Continue For
                Else
                    If Not (CDbl(Dk.DachkonstruktionsSize_cm.Height + 1) >= MinimaleBreiteDk_m * 100) Then Continue For
                    If Not (MaximaleLaengeDk_m * 100 >= CDbl(Dk.DachkonstruktionsSize_cm.Width - 1)) Then Continue For
                    'Wenn die Dachkonstruktion ausserhalb der Dachfläche liegt
                    If Not Dk.IstInnerhalbAnzuzeigenderDachfläche Then Continue For
                End If
                GrundSchienenDK.Add(Dk)
            Next
            setzeGrundSchienenParalellZurDk(GrundSchienenDK)
        Else
            setzeGrundSchienenFrei()
        End If
    End Sub
    Private Sub setzeEinlegeschienen()
        ' Insertion rails are derived from the module columns and rows, using end clamp distance,
        ' one-dimensional rail width, tolerance and the horizontal spacing for the current
        ' orientation.
        GestellsystemFunktionen.setzeSchienenEinlegeschienen(Me.EinlegeSchienen,
                                                             Me.ModulSpaltenVonLinks,
                                                             Me.ModulReihenVonOben,
                                                             Me.Gestellsystem.EndklemmAbstand_m,
                                                             Me.Gestellsystem.SchienenbreiteEindimensional_m,
                                                             Me.Skalierungsfaktor,
                                                             Me.RoofElemente,
                                                             False,
                                                             Me.Gestellsystem.Toleranz_m,
                                                             Me.Gestellsystem.HorizontalAbstand_m(Me.ModulausrichtungHochkant))

    End Sub
    Private Sub setzeBefestigungsmittel()

        ' Uses the same orientation-dependent setting as setzeGrundSchienen, so the points are
        ' generated to fit the way the base rails were placed.
        If Me.DatenZeichnung.GrundschienenParallelZurDk(Me.ModulausrichtungHochkant) Then

            ' Es müssen die Punkt auf den DKs gesetzt werden.
            GestellsystemFunktionen.setzeBefestigungspunkteFreiAufDk(
                Me.BefestigungsPunkte,
                Me.GrundSchienen,
                Me.RoofElemente,
                Me.DachKonstruktionenAusrichtungVertikal,
                Me.BreiteDK_cm,
                Me.Gestellsystem.KragarmZweidimensional_m,
                Me.getHakenProQmTheoretisch(),
                Me.Gestellsystem.MaximalerBefestigungsMittelabstandZweiteDimension_m(Me.ModulausrichtungHochkant),
                Me.GeneratorFlaeche_m2,
                Me.getBreiteRandbereichVertikal_m(),
                Me.getHoeheRandbereichHorizontal_m())
        Else
            ' Candidates come from all roof structures on the roof, not only DachKonstruktionen,
            ' but are limited to the NeigungID of DachKonstruktionen(0). That index needs at least
            ' one entry in DachKonstruktionen.
            Dim ModulReihen As List(Of Dachkonstruktion) = New List(Of Dachkonstruktion)
            For Each dk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In Me.RoofElemente.GesamteDachkonstruktionAufDach
                If dk.NeigungID <> Me.DachKonstruktionen(0).NeigungID Then Continue For
                If Me.DachKonstruktionenAusrichtungVertikal Then
                    ' Same size checks as in setzeGrundSchienen, but both limits are widened by
                    ' MaxVerschiebungAufDk_cm; e.g. a 8 cm minimum with a 2 cm shift accepts any
                    ' width where width + 1 >= 6.
                    If Not (CDbl(dk.DachkonstruktionsSize_cm.Width + 1) >= Me.MinimaleBreiteDkVertikal_m * 100 - Me.MaxVerschiebungAufDk_cm) Then Continue For
                    If Not (Me.MaximaleLaengeDkVertikal_m * 100 + Me.MaxVerschiebungAufDk_cm >= CDbl(dk.DachkonstruktionsSize_cm.Height - 1)) Then Continue For
                    If Not dk.IstGedrehtInnerhalbDachfläche Then Continue For
                Else
                    If Not (CDbl(dk.DachkonstruktionsSize_cm.Height + 1) >= Me.MinimaleBreiteDk_m * 100 - Me.MaxVerschiebungAufDk_cm) Then Continue For
                    If Not (Me.MaximaleLaengeDk_m * 100 + Me.MaxVerschiebungAufDk_cm >= CDbl(dk.DachkonstruktionsSize_cm.Width - 1)) Then Continue For
                    If Not dk.IstInnerhalbAnzuzeigenderDachfläche Then Continue For
                End If
                ModulReihen.Add(dk)
            Next
            ' Places points where the base rails cross the filtered roof structures, using the
            ' structure width in centimetres.
            GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(Me.BefestigungsPunkte, Me.GrundSchienen, ModulReihen, Me.RoofElemente, Me.DachKonstruktionenAusrichtungVertikal, Me.BreiteDK_cm)
        End If
        ' Runs after either branch and reduces the generated points against spacing, hooks per
        ' square metre and the edge zone sizes, so BefestigungsPunkte holds the selected set
        ' afterwards.
        GestellsystemFunktionen.selectiereBefestigungspunkte(Me.BefestigungsPunkte,
                                            Me.GrundSchienen,
                                            Me.DachKonstruktionen,
                                            Me.RoofElemente,
                                            Me.AbstandDK_cm,
                                            Me.HakenProQm,
                                            Me.Gestellsystem.MaximalerBefestigungsMittelabstandZweiteDimension_m(Me.ModulausrichtungHochkant),
                                            Me.GeneratorFlaeche_m2,
                                            Me.getBreiteRandbereichVertikal_m(),
                                            Me.getHoeheRandbereichHorizontal_m(), False, True, False)

    End Sub
End Class
End Namespace
