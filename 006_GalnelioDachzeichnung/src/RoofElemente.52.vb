#Region "Imports"

Imports System.Math
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Runtime.CompilerServices

Imports Galnelio.Typ
Imports Galnelio.Interface_Drawing
Imports Galnelio.Dachzeichnung.Controls.Dachobjekt
Imports Galnelio.UserRoof
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Sprache
Imports Galnelio.WindDimension
Imports System.Windows.Forms
Imports Galnelio.Raster
Imports Galnelio.Displaysettings
Imports Galnelio.Actions

#End Region

Partial Public Class RoofElemente : Inherits System.Windows.Forms.Panel : Implements IControlMultiLanguage 'Methoden und so, die in mehreren Klassen sonst vorkommen

#Region "Properties"

#End Region

#Region "Synchrone Funktion um nach einer Grunddachkonstruktion unter den verwendeten Modulen zu suchen"

    ''' <summary>
    ''' Prüft, ob die Schiene des Referenzmoduls in Richtung p_Richtung bis zur Dachkonstruktion verlängert werden kann,
    ''' ohne ein Störobjekt zu schneiden.
    ''' </summary>
    ''' <param name="p_refModul">Das Referenzmodul, dessen Schiene verlängert werden soll.</param>
    ''' <param name="p_Richtung">Die Richtung der Verlängerung.</param>
    ''' <returns>True, wenn der verlängerte Schienenpfad kein Störobjekt schneidet, sonst False.</returns>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Private Function SchienenverlaengerMoeglich(ByVal p_refModul As PVModul, ByVal p_Richtung As Richtung) As Boolean

        Dim pathOfRailInLengthenDirection As GraphicsPath
        Dim relevanteDK As Galnelio.Typ.Dachkonstruktion
        Dim extensionLeft_cm As Double
        Dim refDKLinks As Controls.Dachkonstruktion
        Dim extensionRight_cm As Double
        Dim refDKRechts As Controls.Dachkonstruktion
        Dim extensionUp_cm As Double
        Dim refDKOben As Controls.Dachkonstruktion
        Dim extensionDown_cm As Double
        Dim refDKUnten As Controls.Dachkonstruktion
        Dim stoerPoints As List(Of PointF)
        Dim stoerPath As GraphicsPath
        Dim refModuleAreaInMMx10 As RectangleF

        ' Each missing or unusable input counts as "cannot extend" rather than throwing.
        If p_refModul Is Nothing Then
            Return False
        End If

        If p_Richtung = Richtung.UNBEKANNT Then
            Return False
        End If

        If ListeSchienen Is Nothing Then
            Return False
        End If

        If ListeSchienen.Count = 0 Then
            Return False
        End If

        ' Assigned up front so the obstacle loop always has a path, even for a direction that
        ' no case below handles.
        pathOfRailInLengthenDirection = New GraphicsPath() ' will be overwritten or discarded later on.
        Try

        ' parentRoof is read without a Nothing check and must be set before this is called.
        relevanteDK = parentRoof.DachkonstruktionsTyp

        ' Raised on every call that passes the guards, including calls that later return
        ' False.
        RaiseEvent relevanteDachkonstruktion(relevanteDK)

        Select Case p_Richtung

            Case Richtung.LINKS
                ' On a rafter roof only sideways extension (LINKS, RECHTS) is checked; on a
                ' purlin roof only OBEN and UNTEN. Every other roof type returns False. The
                ' branch uses Statik.Dachkonstruktion, while the event above is raised with
                ' DachkonstruktionsTyp.
                If parentRoof.Statik.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    refDKLinks = getReferenzDachkonstruktion(p_refModul.Left, True, True, relevanteDK)
                    If refDKLinks Is Nothing Then
                        Return False
                    End If

                    refModuleAreaInMMx10 = p_refModul.RectAreaInMMx10
                    ' Distance from the module's left edge to the rafter axis, with Achse_cm
                    ' scaled by 10 to match RectAreaInMMx10. Example: Left 1500, Achse_cm 120
                    ' gives |1500 - 1200| = 300. Abs keeps the value positive whichever side
                    ' the axis lies on.
                    extensionLeft_cm = Math.Abs(refModuleAreaInMMx10.Left - refDKLinks.Achse_cm * 10)

                    ' The origin moves left by the extension and the width grows by the same
                    ' amount, so the module's right edge stays where it was.
                    pathOfRailInLengthenDirection.Dispose()
                    pathOfRailInLengthenDirection = RailFuncTyp.getRailPath(p_refModul, New PointF(CSng(p_refModul.Location.X - extensionLeft_cm), CSng(p_refModul.Location.Y)), New SizeF(CSng(p_refModul.sizeInMM.Width + extensionLeft_cm), CSng(p_refModul.sizeInMM.Height)))
                ElseIf parentRoof.Statik.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
                    Return False
                Else
                    Return False
                End If

            Case Richtung.RECHTS
                If parentRoof.Statik.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    refDKRechts = getReferenzDachkonstruktion(p_refModul.Right, False, True, relevanteDK)
                    If refDKRechts Is Nothing Then
                        Return False
                    End If

                    refModuleAreaInMMx10 = p_refModul.RectAreaInMMx10
                    ' Unlike LINKS, 10 is added to Achse_cm before scaling. Example: Right
                    ' 3000, Achse_cm 280 gives |3000 - 2900| = 100.
                    extensionRight_cm = Math.Abs(refModuleAreaInMMx10.Right - (refDKRechts.Achse_cm + 10) * 10)

                    ' No shifted origin is passed here, unlike LINKS; only the width grows by
                    ' the extension.
                    pathOfRailInLengthenDirection.Dispose()
                    pathOfRailInLengthenDirection = RailFuncTyp.getRailPath(p_refModul, New SizeF(CSng(p_refModul.sizeInMM.Width + extensionRight_cm), CSng(p_refModul.sizeInMM.Height)))
                ElseIf parentRoof.Statik.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
                    Return False
                Else
                    Return False
                End If

            Case Richtung.OBEN
                If parentRoof.Statik.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    Return False
                ElseIf parentRoof.Statik.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
                    refDKOben = getReferenzDachkonstruktion(p_refModul.Top, True, False, relevanteDK)
                    If refDKOben Is Nothing Then
                        Return False
                    End If

                    refModuleAreaInMMx10 = p_refModul.RectAreaInMMx10
                    extensionUp_cm = Math.Abs(refModuleAreaInMMx10.Top - refDKOben.top_cm(True) * 10)

                    ' The origin moves up by the extension and the height grows by the same
                    ' amount, so the bottom edge stays where it was.
                    pathOfRailInLengthenDirection.Dispose()
                    pathOfRailInLengthenDirection = RailFuncTyp.getRailPath(p_refModul, New PointF(p_refModul.Location.X, CSng(p_refModul.Location.Y - extensionUp_cm)), New SizeF(CSng(p_refModul.sizeInMM.Width), CSng(p_refModul.sizeInMM.Height + extensionUp_cm)))
                Else
                    Return False
                End If

            Case Richtung.UNTEN
                If parentRoof.Statik.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    Return False
                ElseIf parentRoof.Statik.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
                    refDKUnten = getReferenzDachkonstruktion(p_refModul.Bottom, False, False, relevanteDK)
                    If refDKUnten Is Nothing Then
                        Return False
                    End If

                    refModuleAreaInMMx10 = p_refModul.RectAreaInMMx10
                    ' As with RECHTS, 10 is added before scaling. Example: Bottom 2500,
                    ' refDKUnten(True) 230 gives |2500 - 2400| = 100.
                    extensionDown_cm = Math.Abs(refModuleAreaInMMx10.Bottom - (refDKUnten.top_cm(True) + 10) * 10)

                    pathOfRailInLengthenDirection.Dispose()
                    pathOfRailInLengthenDirection = RailFuncTyp.getRailPath(p_refModul, New SizeF(CSng(p_refModul.sizeInMM.Width), CSng(p_refModul.sizeInMM.Height + extensionDown_cm)))
                Else
                    Return False
                End If

        End Select

        ' ListeStoerObjekte has no Nothing check. An empty list yields True. The first
        ' obstacle that intersects the path ends the check with False.
        For Each stoerObjekt As Dachobjekt In ListeStoerObjekte
            stoerPath = New GraphicsPath()
            stoerPoints = New List(Of PointF)

            ' Obstacle points are scaled by 10, the same factor applied to Achse_cm above.
            ' Example: (45, 120) becomes (450, 1200).
            For Each stoerPoint As PointF In stoerObjekt.Punkte
                stoerPoints.Add(New PointF(stoerPoint.X * 10, stoerPoint.Y * 10))
            Next

            stoerPath.AddPolygon(stoerPoints.ToArray())

            If pfadeUeberschneidenSich(Zeichenflaeche, pathOfRailInLengthenDirection, stoerPath, False) Then
                stoerPath.Dispose()
                Return False
            End If
            stoerPath.Dispose()
        Next

        ' Reached only when no obstacle intersects the extended rail path.
        Return True

        Finally
            pathOfRailInLengthenDirection.Dispose()
        End Try

    End Function

#End Region

#Region "Asynchrone Funktionen"

#Region "Fehler von Solarmodulen an Hand von Positionsanalysen"

    ''' <summary>
    ''' Funktion, welche die Liste ListePVModule durchgeht und Modul um Modul begutachtet ob sich weitere PVModule in Richtung p_Richtung befinden. <para></para>
    ''' Ist dies nicht der fall wird es als problembehaftetes Solarmodul erkannt.
    ''' </summary>
    ''' <param name="p_Kante_cm">In welchem Abstand von der Kante wird ein Solarmodul als Außenmodul betrachtet.</param>
    ''' <param name="p_richtung">In welche Richtung wird nach weiteren Solarmodulen gesucht.</param>
    ''' <param name="p_toleranz_cm">Wie weit darf die Aussenkante der Dachkonstruktion von der Aussenkante der Solarmodule entfernt sein um noch als kongruent bewertet zu werden. Normal 30cm.</param>
    ''' <remarks>So kann man nur am rechten und linken Rand jeder Reihe überprüfen, ob man die Dachkonstruktion überdeckt.</remarks>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Public Shared Sub fehlerhafteModuleMarkieren(ByVal p_Kante_cm As Single, ByVal p_richtung As Richtung, ByVal p_toleranz_cm As Single,
                                          ByVal p_ListePVModule As List(Of PVModul))

        ' Replaced by FindAll for the four known directions. For any other direction it stays
        ' empty and nothing is marked.
        Dim listePvZuBetrachten As List(Of PVModul) = New List(Of PVModul)


        Select Case p_richtung
            Case Richtung.LINKS
                ' Example: p_Kante_cm 50, p_toleranz_cm 30. A module at X 70 gives 20 < 30 and
                ' is checked; one at X 90 gives 40 and is not.
                listePvZuBetrachten = p_ListePVModule.FindAll(Function(a) (a.Location.X - p_Kante_cm < p_toleranz_cm))
            Case Richtung.RECHTS
                listePvZuBetrachten = p_ListePVModule.FindAll(Function(a) (p_Kante_cm - a.RightBottom.X < p_toleranz_cm))

            Case Richtung.OBEN
                listePvZuBetrachten = p_ListePVModule.FindAll(Function(a) (a.Location.Y - p_Kante_cm < p_toleranz_cm))
            Case Richtung.UNTEN
                listePvZuBetrachten = p_ListePVModule.FindAll(Function(a) (p_Kante_cm - a.RightBottom.Y < p_toleranz_cm))
        End Select

        ' HasError is only ever set to True here, never reset. Flags from earlier runs stay on
        ' modules that now have a neighbour.
        For Each _moduleToCheck In listePvZuBetrachten
            If getPVModulLautRichtungVonReferenzModul(p_richtung, _moduleToCheck, p_ListePVModule) Is Nothing Then
                _moduleToCheck.HasError = True
            End If
        Next
    End Sub



    ''' <summary>
    ''' Funktion, welche die Liste ListePVModule durchgeht und die Module an der Kante in Richtung p_Richtung begutachtet, ob sich weitere PVModule in dieser Richtung befinden. <para></para>
    ''' Ist dies nicht der fall wird es als problembehaftetes Solarmodul erkannt.
    ''' </summary>
    ''' <param name="p_refKanteLinks_cm">Die linke Kante an der Stelle x.</param>
    ''' <param name="p_refKanteRechts_cm">Die rechte Kante an der Stelle x.</param>
    ''' <param name="p_refKanteOben_cm">Die obere Kante an der Stelle y.</param>
    ''' <param name="p_refKanteUnten_cm">Die untere Kante an der Stelle y.</param>
    ''' <param name="p_richtung">In welche Richtung wird nach weiteren Solarmodulen gesucht.</param>
    ''' <param name="p_toleranz_cm">Wie weit darf die Aussenkante eines Solarmoduls von der Referenzkante entfernt sein um noch als Modul an dieser Kante bewertet zu werden.</param>
    ''' <remarks>So kann man nur am rechten und linken Rand jeder Reihe überprüfen, ob man die Dachkonstruktion überdeckt.</remarks>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Public Shared Sub fehlerhafteModuleMarkieren(ByVal p_refKanteLinks_cm As Single, ByVal p_refKanteRechts_cm As Single, ByVal p_refKanteOben_cm As Single, ByVal p_refKanteUnten_cm As Single,
                                                 ByVal p_richtung As Richtung, ByVal p_toleranz_cm As Single, ByRef r_ListePVModule As List(Of PVModul))
        ' r_ListePVModule is never reassigned; only the HasError flags of its modules change.
        Dim l_ListePVModuleAussenkanten As List(Of PVModul) = New List(Of PVModul)


        For Each __tmpPV In r_ListePVModule

            Select Case p_richtung
                Case Richtung.LINKS
                    ' A module counts as an edge module when its outer edge is within
                    ' tolerance of the reference edge and it overlaps the reference span on
                    ' the other axis. The overlap comparisons are strict, so a module that
                    ' only touches the span is skipped. Example: p_refKanteLinks_cm 100,
                    ' tolerance 30. Left 125 gives 25 and qualifies; Left 131 gives 31 and
                    ' does not.
                    If Math.Abs(__tmpPV.Left_cm - p_refKanteLinks_cm) <= p_toleranz_cm AndAlso
                       __tmpPV.Bottom_cm > p_refKanteOben_cm AndAlso
                       __tmpPV.Top_cm < p_refKanteUnten_cm AndAlso
                       getPVModulLautRichtungVonReferenzModul(p_richtung, __tmpPV, r_ListePVModule) Is Nothing Then
                        l_ListePVModuleAussenkanten.Add(__tmpPV)
                    End If

                Case Richtung.RECHTS
                    If Math.Abs(__tmpPV.Right_cm - p_refKanteRechts_cm) <= p_toleranz_cm AndAlso
                       __tmpPV.Bottom_cm > p_refKanteOben_cm AndAlso
                       __tmpPV.Top_cm < p_refKanteUnten_cm AndAlso
                       getPVModulLautRichtungVonReferenzModul(p_richtung, __tmpPV, r_ListePVModule) Is Nothing Then
                        l_ListePVModuleAussenkanten.Add(__tmpPV)
                    End If

                Case Richtung.OBEN
                    If Math.Abs(__tmpPV.Top_cm - p_refKanteOben_cm) <= p_toleranz_cm AndAlso
                       __tmpPV.Right_cm > p_refKanteLinks_cm AndAlso
                       __tmpPV.Left_cm < p_refKanteRechts_cm AndAlso
                       getPVModulLautRichtungVonReferenzModul(p_richtung, __tmpPV, r_ListePVModule) Is Nothing Then
                        l_ListePVModuleAussenkanten.Add(__tmpPV)
                    End If

                Case Richtung.UNTEN
                    If Math.Abs(__tmpPV.Bottom_cm - p_refKanteUnten_cm) <= p_toleranz_cm AndAlso
                       __tmpPV.Right_cm > p_refKanteLinks_cm AndAlso
                       __tmpPV.Left_cm < p_refKanteRechts_cm AndAlso
                       getPVModulLautRichtungVonReferenzModul(p_richtung, __tmpPV, r_ListePVModule) Is Nothing Then
                        l_ListePVModuleAussenkanten.Add(__tmpPV)
                    End If
            End Select

        Next


        ' Only modules collected above can be marked. As in the other overload, HasError is
        ' set but never cleared.
        For Each _moduleToCheck In l_ListePVModuleAussenkanten
            If getPVModulLautRichtungVonReferenzModul(p_richtung, _moduleToCheck, r_ListePVModule) Is Nothing Then
                _moduleToCheck.HasError = True
            End If
        Next

    End Sub

#End Region

#Region "Asynchrone Funktionen am ListePVModule"

    ''' <summary>
    ''' Prüft die Solarmodule mit Standardwerten (Kragarm 300 mm, Endklemmenabstand 10 mm) auf einen überschrittenen Kragarm.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    <Obsolete("Funktion verwendet Standartwerte. Bitte auf den Funktionsaufruf mit Übergabeparameter wechseln, dann gehts genauer.")>
    Public Sub FehlerhafteModuleGegenPruefen()
        ' Throws if ListeDachkonstruktion is Nothing or empty. The orientation is always taken
        ' from the first entry. Defaults are 300 mm overhang and 10 mm end clamp distance.
        AufUeberschrittenenKragarmPruefen(300D, 10D, ListeDachkonstruktion(0).AusrichtungVertikal)
    End Sub

    ''' <summary>
    ''' Prüft die Solarmodule auf einen überschrittenen Kragarm.
    ''' </summary>
    ''' <param name="p_KragArm_mm">Die zulässige Kragarmlänge.</param>
    ''' <param name="p_endKlemmenAbstand_mm">Der Abstand der Endklemme.</param>
    <MethodImpl(MethodImplOptions.NoInlining)>
    <Obsolete("Alter nicht mehr angemessener Funktionsname bitte Funktion 'AufUeberschrittenenKragarmPruefen' verwenden")>
    Public Sub FehlerhafteModuleGegenPruefen(ByVal p_KragArm_mm As Decimal, ByVal p_endKlemmenAbstand_mm As Decimal)
        ' Same first-entry orientation rule as the parameterless overload, so it fails on an
        ' empty ListeDachkonstruktion too.
        AufUeberschrittenenKragarmPruefen(p_KragArm_mm, p_endKlemmenAbstand_mm, ListeDachkonstruktion(0).AusrichtungVertikal)
    End Sub


    ''' <summary>
    ''' Prüft die Solarmodule auf einen überschrittenen Kragarm.
    ''' </summary>
    ''' <param name="p_KragArm_mm">Die zulässige Kragarmlänge.</param>
    ''' <param name="p_endKlemmenAbstand_mm">Der Abstand der Endklemme.</param>
    ''' <param name="p_relevanteDkAusrichtungVertikal">True, wenn die relevante Dachkonstruktion vertikal ausgerichtet ist.</param>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Public Sub AufUeberschrittenenKragarmPruefen(ByVal p_KragArm_mm As Decimal, ByVal p_endKlemmenAbstand_mm As Decimal, ByVal p_relevanteDkAusrichtungVertikal As Boolean)

        ' Passes the instance's current lists and Me, so the result reflects their contents at
        ' the time of the call.
        UeberschrittenenKragarmPruefen(
                                p_KragArm_mm,
                                p_endKlemmenAbstand_mm,
                                ListePVModule,
                                ListeSchienen,
                                RafterPoints,
                                Me,
                                p_relevanteDkAusrichtungVertikal)
    End Sub




#End Region


#End Region

End Class
