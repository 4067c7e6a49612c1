' Shared helpers on the roof drawing panel, a Panel subclass. Each takes loosely typed Object
' arguments, casts them with DirectCast to one concrete type and forwards to exactly one member.
' That member is a RoofElemente or UserRoofComplete method, a property of an Item, ModulField or
' Dachzeichnung, or a System.Drawing or Windows Forms call. None of the helpers keeps state, so a
' helper's effect is whatever the forwarded member does to the instances passed in. Every helper
' is marked NoInlining, so the JIT keeps each one as its own call frame. A wrong runtime type
' makes DirectCast throw InvalidCastException; Nothing passes a reference-type cast and then fails
' with NullReferenceException on the member access.
#Region "Imports"

Imports Galnelio.Dachzeichnung.Enumeration.Sys
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Runtime.CompilerServices

#End Region

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Galnelio.Sprache.IControlMultiLanguage

#Region "Hilfsfunktionen"

    ''' <summary>
    ''' Forwards a mouse-down to an Item: e must be an Item and g a MouseEventArgs. Both casts are
    ''' evaluated before RaiseMouseDown runs, so a mismatch throws before the item sees anything.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ItemRaiseMouseDown(e As Object, g As Object)
        DirectCast(e, Galnelio.Dachzeichnung.Controls.Item).RaiseMouseDown(DirectCast(g, MouseEventArgs))
    End Sub

    ''' <summary>
    ''' e must be the RoofElemente panel itself; any other Control fails the cast even if it hosts
    ''' the panel.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallDeselectAlleDachkonstruktion(e As Object)
        DirectCast(e, RoofElemente).DeselectAlleDachkonstruktion()
    End Sub

    ''' <summary>
    ''' X, like Y and Location below, is in client coordinates of the control that raised the event,
    ''' not screen coordinates.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMouseX(e As Object) As Integer
        Return DirectCast(e, MouseEventArgs).X
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMouseY(e As Object) As Integer
        Return DirectCast(e, MouseEventArgs).Y
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMouseLocation(e As Object) As Point
        Return DirectCast(e, MouseEventArgs).Location
    End Function

    ''' <summary>
    ''' Hit test for the client point p_MousePosition. The result comes back typed as Object, so
    ''' callers must cast it to the expected element type. The cable, socket, roof object, roof
    ''' point, hook, rail and roof construction lookups below follow the same shape.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallGetModulUnterMaus(e As Object, p_MousePosition As Point) As Object
        Return DirectCast(e, RoofElemente).GetModulUnterMaus(p_MousePosition)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ItemRaiseMouseMove(e As Object, g As Object)
        DirectCast(e, Galnelio.Dachzeichnung.Controls.Item).RaiseMouseMove(DirectCast(g, MouseEventArgs))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallGetKabelUnterMaus(e As Object, p_MousePosition As Point) As Object
        Return DirectCast(e, RoofElemente).GetKabelUnterMaus(p_MousePosition)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallGetAnschlussDoseUnterMaus(e As Object, p_MousePosition As Point) As Object
        Return DirectCast(e, RoofElemente).GetAnschlussDoseUnterMaus(p_MousePosition)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallGetDachobjektUnterMaus(e As Object, p_MousePosition As Point) As Object
        Return DirectCast(e, RoofElemente).GetDachobjektUnterMaus(p_MousePosition)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ItemRaiseMouseEnter(e As Object, g As Object)
        DirectCast(e, Galnelio.Dachzeichnung.Controls.Item).RaiseMouseEnter(DirectCast(g, EventArgs))
    End Sub

    ''' <summary>
    ''' g must be an Item (or Nothing); it is handed unchanged to ContextMenuVonPVObjektUebernehmen
    ''' on the panel e.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallContextMenuVonPVObjektUebernehmen(e As Object, g As Object)
        DirectCast(e, RoofElemente).ContextMenuVonPVObjektUebernehmen(DirectCast(g, Galnelio.Dachzeichnung.Controls.Item))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ItemRaiseMouseLeave(e As Object, g As Object)
        DirectCast(e, Galnelio.Dachzeichnung.Controls.Item).RaiseMouseLeave(DirectCast(g, EventArgs))
    End Sub

    ''' <summary>
    ''' g must be a String; Nothing passes the cast and reaches setToolTipText as Nothing.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallSetToolTipText(e As Object, g As Object)
        DirectCast(e, RoofElemente).setToolTipText(DirectCast(g, String))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallGetDachpunktUnterMaus(e As Object, p_MousePosition As Point) As Object
        Return DirectCast(e, RoofElemente).GetDachpunktUnterMaus(p_MousePosition)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallGetHakenUnterMaus(e As Object, p_MousePosition As Point) As Object
        Return DirectCast(e, RoofElemente).GetHakenUnterMaus(p_MousePosition)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallGetSchienenUnterMaus(e As Object, p_MousePosition As Point) As Object
        Return DirectCast(e, RoofElemente).GetSchienenUnterMaus(p_MousePosition)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallGetDachkonstruktionUnterMaus(e As Object, p_MousePosition As Point) As Object
        Return DirectCast(e, RoofElemente).GetDachkonstruktionUnterMaus(p_MousePosition)
    End Function

    ''' <summary>
    ''' Maps a PV module ID to a field ID by asking the panel; the Integer result is returned
    ''' exactly as getModulFeldID produces it.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallGetModulFeldID(e As Object, p_PVModulID As Integer) As Integer
        Return DirectCast(e, RoofElemente).getModulFeldID(p_PVModulID)
    End Function

    ''' <summary>
    ''' Returns the panel's MarkRectAngleF property value as a RectangleF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMarkRectAngleF(e As Object) As RectangleF
        Return DirectCast(e, RoofElemente).MarkRectAngleF
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallSelectMarkedModul(e As Object)
        DirectCast(e, RoofElemente).SelectMarkedModul()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ItemRaiseMouseUp(e As Object, g As Object)
        DirectCast(e, Galnelio.Dachzeichnung.Controls.Item).RaiseMouseUp(DirectCast(g, MouseEventArgs))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallSelectMarkedKabel(e As Object)
        DirectCast(e, RoofElemente).SelectMarkedKabel()
    End Sub

    ''' <summary>
    ''' Unlike most helpers here, e must be an AnschlussDosePVModul rather than the panel.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetPosMinusPol(e As Object) As Point
        Return DirectCast(e, Galnelio.Dachzeichnung.Controls.AnschlussDosePVModul).PosMinusPol
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallGetNextIDKabel(e As Object) As Integer
        Return DirectCast(e, RoofElemente).getNextIDKabel()
    End Function

    ''' <summary>
    ''' Assigns tempKabel on the panel. Because DirectCast of Nothing yields Nothing, passing
    ''' Nothing for g is a valid way to clear it.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTempKabel(e As Object, g As Object)
        DirectCast(e, RoofElemente).tempKabel = DirectCast(g, Galnelio.Dachzeichnung.Controls.Kabel)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallManuellesKabelWegpunktSetzen(e As Object)
        DirectCast(e, RoofElemente).manuellesKabelWegpunktSetzen()
    End Sub

    ''' <summary>
    ''' Read-only query; the Boolean comes straight from istEinModulSelektiert.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallIstEinModulSelektiert(e As Object) As Boolean
        Return DirectCast(e, RoofElemente).istEinModulSelektiert()
    End Function

    ''' <summary>
    ''' IntPtr.ToInt32 throws OverflowException in a 64-bit process when the value lies outside the
    ''' Int32 range. For example, 4294967296 throws, while 1000 returns 1000.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function IntPtrToInt32(e As IntPtr) As Integer
        Return e.ToInt32()
    End Function

    ''' <summary>
    ''' In a 32-bit process, New IntPtr(Long) throws OverflowException for values outside the Int32
    ''' range; in a 64-bit process every Long fits.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function Int64ToIntPtr(e As Long) As IntPtr
        Return New IntPtr(e)
    End Function

    ''' <summary>
    ''' Compares the raw pointer-sized values; two handles are equal only if their numeric values
    ''' match.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function IntPtrEquals(e As IntPtr, g As IntPtr) As Boolean
        Return e = g
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallSelectEinStoerObject(e As Object)
        DirectCast(e, RoofElemente).SelectEinStoerObject()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallCheckSelectionAndMarking(e As Object)
        DirectCast(e, RoofElemente).checkSelectionAndMarking()
    End Sub

    ''' <summary>
    ''' e may be any Control. The screen point g is converted into e's client coordinates. Example:
    ''' if e's client origin sits at screen (100, 50), the screen point (130, 70) becomes (30, 20).
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ControlPointToClient(e As Object, g As Point) As Point
        Return DirectCast(e, Control).PointToClient(g)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallSetModulInRaster(e As Object, p_AngezeigtePosition_cm As Point)
        DirectCast(e, RoofElemente).SetModulInRaster(p_AngezeigtePosition_cm)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetItemVisible(e As Object) As Boolean
        Return DirectCast(e, Galnelio.Dachzeichnung.Controls.Item).Visible
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallWechsleDachModus(e As Object)
        DirectCast(e, RoofElemente).wechsleDachModus()
    End Sub

    ''' <summary>
    ''' Returns the Boolean from DeleteRoofPoint for roof point id; any handling of an unknown id
    ''' happens inside that method.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallDeleteRoofPoint(e As Object, id As Integer) As Boolean
        Return DirectCast(e, RoofElemente).DeleteRoofPoint(id)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetControlBackColor(e As Object) As Color
        Return DirectCast(e, Control).BackColor
    End Function

    ''' <summary>
    ''' Fills the drawing surface of Graphics e with colour g, wiping whatever was drawn on it
    ''' before.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub GraphicsClear(e As Object, g As Color)
        DirectCast(e, System.Drawing.Graphics).Clear(g)
    End Sub

    ''' <summary>
    ''' Returns the control's BackgroundImage as Object; it is Nothing when no image is set.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetControlBackgroundImage(e As Object) As Object
        Return DirectCast(e, Control).BackgroundImage
    End Function

    ''' <summary>
    ''' Draws image g with its upper-left corner at point j on Graphics e.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub GraphicsDrawImageAtPoint(e As Object, g As Object, j As Point)
        DirectCast(e, System.Drawing.Graphics).DrawImage(DirectCast(g, Image), j)
    End Sub

    ''' <summary>
    ''' RemoveAt shifts every later roof point down one index and throws ArgumentOutOfRangeException
    ''' when g is negative or at least Count. Example: in a list of 4, RemoveAt(1) moves the former
    ''' index 2 to index 1.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub RoofpointListRemoveAt(e As Object, g As Integer)
        DirectCast(e, List(Of Galnelio.Dachzeichnung.Controls.Roofpoint)).RemoveAt(g)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetTypeFromHandle(e As RuntimeTypeHandle) As Type
        Return Type.GetTypeFromHandle(e)
    End Function

    ''' <summary>
    ''' Creates a zero-based, one-dimensional array of element type e with g default-valued slots; a
    ''' negative g throws. Example: the PointF type with g = 3 gives three points at (0, 0), indexed
    ''' 0 to 2.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CreateArrayInstance(e As Type, g As Integer) As Object
        Return Array.CreateInstance(e, g)
    End Function

    ''' <summary>
    ''' Clear sets Count to 0; the roof point objects themselves are not disposed by this call.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub RoofpointListClear(e As Object)
        DirectCast(e, List(Of Galnelio.Dachzeichnung.Controls.Roofpoint)).Clear()
    End Sub

    ''' <summary>
    ''' g must be a PointF array or Nothing, which is passed unchanged to
    ''' AreAllModulUndStoerobjekteOnRoof.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallAreAllModulUndStoerobjekteOnRoof(e As Object, g As Object) As Boolean
        Return DirectCast(e, RoofElemente).AreAllModulUndStoerobjekteOnRoof(DirectCast(g, PointF()))
    End Function

    ''' <summary>
    ''' Goes through the SelectedRoofpointID property setter, so any side effects of that setter run
    ''' as well.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSelectedRoofpointID(e As Object, value As Integer)
        DirectCast(e, RoofElemente).SelectedRoofpointID = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallArePointsValid(e As Object, g As Object) As Boolean
        Return DirectCast(e, RoofElemente).ArePointsValid(DirectCast(g, PointF()))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallRoofSizeAktualisieren(e As Object, position As PointF)
        DirectCast(e, RoofElemente).RoofSizeAktualisieren(position)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallDeleteAllRoofpoints(e As Object) As Integer
        Return DirectCast(e, RoofElemente).DeleteAllRoofpoints()
    End Function

    ''' <summary>
    ''' e must be a RoofpointPositionChangedEventHandler delegate. Invoke calls each attached
    ''' handler in order with the same three arguments. A Nothing delegate throws
    ''' NullReferenceException, and an exception in one handler skips the remaining ones.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub InvokeRoofpointPositionChanged(e As Object, roofID As Integer, position As PointF, neu As Boolean)
        DirectCast(e, RoofElemente.RoofpointPositionChangedEventHandler).Invoke(roofID, position, neu)
    End Sub

    ''' <summary>
    ''' The two Boolean flags pass through unchanged; g must be a Dachzeichnung data object, and the
    ''' result comes back as Object.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallToDatenDachzeichnung(e As Object, g As Object, p_DatenDZfuerUndoSpeichern As Boolean, p_datenAusUserroofCompleteUebernehmen As Boolean) As Object
        Return DirectCast(e, RoofElemente).toDatenDachzeichnung(DirectCast(g, Galnelio.Dachzeichnung.Data.Dachzeichnung), p_DatenDZfuerUndoSpeichern, p_datenAusUserroofCompleteUebernehmen)
    End Function

    ''' <summary>
    ''' e is a UserRoofComplete here, not the panel; it imports from the Dachzeichnung data object
    ''' g.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallImportDatenAusDatenDachzeichnung(e As Object, g As Object)
        DirectCast(e, UserRoofComplete).importDatenAusDatenDachzeichnung(DirectCast(g, Galnelio.Dachzeichnung.Data.Dachzeichnung))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallRoofEinlesen(e As Object, g As Object)
        DirectCast(e, RoofElemente).RoofEinlesen(DirectCast(g, Galnelio.Dachzeichnung.Data.Dachzeichnung))
    End Sub

    ''' <summary>
    ''' Invokes the parameterless DachflaechveraendertSichEventHandler; a Nothing delegate throws
    ''' NullReferenceException.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub InvokeDachflaechveraendertSich(e As Object)
        DirectCast(e, RoofElemente.DachflaechveraendertSichEventHandler).Invoke()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetControlLocation(e As Object) As Point
        Return DirectCast(e, Control).Location
    End Function

    ''' <summary>
    ''' Passes the new location and the geschlossen flag unchanged to DrawRoofpointSpur;
    ''' ClearRoofpointSpur below takes no arguments.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallDrawRoofpointSpur(e As Object, newlocation As PointF, geschlossen As Boolean)
        DirectCast(e, RoofElemente).DrawRoofpointSpur(newlocation, geschlossen)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallClearRoofpointSpur(e As Object)
        DirectCast(e, RoofElemente).ClearRoofpointSpur()
    End Sub

    ''' <summary>
    ''' Reads Dachart from a Dachzeichnung data object and returns it as Object, so callers cast it
    ''' back.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDachart(e As Object) As Object
        Return DirectCast(e, Galnelio.Dachzeichnung.Data.Dachzeichnung).Dachart
    End Function


    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallGetModulAusrichtung(e As Object) As Integer
        Return DirectCast(e, Galnelio.Dachzeichnung.Data.Dachzeichnung).getModulAusrichtung()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlBackgroundImage(e As Object, g As Object)
        DirectCast(e, Control).BackgroundImage = DirectCast(g, Image)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetControlSize(e As Object) As Size
        Return DirectCast(e, Control).Size
    End Function

    ''' <summary>
    ''' Exact component-wise Single comparison with no tolerance; points that differ only by
    ''' floating-point rounding compare as not equal.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function PointFEquals(e As PointF, g As PointF) As Boolean
        Return e = g
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLocationOfControl(e As Object) As Point
        Return DirectCast(e, Control).Location
    End Function

    ''' <summary>
    ''' Asks the panel whether pt lies on the roof; the Boolean comes straight from IsOnRoof.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallIsOnRoof(e As Object, pt As PointF) As Boolean
        Return DirectCast(e, RoofElemente).IsOnRoof(pt)
    End Function

    ''' <summary>
    ''' Pens.Orange, like Pens.Red below, is a shared system pen: it cannot be changed or disposed,
    ''' and every caller gets the same instance.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetOrangePen() As Object
        Return Pens.Orange
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub GraphicsDrawLine(e As Object, g As Object, j As PointF, o As PointF)
        DirectCast(e, System.Drawing.Graphics).DrawLine(DirectCast(g, Pen), j, o)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRedPen() As Object
        Return Pens.Red
    End Function

    ''' <summary>
    ''' Draws a pie slice of the ellipse bounded by j, starting at angle o and sweeping p degrees,
    ''' both measured clockwise from the x-axis. Example: o = 0, p = 90 draws the quarter from three
    ''' o'clock to six o'clock.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub GraphicsDrawPie(e As Object, g As Object, j As RectangleF, o As Single, p As Single)
        DirectCast(e, System.Drawing.Graphics).DrawPie(DirectCast(g, Pen), j, o, p)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetItemLocation(e As Object) As Point
        Return DirectCast(e, Galnelio.Dachzeichnung.Controls.Item).Location
    End Function

    ''' <summary>
    ''' AddPie arguments in order are left g, top j, width o, height p, start angle s and sweep
    ''' angle x in degrees; the pie is appended as a new closed figure of path e.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub PathAddPie(e As Object, g As Single, j As Single, o As Single, p As Single, s As Single, x As Single)
        DirectCast(e, GraphicsPath).AddPie(g, j, o, p, s, x)
    End Sub

    ''' <summary>
    ''' Shifts region e in place by g horizontally and j vertically. Example: a region whose
    ''' top-left is (10, 10) moves to (15, 7) for (5, -3).
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub RegionTranslate(e As Object, g As Integer, j As Integer)
        DirectCast(e, Region).Translate(g, j)
    End Sub

    ''' <summary>
    ''' e is a UserRoofComplete; it supplies the brush for a roof point depending on p_Selected,
    ''' returned as Object.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallGetBrushRoofPoint(e As Object, p_Selected As Boolean) As Object
        Return DirectCast(e, UserRoofComplete).getBrushRoofPoint(p_Selected)
    End Function

    ''' <summary>
    ''' Fills region j on Graphics e with brush g; both are cast before drawing.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub GraphicsFillRegion(e As Object, g As Object, j As Object)
        DirectCast(e, System.Drawing.Graphics).FillRegion(DirectCast(g, Brush), DirectCast(j, Region))
    End Sub

    ''' <summary>
    ''' Accepts any Component, Controls included; after Dispose the object must not be used again.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ComponentDispose(e As Object)
        DirectCast(e, Component).Dispose()
    End Sub

    ''' <summary>
    ''' Goes through the DachModus property setter, so any side effects of that setter run as well.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDachModus(e As Object, value As enumDachModus)
        DirectCast(e, RoofElemente).DachModus = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetPictureBoxImage(e As Object) As Object
        Return DirectCast(e, PictureBox).Image
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlVisible(e As Object, g As Boolean)
        DirectCast(e, Control).Visible = g
    End Sub

    ''' <summary>
    ''' Returns a new Graphics that draws into image e; the caller owns it and must dispose it.
    ''' Images with an indexed pixel format make FromImage throw.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GraphicsFromImage(e As Object) As Object
        Return System.Drawing.Graphics.FromImage(DirectCast(e, Image))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub GraphicsDrawImageAtXY(e As Object, g As Object, j As Integer, o As Integer)
        DirectCast(e, System.Drawing.Graphics).DrawImage(DirectCast(g, Image), j, o)
    End Sub


    ''' <summary>
    ''' e is a UserRoofComplete; the flag is read from its AllowX_YPfeil property.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetAllowXYPfeil(e As Object) As Boolean
        Return DirectCast(e, UserRoofComplete).AllowX_YPfeil
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDachparallel(e As Object) As Boolean
        Return DirectCast(e, Galnelio.Dachzeichnung.Data.Dachzeichnung).Dachparallel
    End Function

    ''' <summary>
    ''' Invalidate only marks the whole client area for repainting; the paint happens later when the
    ''' paint message is processed, not during this call.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ControlInvalidate(e As Object)
        DirectCast(e, Control).Invalidate()
    End Sub

    ''' <summary>
    ''' Moves the control to the back of its parent's z-order, so sibling controls are drawn over
    ''' it.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ControlSendToBack(e As Object)
        DirectCast(e, Control).SendToBack()
    End Sub

    ''' <summary>
    ''' Forces an immediate blocking collection of all generations.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CollectGarbage()
        GC.Collect()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetModulAbstandMm(e As Object) As Size
        Return DirectCast(e, Galnelio.Dachzeichnung.Controls.ModulField).ModulAbstand_mm
    End Function


    ''' <summary>
    ''' The explicit Size-to-Point conversion maps Width to X and Height to Y. Example: Size(20, 15)
    ''' becomes Point(20, 15).
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function SizeToPoint(e As Size) As Point
        Return CType(e, Point)
    End Function

    ''' <summary>
    ''' Reads the ModuleUebereinander count from a ModulField; ModuleNebeneinander below is read the
    ''' same way.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetModuleUebereinander(e As Object) As Integer
        Return DirectCast(e, Galnelio.Dachzeichnung.Controls.ModulField).ModuleUebereinander
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetModuleNebeneinander(e As Object) As Integer
        Return DirectCast(e, Galnelio.Dachzeichnung.Controls.ModulField).ModuleNebeneinander
    End Function

    ''' <summary>
    ''' Returns the Boolean produced by GestellstystemAufstaenderungBerechnen on the panel.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallGestellstystemAufstaenderungBerechnen(e As Object) As Boolean
        Return DirectCast(e, RoofElemente).GestellstystemAufstaenderungBerechnen()
    End Function

    ''' <summary>
    ''' The sorting and numbering forwards that follow take only the panel and no arguments; any
    ''' ordering between them is left to the callers.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallModuleSortieren(e As Object)
        DirectCast(e, RoofElemente).ModuleSortieren()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallFelderSortieren(e As Object)
        DirectCast(e, RoofElemente).FelderSortieren()
    End Sub

    ''' <summary>
    ''' Goes through the EndKlemmAbstand_mm setter of the ModulField; the Double is assigned as
    ''' passed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetEndKlemmAbstandMm(e As Object, value As Double)
        DirectCast(e, Galnelio.Dachzeichnung.Controls.ModulField).EndKlemmAbstand_mm = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallModuleSortierenSpaltenweise(e As Object)
        DirectCast(e, RoofElemente).ModuleSortierenSpaltenweise()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallFelderNummerieren(e As Object)
        DirectCast(e, RoofElemente).FelderNummerieren()
    End Sub

    ''' <summary>
    ''' Clear sets Count to 0; the ModulField objects are not disposed by this call.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ModulFieldListClear(e As Object)
        DirectCast(e, List(Of Galnelio.Dachzeichnung.Controls.ModulField)).Clear()
    End Sub

    ''' <summary>
    ''' Same removal rule as for roof points: later rails shift down one index, and an index outside
    ''' 0 to Count - 1 throws ArgumentOutOfRangeException.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub RailListRemoveAt(e As Object, g As Integer)
        DirectCast(e, List(Of Galnelio.Dachzeichnung.Controls.Rail)).RemoveAt(g)
    End Sub

    ''' <summary>
    ''' Same removal rule for rafter points: later entries shift down one index, and an out-of-range
    ''' index throws.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub RafterPointListRemoveAt(e As Object, g As Integer)
        DirectCast(e, List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)).RemoveAt(g)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallPVModulNachbarnSetzen(e As Object)
        DirectCast(e, RoofElemente).PVModulNachbarnSetzen()
    End Sub

    ''' <summary>
    ''' Returns the count from GetAnzahlDachkonstruktionenUnterModulfeld for field p_feldID.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallGetAnzahlDachkonstruktionenUnterModulfeld(e As Object, p_feldID As Integer) As Integer
        Return DirectCast(e, RoofElemente).GetAnzahlDachkonstruktionenUnterModulfeld(p_feldID)
    End Function

#End Region

End Class
