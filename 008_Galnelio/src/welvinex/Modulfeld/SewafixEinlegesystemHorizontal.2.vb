' Computes material counts and places rails and fastening points for a module field in which
' Einlegeschienen are laid over GrundSchienen. The counting properties walk the collections
' ModulSpaltenVonLinks, EinlegeSchienen, GrundSchienen and BefestigungsPunkte. The private
' placement methods fill those same collections by delegating to GestellsystemFunktionen.
' setzeBefestigungsmittel reads GrundSchienen, so its fastening points depend on the rails that
' setzeGrundSchienen placed before it. AbstandDK_cm and BreiteDK_cm pick between the Lattung and
' Sparren measures of DatenZeichnung.
#Region "Imports"

Imports Galnelio
Imports Galnelio.Dachzeichnung.Controls
Imports PVscout.Dachzeichnung.Helper
Imports Galnelio.Schienen
Imports Galnelio.Dachzeichnung

#End Region

Namespace welvinex.Modulfeld
Partial Public Class SewafixEinlegeSystemHorizontal
    Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Properties"

    ''' <summary>
    ''' Counts a fixed 4 for every ModulSpalte in every list, whatever its module count. For
    ''' example, two lists holding 2 and 1 columns give 3 × 4 = 12.
    ''' </summary>
    Public ReadOnly Property anzahlEndklemmen As Integer
        Get
            Dim Anzahl As Integer = 0
            For Each ModulSpalten As List(Of Galnelio.Dachzeichnung.Controls.ModulSpalte) In ModulSpaltenVonLinks.Values
                For Each ModulSpalte As ModulSpalte In ModulSpalten
                    Anzahl += 4
                Next
            Next
            Return Anzahl
        End Get
    End Property


    ''' <summary>
    ''' Each column adds two per gap between neighbouring modules, (Count − 1) × 2. A column of 3
    ''' modules adds 4, and a single-module column adds 0.
    ''' </summary>
    Public ReadOnly Property anzahlMittelklemmen As Integer
        Get
            Dim anzahlMittelnKlemmen As Integer = 0
            For Each ModulSpalten As List(Of ModulSpalte) In ModulSpaltenVonLinks.Values
                For Each ModulSpalte As ModulSpalte In ModulSpalten
                    anzahlMittelnKlemmen += (ModulSpalte.PVModule.Count - 1) * 2
                Next
            Next
            Return anzahlMittelnKlemmen
        End Get
    End Property
    Public ReadOnly Property anzahlBefestigungsmittel As Integer
        Get
            Return BefestigungsPunkte.Count
        End Get
    End Property
    ''' <summary>
    ''' For each Einlegeschiene, counts the GrundSchienen whose Offset.X equals its own exactly. A
    ''' GrundSchiene that matches several Einlegeschienen is counted once for each of them.
    ''' </summary>
    Public ReadOnly Property anzahlKreuzungspunkte As Integer
        Get
            Dim Anzahl As Integer = 0
            For Each Einlegeschiene In EinlegeSchienen
                Dim KreuzendeGrundschienen = GrundSchienen.FindAll(Function(schiene) schiene.Offset.X = Einlegeschiene.Offset.X)
                Anzahl += KreuzendeGrundschienen.Count
            Next
            Return Anzahl
        End Get
    End Property

    ''' <summary>
    ''' Builds a new list on every read, holding the modules of PvModule whose HasError is set, in
    ''' PvModule order.
    ''' </summary>
    Public ReadOnly Property FehlerhafteModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Get
            Dim Fehlerhaft As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            For Each Modul As Galnelio.Dachzeichnung.Controls.PVModul In PvModule
                If Modul.HasError Then
                    Fehlerhaft.Add(Modul)
                End If
            Next
            Return Fehlerhaft
        End Get
    End Property

    ''' <summary>
    ''' Uses the Lattung spacing only when the structures run vertically and MitLattung is set.
    ''' Every other case falls back to the Sparren spacing.
    ''' </summary>
    Private ReadOnly Property AbstandDK_cm As Double
        Get
            If Me.DachKonstruktionenAusrichtungVertikal Then
                If Me.DatenZeichnung.MitLattung Then
                    Return CDbl(Me.DatenZeichnung.AbstandLattung_cm)
                End If
                Return CDbl(Me.DatenZeichnung.AbstandSparren_cm)
            End If
            Return CDbl(Me.DatenZeichnung.AbstandSparren_cm)
        End Get
    End Property

    ''' <summary>
    ''' Follows the same selection as AbstandDK_cm, but returns widths instead of spacings.
    ''' </summary>
    Private ReadOnly Property BreiteDK_cm As Double
        Get
            If Me.DachKonstruktionenAusrichtungVertikal Then
                If Me.DatenZeichnung.MitLattung Then
                    Return CDbl(Me.DatenZeichnung.BreiteLattung_cm)
                End If
                Return CDbl(Me.DatenZeichnung.BreiteSparren_cm)
            End If
            Return CDbl(Me.DatenZeichnung.BreiteSparren_cm)
        End Get
    End Property


#End Region

#Region "Constructors"

    ''' <summary>
    ''' Parameterless constructor that only chains to the base class.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Gestellsystem wird angelegt, nur um auf die Eigenschaften des Gestellsystems zugreifen zu können.
    ''' </summary>
    Private Sub New(ByVal p_Module As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_Roofelemente As Galnelio.Dachzeichnung.RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
        MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
    End Sub

#End Region

#Region "private Methods"

    ''' <summary>
    ''' Bestimmt die Gestellung der Grundschienen, die  auf einem Komplett geplanten Dach erforderlich sind.
    ''' </summary>
    ''' <param name="DkUnter"></param>
    Private Sub setzeGrundSchienenParalellZurDk(ByVal DkUnter As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion))

        ' Hands over BreiteDK_cm in centimetres. setzeGrundSchienenFrei passes the same width
        ' divided by 100.
        GestellsystemFunktionen.setzeGrundSchienenParalellZurDk(GrundSchienen, Me.PvModule, DkUnter, MaximaleBreite_m, MaximaleHoehe_m, Me.Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(Me.ModulausrichtungHochkant), Me.Gestellsystem.SchienenbreiteZweindimensional_m, BreiteDK_cm, Skalierungsfaktor, Me.RoofElemente, Me.DachKonstruktionenAusrichtungVertikal, 5)

    End Sub

    ''' <summary>
    ''' Bestimmt die Gestellung der Grundschienen, die auf einem freigeplanten Dach erforderlich sind.
    ''' </summary>
    Private Sub setzeGrundSchienenFrei()

        ' Adds the module-field corner (ModulfeldLinks_m, ModulfeldOben_m), the generator area and
        ' the theoretical hooks per square metre, which the parallel layout does not receive.
        GestellsystemFunktionen.setzeGrundSchienenFrei(GrundSchienen, Me.PvModule, Me.DachKonstruktionen, Me.MaximaleBreite_m, Me.MaximaleHoehe_m, Me.Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(Me.ModulausrichtungHochkant), Me.Gestellsystem.KragarmEindimensional_m, Me.GeneratorFlaeche_m2, Me.getHakenProQmTheoretisch(), Me.Gestellsystem.SchienenbreiteZweindimensional_m, Me.ModulfeldLinks_m, Me.ModulfeldOben_m, Me.BreiteDK_cm / 100, Me.Skalierungsfaktor, Me.RoofElemente, Me.DachKonstruktionenAusrichtungVertikal, True, 1, 5)

    End Sub

    ''' <summary>
    ''' Bestimmt die nötigen Schienen, die für da Gestellsystem erforderlich sind.
    '''  1. Wenn alle Flächen komplett geplant sind, so werden die Schienen parallel zur Dachkante gestellt. 
    '''  2. Wenn nicht alle Flächen komplett geplant sind, so werden die Schienen parallel zu den Modulen zu gestellt.
    ''' </summary>
    Private Sub setzeGrundSchienen()
        ' When every surface is constructed, rails follow the structure elements under the field.
        ' Otherwise the free layout is used.
        If Me.DatenZeichnung.AlleFlaechenKonstruiert(Me.ModulausrichtungHochkant) = True Then
            Dim DkUnter As New List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
            For Each DK As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In Me.DachKonstruktionen
                If Me.DachKonstruktionenAusrichtungVertikal Then
                    ' Keeps elements that overlap the field by more than 1 cm. With the field at
                    ' 200–500 cm, an element with left edge 499 passes (500 ≥ 500), while one
                    ' starting at 500 fails (500 ≥ 501 is false).
                    If DK.right_cm - 1 >= Me.ModulfeldLinks_m * 100 Then
                        If Me.ModulfeldRechts_m * 100 >= DK.left_cm + 1 Then
                            If DK.IstVertikal Then
                                DkUnter.Add(DK)
                            End If
                        End If
                    End If
                Else
                    ' Applies the same 1 cm overlap test along the vertical axis, using
                    ' Bottom_cm(True) and top_cm(True). Only horizontal elements are kept.
                    If DK.Bottom_cm(True) - 1 >= Me.ModulfeldOben_m * 100 Then
                        If Me.ModulfeldUnten_m * 100 >= DK.top_cm(True) + 1 Then
                            If DK.istHorizontal Then
                                DkUnter.Add(DK)
                            End If
                        End If
                    End If
                End If
            Next
            setzeGrundSchienenParalellZurDk(DkUnter)
        Else
            setzeGrundSchienenFrei()
        End If
    End Sub

    ''' <summary>
    ''' Bestimmt die Gestellung der Einlegeschienen.
    ''' </summary>
    Private Sub setzeEinlegeschienen()
        ' Lays the Einlegeschienen from the module grouping by column and row, using the end-clamp
        ' distance, tolerance and vertical spacing of the Gestellsystem.
        GestellsystemFunktionen.setzeSchienenEinlegeschienen(EinlegeSchienen, ModulSpaltenVonLinks, ModulReihenVonOben, Me.Gestellsystem.EndklemmAbstand_m, Me.Gestellsystem.SchienenbreiteEindimensional_m, Me.Skalierungsfaktor, Me.RoofElemente, True, Me.Gestellsystem.Toleranz_m, Me.Gestellsystem.VertikalAbstand_m(Me.ModulausrichtungHochkant))
    End Sub

    ''' <summary>
    ''' Bestimmt die Anzahl und Position der Befestigungsmittel.
    ''' </summary>
    Private Sub setzeBefestigungsmittel()
        ' If not every surface is constructed, fastening points go on crossings of GrundSchienen
        ' with the structure elements. Otherwise they are placed freely on the structure.
        If Not Me.DatenZeichnung.AlleFlaechenKonstruiert(Me.ModulausrichtungHochkant) Then
            Dim DkUnter As New List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
            ' Scans every element on the roof rather than only Me.DachKonstruktionen, so that
            ' elements just outside the field can still be chosen.
            For Each DK As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In CType(Me.RoofElemente, Galnelio.Dachzeichnung.RoofElemente).GesamteDachkonstruktionAufDach
                ' Skips elements on other surfaces. The reference surface is the FlaechenId of the
                ' first entry of DachKonstruktionen.
                If DK.FlaechenId <> Me.DachKonstruktionen(0).FlaechenId Then
                    Continue For
                End If
                If Me.DachKonstruktionenAusrichtungVertikal Then
                    ' Widens the overlap window by DachKonstruktionenMinRand_cm on both sides.
                    ' With the field starting at 200 cm and a margin of 30, elements whose right
                    ' edge is at least 171 cm still qualify.
                    If DK.right_cm - 1 >= Me.ModulfeldLinks_m * 100 - Me.DachKonstruktionenMinRand_cm Then
                        If Me.ModulfeldRechts_m * 100 + Me.DachKonstruktionenMinRand_cm >= DK.left_cm + 1 Then
                            If DK.IstVertikal Then
                                DkUnter.Add(DK)
                            End If
                        End If
                    End If
                Else
                    ' Applies the widened window along the vertical axis, using top and bottom
                    ' edges, for horizontal elements.
                    If DK.Bottom_cm(True) - 1 >= Me.ModulfeldOben_m * 100 - Me.DachKonstruktionenMinRand_cm Then
                        If Me.ModulfeldUnten_m * 100 + Me.DachKonstruktionenMinRand_cm >= DK.top_cm(True) + 1 Then
                            If DK.istHorizontal Then
                                DkUnter.Add(DK)
                            End If
                        End If
                    End If
                End If
            Next
            GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(Me.BefestigungsPunkte, Me.GrundSchienen, DkUnter, Me.RoofElemente, Me.DachKonstruktionenAusrichtungVertikal, Me.BreiteDK_cm)
        Else
            GestellsystemFunktionen.setzeBefestigungspunkteFreiAufDk(Me.BefestigungsPunkte, Me.GrundSchienen, Me.RoofElemente, Me.DachKonstruktionenAusrichtungVertikal, Me.BreiteDK_cm, Me.Gestellsystem.KragarmZweidimensional_m, Me.getHakenProQmTheoretisch(), Me.Gestellsystem.MaximalerBefestigungsMittelabstandZweiteDimension_m(Me.ModulausrichtungHochkant), Me.GeneratorFlaeche_m2, Me.getBreiteRandbereichVertikal_m(), Me.getHoeheRandbereichHorizontal_m())
        End If

        ' Runs after either branch and filters the points just placed in BefestigungsPunkte. It
        ' uses the spacing from AbstandDK_cm, where the placement calls used the width from
        ' BreiteDK_cm.
        GestellsystemFunktionen.selectiereBefestigungspunkte(Me.BefestigungsPunkte, Me.GrundSchienen, Me.DachKonstruktionen, Me.RoofElemente, Me.AbstandDK_cm, Me.getHakenProQmTheoretisch(), Me.Gestellsystem.MaximalerBefestigungsMittelabstandZweiteDimension_m(Me.ModulausrichtungHochkant), Me.GeneratorFlaeche_m2, Me.getBreiteRandbereichVertikal_m(), Me.getHoeheRandbereichHorizontal_m(), False, True, False)

    End Sub

#End Region


End Class
End Namespace
