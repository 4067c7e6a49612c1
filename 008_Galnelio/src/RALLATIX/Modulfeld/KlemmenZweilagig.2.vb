' Counts the clamps, fastening means and rail crossing points of a two-layer module field, and
' lists its modules that report an error. It also places the base rails beneath the modules.
' setzeGrundSchienen chooses between two placements based on the drawing data. It either lays the
' rails out freely, or first filters the roof constructions and then lays the rails parallel to
' the remaining ones. Both placements hand the shared GrundSchienen list, the modules and the
' gestell limits to GestellsystemFunktionen, and the counting properties read that list
' afterwards.
Imports PVscout.Dachzeichnung
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls

Namespace RALLATIX.Modulfeld
Partial Public Class KlemmenZweilagig
    Inherits PVscout.Gestellsystem.StatischesModulfeld
#Region "Eigenschaften"

    ''' <summary>
    ''' Each row (portrait modules) or column (landscape modules) adds two middle clamps for every
    ''' joint between neighbouring modules. A row of 4 modules adds (4-1)*2 = 6, and a row with a
    ''' single module adds nothing.
    ''' </summary>
    Public ReadOnly Property anzahlMittelklemmen As Integer
        Get


            Dim mittelklemmen As Integer = 0

            Select Case ModulausrichtungHochkant
                Case True
                    '2 mittelklemmen je zusätzliche Modulreihe


                    For Each reihenKey In ModulReihenVonOben.Values

                        Dim modulreihe As ModulReihe

                        ' Each dictionary value holds several rows, so every row of every key is
                        ' counted.
                        For Each modulreihe In reihenKey

                            'Anzahl Mittelklemmen = (Anzahl Module pro Reihe-1)x2

                            mittelklemmen += (modulreihe.ModuleDerReihe.Count - 1) * 2

                        Next
                    Next


                Case Else

                    '2 mittelklemmen je zusätzliche Modulspalte

                    For Each SpaltenKey In ModulSpaltenVonLinks.Values

                        Dim modulspalte As ModulSpalte

                        For Each modulspalte In SpaltenKey
                            'Anzahl Mittelklemmen = (Anzahl Module pro Spalte-1)x2

                            mittelklemmen += (modulspalte.PVModule.Count - 1) * 2

                        Next
                    Next

            End Select


            Return mittelklemmen


        End Get
    End Property


    ''' <summary>
    ''' The result depends entirely on the inherited anzahlDachbefestigungen applied to the current
    ''' BefestigungsPunkte.
    ''' </summary>
    Public ReadOnly Property anzahlBefestigungsmittel As Integer
        Get

            Return anzahlDachbefestigungen(BefestigungsPunkte)

        End Get
    End Property

    ''' <summary>
    ''' Uses KreuzungMitSchiene as a FindAll predicate over the base rails, so a carrier rail
    ''' crossing three base rails adds 3 to the total.
    ''' </summary>
    Public ReadOnly Property anzahlKreuzungspunkte As Integer
        Get

            Dim anzahlKreuzungsPunkteGesamt As Integer = 0

            For Each mtSchiene As Rail In ModultraegerSchienen

                Dim gsSchienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)

                ' Before any base rails are set, every carrier rail contributes zero crossings
                ' instead of failing.
                If Not GrundSchienen Is Nothing Then
                    gsSchienen = GrundSchienen.FindAll(AddressOf mtSchiene.KreuzungMitSchiene)
                Else
                    gsSchienen = New List(Of Galnelio.Dachzeichnung.Controls.Rail)
                End If

                anzahlKreuzungsPunkteGesamt += gsSchienen.Count

            Next


            Return anzahlKreuzungsPunkteGesamt

        End Get
    End Property

    ''' <summary>
    ''' Builds a fresh list on every access, so adding to or removing from the result does not
    ''' change the field.
    ''' </summary>
    Public ReadOnly Property FehlerhafteModule As List(Of PVModul)
        Get
            Dim FehlerhafteMods As New List(Of PVModul)

            For Each mod1 As PVModul In PvModule

                If mod1.HasError Then

                    FehlerhafteMods.Add(mod1)

                End If

            Next

            Return FehlerhafteMods

        End Get
    End Property

    ''' <summary>
    ''' The vertical-specific distance is used only when the constructions run vertically and the
    ''' drawing data marks vertical dimensions as different. Every other case falls back to the
    ''' general value.
    ''' </summary>
    Private ReadOnly Property AbstandDK_cm As Double
        Get
            If DachKonstruktionenAusrichtungVertikal Then
                If DatenZeichnung.AbweichendeMasseVertikal Then
                    Return CDbl(DatenZeichnung.AbstandDKVertikal_cm)
                End If
                Return CDbl(DatenZeichnung.AbstandDK_cm)
            End If
            Return CDbl(DatenZeichnung.AbstandDK_cm)
        End Get
    End Property

    ''' <summary>
    ''' Follows the same selection rule as AbstandDK_cm. The parallel placement receives this width
    ''' in centimetres, while the free placement receives it divided by 100.
    ''' </summary>
    Private ReadOnly Property BreiteDK_cm As Double
        Get
            If DachKonstruktionenAusrichtungVertikal Then
                If DatenZeichnung.AbweichendeMasseVertikal Then
                    Return CDbl(DatenZeichnung.BreiteDKVertikal_cm)
                End If
                Return CDbl(DatenZeichnung.BreiteDK_cm)
            End If
            Return CDbl(DatenZeichnung.BreiteDK_cm)
        End Get
    End Property
#End Region

    ''' <summary>Ein leeres Modulfeld, wie es der Getter IModulfeld des Gestellsystems anlegt.</summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Passes the modules, roof elements and drawing data straight to the base field.
    ''' </summary>
    Private Sub New(ByVal p_Module As List(Of PVModul), ByVal p_Roofelemente As RoofElemente, ByVal p_DatenZeichnung As DatenDachzeichnung)
        MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
    End Sub

    Private Sub setzeGrundSchienenParalellZurDk(ByVal DkUnter As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion))
        GestellsystemFunktionen.setzeGrundSchienenParalellZurDk(GrundSchienen, PvModule, DkUnter, MaximaleBreite_m, MaximaleHoehe_m, Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant), Gestellsystem.SchienenbreiteZweindimensional_m, BreiteDK_cm, Skalierungsfaktor, RoofElemente, DachKonstruktionenAusrichtungVertikal, 0)


    End Sub
    Private Sub setzeGrundSchienenFrei()
        ' The free placement also receives the generator area and the theoretical hooks per square
        ' metre, which the parallel placement does not use.
        GestellsystemFunktionen.setzeGrundSchienenFrei(GrundSchienen, PvModule, DachKonstruktionen, MaximaleBreite_m, MaximaleHoehe_m, Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant), Gestellsystem.KragarmEindimensional_m, GeneratorFlaeche_m2, getHakenProQmTheoretisch(), Gestellsystem.SchienenbreiteZweindimensional_m, Links_m, Oben_m, BreiteDK_cm / 100, Skalierungsfaktor, RoofElemente, DachKonstruktionenAusrichtungVertikal, ModulausrichtungHochkant, 1, 0)

    End Sub
    Private Sub setzeGrundSchienen()

        Dim ShapesAktuelleKonstruktion As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)

        ' When the drawing data does not ask for rails parallel to the constructions for this
        ' module orientation, no filtering happens.
        If Not DatenZeichnung.GrundschienenParallelZurDk(ModulausrichtungHochkant) Then
            setzeGrundSchienenFrei()
            Exit Sub
        End If

        ShapesAktuelleKonstruktion = New List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)

        For Each DachKonstruktion As Dachkonstruktion In DachKonstruktionen

            'Grundschiene muss parallel zur Dk ausgerichtet sein

            If DachKonstruktionenAusrichtungVertikal Then

                ' Keeps vertical constructions whose half width is at least the minimum and whose
                ' doubled height is at most the maximum, both limits converted from metres to
                ' centimetres. With a minimum of 0.08 m, a construction 20 cm wide gives 10 ≥ 8
                ' and passes.
                If CDbl(DachKonstruktion.DachkonstruktionsSize_cm.Width / 2D) >= MinimaleBreiteDK_m * 100 AndAlso MaximaleBreiteDK_m * 100 >= CDbl(DachKonstruktion.DachkonstruktionsSize_cm.Height * 2D) AndAlso DachKonstruktion.IstVertikal Then
                    ShapesAktuelleKonstruktion.Add(DachKonstruktion)
                End If

            Else

                ' Horizontal constructions are compared at their full width and height, against
                ' the length limits instead of the width limits.
                If CDbl(DachKonstruktion.DachkonstruktionsSize_cm.Width / 1D) >= MinimaleLaengeDK_m * 100 AndAlso MaximaleLaengeDK_m * 100 >= CDbl(DachKonstruktion.DachkonstruktionsSize_cm.Height * 1D) AndAlso DachKonstruktion.IstHorizontal Then
                    ShapesAktuelleKonstruktion.Add(DachKonstruktion)
                End If

            End If

        Next

        ' Receives only the constructions that passed the filter, which may be an empty list.
        setzeGrundSchienenParalellZurDk(ShapesAktuelleKonstruktion)

    End Sub

End Class
End Namespace
