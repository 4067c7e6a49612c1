' Draws a dashed tile grid over the roof drawing and moves roof data between a Dachzeichnung
' object and the RoofElemente1 child control. It also converts roof points into scaled drawing
' coordinates, looks up module bitmaps by name, and switches module orientation. Most work is
' delegated to RoofElemente1. Lengths held by that control are converted into this control's scale
' with the ratio RoofElemente1.ScaleFactor / Me.ScaleFactor. While data is being imported, the
' addDBInfo flag on the child stays set until the elements are placed.
Imports Galnelio.Dachzeichnung.Controls.RoofElementBaseMethods
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung.Typ

Partial Public Class UserRoofComplete
    Inherits UserControl

    ''' <summary>
    ''' Zeichnet das Ziegelraster als strichpunktierte Linien, ausgehend von der Eckposition des Elementes.
    ''' </summary>
    ''' <param name="g"></param>
    ''' <remarks>Bei Flachdach und Fassade wird kein Raster gezeichnet.</remarks>
    Sub drawZiegelraster(ByRef g As Drawing.Graphics)

        Dim datenDachzeichnung As Data.Dachzeichnung

        Dim yLaenge As Single

        Dim Stift As Pen

        Dim xStart As Single
        Dim yStart As Single

        Dim zaehler As Int32

        Dim xLaenge As Single
        Dim xEnde As Single
        Dim xSchritt As Single
        Dim yEnde As Single
        Dim ySchritt As Single

        Dim eckPosition As StartPosition

        ' Flat roofs and facades get no tile grid. The flag is cleared on the control itself, so
        ' it stays off for later calls until something else sets it again.
        If Me.Dachart = Galnelio.Typ.Dachart.FLACHDACH OrElse Me.Dachart = Galnelio.Typ.Dachart.FASSADE Then
            Me.moveInTilesBool = False
        End If

        'Ziegel werden nur eingetragen wenn moveInTilesBool=True
        If Not Me.moveInTilesBool Then Exit Sub

        zaehler = 0

        ' Every length below is multiplied by RoofElemente1.ScaleFactor / Me.ScaleFactor to bring
        ' the child's values into this control's scale. For example, factors 2 and 4 halve each
        ' length.
        datenDachzeichnung = Me.DatenZeichnung

        'Vorgabe: Eckposition links unten
        xStart = (Me.RoofElemente1.eavesDistance / 2 + datenDachzeichnung.yEckenversatzInMM) * (Me.RoofElemente1.ScaleFactor / Me.ScaleFactor)
        ' By default the bottom-left corner is used: y starts at the lower edge (half the eaves
        ' distance plus the tile length minus the kniestock offset). The negative ySchritt then
        ' walks the lines up to yEnde 0.
        yStart = (Me.RoofElemente1.eavesDistance / 2 + Me.RoofElemente1.skewedLengthTile / 10 - datenDachzeichnung.kniestockEckeInMM) * (Me.RoofElemente1.ScaleFactor / Me.ScaleFactor)

        Stift = New Pen(Color.Gray)
        Stift.DashStyle = DashStyle.DashDot

        xSchritt = datenDachzeichnung.rotationDXdiff * (Me.RoofElemente1.ScaleFactor / Me.ScaleFactor)
        xEnde = ((Me.RoofElemente1.distanceFromGround / 10) * (Me.RoofElemente1.ScaleFactor / Me.ScaleFactor))
        ySchritt = datenDachzeichnung.rotationDYdiff * (Me.RoofElemente1.ScaleFactor / Me.ScaleFactor) * -1
        yEnde = 0

        'Linienlängen
        xLaenge = ((Me.RoofElemente1.distanceFromGround / 10) * (Me.RoofElemente1.ScaleFactor / Me.ScaleFactor))
        yLaenge = ((Me.RoofElemente1.skewedLengthTile / 10) * (Me.RoofElemente1.ScaleFactor / Me.ScaleFactor))

        ' Any value that none of the cases below matches keeps the bottom-left defaults set above.
        eckPosition = CType(datenDachzeichnung.myStartposition, StartPosition)

        'Start und Richtung je nach Eckposition
        Select Case eckPosition

            ' Top-left: lines run right and down, so both steps are positive and the ends are the
            ' full width and height.
            Case StartPosition.LINKSOBEN

                xStart = (Me.RoofElemente1.eavesDistance / 2 + datenDachzeichnung.yEckenversatzInMM) * (Me.RoofElemente1.ScaleFactor / Me.ScaleFactor)
                yStart = (Me.RoofElemente1.eavesDistance / 2 + datenDachzeichnung.kniestockEckeInMM) * (Me.RoofElemente1.ScaleFactor / Me.ScaleFactor)
                xSchritt = datenDachzeichnung.rotationDXdiff * (Me.RoofElemente1.ScaleFactor / Me.ScaleFactor)
                xEnde = ((Me.RoofElemente1.distanceFromGround / 10) * (Me.RoofElemente1.ScaleFactor / Me.ScaleFactor))
                ySchritt = datenDachzeichnung.rotationDYdiff * (Me.RoofElemente1.ScaleFactor / Me.ScaleFactor)
                yEnde = ((Me.RoofElemente1.skewedLengthTile / 10) * (Me.RoofElemente1.ScaleFactor / Me.ScaleFactor))

            ' Top-right: x starts at the right edge minus the corner offset and steps left toward
            ' 0, while y still steps downward.
            Case StartPosition.RECHTSOBEN

                xStart = (Me.RoofElemente1.eavesDistance / 2 + Me.RoofElemente1.distanceFromGround / 10 - datenDachzeichnung.yEckenversatzInMM) * (Me.RoofElemente1.ScaleFactor / Me.ScaleFactor)
                yStart = (Me.RoofElemente1.eavesDistance / 2 + datenDachzeichnung.kniestockEckeInMM) * (Me.RoofElemente1.ScaleFactor / Me.ScaleFactor)
                xSchritt = datenDachzeichnung.rotationDXdiff * (Me.RoofElemente1.ScaleFactor / Me.ScaleFactor) * -1
                xEnde = 0
                ySchritt = datenDachzeichnung.rotationDYdiff * (Me.RoofElemente1.ScaleFactor / Me.ScaleFactor)
                yEnde = ((Me.RoofElemente1.skewedLengthTile / 10) * (Me.RoofElemente1.ScaleFactor / Me.ScaleFactor))

            ' Bottom-right: both steps are negative, so vertical lines walk left to 0 and
            ' horizontal lines walk up to 0.
            Case StartPosition.RECHTSUNTEN

                xStart = (Me.RoofElemente1.eavesDistance / 2 + Me.RoofElemente1.distanceFromGround / 10 - datenDachzeichnung.yEckenversatzInMM) * (Me.RoofElemente1.ScaleFactor / Me.ScaleFactor)
                yStart = (Me.RoofElemente1.eavesDistance / 2 + Me.RoofElemente1.skewedLengthTile / 10 - datenDachzeichnung.kniestockEckeInMM) * (Me.RoofElemente1.ScaleFactor / Me.ScaleFactor)
                xSchritt = datenDachzeichnung.rotationDXdiff * (Me.RoofElemente1.ScaleFactor / Me.ScaleFactor) * -1
                xEnde = 0
                ySchritt = datenDachzeichnung.rotationDYdiff * (Me.RoofElemente1.ScaleFactor / Me.ScaleFactor) * -1
                yEnde = 0

        End Select

        'Senkrechte Linien
        For xPos As Single = xStart To xEnde Step xSchritt
            g.DrawLine(Stift, xPos, 0, xPos, yLaenge)
            zaehler += 1
        Next

        zaehler = 0

        'Waagerechte Linien
        For yPos As Single = yStart To yEnde Step ySchritt
            g.DrawLine(Stift, 0, yPos, xLaenge, yPos)
            zaehler += 1
        Next

    End Sub

    Sub SetDachkonstruktion()
        ' DirectCast throws an InvalidCastException if RoofElemente1 is not a RoofElemente.
        DirectCast(Me.RoofElemente1, RoofElemente).SetDachkonstruktion(True)
    End Sub

    Private Sub PunkteScale(ByRef pts() As Drawing.PointF)

        Try
            ' Divides each point by ScaleFactor in place, so the caller's array holds the
            ' converted values. If an error occurs partway, it is logged and the points already
            ' converted keep their new values.
            For i As Int32 = 0 To pts.Length - 1
                pts(i) = New Drawing.Point(pts(i).X / Me.ScaleFactor, pts(i).Y / Me.ScaleFactor)
            Next
        Catch ex As Exception
            LogError(ex.ToString)
        End Try

    End Sub

    Private Function PunkteUmrechnen(ByRef rps As List(Of Controls.Roofpoint)) As Drawing.PointF()

        Try


            ' An empty list gives an upper bound of -1, which produces a zero-length array.
            Dim ptCoord(rps.Count - 1) As Drawing.PointF

            For l As Int32 = 0 To rps.Count - 1

                ptCoord(l) = rps(l).positionInMM

            Next

            ' Turns the millimetre positions into drawing units of this control.
            PunkteScale(ptCoord)

            Return ptCoord

        Catch ex As Exception
            ' A Nothing list or any failure lands here, and the caller receives Nothing instead of
            ' an array.
            LogError(ex.ToString)
            Return Nothing
        End Try

    End Function


    Public Function getDatenDachzeichnung(ByVal p_DatenDachzeichnung As Data.Dachzeichnung, ByVal p_DatenDZfuerUndoSpeichern As Boolean, ByVal p_datenAusUserroofCompleteUebernehmen As Boolean) As Data.Dachzeichnung

        ' Pure delegation: both flags are passed to the child control unchanged.
        Return RoofElemente1.toDatenDachzeichnung(p_DatenDachzeichnung, p_DatenDZfuerUndoSpeichern, p_datenAusUserroofCompleteUebernehmen)

    End Function

    ''' <summary>
    ''' ÜBernimmt aus DatendachzeichnungCLaaS alle eigneschaften für diese userobj in user...Load
    ''' </summary>
    ''' <param name="p_DatenDachzeichnung"></param>
    ''' <remarks></remarks>
    Public Sub importDatenAusDatenDachzeichnung(ByVal p_DatenDachzeichnung As Data.Dachzeichnung)

        If p_DatenDachzeichnung Is Nothing Then Exit Sub

        ' Existing module images are discarded before new data is loaded.
        If Me.RoofElemente1.hatModulbilder Then
            Me.RoofElemente1.Modul = Nothing
            Me.RoofElemente1.ModulDreieck = Nothing
            Me.RoofElemente1.ModulQuer = Nothing
            Me.RoofElemente1.ModulDreieckQuer = Nothing
        End If

        ' addDBInfo remains True while the roof is read from the data and is cleared again after
        ' placement is checked.
        Me.RoofElemente1.addDBInfo = True

        'UC Info abändern
        Me.setzeDachInfo(p_DatenDachzeichnung)

        If p_DatenDachzeichnung.Dachbezeichnung IsNot Nothing Then
            Me.Dachbezeichnung = p_DatenDachzeichnung.Dachbezeichnung
        Else
            Me.Dachbezeichnung = Nothing
        End If

        ' Elements are reset before the corner-point check. Data without corner points therefore
        ' leaves the control with no elements.
        Me.resetDachelemente()

        If p_DatenDachzeichnung.ListeDachEckpunkte Is Nothing OrElse p_DatenDachzeichnung.ListeDachEckpunkte.Count <= 0 Then Exit Sub

        Me.RoofElemente1.RoofEinlesen(p_DatenDachzeichnung)

        ' The millimetre values from the data object are multiplied by 100 when assigned to the
        ' child's properties.
        Me.RoofElemente1.SkewedLengthTile = p_DatenDachzeichnung.vorversatzInMM * 100
        Me.RoofElemente1.DistanceFromGround = p_DatenDachzeichnung.rotationDXdiffInMM * 100
        Me.RoofElemente1.EavesDistance = p_DatenDachzeichnung.dachkantenversatzInMM * 100
        Me.RoofElemente1.RotationAngleModul = p_DatenDachzeichnung.rotationGrad * 100

        ' The exact-position check runs only when the data does not come from a template, the roof
        ' is not locked and elements exist.
        If Not p_DatenDachzeichnung.ausVorlage AndAlso Not Me.RoofElemente1.gesperrt AndAlso Me.RoofElemente1.hatElemente Then
            checkAlleElementeExaktPositioniert()
        End If

        Me.RoofElemente1.addDBInfo = False

        ' Transparency is applied after the flag reset, and only then is the display refreshed.
        setModulElementOpTransparent()

        Me.RoofElemente1.AktualisiereAnzeige()
    End Sub

    Public Overloads Function getPVModulBildHochkant(ByVal p_Zellmaterial As Galnelio.Typ.Zellenmaterial, ByVal p_Zelltechnologie As Galnelio.Typ.Zellen) As Bitmap

        ' im Projektordner nach Bild suchen
        Dim DateinameBild As String = "Modul" & p_Zellmaterial.ToString & p_Zelltechnologie.ToString & ".png"
        ' The image list key is "Modul" followed by the material and technology enum names and
        ' ".png".
        Dim oBitmap = Sprache.frmResources.imagelist1Editor.Images.Item(DateinameBild)


        If oBitmap Is Nothing Then
            ' frmResources doch trotzdem auf ev. geänderten Zelltyp abfragen
            oBitmap = Sprache.frmResources.imagelist1Editor.Images.Item(DateinameBild)
            ' und nachschauen ob dann ein Bild geliefert wird
            If oBitmap Is Nothing Then
                GoTo DoFromResourcen
            ElseIf TypeOf oBitmap Is Bitmap Then
                Return CType(oBitmap, Bitmap)
            Else
                GoTo DoFromResourcen
            End If

        Else
            ' Only Bitmap instances are returned. A missing key or another image type ends at
            ' DoFromResourcen, which returns Nothing.
            If TypeOf oBitmap Is Bitmap Then
                Return CType(oBitmap, Bitmap)
            Else
                LogError("Das Bild: " & DateinameBild & " konnte nicht geladen werden")
                GoTo DoFromResourcen
            End If
        End If

DoFromResourcen:
        Return Nothing


    End Function

    ''' <summary>
    ''' Ändert die Orientierung der Module (hochkant oder quer)
    ''' </summary>
    ''' <remarks></remarks>
    Public Overloads Sub AddModulQuerOderLaengs(ByVal p_hochkant As Boolean)

        ' Listeners see the waiting status as True for the whole orientation change in the child
        ' control.
        RaiseEvent WaitingStatusChanged(True)
        Me.RoofElemente1.AddModulQuerOderLaengs(p_hochkant)
        RaiseEvent WaitingStatusChanged(False)

    End Sub


End Class
