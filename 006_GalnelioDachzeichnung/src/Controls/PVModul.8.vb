' Shared forwarding helpers, plus delegate types for module callbacks. Each helper takes loosely
' typed Object arguments, casts them with DirectCast to the type it expects and makes one member
' access, call or invocation. The target types include RoofElemente, UserRoofComplete, PVModul,
' MouseEventArgs, Graphics, StringFormat and the delegates declared here. The helpers keep no
' state of their own: any state they read or write lives on the object passed in, such as the
' marking fields on RoofElemente. NoInlining stops the JIT from folding a helper into its caller,
' so each one stays a separate call frame. A wrong argument type fails at the cast with
' InvalidCastException, before the forwarded member runs.
Imports System.Runtime.CompilerServices

Namespace Controls
Partial Public Class PVModul
    Inherits Item

#Region "Delegates"

    ''' <summary>
    ''' Callback type taking a reference module, a count and a direction and returning an Integer;
    ''' InvokeAddModulNachReferenzModul is the only place in this file that calls an instance of it.
    ''' </summary>
    Public Delegate Function delegateAddModulNachReferenzModul(ByVal p_ReferenzModul As PVModul, ByVal p_Anzahl As Integer, ByVal p_Richtung As Galnelio.Typ.Richtung) As Integer
    ''' <summary>
    ''' Differs from the standard EventHandler shape by a third parameter, so subscribers receive
    ''' the module ID directly and need no custom EventArgs class.
    ''' </summary>
    Public Delegate Sub eventModulImStrangZuruecksetzenEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByVal p_ModulID As Integer)
    ''' <summary>
    ''' Same shape as System.EventHandler but a distinct type; a delegate of another type with this
    ''' signature will not pass the DirectCast in InvokeStarteAutomatikHotizontaleVerschaltung.
    ''' </summary>
    Public Delegate Sub eventStarteAutomatikHotizontaleVerschaltungEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' As with the horizontal variant, only a delegate of exactly this type passes the cast in
    ''' InvokeStarteAutomatikVertikaleVerschaltung.
    ''' </summary>
    Public Delegate Sub eventStarteAutomatikVertikaleVerschaltungEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Carries the strand number as its third argument, next to sender and the EventArgs.
    ''' </summary>
    Public Delegate Sub eventStrangZuruecksetzenEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByVal p_StrangNummer As Integer)

#End Region

#Region "Aufrufe"

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallCopySelection(ByVal e As Object)
        DirectCast(e, RoofElemente).copySelection()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallCutSelection(ByVal e As Object)
        DirectCast(e, RoofElemente).cutSelection()
    End Sub

    ''' <summary>
    ''' Works for any Item, including a PVModul, since PVModul inherits Item.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetItemID(ByVal e As Object) As Integer
        Return DirectCast(e, Item).ID
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallDeleteModul(ByVal e As Object, ByVal id As Integer)
        DirectCast(e, RoofElemente).DeleteModul(id)
    End Sub

    ''' <summary>
    ''' The argument order is target delegate, reference module, count, direction. Boxed values for
    ''' j must unbox exactly to Galnelio.Typ.Richtung.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function InvokeAddModulNachReferenzModul(ByVal e As Object, ByVal g As Object, ByVal p_Anzahl As Integer, ByVal j As Object) As Integer
        Return DirectCast(e, delegateAddModulNachReferenzModul).Invoke(DirectCast(g, PVModul), p_Anzahl, DirectCast(j, Galnelio.Typ.Richtung))
    End Function

    ''' <summary>
    ''' Needs no instance because the called member is Shared, so this helper has no cast that could
    ''' fail.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CallIstStrgTasteGedrueckt() As Boolean
        Return RoofElemente.istStrgTasteGedrueckt()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CallGetAnzahlSelectedPVModule(ByVal e As Object) As Integer
        Return DirectCast(e, RoofElemente).getAnzahlSelectedPVModule()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallDeselectAllSelectedModule(ByVal e As Object)
        DirectCast(e, RoofElemente).DeselectAllSelectedModule()
    End Sub

    ''' <summary>
    ''' Both arguments are cast before the call, so a wrong type for either one throws before
    ''' tauscheEinModulVonMehrereModule runs.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallTauscheEinModulVonMehrereModule(ByVal e As Object, ByVal g As Object)
        DirectCast(e, RoofElemente).tauscheEinModulVonMehrereModule(DirectCast(g, PVModul))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallDeselectAllPVDisturbobjects(ByVal e As Object)
        DirectCast(e, RoofElemente).DeselectAllPVDisturbobjects()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallUpdateRoofElemente(ByVal e As Object)
        DirectCast(e, RoofElemente).UpdateRoofElemente()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetMouseButton(ByVal e As Object) As MouseButtons
        Return DirectCast(e, MouseEventArgs).Button
    End Function

    ''' <summary>
    ''' X and Y are in client coordinates of the control that raised the mouse event.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetMouseX(ByVal e As Object) As Integer
        Return DirectCast(e, MouseEventArgs).X
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetMouseY(ByVal e As Object) As Integer
        Return DirectCast(e, MouseEventArgs).Y
    End Function

    ''' <summary>
    ''' MousePositionOnRoof, MarkStartpoint, Marking and MarkRectAngleF live on the RoofElemente
    ''' passed in, so every caller that passes the same instance reads and writes the same values
    ''' through these getters and setters.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetMousePositionOnRoof(ByVal e As Object) As Point
        Return DirectCast(e, RoofElemente).MousePositionOnRoof
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetMarkStartpoint(ByVal e As Object, ByVal value As Point)
        DirectCast(e, RoofElemente).MarkStartpoint = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetMarking(ByVal e As Object, ByVal value As Boolean)
        DirectCast(e, RoofElemente).Marking = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetMarkRectAngleF(ByVal e As Object, ByVal value As RectangleF)
        DirectCast(e, RoofElemente).MarkRectAngleF = value
    End Sub

    ''' <summary>
    ''' String.Concat treats Nothing elements as empty, so {"A", Nothing, "B"} gives "AB"; an array
    ''' that is Nothing throws ArgumentNullException.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function ConcatStringArray(ByVal e As Object) As Object
        Return String.Concat(DirectCast(e, String()))
    End Function

    ''' <summary>
    ''' The Name comes back as Object, so the caller must cast it back to its declared type.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetItemName(ByVal e As Object) As Object
        Return DirectCast(e, Item).Name
    End Function

    ''' <summary>
    ''' DirectCast accepts only real String instances, so a boxed Integer throws instead of
    ''' converting; Nothing passes and &amp; treats it as empty, so "x" &amp; Nothing &amp; "y"
    ''' gives "xy".
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function ConcatThree(ByVal e As Object, ByVal g As Object, ByVal j As Object) As Object
        Return DirectCast(e, String) & DirectCast(g, String) & DirectCast(j, String)
    End Function

    ''' <summary>
    ''' Returns -1, 0 or 1; Decimal compares values and not scale, so comparing 2.50D with 2.5D
    ''' gives 0.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CompareDecimal(ByVal e As Decimal, ByVal g As Decimal) As Integer
        Return Decimal.Compare(e, g)
    End Function

    ''' <summary>
    ''' CStr formats with the current culture, so 1.5D becomes "1.5" under en-US and "1,5" under
    ''' de-DE.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function DecimalToString(ByVal e As Decimal) As Object
        Return CStr(e)
    End Function

    ''' <summary>
    ''' The two flags go through unchanged; g must be a Dachzeichnung or Nothing, and the result
    ''' comes back as Object.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CallToDatenDachzeichnung(ByVal e As Object, ByVal g As Object, ByVal p_DatenDZfuerUndoSpeichern As Boolean, ByVal p_datenAusUserroofCompleteUebernehmen As Boolean) As Object
        Return DirectCast(e, RoofElemente).toDatenDachzeichnung(DirectCast(g, Galnelio.Dachzeichnung.Data.Dachzeichnung), p_DatenDZfuerUndoSpeichern, p_datenAusUserroofCompleteUebernehmen)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetSnapInModulfeldRaster(ByVal e As Object) As Boolean
        Return DirectCast(e, RoofElemente).SnapInModulfeldRaster
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetModulPositionierungsRasterAktiv(ByVal e As Object) As Boolean
        Return DirectCast(e, RoofElemente).modulPositionierungsRasterAktiv
    End Function

    ''' <summary>
    ''' Writes the same field that GetModulPositionierungsRasterAktiv reads.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetModulPositionierungsRasterAktiv(ByVal e As Object, ByVal value As Boolean)
        DirectCast(e, RoofElemente).modulPositionierungsRasterAktiv = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallDeleteGestellSystem(ByVal e As Object)
        DirectCast(e, RoofElemente).deleteGestellSystem()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetStatikNeuBerechnenNotwendig(ByVal e As Object, ByVal value As Boolean)
        DirectCast(e, RoofElemente).StatikNeuBerechnenNotwendig = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallUpdateRoof(ByVal e As Object)
        DirectCast(e, RoofElemente).UpdateRoof()
    End Sub

    ''' <summary>
    ''' Cursors.Default is a shared, framework-owned cursor, so callers should assign it and not
    ''' dispose it.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetDefaultCursor() As Object
        Return Cursors.Default
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetControlCursor(ByVal e As Object, ByVal g As Object)
        DirectCast(e, Control).Cursor = DirectCast(g, Cursor)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetMarkRectAngleF(ByVal e As Object) As RectangleF
        Return DirectCast(e, RoofElemente).MarkRectAngleF
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallSelectMarkedModul(ByVal e As Object)
        DirectCast(e, RoofElemente).SelectMarkedModul()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallRepositionModulRasterBasisModul(ByVal e As Object, ByVal p_modulposition_mm As Point)
        DirectCast(e, RoofElemente).repositionModulRasterBasisModul(p_modulposition_mm)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallUpdateBackground(ByVal e As Object)
        DirectCast(e, UserRoofComplete).UpdateBackground()
    End Sub

    ''' <summary>
    ''' The PointF is a structure passed ByVal, so MoveCoordinateToRealPosition receives its own
    ''' copy.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallMoveCoordinateToRealPosition(ByVal e As Object, ByVal pt As PointF)
        DirectCast(e, RoofElemente).MoveCoordinateToRealPosition(pt)
    End Sub

    ''' <summary>
    ''' Same argument pattern as CallToDatenDachzeichnung, but the target must be a UserRoofComplete
    ''' and not a RoofElemente.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CallGetDatenDachzeichnung(ByVal e As Object, ByVal g As Object, ByVal p_DatenDZfuerUndoSpeichern As Boolean, ByVal p_datenAusUserroofCompleteUebernehmen As Boolean) As Object
        Return DirectCast(e, UserRoofComplete).getDatenDachzeichnung(DirectCast(g, Galnelio.Dachzeichnung.Data.Dachzeichnung), p_DatenDZfuerUndoSpeichern, p_datenAusUserroofCompleteUebernehmen)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetNoMove2DCursor() As Object
        Return Cursors.NoMove2D
    End Function

    ''' <summary>
    ''' The target here is a PVModul, unlike most helpers, which cast to RoofElemente.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CallGetModulNahAnMausPosition(ByVal e As Object) As Point
        Return DirectCast(e, PVModul).GetModulNahAnMausPosition()
    End Function

    ''' <summary>
    ''' The offsets are passed as two separate Integers, one per axis.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallRepositionModulraster(ByVal e As Object, ByVal offsetX_cm As Integer, ByVal offsetY_cm As Integer)
        DirectCast(e, PVModul).repositionModulraster(offsetX_cm, offsetY_cm)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallDrawSelectedModuleSpur(ByVal e As Object, ByVal p_offsetX As Single, ByVal p_offsetY As Single)
        DirectCast(e, RoofElemente).DrawSelectedModuleSpur(p_offsetX, p_offsetY)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetMouseLocation(ByVal e As Object) As Point
        Return DirectCast(e, MouseEventArgs).Location
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetMousePositionOnRoof(ByVal e As Object, ByVal value As Point)
        DirectCast(e, RoofElemente).MousePositionOnRoof = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetMarkStartpoint(ByVal e As Object) As Point
        Return DirectCast(e, RoofElemente).MarkStartpoint
    End Function

    ''' <summary>
    ''' The order is height first, then width, which is the reverse of the usual width-height order.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallDrawMarkWindow(ByVal e As Object, ByVal height As Integer, ByVal width As Integer)
        DirectCast(e, RoofElemente).DrawMarkWindow(height, width)
    End Sub

    ''' <summary>
    ''' Delegate.Combine returns the other argument when one is Nothing, so Combine(Nothing, h)
    ''' gives h; delegates of different types throw ArgumentException.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CombineDelegates(ByVal e As Object, ByVal g As Object) As Object
        Return [Delegate].Combine(DirectCast(e, [Delegate]), DirectCast(g, [Delegate]))
    End Function

    ''' <summary>
    ''' Delegate.Remove removes the last occurrence of g's invocation list from e and returns e
    ''' unchanged if it is absent; removing the only handler gives Nothing, so callers must check
    ''' for Nothing before invoking the result.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function RemoveDelegate(ByVal e As Object, ByVal g As Object) As Object
        Return [Delegate].Remove(DirectCast(e, [Delegate]), DirectCast(g, [Delegate]))
    End Function

    ''' <summary>
    ''' Returns the argument itself with no cast, so a Nothing argument gives Nothing back.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetObjectValueOf(ByVal e As Object) As Object
        Return e
    End Function

    ''' <summary>
    ''' Invoke runs every handler in the invocation list in order; if one throws, later handlers do
    ''' not run, and a Nothing delegate fails with NullReferenceException, so call this only when a
    ''' handler is subscribed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub InvokeStarteAutomatikVertikaleVerschaltung(ByVal e As Object, ByVal g As Object, ByVal j As Object)
        DirectCast(e, eventStarteAutomatikVertikaleVerschaltungEventHandler).Invoke(g, DirectCast(j, System.EventArgs))
    End Sub

    ''' <summary>
    ''' Behaves like the vertical variant, including the NullReferenceException when no handler is
    ''' subscribed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub InvokeStarteAutomatikHotizontaleVerschaltung(ByVal e As Object, ByVal g As Object, ByVal j As Object)
        DirectCast(e, eventStarteAutomatikHotizontaleVerschaltungEventHandler).Invoke(g, DirectCast(j, System.EventArgs))
    End Sub

    ''' <summary>
    ''' Alignment places text horizontally inside the layout rectangle that DrawText receives;
    ''' LineAlignment, set below, places it vertically.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetStringAlignment(ByVal e As Object, ByVal g As StringAlignment)
        DirectCast(e, StringFormat).Alignment = g
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetStringLineAlignment(ByVal e As Object, ByVal g As StringAlignment)
        DirectCast(e, StringFormat).LineAlignment = g
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetColorLightGray() As Color
        Return Color.LightGray
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetColorTransparent() As Color
        Return Color.Transparent
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetColorBlack() As Color
        Return Color.Black
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetStrangverschaltungSchraffurAnzeigen(ByVal e As Object) As Boolean
        Return DirectCast(e, Farbeinstellungen).StrangverschaltungSchraffurAnzeigen
    End Function

    ''' <summary>
    ''' The Integer is a packed 32-bit ARGB value with alpha in the high byte, so &amp;HFF000000
    ''' gives opaque black.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function ColorFromArgbValue(ByVal e As Integer) As Color
        Return Color.FromArgb(e)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetWRNummer(ByVal e As Object) As Integer
        Return DirectCast(e, PVModul).WRNummer
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetStrangNummerWR(ByVal e As Object) As Integer
        Return DirectCast(e, PVModul).StrangNummerWR
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function ConcatFour(ByVal e As Object, ByVal g As Object, ByVal j As Object, ByVal o As Object) As Object
        Return DirectCast(e, String) & DirectCast(g, String) & DirectCast(j, String) & DirectCast(o, String)
    End Function

    ''' <summary>
    ''' The size is in the page units of the Graphics passed in, so it can be compared with the
    ''' RectangleF later given to DrawText on the same Graphics.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function MeasureText(ByVal e As Object, ByVal g As Object, ByVal j As Object) As SizeF
        Return DirectCast(e, Graphics).MeasureString(DirectCast(g, String), DirectCast(j, Font))
    End Function

    ''' <summary>
    ''' Brushes.White and Brushes.Black are shared framework brushes, so callers must not dispose
    ''' them.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetBrushWhite() As Object
        Return Brushes.White
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetBrushBlack() As Object
        Return Brushes.Black
    End Function

    ''' <summary>
    ''' The text is laid out inside p, wrapping at its width, and its alignment comes from the
    ''' StringFormat passed as s.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub DrawText(ByVal e As Object, ByVal g As Object, ByVal j As Object, ByVal o As Object, ByVal p As RectangleF, ByVal s As Object)
        DirectCast(e, Graphics).DrawString(DirectCast(g, String), DirectCast(j, Font), DirectCast(o, Brush), p, DirectCast(s, StringFormat))
    End Sub

    ''' <summary>
    ''' Nothing is accepted for the Wechselrichter, because DirectCast lets Nothing pass for an
    ''' interface type.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetWechselrichter(ByVal e As Object, ByVal g As Object)
        DirectCast(e, PVModul).Wechselrichter = DirectCast(g, Galnelio.Interface.Strangverschaltung.IWechselrichter)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetWRNummer(ByVal e As Object, ByVal value As Integer)
        DirectCast(e, PVModul).WRNummer = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetStrangNummerWR(ByVal e As Object, ByVal value As Integer)
        DirectCast(e, PVModul).StrangNummerWR = value
    End Sub

    ''' <summary>
    ''' Forwards eight arguments in the same order; g is cast to IWechselrichter, and j must unbox
    ''' to Galnelio.Typ.Richtung, otherwise the cast throws before setStrangverschaltung runs.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallSetStrangverschaltung(ByVal e As Object, ByVal p_StrangColor As Integer, ByVal p_StrangNummerFortlaufend As Integer, ByVal g As Object, ByVal p_StrangNummerWR As Integer, ByVal p_WRNummer As Integer, ByVal p_StrangVerschaltungFortlaufendeModulnummer As Integer, ByVal j As Object, ByVal p_wurdeModulGetauscht As Boolean)
        DirectCast(e, PVModul).setStrangverschaltung(p_StrangColor, p_StrangNummerFortlaufend, DirectCast(g, Galnelio.Interface.Strangverschaltung.IWechselrichter), p_StrangNummerWR, p_WRNummer, p_StrangVerschaltungFortlaufendeModulnummer, DirectCast(j, Galnelio.Typ.Richtung), p_wurdeModulGetauscht)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetStrangVerschaltungFortlaufendeModulnummer(ByVal e As Object, ByVal value As Integer)
        DirectCast(e, PVModul).StrangVerschaltungFortlaufendeModulnummer = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetStrangVerschaltungAuslegungsRichtung(ByVal e As Object, ByVal g As Object)
        ' j-style boxed direction: the boxed value must be exactly a Galnelio.Typ.Richtung,
        ' otherwise the cast throws.
        DirectCast(e, PVModul).StrangVerschaltungAuslegungsRichtung = DirectCast(g, Galnelio.Typ.Richtung)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetIDAnschlussDose(ByVal e As Object) As Integer
        Return DirectCast(e, PVModul).IDAnschlussDose
    End Function

    ''' <summary>
    ''' The two arguments go through unchanged; the ID argument has the same name as the Integer
    ''' that GetIDAnschlussDose reads from a module.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallKabelEinerAnschlussDoseLoeschen(ByVal e As Object, ByVal p_IDAnschlussdose As Integer, ByVal p_wurdeDieKabelManuellGeloescht As Boolean)
        DirectCast(e, RoofElemente).KabelEinerAnschlussDoseLoeschen(p_IDAnschlussdose, p_wurdeDieKabelManuellGeloescht)
    End Sub

#End Region

End Class
End Namespace
