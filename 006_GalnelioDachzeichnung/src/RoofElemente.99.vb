' Shared helpers that let callers holding only Object references read and write members of roof
' drawing data, on-screen controls and this panel. Apart from ToSizeF, every helper takes its
' target as Object, applies DirectCast to one concrete type and forwards a single property access
' or method call, so the cast is the only type check and it runs at run time. A target of another
' type raises InvalidCastException, while a Nothing target passes the cast and then fails on the
' member access. Where a getter and setter pair up, the getter mostly casts to a Data type and the
' setter to a Controls type, so a value moves from stored drawing data onto a displayed element
' through a getter followed by a setter.
#Region "Imports"

Imports Galnelio.Interface.Strangverschaltung
Imports Galnelio.Interface.Statik
Imports Galnelio.Typ

#End Region 'Imports

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel

#Region "Hilfsfunktionen"

    ''' <summary>
    ''' The scale helpers for Buegel, Dachkonstruktion, Verblechung, AnschlussDosePVModul and Kabel
    ''' all pass the four values through unchanged and in the same order: X factor, Y factor, X
    ''' offset, Y offset. Because all four are Single, swapping two arguments at a call site
    ''' compiles and goes unnoticed.
    ''' </summary>
    Friend Shared Sub ScaleBuegel(ByVal target As Object, ByVal factorX As Single, ByVal factorY As Single, ByVal offsetx As Single, ByVal offsetY As Single)
        DirectCast(target, Controls.Buegel).scaleObject(factorX, factorY, offsetx, offsetY)
    End Sub

    Friend Shared Sub ScaleDachkonstruktion(ByVal target As Object, ByVal p_factorX As Single, ByVal p_factorY As Single, ByVal p_offsetX As Single, ByVal p_offsetY As Single)
        DirectCast(target, Controls.Dachkonstruktion).scaleObject(p_factorX, p_factorY, p_offsetX, p_offsetY)
    End Sub

    ''' <summary>
    ''' The count helpers expect exactly the generic List type named in the cast. Generic lists are
    ''' invariant, so a List of a base type, or another collection holding the same elements, fails
    ''' DirectCast.
    ''' </summary>
    Friend Shared Function GetVerblechungCount(ByVal target As Object) As Integer
        Return DirectCast(target, List(Of Controls.Verblechung)).Count
    End Function

    Friend Shared Sub ScaleVerblechung(ByVal target As Object, ByVal factorX As Single, ByVal factorY As Single, ByVal offsetx As Single, ByVal offsetY As Single)
        DirectCast(target, Controls.Verblechung).scaleObject(factorX, factorY, offsetx, offsetY)
    End Sub

    Friend Shared Function GetAnschlussDosenCount(ByVal target As Object) As Integer
        Return DirectCast(target, List(Of Controls.AnschlussDosePVModul)).Count
    End Function

    Friend Shared Sub ScaleAnschlussDose(ByVal target As Object, ByVal factorX As Single, ByVal factorY As Single, ByVal offsetx As Single, ByVal offsetY As Single)
        DirectCast(target, Controls.AnschlussDosePVModul).scaleObject(factorX, factorY, offsetx, offsetY)
    End Sub

    Friend Shared Function GetKabelCount(ByVal target As Object) As Integer
        Return DirectCast(target, List(Of Controls.Kabel)).Count
    End Function

    Friend Shared Sub ScaleKabel(ByVal target As Object, ByVal p_factorX As Single, ByVal p_factorY As Single, ByVal p_offsetx As Single, ByVal p_offsetY As Single)
        DirectCast(target, Controls.Kabel).scaleObject(p_factorX, p_factorY, p_offsetx, p_offsetY)
    End Sub

    ''' <summary>
    ''' ResumeLayout with no argument resumes layout logic and immediately applies any layout
    ''' requests queued while layout was suspended.
    ''' </summary>
    Friend Shared Sub ResumeControlLayout(ByVal target As Object)
        DirectCast(target, Control).ResumeLayout()
    End Sub

    ''' <summary>
    ''' Returns the frame typed as Object, so callers need a further cast or another helper before
    ''' they can use it.
    ''' </summary>
    Friend Shared Function GetRoofFrame(ByVal target As Object) As Object
        Return DirectCast(target, UserRoofComplete).RoofFrame
    End Function

    ''' <summary>
    ''' Yields the Rectangle type that CallUpdateModule takes as its visible window.
    ''' </summary>
    Friend Shared Function GetClientRectangle(ByVal target As Object) As Rectangle
        Return DirectCast(target, Control).ClientRectangle
    End Function

    ''' <summary>
    ''' WinForms reports AutoScrollPosition with negative coordinates once the content is scrolled
    ''' right or down, so an offset read here is zero or negative. It has the Point type that
    ''' CallUpdateModule takes as its offset.
    ''' </summary>
    Friend Shared Function GetAutoScrollPosition(ByVal target As Object) As Point
        Return DirectCast(target, ScrollableControl).AutoScrollPosition
    End Function

    ''' <summary>
    ''' The target must be a RoofElemente, not the UserRoofComplete used by several neighbouring
    ''' helpers.
    ''' </summary>
    Friend Shared Sub CallUpdateModule(ByVal target As Object, ByVal visibleFenster As Rectangle, ByVal offset As Point)
        DirectCast(target, RoofElemente).UpdateModule(visibleFenster, offset)
    End Sub

    Friend Shared Sub CallUpdateDachkonstruktion(ByVal target As Object)
        DirectCast(target, RoofElemente).UpdateDachkonstruktion()
    End Sub

    Friend Shared Sub CallDeleteRoofElement(ByVal target As Object)
        DirectCast(target, RoofElemente).DeleteRoofElement()
    End Sub

    ''' <summary>
    ''' Only a Data.Dachzeichnung or Nothing gets past the cast. Nothing is stored as is.
    ''' </summary>
    Friend Shared Sub SetDatenZeichnung(ByVal target As Object, ByVal zeichnung As Object)
        DirectCast(target, UserRoofComplete).DatenZeichnung = DirectCast(zeichnung, Data.Dachzeichnung)
    End Sub

    Friend Shared Function GetZeichnungID(ByVal target As Object) As Integer
        Return DirectCast(target, Data.Dachzeichnung).ID
    End Function

    ''' <summary>
    ''' Paired with GetZeichnungID, this copies a drawing's ID onto the roof control, with the value
    ''' written unchanged.
    ''' </summary>
    Friend Shared Sub SetRoofID(ByVal target As Object, ByVal value As Integer)
        DirectCast(target, UserRoofComplete).ID = value
    End Sub

    ''' <summary>
    ''' Returns the name as Object. SetDachname then requires that object to be an actual String,
    ''' because DirectCast performs no conversion: a number passed there throws rather than being
    ''' turned into text.
    ''' </summary>
    Friend Shared Function GetZeichnungName(ByVal target As Object) As Object
        Return DirectCast(target, Data.Dachzeichnung).Name
    End Function

    Friend Shared Sub SetDachname(ByVal target As Object, ByVal name As Object)
        DirectCast(target, UserRoofComplete).Dachname = DirectCast(name, String)
    End Sub

    Friend Shared Function GetRoofPointCount(ByVal target As Object) As Integer
        Return DirectCast(target, List(Of Data.RoofPoint)).Count
    End Function

    ''' <summary>
    ''' Reads the factor from UserRoofComplete. GetScaleFactor reads a separate property on the
    ''' RoofElemente panel, so the two values can differ.
    ''' </summary>
    Friend Shared Function GetRoofScaleFactor(ByVal target As Object) As Single
        Return DirectCast(target, UserRoofComplete).ScaleFactor
    End Function

    ''' <summary>
    ''' Each Call helper for a Lese method casts both the panel and the drawing before forwarding,
    ''' so a wrong drawing type fails before the read method starts.
    ''' </summary>
    Friend Shared Sub CallLesePVModuleEin(ByVal target As Object, ByVal zeichnung As Object)
        DirectCast(target, RoofElemente).LesePVModuleEin(DirectCast(zeichnung, Data.Dachzeichnung))
    End Sub

    Friend Shared Sub CallLesePVModulFelderEin(ByVal target As Object, ByVal zeichnung As Object)
        DirectCast(target, RoofElemente).LesePVModulFelderEin(DirectCast(zeichnung, Data.Dachzeichnung))
    End Sub

    Friend Shared Sub CallLeseZusammenhaengendeModulfelderEin(ByVal target As Object, ByVal zeichnung As Object)
        DirectCast(target, RoofElemente).LeseZusammenhaengendeModulfelderEin(DirectCast(zeichnung, Data.Dachzeichnung))
    End Sub

    ''' <summary>
    ''' The only read helper with a result. The three flags are forwarded in their declared order
    ''' (check fit on the roof, delete when it does not fit, redraw), and the Integer comes straight
    ''' back from LeseDachobjekteEin.
    ''' </summary>
    Friend Shared Function CallLeseDachobjekteEin(ByVal target As Object, ByVal zeichnung As Object, ByVal p_checkPasstAufsDach As Boolean, ByVal p_deleteWennEsNichtPasst As Boolean, ByVal p_NeuZeichnen As Boolean) As Integer
        Return DirectCast(target, RoofElemente).LeseDachobjekteEin(DirectCast(zeichnung, Data.Dachzeichnung), p_checkPasstAufsDach, p_deleteWennEsNichtPasst, p_NeuZeichnen)
    End Function

    Friend Shared Sub CallLeseSchattenEin(ByVal target As Object, ByVal zeichnung As Object)
        DirectCast(target, RoofElemente).LeseSchattenEin(DirectCast(zeichnung, Data.Dachzeichnung))
    End Sub

    Friend Shared Sub CallLeseDachkonstruktionEin(ByVal target As Object, ByVal zeichnung As Object)
        DirectCast(target, RoofElemente).LeseDachkonstruktionEin(DirectCast(zeichnung, Data.Dachzeichnung))
    End Sub

    Friend Shared Sub CallLeseSchienenEin(ByVal target As Object, ByVal zeichnung As Object)
        DirectCast(target, RoofElemente).LeseSchienenEin(DirectCast(zeichnung, Data.Dachzeichnung))
    End Sub

    Friend Shared Sub CallLeseBefestigungsmittelEin(ByVal target As Object, ByVal zeichnung As Object)
        DirectCast(target, RoofElemente).LeseBefestigungsmittelEin(DirectCast(zeichnung, Data.Dachzeichnung))
    End Sub

    Friend Shared Sub CallLeseAnschlussDosenEin(ByVal target As Object, ByVal zeichnung As Object)
        DirectCast(target, RoofElemente).LeseAnschlussDosenEin(DirectCast(zeichnung, Data.Dachzeichnung))
    End Sub

    Friend Shared Sub CallLeseKabelZwischenAnschlussDosenEin(ByVal target As Object, ByVal zeichnung As Object)
        DirectCast(target, RoofElemente).LeseKabelZwischenAnschlussDosenEin(DirectCast(zeichnung, Data.Dachzeichnung))
    End Sub

    Friend Shared Sub CallLeseQuerlattungEin(ByVal target As Object, ByVal zeichnung As Object)
        DirectCast(target, RoofElemente).LeseQuerlattungEin(DirectCast(zeichnung, Data.Dachzeichnung))
    End Sub

    Friend Shared Sub CallLeseBuegelEin(ByVal target As Object, ByVal zeichnung As Object)
        DirectCast(target, RoofElemente).LeseBuegelEin(DirectCast(zeichnung, Data.Dachzeichnung))
    End Sub

    Friend Shared Sub CallLeseVerblechungEin(ByVal target As Object, ByVal zeichnung As Object)
        DirectCast(target, RoofElemente).LeseVerblechungEin(DirectCast(zeichnung, Data.Dachzeichnung))
    End Sub

    Friend Shared Function GetScaleFactor(ByVal target As Object) As Single
        Return DirectCast(target, RoofElemente).ScaleFactor
    End Function

    ''' <summary>
    ''' No range check happens here, so a zero or negative factor reaches RoofScale unchanged.
    ''' </summary>
    Friend Shared Sub CallRoofScale(ByVal target As Object, ByVal factor As Single)
        DirectCast(target, RoofElemente).RoofScale(factor)
    End Sub

    ''' <summary>
    ''' Writes the flag on the drawing data object, not on a control.
    ''' </summary>
    Friend Shared Sub SetIstNeu(ByVal target As Object, ByVal value As Boolean)
        DirectCast(target, Data.Dachzeichnung).IstNeu = value
    End Sub

    Friend Shared Function GetStringCount(ByVal target As Object) As Integer
        Return DirectCast(target, List(Of String)).Count
    End Function

    ''' <summary>
    ''' RailSize comes back as floating-point SizeF, unlike the integer Size values returned by the
    ''' module size helpers.
    ''' </summary>
    Friend Shared Function GetRailSize(ByVal target As Object) As SizeF
        Return DirectCast(target, Controls.Rail).RailSize
    End Function

    Friend Shared Function GetPVModulCount(ByVal target As Object) As Integer
        Return DirectCast(target, List(Of Data.PVModul)).Count
    End Function

    Friend Shared Function GetHochkant(ByVal target As Object) As Boolean
        Return DirectCast(target, Data.PVModul).Hochkant
    End Function

    ''' <summary>
    ''' This reads the module size of UserRoofComplete for the given orientation.
    ''' </summary>
    Friend Shared Function GetModulSize(ByVal target As Object, ByVal p_IstHochkant As Boolean) As Size
        ' The orientation flag is passed straight through. The integer Size it returns can be
        ' widened with ToSizeF when floating-point geometry is needed.
        Return DirectCast(target, UserRoofComplete).ModulSizeEffektiv_mm(p_IstHochkant)
    End Function

    ''' <summary>
    ''' CType uses the framework's implicit Size to SizeF conversion, copying Width and Height into
    ''' Single fields. Integers up to 16,777,216 convert exactly; for example, 1700 by 1000 becomes
    ''' 1700.0 by 1000.0.
    ''' </summary>
    Friend Shared Function ToSizeF(ByVal size As Size) As SizeF
        Return CType(size, SizeF)
    End Function

    ''' <summary>
    ''' The seven getters from here to GetStrangVerschaltungAuslegungsRichtung read, from a
    ''' Data.PVModul, exactly the values that CallSetStrangverschaltung accepts as its first seven
    ''' arguments, in the same order.
    ''' </summary>
    Friend Shared Function GetStrangColor(ByVal target As Object) As Integer
        Return DirectCast(target, Data.PVModul).StrangColor
    End Function

    Friend Shared Function GetStrangNummerFortlaufend(ByVal target As Object) As Integer
        Return DirectCast(target, Data.PVModul).StrangNummerFortlaufend
    End Function

    ''' <summary>
    ''' Returned as Object. CallSetStrangverschaltung casts it back to IWechselrichter, so the
    ''' object must implement that interface or the later call throws.
    ''' </summary>
    Friend Shared Function GetWechselrichter(ByVal target As Object) As Object
        Return DirectCast(target, Data.PVModul).Wechselrichter
    End Function

    Friend Shared Function GetStrangNummerWR(ByVal target As Object) As Integer
        Return DirectCast(target, Data.PVModul).StrangNummerWR
    End Function

    Friend Shared Function GetWRNummer(ByVal target As Object) As Integer
        Return DirectCast(target, Data.PVModul).WRNummer
    End Function

    Friend Shared Function GetStrangVerschaltungFortlaufendeModulnummer(ByVal target As Object) As Integer
        Return DirectCast(target, Data.PVModul).StrangVerschaltungFortlaufendeModulnummer
    End Function

    ''' <summary>
    ''' Returned as Object. CallSetStrangverschaltung casts it back to Richtung, so the value must
    ''' keep that exact type on the way through.
    ''' </summary>
    Friend Shared Function GetStrangVerschaltungAuslegungsRichtung(ByVal target As Object) As Object
        Return DirectCast(target, Data.PVModul).StrangVerschaltungAuslegungsRichtung
    End Function

    ''' <summary>
    ''' All argument casts are evaluated before setStrangverschaltung is invoked, so a wrong
    ''' Wechselrichter or direction type throws without touching the control. p_wurdeModulGetauscht
    ''' is the only argument with no matching getter here; the caller supplies it.
    ''' </summary>
    Friend Shared Sub CallSetStrangverschaltung(ByVal target As Object, ByVal p_StrangColor As Integer, ByVal p_StrangNummerFortlaufend As Integer, ByVal p_Wechselrichter As Object, ByVal p_StrangNummerWR As Integer, ByVal p_WRNummer As Integer, ByVal p_StrangVerschaltungFortlaufendeModulnummer As Integer, ByVal p_AuslegungsRichtung As Object, ByVal p_wurdeModulGetauscht As Boolean)
        DirectCast(target, Controls.PVModul).setStrangverschaltung(p_StrangColor, p_StrangNummerFortlaufend, DirectCast(p_Wechselrichter, IWechselrichter), p_StrangNummerWR, p_WRNummer, p_StrangVerschaltungFortlaufendeModulnummer, DirectCast(p_AuslegungsRichtung, Richtung), p_wurdeModulGetauscht)
    End Sub

    ''' <summary>
    ''' Unlike most helpers in this file, both GetHasError and SetHasError act on Data.PVModul
    ''' rather than on a control.
    ''' </summary>
    Friend Shared Function GetHasError(ByVal target As Object) As Boolean
        Return DirectCast(target, Data.PVModul).HasError
    End Function

    Friend Shared Function GetBallastierung(ByVal target As Object) As Object
        Return DirectCast(target, Data.PVModul).Ballastierung
    End Function

    ''' <summary>
    ''' The value read by GetBallastierung as Object must implement IBallastierung to get past this
    ''' cast.
    ''' </summary>
    Friend Shared Sub SetBallastierung(ByVal target As Object, ByVal ballastierung As Object)
        DirectCast(target, Controls.PVModul).Ballastierung = DirectCast(ballastierung, IBallastierung)
    End Sub

    Friend Shared Function GetBallastierungZweiterWert(ByVal target As Object) As Object
        Return DirectCast(target, Data.PVModul).BallastierungZweiterWert
    End Function

    ''' <summary>
    ''' Same rule as SetBallastierung, applied to the second ballast value.
    ''' </summary>
    Friend Shared Sub SetBallastierungZweiterWert(ByVal target As Object, ByVal ballastierung As Object)
        DirectCast(target, Controls.PVModul).BallastierungZweiterWert = DirectCast(ballastierung, IBallastierung)
    End Sub

    ''' <summary>
    ''' Returns the lower-left corner as PointF, while SetItemLocation takes an integer Point, so a
    ''' caller moving a value from one to the other must convert and round it itself.
    ''' </summary>
    Friend Shared Function GetLinkeUntereEcke(ByVal target As Object) As PointF
        Return DirectCast(target, Data.Item).getLinkeUntereEckeBezogenAufUntenLinks_m()
    End Function

    ''' <summary>
    ''' Accepts any Controls.Item, including derived types, because DirectCast allows subclasses.
    ''' </summary>
    Friend Shared Sub SetItemLocation(ByVal target As Object, ByVal value As Point)
        DirectCast(target, Controls.Item).Location = value
    End Sub

    ''' <summary>
    ''' Read from the data module; SetModulAbstand writes the same integer Size to the control.
    ''' </summary>
    Friend Shared Function GetModulAbstand(ByVal target As Object) As Size
        Return DirectCast(target, Data.PVModul).ModulAbstand_mm
    End Function

    Friend Shared Sub SetModulAbstand(ByVal target As Object, ByVal value As Size)
        DirectCast(target, Controls.PVModul).ModulAbstand_mm = value
    End Sub

    ''' <summary>
    ''' Sets the control's position as an integer Point; nothing here converts units.
    ''' </summary>
    Friend Shared Sub SetPositionInMM(ByVal target As Object, ByVal value As Point)
        DirectCast(target, Controls.PVModul).PositionInMM = value
    End Sub

    ''' <summary>
    ''' Writes the error flag back to the data module, not the control.
    ''' </summary>
    Friend Shared Sub SetHasError(ByVal target As Object, ByVal value As Boolean)
        DirectCast(target, Data.PVModul).HasError = value
    End Sub

    Friend Shared Sub CallSetImage(ByVal target As Object, ByVal image As Object)
        DirectCast(target, Controls.Item).setImage(DirectCast(image, Image))
    End Sub

    ''' <summary>
    ''' The validity check runs on the control, so it reflects whatever setStrangverschaltung last
    ''' stored there.
    ''' </summary>
    Friend Shared Function CallIsStrangverschaltungGueltig(ByVal target As Object) As Boolean
        Return DirectCast(target, Controls.PVModul).isStrangverschaltungGueltig()
    End Function

    ''' <summary>
    ''' Reads from the control, not from Data.PVModul as GetWRNummer does. With
    ''' GetControlStrangNummerWR, this supplies the two Integers that
    ''' CallGetKeyForSortDicVerteilungStrangverschaltung takes as p_wrNr and p_strangNr.
    ''' </summary>
    Friend Shared Function GetControlWRNummer(ByVal target As Object) As Integer
        Return DirectCast(target, Controls.PVModul).WRNummer
    End Function

    Friend Shared Function GetControlStrangNummerWR(ByVal target As Object) As Integer
        Return DirectCast(target, Controls.PVModul).StrangNummerWR
    End Function

    ''' <summary>
    ''' The key is returned as Object; its actual type is whatever the panel method yields.
    ''' </summary>
    Friend Shared Function CallGetKeyForSortDicVerteilungStrangverschaltung(ByVal target As Object, ByVal p_wrNr As Integer, ByVal p_strangNr As Integer) As Object
        Return DirectCast(target, RoofElemente).getKeyForSortDicVerteilungStrangverschaltung(p_wrNr, p_strangNr)
    End Function

    ''' <summary>
    ''' Stores the direction on the panel itself rather than on a module. The value must be exactly
    ''' of type Richtung.
    ''' </summary>
    Friend Shared Sub SetAuslegungsRichtungStrangverschaltung(ByVal target As Object, ByVal richtung As Object)
        DirectCast(target, RoofElemente).auslegungsRichtungStrangverschaltung = DirectCast(richtung, Richtung)
    End Sub

    Friend Shared Function GetIDAnschlussDose(ByVal target As Object) As Integer
        Return DirectCast(target, Data.PVModul).IDAnschlussDose
    End Function

    Friend Shared Sub SetIDAnschlussDose(ByVal target As Object, ByVal value As Integer)
        DirectCast(target, Controls.PVModul).IDAnschlussDose = value
    End Sub

    ''' <summary>
    ''' Read as Double from Neigung_Grad; SetNeigungGrad writes it to the control's NeigungGrad, a
    ''' property with a slightly different name.
    ''' </summary>
    Friend Shared Function GetNeigungGrad(ByVal target As Object) As Double
        Return DirectCast(target, Data.PVModul).Neigung_Grad
    End Function

    Friend Shared Sub SetNeigungGrad(ByVal target As Object, ByVal value As Double)
        DirectCast(target, Controls.PVModul).NeigungGrad = value
    End Sub

    ''' <summary>
    ''' Read from Data.Item and written to Controls.Item, so these two helpers accept any subclass
    ''' of those types, not only modules.
    ''' </summary>
    Friend Shared Function GetAusrichtungGrad(ByVal target As Object) As Integer
        Return DirectCast(target, Data.Item).Ausrichtung_Grad
    End Function

    Friend Shared Sub SetAusrichtungGrad(ByVal target As Object, ByVal value As Integer)
        DirectCast(target, Controls.Item).Ausrichtung_Grad = value
    End Sub

    ''' <summary>
    ''' Counts the data list. GetModulFieldControlCount counts a separate list of ModulField
    ''' controls.
    ''' </summary>
    Friend Shared Function GetModulfieldDataCount(ByVal target As Object) As Integer
        Return DirectCast(target, List(Of Data.Modulfield)).Count
    End Function

    ''' <summary>
    ''' ToArray copies the list's elements into a new array, so the result does not follow later
    ''' additions or removals. It is returned as Object, so callers must cast it to a Modulfield
    ''' array.
    ''' </summary>
    Friend Shared Function GetModulfieldArray(ByVal target As Object) As Object
        Return DirectCast(target, List(Of Data.Modulfield)).ToArray()
    End Function

    Friend Shared Function GetModulFieldControlCount(ByVal target As Object) As Integer
        Return DirectCast(target, List(Of Controls.ModulField)).Count
    End Function

    Friend Shared Function GetItemID(ByVal target As Object) As Integer
        Return DirectCast(target, Data.Item).ID
    End Function

    ''' <summary>
    ''' Copied from the data field's PVModuleNebeneinander to the control's ModuleNebeneinander; the
    ''' Uebereinander pair below works the same way.
    ''' </summary>
    Friend Shared Function GetPVModuleNebeneinander(ByVal target As Object) As Integer
        Return DirectCast(target, Data.Modulfield).PVModuleNebeneinander
    End Function

    Friend Shared Sub SetModuleNebeneinander(ByVal target As Object, ByVal value As Integer)
        DirectCast(target, Controls.ModulField).ModuleNebeneinander = value
    End Sub

    Friend Shared Function GetPVModuleUebereinander(ByVal target As Object) As Integer
        Return DirectCast(target, Data.Modulfield).PVModuleUebereinander
    End Function

    Friend Shared Sub SetModuleUebereinander(ByVal target As Object, ByVal value As Integer)
        DirectCast(target, Controls.ModulField).ModuleUebereinander = value
    End Sub

    ''' <summary>
    ''' Position and size getters return Single values as stored in the data field, with no unit
    ''' conversion.
    ''' </summary>
    Friend Shared Function GetPositionHorizontal(ByVal target As Object) As Single
        Return DirectCast(target, Data.Modulfield).PositionHorizontal_m
    End Function

    Friend Shared Function GetBreite(ByVal target As Object) As Single
        Return DirectCast(target, Data.Modulfield).Breite_m
    End Function

    Friend Shared Function GetPositionVertikal(ByVal target As Object) As Single
        Return DirectCast(target, Data.Modulfield).PositionVertikal_m
    End Function

    Friend Shared Function GetTiefe(ByVal target As Object) As Single
        Return DirectCast(target, Data.Modulfield).Tiefe_m
    End Function

    ''' <summary>
    ''' Orientation is copied from data to control unchanged.
    ''' </summary>
    Friend Shared Function GetIstHochformat(ByVal target As Object) As Boolean
        Return DirectCast(target, Data.Modulfield).IstHochformat
    End Function

    Friend Shared Sub SetIstHochformat(ByVal target As Object, ByVal value As Boolean)
        DirectCast(target, Controls.ModulField).IstHochformat = value
    End Sub

    ''' <summary>
    ''' Returns the module dimensions as an integer Size; ToSizeF can widen it if needed.
    ''' </summary>
    Friend Shared Function GetModulAbmessungen(ByVal target As Object) As Size
        Return DirectCast(target, Data.Modulfield).ModulAbmessungen_mm
    End Function

    ''' <summary>
    ''' Hakenname and Stuetzenname come back as Object, exactly as stored on the data field.
    ''' </summary>
    Friend Shared Function GetHakenname(ByVal target As Object) As Object
        Return DirectCast(target, Data.Modulfield).Hakenname
    End Function

    Friend Shared Function GetStuetzenname(ByVal target As Object) As Object
        Return DirectCast(target, Data.Modulfield).Stuetzenname
    End Function

    Friend Shared Function GetMitAufsitz(ByVal target As Object) As Boolean
        Return DirectCast(target, Data.Modulfield).MitAufsitz
    End Function

    Friend Shared Function GetIstHakenVerstaerkt(ByVal target As Object) As Boolean
        Return DirectCast(target, Data.Modulfield).IstHakenVerstaerkt
    End Function

    ''' <summary>
    ''' Read from the data field's AnzahlDachhakenProM2. The setter below writes to the control's
    ''' AnzahlDachhakenProM2Mitte, a property with a different name.
    ''' </summary>
    Friend Shared Function GetAnzahlDachhakenProM2(ByVal target As Object) As Single
        Return DirectCast(target, Data.Modulfield).AnzahlDachhakenProM2
    End Function

    Friend Shared Sub SetAnzahlDachhakenProM2Mitte(ByVal target As Object, ByVal value As Single)
        DirectCast(target, Controls.ModulField).AnzahlDachhakenProM2Mitte = value
    End Sub

#End Region 'Hilfsfunktionen

End Class
