' Manages the module fields (ModulField) of this roof panel: it hit-tests the mouse against them,
' maps PV module IDs to field IDs, reports field widths, moves the selected module, paints the
' fields and computes Kragarm lengths. Field bounds are stored in mm and divided by 10 to get cm,
' then multiplied by ScaleFactor to get pixels when drawing. ListeModulFelder/m_ListeModulFelder
' and m_ListePVModule are the shared state these methods read. The fields must exist before hit
' tests or painting give results, so DrawModulFelder invalidates the panel when modules exist but
' fields do not.
#Region "Imports"

Imports System.Drawing.Drawing2D

Imports Galnelio.Verschattung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Helper.GeneralyHelper

#End Region

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Galnelio.Sprache.IControlMultiLanguage

#Region "Attribute"

#End Region

#Region "Properties"

#End Region

#Region "Methoden"

    ''' <summary>
    ''' Returns the first field whose cm bounds contain the point, or Nothing if there is no field
    ''' list or no field is hit.
    ''' </summary>
    Public Function getModulfeldUnterMausPosition(ByVal p_mausPosition As Point) As ModulField
        If ListeModulFelder Is Nothing Then
            Return Nothing
        End If

        ' Mouse coordinates are taken relative to the panel's Left/Top and scaled by the
        ' parent-to-panel height ratio, so that they share the field bounds' cm unit; for example,
        ' a parent 600 high and a panel 300 high give a scale of 2.
        Dim l_scale As Single = parentRoof.Height / Me.Height

        For i = 0 To ListeModulFelder.Count - 1

            ' Bounds are inclusive on all four sides, so a point on the shared edge of two fields
            ' returns the one earlier in the list.
            If (p_mausPosition.X - Me.Left) * l_scale >= ListeModulFelder.Item(i).Left_mm / 10 And _
                (p_mausPosition.X - Me.Left) * l_scale <= ListeModulFelder.Item(i).Right_mm / 10 And _
                (p_mausPosition.Y - Me.Top) * l_scale >= ListeModulFelder.Item(i).Top_mm / 10 And _
                (p_mausPosition.Y - Me.Top) * l_scale <= ListeModulFelder.Item(i).Bottom_mm / 10 Then

                Return ListeModulFelder.Item(i)
            End If


        Next

        Return Nothing
    End Function
    ''' <summary>
    ''' Returns the ID of the first field whose arrPVmodule contains the module ID, or -1 if no
    ''' field contains it or the list is Nothing.
    ''' </summary>
    Public Function getModulFeldID(ByVal p_PVModulID As Integer) As Integer
        Dim l_ModulFeldID As Integer = -1
        If ListeModulFelder Is Nothing Then
            Return -1
        End If
        Dim l_ModulFeld As ModulField
        For Each l_ModulFeld In ListeModulFelder
            If l_ModulFeld.arrPVmodule.IndexOf(p_PVModulID) <> -1 Then
                l_ModulFeldID = l_ModulFeld.ID
                Exit For
            End If
        Next
        Return l_ModulFeldID
    End Function
    ''' <summary>
    ''' p_FeldID is used as a list index, not as ModulField.ID; an index that is negative, out of
    ''' range or has no list gives 0.
    ''' </summary>
    Public Function GetModulfeldBreite_mm(ByVal p_FeldID As Integer) As Single
        If Not m_ListeModulFelder Is Nothing AndAlso m_ListeModulFelder.Count > p_FeldID Then
            If p_FeldID >= 0 Then
                Return m_ListeModulFelder.Item(p_FeldID).Right_mm - m_ListeModulFelder.Item(p_FeldID).Left_mm
            End If
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Only the first module flagged as moved is handled; its offset to the target point is passed
    ''' to SelectedModulShiftStart and the method returns, disposing the region on both exit paths.
    ''' </summary>
    Public Sub SelectedModulFeldMoveTo(ByVal p_RealPositionLinksOben_cm As PointF)
        Dim l_PosX_Differenz As Single
        Dim l_PosY_Differenz As Single

        ' Gucken, ob Module auf einem existierendem Dachelement liegen
        Dim l_Region As Region = GetRegionValidReal(0, False)

        '----------
        ' Jedes Modul checken, ob es bewegt wird
        For l_PVModulID As Integer = 0 To m_ListePVModule.Count - 1
            If m_ListePVModule.Item(l_PVModulID).moved Then
                Dim l_Graphic As Graphics = Me.CreateGraphics

                ' Offset der Maus rechnen
                l_PosX_Differenz = CSng(p_RealPositionLinksOben_cm.X - m_ListePVModule.Item(l_PVModulID).Rectangle.X / 10)
                ' The Y offset is measured against Rectangle.Y plus the module height, both in mm
                ' converted to cm; for example, a target (120, 50) with X=1000, Y=300 and height
                ' 1700 gives dx=20 and dy=50-30-170=-150.
                l_PosY_Differenz = CSng(p_RealPositionLinksOben_cm.Y - m_ListePVModule.Item(l_PVModulID).Rectangle.Y / 10 - m_ListePVModule.Item(l_PVModulID).sizeInMM.Height / 10)

                ' Anpassen der offsets der PV-Modules des aktuellen Feldes
                SelectedModulShiftStart(l_PosX_Differenz, l_PosY_Differenz, 0, 0, Nothing)
                l_Graphic.Dispose()
                l_Region.Dispose()
                Return
            End If
        Next
        l_Region.Dispose()
        '--------
    End Sub

    ''' <summary>
    ''' Paints each field as a filled rectangle with a dotted light-gray outline; any exception is
    ''' shown in a message box instead of being rethrown.
    ''' </summary>
    Public Sub DrawModulFelder(ByRef p_Graphic As Graphics, Optional ByVal p_OffsetX As Single = 0, Optional ByVal p_OffsetY As Single = 0)
        Try
            '----------
            ' Modulfelder zeichnen
            '----------
            Dim l_Sizefactor_X As Single
            Dim l_Sizefactor_Y As Single
            Dim l_farbe As Color
            Dim l_PenModulfeld As New Pen(Color.LightGray)
            Dim l_IndexFeld As Integer
            Dim l_ModulfeldRectangleReal As Rectangle

            l_PenModulfeld.DashStyle = DashStyle.Dot

            ' Skalierungsfaktor ermitteln
            l_Sizefactor_X = Me.ScaleFactor
            l_Sizefactor_Y = Me.ScaleFactor

            ' If modules exist but no fields have been built yet, a repaint is requested so that
            ' the fields can be drawn on a later pass.
            If ListePVModule IsNot Nothing AndAlso ListePVModule.Count > 0 Then
                If ListeModulFelder Is Nothing OrElse ListeModulFelder.Count = 0 Then
                    Me.Invalidate(False)
                End If
            End If

            l_farbe = Color.White
            ' In GestellsystemEbene mode the fill is a lightened parent background; in other modes
            ' the colour starts as white and HintergrundModulfeld handlers receive it.
            If Me.DachModus = enumDachModus.GestellsystemEbene Then
                l_farbe = ControlPaint.Light(parentRoof.BackColor)
            Else
                RaiseEvent HintergrundModulfeld(l_farbe)
            End If

            '---------
            ' Modulfeld zeichnen
            '---------
            For l_IndexFeld = 0 To m_ListeModulFelder.Count - 1

                ' The mm bounds become pixels as mm/10*scale plus the temporary drag offset and
                ' the caller's offset; for example, Left_mm 2500 at scale 0.5 with offsets 10 and
                ' 0 gives x=135.
                l_ModulfeldRectangleReal = New Rectangle(CInt(m_ListeModulFelder.Item(l_IndexFeld).Left_mm / 10 * l_Sizefactor_X + m_OffsetXTemp_cm + p_OffsetX), _
                                                         CInt(m_ListeModulFelder.Item(l_IndexFeld).Top_mm / 10 * l_Sizefactor_Y + m_OffsetYTemp_cm + p_OffsetY), _
                                                         CInt((m_ListeModulFelder.Item(l_IndexFeld).Right_mm / 10 - m_ListeModulFelder.Item(l_IndexFeld).Left_mm / 10) * l_Sizefactor_X), _
                                                         CInt((m_ListeModulFelder.Item(l_IndexFeld).Bottom_mm / 10 - m_ListeModulFelder.Item(l_IndexFeld).Top_mm / 10) * l_Sizefactor_Y))

                Using l_Brush As New SolidBrush(l_farbe)
                    p_Graphic.FillRectangle(l_Brush, l_ModulfeldRectangleReal)
                End Using

                ' Standartmodulfeld zeichnen
                p_Graphic.DrawRectangle(l_PenModulfeld, l_ModulfeldRectangleReal)

            Next
            l_PenModulfeld.Dispose()

        Catch ex As Exception
            MessageBox.Show("Fehler: " & ex.Message & ":" & vbCrLf & ex.StackTrace)
        End Try
    End Sub

#End Region

#Region "Kragarmlängen"

    ' dynamische Kragarmlängen
    Public Function getKragArmLaengeVonModulFeldIDLinks_cm(ByVal p_FeldID As Integer) As Single
        ' These four wrappers fix the direction; only Unten and Oben give a value on a
        ' PFETTENDACH, and only Links and Rechts give a value on a SPARRENDACH.
        Return getKragArmLaengeVonModulFeldID_cm(p_FeldID, Galnelio.Typ.Richtung.Links)
    End Function
    Public Function getKragArmLaengeVonModulFeldIDOben_cm(ByVal p_FeldID As Integer) As Single
        Return getKragArmLaengeVonModulFeldID_cm(p_FeldID, Galnelio.Typ.Richtung.Oben)
    End Function
    Public Function getKragArmLaengeVonModulFeldIDRechts_cm(ByVal p_FeldID As Integer) As Single
        Return getKragArmLaengeVonModulFeldID_cm(p_FeldID, Galnelio.Typ.Richtung.Rechts)
    End Function
    Public Function getKragArmLaengeVonModulFeldIDUnten_cm(ByVal p_FeldID As Integer) As Single
        Return getKragArmLaengeVonModulFeldID_cm(p_FeldID, Galnelio.Typ.Richtung.Unten)
    End Function

    ''' <summary>
    ''' Computes the distance from the chosen field edge to the start or end roof construction
    ''' element found for the field. If that distance is negative, the neighbouring element one step
    ''' inward is used instead, and that result is returned even if it is negative. A missing ID, a
    ''' failing neighbour lookup or an unhandled direction gives 0.
    ''' </summary>
    Public Function getKragArmLaengeVonModulFeldID_cm(ByVal p_FeldID As Integer, ByVal p_Richtung As Galnelio.Typ.Richtung) As Single
        Dim l_minX_mm, l_maxY_mm As Single
        Dim ret As Single
        Dim l_StartDachkonstruktionID As Integer
        Dim l_EndDachkonstrukionID As Integer
        Dim l_RandIst As Decimal
        Dim l_RandIstPfette As Single

        ' l_maxY_mm is the reference that vertical field edges are measured from in the
        ' PFETTENDACH branch.
        erzeugeMinXundMaxY_mm(l_minX_mm, l_maxY_mm)

        If parentRoof.getDachkonstruktionsart = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
            ' Get StartID and EndID
            l_StartDachkonstruktionID = -1
            l_EndDachkonstrukionID = -1
            ' IDs stay -1 when the lookup finds no element, and that skips the calculation for
            ' that direction.
            GetStartIDEndDachkonstrukionOfModulfeld(p_FeldID, l_StartDachkonstruktionID, l_EndDachkonstrukionID)

            If p_Richtung = Galnelio.Typ.Richtung.Unten Then
                If l_StartDachkonstruktionID <> -1 Then
                    ' Example: an element height of 300, a start height of 50 and
                    ' (5000-2000)/10=300 give -50, which is negative, so start+1 is tried; a
                    ' height of 420 there gives 70.
                    l_RandIstPfette = CSng(CDbl(getHoeheDachElementBySparrenIDinM(l_StartDachkonstruktionID)) - getHoeheDachElementStartinM() - (l_maxY_mm - ListeModulFelder.Item(p_FeldID).Bottom_mm) / 10)

                    ' Zero counts as valid here; only a negative value falls through to the
                    ' neighbouring element.
                    If Not (l_RandIstPfette < 0) Then Return l_RandIstPfette

                    Try
                        ret = CSng(CDbl(getHoeheDachElementBySparrenIDinM(l_StartDachkonstruktionID + 1)) - getHoeheDachElementStartinM() - (l_maxY_mm - ListeModulFelder.Item(p_FeldID).Bottom_mm) / 10)
                    Catch ex As Exception
                        ret = 0
                    End Try
                End If

            ElseIf p_Richtung = Galnelio.Typ.Richtung.Oben Then
                If l_EndDachkonstrukionID <> -1 Then
                    ' This mirrors the Unten case: the top edge's cm distance from l_maxY_mm minus
                    ' the end element's height relative to the start height, with end-1 as the
                    ' fallback.
                    l_RandIst = CDec((l_maxY_mm - ListeModulFelder.Item(p_FeldID).Top_mm) / 10 - CDbl(getHoeheDachElementBySparrenIDinM(l_EndDachkonstrukionID)) + getHoeheDachElementStartinM())

                    If l_RandIst >= 0 Then Return CSng(l_RandIst)

                    Try
                        ret = CSng((l_maxY_mm - ListeModulFelder.Item(p_FeldID).Top_mm) / 10 - CDbl(getHoeheDachElementBySparrenIDinM(l_EndDachkonstrukionID - 1)) + getHoeheDachElementStartinM())
                    Catch ex As Exception
                        ret = 0
                    End Try
                End If
            End If

        ElseIf parentRoof.getDachkonstruktionsart = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
            ' Get StartID and EndID
            l_StartDachkonstruktionID = -1
            l_EndDachkonstrukionID = -1
            GetStartIDEndDachkonstrukionOfModulfeld(p_FeldID, l_StartDachkonstruktionID, l_EndDachkonstrukionID)

            If p_Richtung = Galnelio.Typ.Richtung.Links Then
                If l_StartDachkonstruktionID <> -1 Then
                    ' Unlike the Rechts case, the Links case does not subtract
                    ' getHoeheDachElementStartinM, so it compares the element value directly with
                    ' the field's left edge in cm.
                    l_RandIst = CDec(CSng(getHoeheDachElementBySparrenIDinM(l_StartDachkonstruktionID)) - ListeModulFelder.Item(p_FeldID).Left_mm / 10)

                    If l_RandIst >= 0 Then Return CSng(l_RandIst)

                    Try
                        ret = CSng(getHoeheDachElementBySparrenIDinM(l_StartDachkonstruktionID + 1)) - ListeModulFelder.Item(p_FeldID).Left_mm / 10
                    Catch ex As Exception
                        ret = 0
                    End Try
                End If

            ElseIf p_Richtung = Galnelio.Typ.Richtung.Rechts Then
                If l_EndDachkonstrukionID <> -1 Then
                    ' The element value plus the start value is subtracted from the field's right
                    ' edge in cm, with end-1 as the fallback if the result is negative.
                    l_RandIst = CDec(ListeModulFelder.Item(p_FeldID).Right_mm / 10 - (CSng(getHoeheDachElementBySparrenIDinM(l_EndDachkonstrukionID)) + getHoeheDachElementStartinM()))

                    If l_RandIst >= 0 Then Return CSng(l_RandIst)

                    Try
                        ret = CSng(ListeModulFelder.Item(p_FeldID).Right_mm / 10 - (CSng(getHoeheDachElementBySparrenIDinM(l_EndDachkonstrukionID - 1)) + getHoeheDachElementStartinM()))
                    Catch ex As Exception
                        ret = 0
                    End Try
                End If
            End If

        Else
            ' Roof construction types other than the two handled above always give 0.
            Return 0
        End If
        ' This holds the fallback result, or 0 when no element ID was found or the direction does
        ' not match the roof type.
        Return ret
    End Function

#End Region

End Class
