' Gathers Friend Shared helpers for RoofElemente, most of which take their target as Object, cast
' it with DirectCast to a concrete type such as Data.Dachzeichnung, Control, UserRoofComplete, a
' Controls type or a nested delegate type, and then perform exactly one member access: a property
' read or write, a method call, an AddHandler or RemoveHandler, or a delegate Invoke.
' DecimalToDouble and RoundValue work on plain values, and DachartEquals hands its arguments on
' uncast. The helpers hold no state of their own, so any state they change lives on the object
' passed in, and call order matters only as far as the called members require it. Every helper
' carries MethodImplOptions.NoInlining, so the JIT keeps each one as a separate call instead of
' folding it into its caller. An argument of the wrong type fails at the cast with
' InvalidCastException, while Nothing passes the cast and fails at the member access with
' NullReferenceException.
Imports System.Runtime.CompilerServices
Imports System.Xml.Serialization
Imports Galnelio.Drawing
Imports Galnelio.Helper
Imports Galnelio.Interface
Imports Galnelio.Sprache
Imports Galnelio.Typ
Imports Galnelio.Verschattung
Partial Public Class RoofElemente
 Inherits System.Windows.Forms.Panel
 Implements IControlMultiLanguage

 ''' <summary>
 ''' Writes the spacing value straight into the Data.Dachzeichnung record with no range check, so
 ''' zero, negative or very large Decimal values reach the data unchanged; the same holds for every
 ''' Set helper on Data.Dachzeichnung below.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub SetDataAbstandDachkonstruktion(e As Object, value As Decimal)
   DirectCast(e, Data.Dachzeichnung).AbstandDachkonstruktion_cm = value
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetDataAbstandErsteDachkonstruktion(e As Object) As Decimal
   Return DirectCast(e, Data.Dachzeichnung).AbstandErsteDachkonstruktion_cm
 End Function

 ''' <summary>
 ''' Converts with CDbl, so 12.5D becomes 12.5; a Decimal with more significant digits than a Double
 ''' can hold comes back rounded to the nearest Double, which matters when the result is compared
 ''' with the original Decimal.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function DecimalToDouble(e As Decimal) As Double
   Return CDbl(e)
 End Function

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub SetDataAbstandErsteDachkonstruktion(e As Object, value As Decimal)
   DirectCast(e, Data.Dachzeichnung).AbstandErsteDachkonstruktion_cm = value
 End Sub

 ''' <summary>
 ''' Reads the construction width as a Decimal in the unit named by the _cm suffix; the cast needs a
 ''' Data.Dachzeichnung, not the RoofElemente control that owns it.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetDataBreiteDachkonstruktion(e As Object) As Decimal
   Return DirectCast(e, Data.Dachzeichnung).BreiteDachkonstruktion_cm
 End Function

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub SetDataBreiteDachkonstruktion(e As Object, value As Decimal)
   DirectCast(e, Data.Dachzeichnung).BreiteDachkonstruktion_cm = value
 End Sub

 ''' <summary>
 ''' Reads and writes the first fold offset; the getter and setter pair operates on the same
 ''' property, so a value set here is what the getter returns until something else writes it.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetDataAbstandErsteHochSicke(e As Object) As Decimal
   Return DirectCast(e, Data.Dachzeichnung).AbstandErsteHochSicke_cm
 End Function

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub SetDataAbstandErsteHochSicke(e As Object, value As Decimal)
   DirectCast(e, Data.Dachzeichnung).AbstandErsteHochSicke_cm = value
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetDataBreiteHochSicke(e As Object) As Decimal
   Return DirectCast(e, Data.Dachzeichnung).BreiteHochSicke_cm
 End Function

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub SetDataBreiteHochSicke(e As Object, value As Decimal)
   DirectCast(e, Data.Dachzeichnung).BreiteHochSicke_cm = value
 End Sub

 ''' <summary>
 ''' The spacing between folds is kept as a Decimal like the other _cm values, which keeps exact
 ''' decimal fractions such as 0.1 that a Double would only approximate.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetDataAbstandHochSicken(e As Object) As Decimal
   Return DirectCast(e, Data.Dachzeichnung).AbstandHochSicken_cm
 End Function

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub SetDataAbstandHochSicken(e As Object, value As Decimal)
   DirectCast(e, Data.Dachzeichnung).AbstandHochSicken_cm = value
 End Sub

 ''' <summary>
 ''' The four margin values are Double with an _m suffix, unlike the Decimal _cm spacing values
 ''' above; these helpers do no unit conversion, so a caller mixing both kinds must convert the type
 ''' itself, for example through DecimalToDouble.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetDataRandLinks(e As Object) As Double
   Return DirectCast(e, Data.Dachzeichnung).RandLinks_m
 End Function

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub SetDataRandLinks(e As Object, value As Double)
   DirectCast(e, Data.Dachzeichnung).RandLinks_m = value
 End Sub

 ''' <summary>
 ''' Being Shared, the helper needs the RoofElemente instance passed in e and runs UpdateRegion on
 ''' that instance only.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub CallUpdateRegion(e As Object)
   DirectCast(e, RoofElemente).UpdateRegion()
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetDataRandRechts(e As Object) As Double
   Return DirectCast(e, Data.Dachzeichnung).RandRechts_m
 End Function

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub SetDataRandRechts(e As Object, value As Double)
   DirectCast(e, Data.Dachzeichnung).RandRechts_m = value
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetDataRandOben(e As Object) As Double
   Return DirectCast(e, Data.Dachzeichnung).RandOben_m
 End Function

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub SetDataRandOben(e As Object, value As Double)
   DirectCast(e, Data.Dachzeichnung).RandOben_m = value
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetDataRandUnten(e As Object) As Double
   Return DirectCast(e, Data.Dachzeichnung).RandUnten_m
 End Function

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub SetDataRandUnten(e As Object, value As Double)
   DirectCast(e, Data.Dachzeichnung).RandUnten_m = value
 End Sub

 ''' <summary>
 ''' RemoveHandler detaches only a delegate equal to one that was attached, meaning the same method
 ''' on the same target; removing one that was never attached does nothing and raises no error. The
 ''' second argument must be a MouseEventHandler, or the cast throws.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub RemoveMouseMoveHandler(e As Object, g As Object)
   RemoveHandler DirectCast(e, Control).MouseMove, DirectCast(g, MouseEventHandler)
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub RemoveMouseUpHandler(e As Object, g As Object)
   RemoveHandler DirectCast(e, Control).MouseUp, DirectCast(g, MouseEventHandler)
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub RemoveMouseDownHandler(e As Object, g As Object)
   RemoveHandler DirectCast(e, Control).MouseDown, DirectCast(g, MouseEventHandler)
 End Sub

 ''' <summary>
 ''' Click and DoubleClick use the plain EventHandler type, so a MouseEventHandler passed here fails
 ''' the cast even though it refers to a mouse event.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub RemoveDoubleClickHandler(e As Object, g As Object)
   RemoveHandler DirectCast(e, Control).DoubleClick, DirectCast(g, EventHandler)
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub RemoveClickHandler(e As Object, g As Object)
   RemoveHandler DirectCast(e, Control).Click, DirectCast(g, EventHandler)
 End Sub

 ''' <summary>
 ''' AddHandler does not check for duplicates, so calling it twice with the same delegate makes the
 ''' handler run twice per MouseMove until it is removed twice.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub AddMouseMoveHandler(e As Object, g As Object)
   AddHandler DirectCast(e, Control).MouseMove, DirectCast(g, MouseEventHandler)
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub AddMouseUpHandler(e As Object, g As Object)
   AddHandler DirectCast(e, Control).MouseUp, DirectCast(g, MouseEventHandler)
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub AddMouseDownHandler(e As Object, g As Object)
   AddHandler DirectCast(e, Control).MouseDown, DirectCast(g, MouseEventHandler)
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub AddDoubleClickHandler(e As Object, g As Object)
   AddHandler DirectCast(e, Control).DoubleClick, DirectCast(g, EventHandler)
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub AddClickHandler(e As Object, g As Object)
   AddHandler DirectCast(e, Control).Click, DirectCast(g, EventHandler)
 End Sub

 ''' <summary>
 ''' LocationChanged and SizeChanged follow the same add and remove rules as the mouse helpers, and
 ''' both take a plain EventHandler.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub RemoveLocationChangedHandler(e As Object, g As Object)
   RemoveHandler DirectCast(e, Control).LocationChanged, DirectCast(g, EventHandler)
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub RemoveSizeChangedHandler(e As Object, g As Object)
   RemoveHandler DirectCast(e, Control).SizeChanged, DirectCast(g, EventHandler)
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub AddLocationChangedHandler(e As Object, g As Object)
   AddHandler DirectCast(e, Control).LocationChanged, DirectCast(g, EventHandler)
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub AddSizeChangedHandler(e As Object, g As Object)
   AddHandler DirectCast(e, Control).SizeChanged, DirectCast(g, EventHandler)
 End Sub

 ''' <summary>
 ''' Control.CreateGraphics returns a new Graphics bound to the control's window; the result comes
 ''' back typed as Object, and the caller owns it and must Dispose it after drawing.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function CallCreateGraphics(e As Object) As Object
   Return DirectCast(e, Control).CreateGraphics()
 End Function

 ''' <summary>
 ''' Reads a permission flag from the UserRoofComplete container, so e must be that container and
 ''' not a RoofElemente panel; the same applies to the other Allow getters below.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetAllowNavigatToGSysAnsicht(e As Object) As Boolean
   Return DirectCast(e, UserRoofComplete).AllowNavigatToGSysAnsicht
 End Function

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetAllowNavigatToSeitenAnsicht(e As Object) As Boolean
   Return DirectCast(e, UserRoofComplete).AllowNavigatToSeitenAnsicht
 End Function

 ''' <summary>
 ''' Forwards the requested view mode unchanged to RoofAnsichtGeandert on the given RoofElemente.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub CallRoofAnsichtGeandert(e As Object, p_value As enumDachModus)
   DirectCast(e, RoofElemente).RoofAnsichtGeandert(p_value)
 End Sub

 ''' <summary>
 ''' Invokes the nested event delegate directly with sender g and EventArgs j; if e is Nothing,
 ''' meaning there are no subscribers, DirectCast still succeeds and Invoke throws
 ''' NullReferenceException, so the caller must check first. Nothing passed as j reaches the
 ''' handlers as Nothing.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub InvokeDachmodusChanged(e As Object, g As Object, j As Object, p_dachmodus As enumDachModus)
   DirectCast(e, RoofElemente.eventDachmodusChangedEventHandler).Invoke(g, DirectCast(j, EventArgs), p_dachmodus)
 End Sub

 ''' <summary>
 ''' Reads and writes the wiring flag on a Controls.PVModul; setting it here does not redraw the
 ''' module unless the property setter does, and CallModulUpdateImage is the helper that refreshes
 ''' the image.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub SetModulIstVerschaltet(e As Object, value As Boolean)
   DirectCast(e, Controls.PVModul).IstVerschaltet = value
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetModulIstVerschaltet(e As Object) As Boolean
   Return DirectCast(e, Controls.PVModul).IstVerschaltet
 End Function

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetModulSelected(e As Object) As Boolean
   Return DirectCast(e, Controls.PVModul).Selected
 End Function

 ''' <summary>
 ''' Returns the result of Dachobjekt.getData typed as Object, so the caller must cast it back; the
 ''' Boolean is forwarded unchanged.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function CallDachobjektGetData(e As Object, p_SelectionUebernehmen As Boolean) As Object
   Return DirectCast(e, Controls.Dachobjekt).getData(p_SelectionUebernehmen)
 End Function

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub CallUpdateRoof(e As Object)
   DirectCast(e, RoofElemente).UpdateRoof()
 End Sub

 ''' <summary>
 ''' Array.Clone makes a shallow copy: for a PointF() array the points themselves are copied because
 ''' PointF is a structure, but for an array of reference types both arrays share the same elements.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function CloneArray(e As Object) As Object
   Return DirectCast(e, Array).Clone()
 End Function

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetModulHasError(e As Object) As Boolean
   Return DirectCast(e, Controls.PVModul).HasError
 End Function

 ''' <summary>
 ''' Sets the error flag on a PVModul; GetModulHasError reads back the same property.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub SetModulHasError(e As Object, value As Boolean)
   DirectCast(e, Controls.PVModul).HasError = value
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub CallModulUpdateImage(e As Object)
   DirectCast(e, Controls.PVModul).updateImage()
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function CallIstStatikBerechnungMoeglich(e As Object) As Boolean
   Return DirectCast(e, RoofElemente).istStatikBerechnungMoeglich()
 End Function

 ''' <summary>
 ''' Same calling rule as InvokeDachmodusChanged: a Nothing delegate in e throws at Invoke, and the
 ''' Boolean goes to the handlers unchanged.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub InvokeStatikBerechnenMoeglichAktiv(e As Object, g As Object, j As Object, value As Boolean)
   DirectCast(e, RoofElemente.setStatikBerechnenMoeglichAktivEventHandler).Invoke(g, DirectCast(j, EventArgs), value)
 End Sub

 ''' <summary>
 ''' Returns the maintenance-path and expansion-joint members of UserRoofComplete typed as Object,
 ''' so the caller casts them back itself.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetRoofWartungsgang(e As Object) As Object
   Return DirectCast(e, UserRoofComplete).Wartungsgang
 End Function

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetRoofDehnungsfuge(e As Object) As Object
   Return DirectCast(e, UserRoofComplete).Dehnungsfuge
 End Function

 ''' <summary>
 ''' Hands the PointF array reference to Dacheckpunkte_cm without taking a copy; if the caller must
 ''' keep its own independent array, clone it first with CloneArray.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub SetDacheckpunkte(e As Object, g As Object)
   DirectCast(e, RoofElemente).Dacheckpunkte_cm = DirectCast(g, PointF())
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub CallUpdateFreeRegion(e As Object)
   DirectCast(e, RoofElemente).UpdateFreeRegion()
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetRoofpointSize(e As Object) As Single
   Return DirectCast(e, RoofElemente).RoofpointSize_cm
 End Function

 ''' <summary>
 ''' Returns GetFactor as a Single from the given RoofElemente instance; the helper itself applies
 ''' no scaling or rounding.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function CallGetFactor(e As Object) As Single
   Return DirectCast(e, RoofElemente).GetFactor()
 End Function

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetSizeInCM(e As Object) As Size
   Return DirectCast(e, UserRoofComplete).SizeInCM
 End Function

 ''' <summary>
 ''' Math.Round without a MidpointRounding argument rounds halves to the even neighbour, so 2.5
 ''' gives 2 and 3.5 gives 4, not 3 and 4.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function RoundValue(e As Double) As Double
   Return Math.Round(e)
 End Function

 ''' <summary>
 ''' Size is a structure, so the value is copied into SizeInCM; changing the caller's Size
 ''' afterwards does not affect the stored one.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub SetSizeInCM(e As Object, value As Size)
   DirectCast(e, UserRoofComplete).SizeInCM = value
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub CallUpdateRoofElemente(e As Object)
   DirectCast(e, RoofElemente).UpdateRoofElemente()
 End Sub

 ''' <summary>
 ''' The WaitingStatusChanged delegate takes only the Boolean, with no sender or EventArgs; as with
 ''' the other Invoke helpers, a Nothing delegate throws.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub InvokeWaitingStatusChanged(e As Object, waiting As Boolean)
   DirectCast(e, RoofElemente.WaitingStatusChangedEventHandler).Invoke(waiting)
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub CallDeselectAllSelectedModule(e As Object)
   DirectCast(e, RoofElemente).DeselectAllSelectedModule()
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetAllowSetGestellsystem(e As Object) As Boolean
   Return DirectCast(e, UserRoofComplete).AllowSetGestellsystem
 End Function

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetStatikNeuBerechnenNotwendig(e As Object) As Boolean
   Return DirectCast(e, RoofElemente).StatikNeuBerechnenNotwendig
 End Function

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub CallDeleteGestellSystem(e As Object)
   DirectCast(e, RoofElemente).deleteGestellSystem()
 End Sub

 ''' <summary>
 ''' Sets Visible and Enabled on a Controls.Item; the two flags are separate, so hiding an item
 ''' leaves its Enabled value as it was.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub SetItemVisible(e As Object, value As Boolean)
   DirectCast(e, Controls.Item).Visible = value
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub SetItemEnabled(e As Object, value As Boolean)
   DirectCast(e, Controls.Item).Enabled = value
 End Sub


 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetAllowDachVerformung(e As Object) As Boolean
   Return DirectCast(e, UserRoofComplete).AllowDachVerformung
 End Function

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub CallRoofpointUpdateImage(e As Object)
   DirectCast(e, Controls.Roofpoint).updateImage()
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetSelectedRoofpointID(e As Object) As Integer
   Return DirectCast(e, RoofElemente).SelectedRoofpointID
 End Function

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetAllowDachManuellVerarbeiten(e As Object) As Boolean
   Return DirectCast(e, UserRoofComplete).AllowDachManuellVerarbeiten
 End Function

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetZeigeDachkonstruktion(e As Object) As Boolean
   Return DirectCast(e, UserRoofComplete).ZeigeDachkonstruktion
 End Function

 ''' <summary>
 ''' Each Count helper casts to one exact list type, List(Of Controls.Dachkonstruktion), List(Of
 ''' Controls.RafterPoint) or List(Of Controls.Buegel); an array or other collection of the same
 ''' elements fails the cast, and an empty list returns 0.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetDachkonstruktionCount(e As Object) As Integer
   Return DirectCast(e, List(Of Controls.Dachkonstruktion)).Count
 End Function

 ''' <summary>
 ''' Calls Dachart.Equals with both values still typed as Object, without casting either one first.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function DachartEquals(e As Object, g As Object) As Boolean
   Return Dachart.Equals(e, g)
 End Function

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub CallRailUpdateImage(e As Object)
   DirectCast(e, Controls.Rail).updateImage()
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetRafterPointCount(e As Object) As Integer
   Return DirectCast(e, List(Of Controls.RafterPoint)).Count
 End Function

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetBuegelCount(e As Object) As Integer
   Return DirectCast(e, List(Of Controls.Buegel)).Count
 End Function

 ''' <summary>
 ''' Forwards the Boolean to UpdateDachAnzeige on the given RoofElemente.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub CallUpdateDachAnzeige(e As Object, p_DachNeuInitialisierten As Boolean)
   DirectCast(e, RoofElemente).UpdateDachAnzeige(p_DachNeuInitialisierten)
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub SetItemSelected(e As Object, value As Boolean)
   DirectCast(e, Controls.Item).Selected = value
 End Sub

 ''' <summary>
 ''' Returns the colour settings typed as Object; GetErrowInGestellsystemAnsichtAnzeigen expects
 ''' that object cast to Farbeinstellungen.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetFarbEinstellung(e As Object) As Object
   Return DirectCast(e, UserRoofComplete).farbEinstellung
 End Function

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetErrowInGestellsystemAnsichtAnzeigen(e As Object) As Boolean
   Return DirectCast(e, Farbeinstellungen).ErrowInGestellsystemAnsichtAnzeigen
 End Function

 ''' <summary>
 ''' Stores the given Image reference in the matching module-image property; the image is not
 ''' copied, so disposing it elsewhere also affects what this control holds.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub SetModulbildHochkant(e As Object, g As Object)
   DirectCast(e, RoofElemente).ModulbildHochkant = DirectCast(g, Image)
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub SetModulbildHochkantSelektiert(e As Object, g As Object)
   DirectCast(e, RoofElemente).ModulbildHochkantSelektiert = DirectCast(g, Image)
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub SetModulbildQuerkant(e As Object, g As Object)
   DirectCast(e, RoofElemente).ModulbildQuerkant = DirectCast(g, Image)
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub SetModulbildQuerkantSelektiert(e As Object, g As Object)
   DirectCast(e, RoofElemente).ModulbildQuerkantSelektiert = DirectCast(g, Image)
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetByInit(e As Object) As Boolean
   Return DirectCast(e, UserRoofComplete).ByInit
 End Function

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetControlWidth(e As Object) As Integer
   Return DirectCast(e, Control).Width
 End Function

 ''' <summary>
 ''' Width and Height are in pixels as Integer; on a Control, setting either one to a new value
 ''' changes Size and raises SizeChanged on that control.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub SetControlWidth(e As Object, g As Integer)
   DirectCast(e, Control).Width = g
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetControlHeight(e As Object) As Integer
   Return DirectCast(e, Control).Height
 End Function

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub SetControlHeight(e As Object, g As Integer)
   DirectCast(e, Control).Height = g
 End Sub

 ''' <summary>
 ''' Calls UpdateBackground on the UserRoofComplete container, not on a RoofElemente panel.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub CallUpdateBackground(e As Object)
   DirectCast(e, UserRoofComplete).UpdateBackground()
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub CallClearUeberfluessigenSchatten(e As Object)
   DirectCast(e, RoofElemente).clearUeberfluessigenSchatten()
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub CallDeselectAllModul(e As Object)
   DirectCast(e, RoofElemente).DeselectAllModul()
 End Sub

 ''' <summary>
 ''' RectangleF is a structure, so MarkRectAngleF receives a copy of the rectangle passed in.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub SetMarkRectAngleF(e As Object, value As RectangleF)
   DirectCast(e, RoofElemente).MarkRectAngleF = value
 End Sub

 ''' <summary>
 ''' Reads PointSize from a Controls.Roofpoint as a Single, separate from RoofpointSize_cm, which
 ''' GetRoofpointSize reads from the RoofElemente panel.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Function GetRoofpointPointSize(e As Object) As Single
   Return DirectCast(e, Controls.Roofpoint).PointSize
 End Function

 ''' <summary>
 ''' The four Single arguments go to scaleObject in the order factorX, factorY, offsetX, offsetY;
 ''' because all four share one type, swapping two of them still compiles and gives a wrongly scaled
 ''' module.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub ScaleModul(e As Object, factorX As Single, factorY As Single, offsetx As Single, offsetY As Single)
   DirectCast(e, Controls.PVModul).scaleObject(factorX, factorY, offsetx, offsetY)
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub ScaleDachobjekt(e As Object, factorX As Single, factorY As Single, offsetx As Single, offsetY As Single)
   DirectCast(e, Controls.Dachobjekt).scaleObject(factorX, factorY, offsetx, offsetY)
 End Sub

 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub ScaleRail(e As Object, factorX As Single, factorY As Single, offsetx As Single, offsetY As Single)
   DirectCast(e, Controls.Rail).scaleObject(factorX, factorY, offsetx, offsetY)
 End Sub

 ''' <summary>
 ''' Same order and same caution as the other scale helpers, applied to a Controls.RafterPoint.
 ''' </summary>
 <MethodImpl(MethodImplOptions.NoInlining)>
 Friend Shared Sub ScaleRafterPoint(e As Object, factorX As Single, factorY As Single, offsetX As Single, offsetY As Single)
   DirectCast(e, Controls.RafterPoint).scaleObject(factorX, factorY, offsetX, offsetY)
 End Sub

End Class
