' Extends the roof drawing panel with helpers for its shared state: the scale factor, the
' `parentRoof` reference and the lists of roof constructions, module fields, PV modules and roof
' point controls. One helper tests whether roof positions fall below the module field's lower-left
' origin. Others move the coordinate origin, either from a mouse point or from a stored pixel
' position, and then have `parentRoof` redraw its coordinate display. The rest measure the eave
' width from the roof points, clear every selection, and set or reset the colour mark on PV
' modules that overhang at a module field's edge.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Typ
Imports System.Drawing.Drawing2D
Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Sprache.IControlMultiLanguage

    Private Function testeObDachImNegativenBezugIst()
        'es wird getestet ob es Punkte von RoofPoints mit negativem X-Wert gibt
        If ListeDachkonstruktion Is Nothing Then
            ' Without roof constructions there is nothing to test, so the result is False and
            ' positions are never fetched.
            Return False
        End If
        ' The positions are measured from the lower-left corner of the module field, so a negative
        ' value means the roof reaches left of it or below it.
        Dim arrPositions() As PointF = GetArrayDachPositionInPixelLeftBottomIsZeroOnModulfield() 'bezugspunkt liegt am Ursprung des Modulfelds links unten (der Punkt geht verlohren
        Dim punkt As PointF
        For i = 0 To arrPositions.Length - 1
            punkt = arrPositions(i)
            ' A single negative X or Y is enough, and the loop returns on the first one. An empty
            ' array falls through to False.
            If punkt.X < 0 Then
                Return True
            ElseIf punkt.Y < 0 Then
                Return True
            End If
        Next
        Return False

    End Function

    'Mausposition im Dach

    'Origin des Koordinatensystems senkrecht und waagrecht


    Public Function GetFactor() As Single
        ' Ratio of this panel's scale to the parent roof's scale. For example, 2 / 4 gives 0.5.
        Return m_ScaleFactor / parentRoof.ScaleFactor
    End Function

    ''' <summary>
    ''' Entsprechend des vorhanden m_MousePositionOnRoof (PointF) wird dieser Punkt bewegt. Auch die Anzeige des Originen wird bewegt
    ''' </summary>
    Public Sub MoveCoordinateOnRoof(sender As Object, e As System.EventArgs)

        ' Its signature fits an event handler, and it reuses whatever mouse position was last
        ' stored on the roof.
        MoveCoordinateTo(m_MousePositionOnRoof)

    End Sub

    ''' <summary>
    ''' z.B. über die Maus bei einer Bewegung oder ein Klick
    ''' </summary>
    ''' <param name="pt"></param>
    Public Sub MoveCoordinateTo(pt As Point)
        'Berechnung der oberen linken Ecke
        Dim punkt As New Point(CInt((pt.X - Me.Width / 2.0F - parentRoof.Origin_X) / Me.ScaleFactor),
                               CInt((pt.Y - Me.Height / 2.0F - Me.Origin_Y) / Me.ScaleFactor))


        ' The point is shifted by half the panel size and by the origin, then divided by the
        ' scale, so the given point becomes the panel's centre. For example, X 300, Width 100,
        ' parentRoof.Origin_X 50 and ScaleFactor 2 give (300 - 50 - 50) / 2 = 100. X uses the
        ' parent's origin while Y uses this panel's own `Origin_Y`.
        Me.Origin_cm = punkt 'eine Textanzeige mit den Koordinaten oben
        ' This panel is marked for repaint before the parent redraws its coordinate display, so
        ' both show the new origin.
        Me.Invalidate()
        parentRoof.DrawCoordinate(False)
        ' The cursor is reset after the move, whatever it was during the drag or click.
        Me.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' hier wird in die richtige Koordinate verschoben (z.B. wenn es aus der Datenbank kommt)
    ''' </summary>
    ''' <param name="pt"></param>
    ''' <remarks></remarks>
    Public Sub MoveCoordinateToRealPosition(pt As PointF)
        'Anmerkung: Wenn es aus der Datenbank kommt, dann ist es schon in Pixel umgewandelt!!!

        Dim punkt As New Point(CInt(pt.X), CInt(pt.Y))
        ' Unlike `MoveCoordinateTo`, the value gets no offset and no scaling. It is only rounded
        ' by CInt, which rounds halves to even, so 12.5 becomes 12.
        Me.Origin_cm = punkt 'eine Textanzeige mit den Koordinaten oben
        Me.Invalidate()
        parentRoof.DrawCoordinate(False)
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Both parameters are ByRef, so the caller's two variables are exchanged through the
    ''' temporary.
    ''' </summary>
    Public Sub SwapValues(ByRef value1 As Single, ByRef value2 As Single)
        Dim temp As Single
        temp = value1
        value1 = value2
        value2 = temp

    End Sub

    ''' <summary>
    ''' holt die breite aus RoofPoints
    ''' </summary>
    ''' <returns></returns>
    Public Function getTraufe_m() As Single
        ' Without roof point controls the width is reported as 0.
        If RoofpointsControls Is Nothing Then
            Return 0
        End If
        ' The path joins every roof point's millimetre position, and its bounding box gives the
        ' horizontal extent regardless of point order.
        Dim GraphPath As New Drawing2D.GraphicsPath()
        Dim listerooofpointsForPoints As New List(Of PointF)
        For Each rp In RoofpointsControls
            listerooofpointsForPoints.Add(New PointF(rp.positionInMM.X, rp.positionInMM.Y))
        Next
        GraphPath.AddLines(listerooofpointsForPoints.ToArray)
        Dim rect As RectangleF = GraphPath.GetBounds
        ' Millimetres are converted to metres. Points spanning X 0 to 12500 mm return 12.5.
        Return rect.Width / 1000
    End Function
    Public Sub DeselectAll()

        ' Selection is cleared on module fields, PV modules, roof points and roof constructions,
        ' and then Refresh repaints at once rather than waiting like Invalidate.
        Me.ModulFieldAbwählen()
        Me.PVmodulUnselectAll()
        Me.RoofPointUnselectAll()
        Me.DachkonstruktionUnselectAll()
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Auskragung aller Module, die außerhalb der Dachkonstruktionen liegen 
    ''' </summary>
    ''' <param name="p_maxAuskragung_m">Maximale Auskragung in m</param>
    ''' <remarks></remarks>
    <Obsolete("Das wird demnächst entfernt")>
    Public Sub CheckModulfelderGegenAuskragung(p_modulfeldID As Integer, p_maxAuskragung_m As Decimal)
        ' Any exception in the check is caught and ignored, so modules already marked before the
        ' failure stay marked.
        Try
            ' When the helper reports no module fields above and below, nothing is marked.
            If sindDarueberUndDarunterKeineModulfelderVorhanden(p_modulfeldID) Then
                Return
            End If
            'checken ob Module noch auskragen
            Dim listeDarüber As New List(Of Integer)
            ' Each list can hold at most the one field ID passed in, and the Contains checks stop
            ' it from being added twice.
            Dim listeDarunter As New List(Of Integer)
            Dim listeLinks As New List(Of Integer)
            Dim listeRechts As New List(Of Integer)
            ' The roof type chooses the axis. Purlin and concrete roofs compare the front overhang
            ' with the field's top and bottom, rafter roofs compare with its left and right, and
            ' other types leave every list empty so nothing is marked.
            If Me.parentRoof.getTypeDachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH OrElse Me.parentRoof.getTypeDachkonstruktion = Galnelio.Typ.Dachkonstruktion.BETONDACH Then
                Dim startID As Integer = -1
                Dim endID As Integer = -1
                ' Both IDs start at -1, and they only lead to a check when the helper replaces
                ' them with a construction index.
                GetStartIDEndDachkonstrukionOfModulfeld(p_modulfeldID, startID, endID)
                If startID <> -1 Then
                    ' The limit is turned from metres into centimetres and Top_mm / 10 from
                    ' millimetres into centimetres. With a limit of 0.3 m (30), a construction
                    ' value of 20 and Top_mm 500, |20 - 50| = 30 is not over the limit, so the
                    ' field is not listed.
                    If Math.Abs(Me.ListeDachkonstruktion(startID).GetAuskragungVorne_m - Me.ListeModulFelder(p_modulfeldID).Top_mm / 10) > CDec(p_maxAuskragung_m * 100) Then
                        If listeDarunter.Contains(p_modulfeldID) = False Then
                            listeDarunter.Add(p_modulfeldID)
                        End If
                    End If
                End If
                If endID <> -1 Then
                    ' For the end construction, `Laenge_m_Real` is added to its value before it is
                    ' compared with the field's bottom.
                    If Math.Abs(Me.ListeDachkonstruktion(endID).GetAuskragungVorne_m + Me.Laenge_m_Real - Me.ListeModulFelder(p_modulfeldID).Bottom_mm / 10) > CDec(p_maxAuskragung_m * 100) Then
                        If listeDarüber.Contains(p_modulfeldID) = False Then
                            listeDarüber.Add(p_modulfeldID)
                        End If
                    End If
                End If
            ElseIf Me.parentRoof.getTypeDachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                Dim startID As Integer = -1
                Dim endID As Integer = -1
                GetStartIDEndDachkonstrukionOfModulfeld(p_modulfeldID, startID, endID)
                If startID <> -1 Then
                    ' Same test as the front case, but against the field's left edge.
                    If Math.Abs(Me.ListeDachkonstruktion(startID).GetAuskragungLinks_cm - Me.ListeModulFelder(p_modulfeldID).Left_mm / 10) > CDec(p_maxAuskragung_m * 100) Then
                        If listeLinks.Contains(p_modulfeldID) = False Then
                            listeLinks.Add(p_modulfeldID)
                        End If
                    End If
                End If
                If endID <> -1 Then
                    If Math.Abs(Me.ListeDachkonstruktion(endID).GetAuskragungLinks_cm + Me.Laenge_m_Real - Me.ListeModulFelder(p_modulfeldID).Right_mm / 10) > CDec(p_maxAuskragung_m * 100) Then
                        If listeRechts.Contains(p_modulfeldID) = False Then
                            listeRechts.Add(p_modulfeldID)
                        End If
                    End If
                End If
            End If


            ' For a field listed as overhanging below, each PV module whose label is in the
            ' field's `arrPVmodule` is found, and it is marked only if it touches the field's top
            ' edge.
            If listeDarunter IsNot Nothing AndAlso listeDarunter.Count > 0 Then
                For Each ID As Integer In listeDarunter
                    For Each module_Waagerecht As ModulField In Me.ListeModulFelder
                        If ID = module_Waagerecht.ID Then

                            For Each pvmodule As PVModul In Me.ListePVModule
                                For Each labelID As Integer In module_Waagerecht.arrPVmodule
                                    Dim positionPVmodul As Point
                                    If labelID = pvmodule.LabelID Then
                                        'er ist noch im Modulfeld und kann if... überprüft werden
                                        positionPVmodul = pvmodule.GetPositonInCM
                                        ' A module counts as lying on the edge only when its Y
                                        ' plus its height equals Top_mm exactly, so a gap of one
                                        ' unit leaves it unmarked.
                                        If positionPVmodul.Y + pvmodule.sizeInMM.Height = module_Waagerecht.Top_mm Then
                                            pvmodule.MarkiereFarbe(True)
                                        End If
                                        ' A module's label only needs to be found once, so the
                                        ' search moves on to the next module.
                                        Exit For
                                    End If
                                Next
                            Next


                        End If
                    Next
                Next
            End If
            If listeDarüber IsNot Nothing AndAlso listeDarüber.Count > 0 Then
                For Each ID As Integer In listeDarüber
                    For Each module_Waagerecht As ModulField In Me.ListeModulFelder
                        If ID = module_Waagerecht.ID Then
                            For Each pvmodule As PVModul In Me.ListePVModule
                                For Each labelID As Integer In module_Waagerecht.arrPVmodule
                                    Dim positionPVmodul As Point
                                    If labelID = pvmodule.LabelID Then
                                        'er ist noch im Modulfeld und kann if... überprüft werden
                                        positionPVmodul = pvmodule.GetPositonInCM
                                        ' For the top side, a module's own Y must equal the
                                        ' field's Bottom_mm exactly.
                                        If positionPVmodul.Y = module_Waagerecht.Bottom_mm Then
                                            pvmodule.MarkiereFarbe(True)
                                        End If
                                        Exit For
                                    End If
                                Next
                            Next
                        End If
                    Next
                Next
            End If

            If listeLinks IsNot Nothing AndAlso listeLinks.Count > 0 Then
                For Each ID As Integer In listeLinks
                    For Each module_Senkrecht As ModulField In Me.ListeModulFelder
                        If ID = module_Senkrecht.ID Then
                            For Each pvmodule As PVModul In Me.ListePVModule
                                For Each labelID As Integer In module_Senkrecht.arrPVmodule
                                    Dim positionPVmodul As Point
                                    If labelID = pvmodule.LabelID Then
                                        'er ist noch im Modulfeld und kann if... überprüft werden
                                        positionPVmodul = pvmodule.GetPositonInCM
                                        ' On rafter roofs, only modules whose X equals the field's
                                        ' left edge are marked.
                                        If positionPVmodul.X = module_Senkrecht.Left_mm Then
                                            pvmodule.MarkiereFarbe(True)
                                        End If
                                        Exit For
                                    End If
                                Next
                            Next
                        End If
                    Next
                Next
            End If
            If listeRechts IsNot Nothing AndAlso listeRechts.Count > 0 Then
                For Each ID As Integer In listeRechts
                    For Each module_Senkrecht As ModulField In Me.ListeModulFelder
                        If ID = module_Senkrecht.ID Then
                            For Each pvmodule As PVModul In Me.ListePVModule
                                For Each labelID As Integer In module_Senkrecht.arrPVmodule
                                    Dim positionPVmodul As Point
                                    If labelID = pvmodule.LabelID Then
                                        'er ist noch im Modulfeld und kann if... überprüft werden
                                        positionPVmodul = pvmodule.GetPositonInCM
                                        ' On the right side, a module's X plus its width must
                                        ' equal Right_mm.
                                        If positionPVmodul.X + pvmodule.sizeInMM.Width = module_Senkrecht.Right_mm Then
                                            pvmodule.MarkiereFarbe(True)
                                        End If
                                        Exit For
                                    End If
                                Next
                            Next

                        End If
                    Next
                Next
            End If


        Catch exep As Exception

        End Try

    End Sub

    ''' <summary>
    ''' testet ob sich die Module (mit dem übergebenen Modulfeld aufnehmen) überlagern (nicht dass die Hälfte in einem anderen Modulfeld ist)
    ''' </summary>
    ''' <param name="p_modulfeldID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function sindDarueberUndDarunterKeineModulfelderVorhanden(p_modulfeldID As Integer) As Boolean


        Return False
    End Function

    ''' <summary>
    ''' Clears the colour mark from every PV module listed in any module field, whether or not it
    ''' was marked before. Modules in no field keep their colour.
    ''' </summary>
    Public Sub ResetModulError()
        'checken ob Module noch auskragen
        Dim iD As Integer
        For Each modulfeld As ModulField In ListeModulFelder
            For Each pvmodule As PVModul In ListePVModule
                ' `iD` is declared outside the loop and reused as the loop variable, and the
                ' search stops at the first matching label.
                For Each iD In modulfeld.arrPVmodule
                    If iD = pvmodule.LabelID Then
                        pvmodule.MarkiereFarbe(False)
                        Exit For
                    End If
                Next
            Next
        Next

    End Sub


End Class
