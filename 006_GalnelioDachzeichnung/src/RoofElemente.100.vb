' Shared helpers for the RoofElemente panel that take untyped Object arguments, cast each one with
' DirectCast to a single concrete type, and then read a member, write a member or call one method
' on it. Getters mostly read from UserRoofComplete, from the panel itself or from the
' Controls-namespace objects, while setters mostly write into the Data-namespace Dachzeichnung,
' Kabel, AnschlussDosePVModul and Item classes. A caller copying roof or cable state therefore
' pairs each getter with its matching setter. Every helper carries NoInlining, so the JIT keeps it
' as a separate call, and none keeps state of its own. An argument of the wrong runtime type
' raises InvalidCastException at the cast.
Option Strict On

Imports System.Drawing.Drawing2D
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices

Partial Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Sprache.IControlMultiLanguage

    ''' <summary>
    ''' The argument must be the Controls-namespace PVModul, not the Data-namespace class of the
    ''' same name, or the cast fails; the returned Point is a structure, so the caller receives its
    ''' own copy of the millimetre position.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetPVModulPositionInMM(e As Object) As System.Drawing.Point
        Return DirectCast(e, Galnelio.Dachzeichnung.Controls.PVModul).PositionInMM
    End Function

    ''' <summary>
    ''' Dachname is handed back as Object so it can be passed straight to SetDachzeichnungName,
    ''' which casts it to String; a non-String value makes that second cast throw, while Nothing
    ''' passes through and is stored as Nothing.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetRoofDachname(e As Object) As Object
        Return DirectCast(e, UserRoofComplete).Dachname
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetDachzeichnungName(e As Object, g As Object)
        DirectCast(e, Galnelio.Dachzeichnung.Data.Dachzeichnung).Name = DirectCast(g, String)
    End Sub

    ''' <summary>
    ''' Used together with SetDachzeichnungID to carry the roof's integer ID over to the drawing
    ''' unchanged; no range or uniqueness check happens on either side.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetRoofID(e As Object) As Integer
        Return DirectCast(e, UserRoofComplete).ID
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetDachzeichnungID(e As Object, value As Integer)
        DirectCast(e, Galnelio.Dachzeichnung.Data.Dachzeichnung).ID = value
    End Sub

    ''' <summary>
    ''' The value arrives boxed in an Object and must be a boxed Galnelio.Typ.Dachart for the
    ''' unboxing cast to succeed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetDachzeichnungDachart(e As Object, g As Object)
        DirectCast(e, Galnelio.Dachzeichnung.Data.Dachzeichnung).Dachart = DirectCast(g, Galnelio.Typ.Dachart)
    End Sub

    ''' <summary>
    ''' Slope is an integer in degrees, so a 30-degree roof copied through this getter and
    ''' SetDachzeichnungDachNeigung arrives as exactly 30.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetRoofDachNeigung(e As Object) As Integer
        Return DirectCast(e, UserRoofComplete).DachNeigung_grad
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetDachzeichnungDachNeigung(e As Object, value As Integer)
        DirectCast(e, Galnelio.Dachzeichnung.Data.Dachzeichnung).DachNeigung_grad = value
    End Sub

    ''' <summary>
    ''' Orientation is likewise a whole number of degrees and is copied into the drawing by
    ''' SetDachzeichnungAusrichtung without any normalisation of its range.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetRoofAusrichtung(e As Object) As Integer
        Return DirectCast(e, UserRoofComplete).Ausrichtung_grad
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetDachzeichnungAusrichtung(e As Object, value As Integer)
        DirectCast(e, Galnelio.Dachzeichnung.Data.Dachzeichnung).Ausrichtung_grad = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetRoofDachparallel(e As Object) As Boolean
        Return DirectCast(e, UserRoofComplete).Dachparallel
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetDachzeichnungDachparallel(e As Object, value As Boolean)
        DirectCast(e, Galnelio.Dachzeichnung.Data.Dachzeichnung).Dachparallel = value
    End Sub

    ''' <summary>
    ''' Height is kept in millimetres, unlike the attika height in metres and the panel margins in
    ''' centimetres, so callers must not mix these values without converting.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetRoofHoehe(e As Object) As Integer
        Return DirectCast(e, UserRoofComplete).Hoehe_mm
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetDachzeichnungHoehe(e As Object, value As Integer)
        DirectCast(e, Galnelio.Dachzeichnung.Data.Dachzeichnung).Hoehe_mm = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetDachzeichnungDachKonstruktion(e As Object, g As Object)
        DirectCast(e, Galnelio.Dachzeichnung.Data.Dachzeichnung).DachKonstruktion = DirectCast(g, Galnelio.Typ.Dachkonstruktion)
    End Sub

    ''' <summary>
    ''' Reads the panel's own spacing in centimetres as a Single, not a roof property; the
    ''' first-spacing getter below returns a Double.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetAbstandDachkonstruktion(e As Object) As Single
        Return DirectCast(e, RoofElemente).AbstandDachkonstruktion_cm
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetAbstandErsteDachkonstruktion(e As Object) As Double
        Return DirectCast(e, RoofElemente).AbstandErsteDachkonstruktion_cm
    End Function

    ''' <summary>
    ''' Attika height is in metres as a Double, copied one-to-one by SetDachzeichnungAttikaHoehe.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetRoofAttikaHoehe(e As Object) As Double
        Return DirectCast(e, UserRoofComplete).AttikaHoehe_m
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetDachzeichnungAttikaHoehe(e As Object, value As Double)
        DirectCast(e, Galnelio.Dachzeichnung.Data.Dachzeichnung).AttikaHoehe_m = value
    End Sub

    ''' <summary>
    ''' Influence area is in square metres; the Data-side setter below writes the same value without
    ''' conversion.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetRoofEinflussflaeche(e As Object) As Double
        Return DirectCast(e, UserRoofComplete).Einflussflaeche_m2
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetDachzeichnungEinflussFlaeche(e As Object, value As Double)
        DirectCast(e, Galnelio.Dachzeichnung.Data.Dachzeichnung).EinflussFlaeche_m2 = value
    End Sub

    ''' <summary>
    ''' The bevel angle is a Double in degrees, so unlike slope and orientation it keeps fractional
    ''' values such as 22.5.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetRoofGradzahlAbschraegung(e As Object) As Double
        Return DirectCast(e, UserRoofComplete).GradzahlAbschraegung_Grad
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetDachzeichnungGradzahlAbschraegung(e As Object, value As Double)
        DirectCast(e, Galnelio.Dachzeichnung.Data.Dachzeichnung).GradzahlAbschraegung_Grad = value
    End Sub

    ''' <summary>
    ''' The module is stored through the IPVModul interface, so any object implementing that
    ''' interface is accepted here.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetDachzeichnungPVModul(e As Object, g As Object)
        DirectCast(e, Galnelio.Dachzeichnung.Data.Dachzeichnung).PVModul = DirectCast(g, Galnelio.[Interface].Zeichnung.IPVModul)
    End Sub

    ''' <summary>
    ''' Forwards to the roof's istStatikUnguelitg method and returns its answer without caching.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function IstRoofStatikUngueltig(e As Object) As Boolean
        Return DirectCast(e, UserRoofComplete).istStatikUnguelitg()
    End Function

    ''' <summary>
    ''' Together with SetDachzeichnungStatikNeuBerechnenNotwendig this lets a caller flag separately
    ''' that the roof must be redrawn and that the statics must be recalculated.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetDachzeichnungDachMussNeugezeichnetWerden(e As Object, value As Boolean)
        DirectCast(e, Galnelio.Dachzeichnung.Data.Dachzeichnung).DachMussNeugezeichnetWerden = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetDachzeichnungStatikNeuBerechnenNotwendig(e As Object, value As Boolean)
        DirectCast(e, Galnelio.Dachzeichnung.Data.Dachzeichnung).StatikNeuBerechnenNotwendig = value
    End Sub

    ''' <summary>
    ''' Runs the panel's instance method and passes its Boolean result straight back.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CallIstDachzeichnungDachzeichnung(e As Object) As Boolean
        Return DirectCast(e, RoofElemente).istDachzeichnungDachzeichnung()
    End Function

    ''' <summary>
    ''' The four margin getters each read one side, in centimetres as Single, from the panel
    ''' instance.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetRandLinks(e As Object) As Single
        Return DirectCast(e, RoofElemente).RandLinks_cm
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetRandRechts(e As Object) As Single
        Return DirectCast(e, RoofElemente).RandRechts_cm
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetRandOben(e As Object) As Single
        Return DirectCast(e, RoofElemente).RandOben_cm
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetRandUnten(e As Object) As Single
        Return DirectCast(e, RoofElemente).RandUnten_cm
    End Function

    ''' <summary>
    ''' The delegate is invoked directly, so a Nothing handler raises NullReferenceException; a
    ''' delegate with several subscribers calls each of them in order with the same sender and
    ''' arguments.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub InvokeMakeScreenshot(e As Object, g As Object, j As Object)
        DirectCast(e, RoofElemente.MakeScreenshotEventHandler).Invoke(g, DirectCast(j, System.EventArgs))
    End Sub

    ''' <summary>
    ''' List.Clear empties the list and sets Count to zero but keeps its capacity; the removed
    ''' points themselves are not otherwise touched.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub ClearRoofPoints(e As Object)
        DirectCast(e, List(Of Galnelio.Dachzeichnung.Data.RoofPoint)).Clear()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub ClearAnschlussDosen(e As Object)
        DirectCast(e, List(Of Galnelio.Dachzeichnung.Controls.AnschlussDosePVModul)).Clear()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub ClearKabel(e As Object)
        DirectCast(e, List(Of Galnelio.Dachzeichnung.Controls.Kabel)).Clear()
    End Sub

    ''' <summary>
    ''' The list type is the Data-namespace PVModul, distinct from the Controls-namespace PVModul
    ''' read by GetPVModulPositionInMM.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub ClearPVModule(e As Object)
        DirectCast(e, List(Of Galnelio.Dachzeichnung.Data.PVModul)).Clear()
    End Sub

    ''' <summary>
    ''' True sets the drawing's modules to portrait orientation, False to the other orientation.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetDachzeichnungModulAusrichtungHochkant(e As Object, value As Boolean)
        DirectCast(e, Galnelio.Dachzeichnung.Data.Dachzeichnung).ModulAusrichtungHochkant = value
    End Sub

    ''' <summary>
    ''' Material and technology are returned as Object so they can be handed to
    ''' GetRoofPVModulBildHochkant without a typed variable.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetRoofModulMaterial(e As Object) As Object
        Return DirectCast(e, UserRoofComplete).ModulMaterial
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetRoofModulTechnologie(e As Object) As Object
        Return DirectCast(e, UserRoofComplete).ModulTechnologie
    End Function

    ''' <summary>
    ''' The second argument must be a Zellenmaterial and the third a Zellen; passing them the other
    ''' way round fails the cast, and the returned image can be stored with
    ''' SetDachzeichnungModulBild.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetRoofPVModulBildHochkant(e As Object, g As Object, j As Object) As Object
        Return DirectCast(e, UserRoofComplete).getPVModulBildHochkant(DirectCast(g, Galnelio.Typ.Zellenmaterial), DirectCast(j, Galnelio.Typ.Zellen))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetDachzeichnungModulBild(e As Object, g As Object)
        DirectCast(e, Galnelio.Dachzeichnung.Data.Dachzeichnung).ModulBild = DirectCast(g, System.Drawing.Image)
    End Sub

    ''' <summary>
    ''' The p_korrigieren flag is passed through unchanged to the panel's ModulFelderBerechnen.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallModulFelderBerechnen(e As Object, p_korrigieren As Boolean)
        DirectCast(e, RoofElemente).ModulFelderBerechnen(p_korrigieren)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub ClearModulfelder(e As Object)
        DirectCast(e, List(Of Galnelio.Dachzeichnung.Data.Modulfield)).Clear()
    End Sub

    ''' <summary>
    ''' Recomputes the combined module fields on the panel; ClearZusammengefassteModulfelder below
    ''' only empties a list and computes nothing.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallZusammengefassteModulfelderBerechnen(e As Object)
        DirectCast(e, RoofElemente).ZusammengefassteModulfelderBerechnen()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub ClearZusammengefassteModulfelder(e As Object)
        DirectCast(e, List(Of Galnelio.Dachzeichnung.Data.ZusammengefasstesModulfeld)).Clear()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub ClearDachobjekte(e As Object)
        DirectCast(e, List(Of Galnelio.Dachzeichnung.Data.Dachobjekt)).Clear()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub ClearDachkonstruktionen(e As Object)
        DirectCast(e, List(Of Galnelio.Dachzeichnung.Data.Dachkonstruktion)).Clear()
    End Sub

    ''' <summary>
    ''' Position and size of a roof construction are read and written in centimetres on the
    ''' Controls-namespace object; both are structures, so each setter replaces the whole value at
    ''' once.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetDachkonstruktionPosition(e As Object) As System.Drawing.PointF
        Return DirectCast(e, Galnelio.Dachzeichnung.Controls.Dachkonstruktion).Position_cm
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetDachkonstruktionSize(e As Object) As System.Drawing.SizeF
        Return DirectCast(e, Galnelio.Dachzeichnung.Controls.Dachkonstruktion).DachkonstruktionsSize_cm
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetDachkonstruktionPosition(e As Object, value As System.Drawing.PointF)
        DirectCast(e, Galnelio.Dachzeichnung.Controls.Dachkonstruktion).Position_cm = value
    End Sub

    ''' <summary>
    ''' Item.Name is returned as Object, so a caller needing a String must cast it again.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetItemName(e As Object) As Object
        Return DirectCast(e, Galnelio.Dachzeichnung.Controls.Item).Name
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetDachkonstruktionSize(e As Object, value As System.Drawing.SizeF)
        DirectCast(e, Galnelio.Dachzeichnung.Controls.Dachkonstruktion).DachkonstruktionsSize_cm = value
    End Sub

    ''' <summary>
    ''' The construction type travels as a boxed Galnelio.Typ.Dachkonstruktion, and the setter below
    ''' unboxes it back to that type.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetArtDerDachkonstruktion(e As Object) As Object
        Return DirectCast(e, Galnelio.Dachzeichnung.Controls.Dachkonstruktion).ArtDerDachkonstruktion
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetArtDerDachkonstruktion(e As Object, g As Object)
        DirectCast(e, Galnelio.Dachzeichnung.Controls.Dachkonstruktion).ArtDerDachkonstruktion = DirectCast(g, Galnelio.Typ.Dachkonstruktion)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub ClearRails(e As Object)
        DirectCast(e, List(Of Galnelio.Dachzeichnung.Data.Rail)).Clear()
    End Sub

    ''' <summary>
    ''' Returns the current number of rails; after ClearRails on the same list it returns 0.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetRailCount(e As Object) As Integer
        Return DirectCast(e, List(Of Galnelio.Dachzeichnung.Data.Rail)).Count
    End Function

    ''' <summary>
    ''' Works on the Data-namespace Item, not the Controls-namespace Item used by GetItemName and
    ''' GetItemSize.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetDataItemSelected(e As Object, value As Boolean)
        DirectCast(e, Galnelio.Dachzeichnung.Data.Item).Selected = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub ClearRafterPoints(e As Object)
        DirectCast(e, List(Of Galnelio.Dachzeichnung.Data.RafterPoint)).Clear()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub ClearBuegel(e As Object)
        DirectCast(e, List(Of Galnelio.Dachzeichnung.Data.Buegel)).Clear()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub ClearVerblechungen(e As Object)
        DirectCast(e, List(Of Galnelio.Dachzeichnung.Data.Verblechung)).Clear()
    End Sub

    ''' <summary>
    ''' Assigns the ID on a Data-namespace Item without any uniqueness check.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetDataItemID(e As Object, value As Integer)
        DirectCast(e, Galnelio.Dachzeichnung.Data.Item).ID = value
    End Sub

    ''' <summary>
    ''' The cable shape is read from the Controls-namespace cable and written to the Data-namespace
    ''' cable by SetKabelDataForm; the typed enum parameter means no cast is needed on the value.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetKabelForm(e As Object) As enumFormDesKabels
        Return DirectCast(e, Galnelio.Dachzeichnung.Controls.Kabel).FormDesKabels
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetKabelDataForm(e As Object, value As enumFormDesKabels)
        DirectCast(e, Galnelio.Dachzeichnung.Data.Kabel).FormDesKabels = value
    End Sub

    ''' <summary>
    ''' The source member is named wieWurdeKabelangelegt while the target in SetKabelDataAnlegeArt
    ''' is AnlegeArtDesKabels; both carry enumAnlegeArtDesKabels.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetKabelAnlegeArt(e As Object) As enumAnlegeArtDesKabels
        Return DirectCast(e, Galnelio.Dachzeichnung.Controls.Kabel).wieWurdeKabelangelegt
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetKabelDataAnlegeArt(e As Object, value As enumAnlegeArtDesKabels)
        DirectCast(e, Galnelio.Dachzeichnung.Data.Kabel).AnlegeArtDesKabels = value
    End Sub

    ''' <summary>
    ''' Length is read from Kabellaenge_cm and written to laengeKabel_cm by SetKabelDataLaenge, both
    ''' in centimetres, so no unit conversion occurs.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetKabellaenge(e As Object) As Double
        Return DirectCast(e, Galnelio.Dachzeichnung.Controls.Kabel).Kabellaenge_cm
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetKabelDataLaenge(e As Object, value As Double)
        DirectCast(e, Galnelio.Dachzeichnung.Data.Kabel).laengeKabel_cm = value
    End Sub

    ''' <summary>
    ''' Junction box position is an integer Point and its size a SizeF, both in millimetres, unlike
    ''' the centimetre values used for roof constructions.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetAnschlussDosePosition(e As Object) As System.Drawing.Point
        Return DirectCast(e, Galnelio.Dachzeichnung.Controls.AnschlussDosePVModul).PositionInMM
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetAnschlussDoseSize(e As Object) As System.Drawing.SizeF
        Return DirectCast(e, Galnelio.Dachzeichnung.Controls.AnschlussDosePVModul).sizeInMM
    End Function

    ''' <summary>
    ''' The plus-pole and minus-pole cable IDs are read from the control box and written to the data
    ''' box one pole at a time, so copying a box requires both getter and setter pairs.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetAnschlussDosePlusPolIDKabel(e As Object) As Integer
        Return DirectCast(e, Galnelio.Dachzeichnung.Controls.AnschlussDosePVModul).PlusPolIDKabel
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetAnschlussDosePlusPolIDKabel(e As Object, value As Integer)
        DirectCast(e, Galnelio.Dachzeichnung.Data.AnschlussDosePVModul).PlusPolIDKabel = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetAnschlussDoseMinusPolIDKabel(e As Object) As Integer
        Return DirectCast(e, Galnelio.Dachzeichnung.Controls.AnschlussDosePVModul).MinusPolIDKabel
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetAnschlussDoseMinusPolIDKabel(e As Object, value As Integer)
        DirectCast(e, Galnelio.Dachzeichnung.Data.AnschlussDosePVModul).MinusPolIDKabel = value
    End Sub

    ''' <summary>
    ''' Both arguments are unboxed to Dachart and compared by value; for example the same Dachart
    ''' boxed twice returns False.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function IstDachartUngleich(e As Object, g As Object) As Boolean
        Return DirectCast(e, Galnelio.Typ.Dachart) <> DirectCast(g, Galnelio.Typ.Dachart)
    End Function

    ''' <summary>
    ''' The selection and clipboard helpers that follow each forward to one panel method and keep no
    ''' state of their own.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallSelectAllKabel(e As Object)
        DirectCast(e, RoofElemente).selectAllKabel()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallSelectiereAlleElementeModuleOderStoerobjekte(e As Object)
        DirectCast(e, RoofElemente).selectiereAlleElementeModuleOderStoerobjekte()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallCopySelection(e As Object)
        DirectCast(e, RoofElemente).copySelection()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallPasteSelection(e As Object)
        DirectCast(e, RoofElemente).pasteSelection()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallCutSelection(e As Object)
        DirectCast(e, RoofElemente).cutSelection()
    End Sub

    ''' <summary>
    ''' Returns the panel's count of selected roof constructions; the next helper counts selected
    ''' mounting-system objects.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CallGetAnzahlSelectedDachkonsturktionen(e As Object) As Integer
        Return DirectCast(e, RoofElemente).getAnzahlSelectedDachkonsturktionen()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CallGetAnzahlSelectederGestellsystemObjekten(e As Object) As Integer
        Return DirectCast(e, RoofElemente).getAnzahlSelectederGestellsystemObjekten()
    End Function

    ''' <summary>
    ''' Calls Remove on the Controls-namespace Roofpoint itself, not on any list holding it.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallRoofpointRemove(e As Object)
        DirectCast(e, Galnelio.Dachzeichnung.Controls.Roofpoint).Remove()
    End Sub

    ''' <summary>
    ''' The flag tells selectierteKabelLoeschen whether the cables were deleted manually, and is
    ''' passed on unchanged.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallSelectierteKabelLoeschen(e As Object, p_wurdeDieKabelManuellGeloescht As Boolean)
        DirectCast(e, RoofElemente).selectierteKabelLoeschen(p_wurdeDieKabelManuellGeloescht)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallDeleteAllSelectedModule(e As Object)
        DirectCast(e, RoofElemente).DeleteAllSelectedModule()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallDeleteAllSelectedStoerObjekte(e As Object)
        DirectCast(e, RoofElemente).DeleteAllSelectedStoerObjekte()
    End Sub

    ''' <summary>
    ''' Returns the roof's ShifStep_cm step width in centimetres as a Single.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetRoofShiftStep(e As Object) As Single
        Return DirectCast(e, UserRoofComplete).ShifStep_cm
    End Function

    ''' <summary>
    ''' The selected roof object comes back as Object, so a caller must cast it before use.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CallGetSelectedDachobjekt(e As Object) As Object
        Return DirectCast(e, RoofElemente).getSelectedDachobjekt()
    End Function

    ''' <summary>
    ''' Both offsets are Single values passed unchanged into the panel's shift start.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallSelectedStoerObjektShiftStart(e As Object, p_OffsetX As Single, p_Offsety As Single)
        DirectCast(e, RoofElemente).SelectedStoerObjektShiftStart(p_OffsetX, p_Offsety)
    End Sub

    ''' <summary>
    ''' Control.Focus returns False when the control cannot take input focus, so callers can test
    ''' whether the request succeeded.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CallFocus(e As Object) As Boolean
        Return DirectCast(e, System.Windows.Forms.Control).Focus()
    End Function

    ''' <summary>
    ''' DrawMarkWindow takes height first and width second; a caller passing width first swaps the
    ''' two dimensions.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallDrawMarkWindow(e As Object, height As Integer, width As Integer)
        DirectCast(e, RoofElemente).DrawMarkWindow(height, width)
    End Sub

    ''' <summary>
    ''' This and the three helpers after it call the panel's picture-box handlers directly with a
    ''' sender and arguments, so those handlers can run without a real event; the arguments must be
    ''' a System.EventArgs here and a MouseEventArgs for the mouse handlers.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallPictureBoxRoofDoubleClick(e As Object, g As Object, j As Object)
        DirectCast(e, RoofElemente).pictureBoxRoof_DoubleClick(g, DirectCast(j, System.EventArgs))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallPictureBoxRoofMouseDown(e As Object, g As Object, j As Object)
        DirectCast(e, RoofElemente).pictureBoxRoof_MouseDown(g, DirectCast(j, System.Windows.Forms.MouseEventArgs))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallPictureBoxRoofMouseUp(e As Object, g As Object, j As Object)
        DirectCast(e, RoofElemente).pictureBoxRoof_MouseUp(g, DirectCast(j, System.Windows.Forms.MouseEventArgs))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallPictureBoxRoofMouseMove(e As Object, g As Object, j As Object)
        DirectCast(e, RoofElemente).pictureBoxRoof_MouseMove(g, DirectCast(j, System.Windows.Forms.MouseEventArgs))
    End Sub

    ''' <summary>
    ''' Needs no instance argument, because istStrgTasteGedrueckt is reached from a Shared method
    ''' and must therefore be Shared itself.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function CallIstStrgTasteGedrueckt() As Boolean
        Return istStrgTasteGedrueckt()
    End Function

    ''' <summary>
    ''' Raises the item's double-click through its own RaiseDoubleClick method rather than through
    ''' any mouse input.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallItemRaiseDoubleClick(e As Object)
        DirectCast(e, Galnelio.Dachzeichnung.Controls.Item).RaiseDoubleClick()
    End Sub

    ''' <summary>
    ''' Forwards to the panel's MakierteModuleSotierenUndSpeichern with no arguments.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub CallMakierteModuleSotierenUndSpeichern(e As Object)
        DirectCast(e, RoofElemente).MakierteModuleSotierenUndSpeichern()
    End Sub

    ''' <summary>
    ''' Item size is a SizeF in centimetres, and SetItemSize replaces the whole value on the
    ''' Controls-namespace Item.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetItemSize(e As Object) As System.Drawing.SizeF
        Return DirectCast(e, Galnelio.Dachzeichnung.Controls.Item).Size_cm
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Sub SetItemSize(e As Object, value As System.Drawing.SizeF)
        DirectCast(e, Galnelio.Dachzeichnung.Controls.Item).Size_cm = value
    End Sub

    ''' <summary>
    ''' Point equality compares both X and Y, so (3, 4) against (3, 5) returns True.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function IstPointUngleich(e As System.Drawing.Point, g As System.Drawing.Point) As Boolean
        Return e <> g
    End Function

    ''' <summary>
    ''' MouseButtons is a flags enum, so when several buttons are reported the result can combine
    ''' more than one value.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Shared Function GetMouseButton(e As Object) As System.Windows.Forms.MouseButtons
        Return DirectCast(e, System.Windows.Forms.MouseEventArgs).Button
    End Function

End Class
