' Shared helpers that mostly take an untyped target, cast it to one concrete type and write a
' single property, so code holding only Object references can fill roof drawing data, a roof
' control and a color set. The targets fall into three groups: Dachzeichnung data objects,
' UserRoofComplete controls and Farbeinstellungen color sets. SetRoofDatenZeichnung and
' SetRoofFarbEinstellung attach a data object or a color set to a roof control. No helper reads or
' writes instance state of UserStrangverschaltung, and none checks or converts a value beyond its
' casts. In the setters, a target of the wrong type raises InvalidCastException, and a target of
' Nothing fails at the property write.
Imports System.Runtime.CompilerServices
Imports Galnelio.Dachzeichnung
Imports Galnelio.Typ.ModulverschaltungClass
Imports Galnelio.Wechselrichter

Namespace GUI.Auslegung
Partial Public Class UserStrangverschaltung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    ''' <summary>
    ''' NoInlining keeps each helper a separate call frame for the JIT, so a failed cast shows this
    ''' helper's name in the stack trace rather than only its caller's. The Decimal is stored
    ''' exactly as passed and is not rounded to whole centimetres here.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungAbstandErsteDachkonstruktion_cm(target As Object, value As Decimal)
        ' DirectCast checks only the runtime type: an instance of Dachzeichnung or a subclass
        ' passes, and any other object raises InvalidCastException before the property is touched.
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).AbstandErsteDachkonstruktion_cm = value
    End Sub

    ''' <summary>
    ''' No unit conversion happens, so a caller that holds a length in metres must pass 1.2 m as
    ''' 120D; passing 1.2 stores 1.2 in a property whose name says centimetres.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungAbstandErsteHochSicke_cm(target As Object, value As Decimal)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).AbstandErsteHochSicke_cm = value
    End Sub

    ''' <summary>
    ''' Decimal keeps base-ten fractions exact, so 12.5D arrives as exactly 12.5, with none of the
    ''' binary rounding a Double would add.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungAbstandHochSicken_cm(target As Object, value As Decimal)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).AbstandHochSicken_cm = value
    End Sub

    ''' <summary>
    ''' The Double is written straight through; zero, negative values, NaN or infinity are stored as
    ''' given because nothing here tests the range.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungAttikaHoehe_m(target As Object, value As Double)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).AttikaHoehe_m = value
    End Sub

    ''' <summary>
    ''' The parameter is Integer, so fractional degrees cannot reach the property. Where a caller's
    ''' Double is narrowed implicitly, VB rounds half to even: 12.5 arrives as 12 and 13.5 as 14.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungAusrichtung_grad(target As Object, value As Integer)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).Ausrichtung_grad = value
    End Sub

    ''' <summary>
    ''' Same shape as the other centimetre setters. Zero or negative widths pass through unchecked.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungBreiteDachkonstruktion_cm(target As Object, value As Decimal)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).BreiteDachkonstruktion_cm = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungBreiteHochSicke_cm(target As Object, value As Decimal)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).BreiteHochSicke_cm = value
    End Sub

    ''' <summary>
    ''' Single keeps about seven significant digits, so a Double such as 48.13715362 narrowed to
    ''' this parameter arrives as roughly 48.13715.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungBreitengrad(target As Object, value As Single)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).Breitengrad = value
    End Sub

    ''' <summary>
    ''' The value must already be a Galnelio.Typ.Dachart at run time. DirectCast tries no
    ''' user-defined conversion operators, unlike CType.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungDachart(target As Object, value As Object)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).Dachart = DirectCast(value, Galnelio.Typ.Dachart)
    End Sub

    ''' <summary>
    ''' The value must already be a Galnelio.Typ.Dacheindeckung at run time, just as
    ''' SetZeichnungDachart needs a Dachart. DirectCast does not convert, for example, a String or a
    ''' Double.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungDacheindeckung(target As Object, value As Object)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).Dacheindeckung = DirectCast(value, Galnelio.Typ.Dacheindeckung)
    End Sub

    ''' <summary>
    ''' The cast is to Galnelio.Typ.Dachkonstruktion, spelled with a lower-case k, while the
    ''' property being written is DachKonstruktion. VB ignores case, so only the namespace
    ''' qualification tells the type apart from the property.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungDachKonstruktion(target As Object, value As Object)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).DachKonstruktion = DirectCast(value, Galnelio.Typ.Dachkonstruktion)
    End Sub

    ''' <summary>
    ''' Writes only this one Boolean. The Statik flags and
    ''' VerwerfeModuleUndStoerobjekteBeimNeuZeichnen further down are written by separate helpers
    ''' and are left as they are.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungDachMussNeugezeichnetWerden(target As Object, value As Boolean)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).DachMussNeugezeichnetWerden = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungDachNeigung_grad(target As Object, value As Integer)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).DachNeigung_grad = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungDachparallel(target As Object, value As Boolean)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).Dachparallel = value
    End Sub

    ''' <summary>
    ''' Uses the same Dehnungsfuge type as SetRoofDehnungsfuge, but the two are separate helpers:
    ''' setting the value on a drawing here does not call the roof-control setter, and the reverse
    ''' is also true.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungDehnungsfuge(target As Object, value As Object)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).Dehnungsfuge = DirectCast(value, Galnelio.Dachzeichnung.Data.Dehnungsfuge)
    End Sub

    ''' <summary>
    ''' The drawing property is EinflussFlaeche_m2 and the roof-control property is
    ''' Einflussflaeche_m2. VB ignores the case difference, but they belong to different types and
    ''' each needs its own helper call.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungEinflussFlaeche_m2(target As Object, value As Double)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).EinflussFlaeche_m2 = value
    End Sub

    ''' <summary>
    ''' The cast is to an interface, so any object whose class implements IGestellsystem passes,
    ''' whatever its concrete type. Nothing also passes and is stored as Nothing.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungGestellsystem(target As Object, value As Object)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).Gestellsystem = DirectCast(value, Galnelio.Interface.Gestellsystem.IGestellsystem)
    End Sub

    ''' <summary>
    ''' Only the drawing's GradzahlAbschraegung_Grad is written. SetRoofGradzahlAbschraegung_Grad at
    ''' the end writes the property of the same name on a UserRoofComplete.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungGradzahlAbschraegung_Grad(target As Object, value As Double)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).GradzahlAbschraegung_Grad = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungHochsickenAnzeigen(target As Object, value As Boolean)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).HochsickenAnzeigen = value
    End Sub

    ''' <summary>
    ''' Integer millimetres allow no fractions, so a height of 12.5 mm has to be rounded by the
    ''' caller before it is passed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungHoehe_mm(target As Object, value As Integer)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).Hoehe_mm = value
    End Sub

    ''' <summary>
    ''' The ID is written as given. Nothing here checks that it is unique or positive.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungID(target As Object, value As Integer)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).ID = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungIstNeu(target As Object, value As Boolean)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).IstNeu = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungModulAusrichtungHochkant(target As Object, value As Boolean)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).ModulAusrichtungHochkant = value
    End Sub

    ''' <summary>
    ''' DirectCast to Image accepts any subclass, such as Bitmap or Metafile, and it accepts
    ''' Nothing. An object of another type raises InvalidCastException.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungModulBild(target As Object, value As Object)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).ModulBild = DirectCast(value, Image)
    End Sub

    ''' <summary>
    ''' DirectCast to String converts nothing: a boxed Integer 5 raises InvalidCastException instead
    ''' of becoming "5" as it would under CType. Nothing passes and is stored as Nothing.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungName(target As Object, value As Object)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).Name = DirectCast(value, String)
    End Sub

    ''' <summary>
    ''' The interface is from Galnelio.Interface.Zeichnung, not from
    ''' Galnelio.Interface.Gestellsystem as in SetZeichnungGestellsystem. Any implementing class
    ''' passes the cast.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungPVModul(target As Object, value As Object)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).PVModul = DirectCast(value, Galnelio.Interface.Zeichnung.IPVModul)
    End Sub

    ''' <summary>
    ''' The four Rand setters share one shape. Each writes one side and leaves the other three as
    ''' they were, so changing every margin takes four calls.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungRandLinks_m(target As Object, value As Double)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).RandLinks_m = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungRandOben_m(target As Object, value As Double)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).RandOben_m = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungRandRechts_m(target As Object, value As Double)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).RandRechts_m = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungRandUnten_m(target As Object, value As Double)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).RandUnten_m = value
    End Sub

    ''' <summary>
    ''' ScaleFactor is a Single like Breitengrad. Zero or a negative factor is stored without a
    ''' check.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungScaleFactor(target As Object, value As Single)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).ScaleFactor = value
    End Sub

    ''' <summary>
    ''' The next four helpers each write one Statik Boolean on the drawing. Setting one never clears
    ''' or sets another, so a caller that wants several flags changed must call each helper.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungStatikNeuBerechnenNotwendig(target As Object, value As Boolean)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).StatikNeuBerechnenNotwendig = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungStatikUngueltig_DurchAenderungNeigungOderAusrichtung(target As Object, value As Boolean)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).StatikUngueltig_DurchAenderungNeigungOderAusrichtung = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungStatikUngueltig_GeneratorDatenAenderung(target As Object, value As Boolean)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).StatikUngueltig_GeneratorDatenAenderung = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungStatikUngueltig_WegenStandortAenderung(target As Object, value As Boolean)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).StatikUngueltig_WegenStandortAenderung = value
    End Sub

    ''' <summary>
    ''' Writes only this Boolean on the drawing data. It does not remove any modules or Stoerobjekte
    ''' itself.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungVerwerfeModuleUndStoerobjekteBeimNeuZeichnen(target As Object, value As Boolean)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).VerwerfeModuleUndStoerobjekteBeimNeuZeichnen = value
    End Sub

    ''' <summary>
    ''' The value must be a Galnelio.Dachzeichnung.Data.Wartungsgang or Nothing. Nothing passes
    ''' DirectCast for a reference type.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetZeichnungWartungsgang(target As Object, value As Object)
        DirectCast(target, Galnelio.Dachzeichnung.Data.Dachzeichnung).Wartungsgang = DirectCast(value, Galnelio.Dachzeichnung.Data.Wartungsgang)
    End Sub

    ''' <summary>
    ''' Links a drawing data object to a roof control. The value must be a Dachzeichnung, or
    ''' Nothing, which passes the cast and is assigned as Nothing.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRoofDatenZeichnung(target As Object, value As Object)
        DirectCast(target, Galnelio.Dachzeichnung.UserRoofComplete).DatenZeichnung = DirectCast(value, Galnelio.Dachzeichnung.Data.Dachzeichnung)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRoofDehnungsfuge(target As Object, value As Object)
        DirectCast(target, Galnelio.Dachzeichnung.UserRoofComplete).Dehnungsfuge = DirectCast(value, Galnelio.Dachzeichnung.Data.Dehnungsfuge)
    End Sub

    ''' <summary>
    ''' The parameter is already typed as DockStyle, so only the target needs a cast.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRoofDock(target As Object, value As DockStyle)
        DirectCast(target, Galnelio.Dachzeichnung.UserRoofComplete).Dock = value
    End Sub

    ''' <summary>
    ''' The roof-control counterpart of SetZeichnungEinflussFlaeche_m2. The two values are stored
    ''' separately, and nothing here keeps them equal.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRoofEinflussflaeche_m2(target As Object, value As Double)
        DirectCast(target, Galnelio.Dachzeichnung.UserRoofComplete).Einflussflaeche_m2 = value
    End Sub

    ''' <summary>
    ''' From here to SetFarbeZiegelUnterAuswahlrahmen, each setter writes one member of a
    ''' Farbeinstellungen. Color values, including Color.Empty, are stored as passed and are not
    ''' replaced by defaults.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeAusrichtungKoordinate(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).AusrichtungKoordinate = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeAuswahlrahmenUmrahmung(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).AuswahlrahmenUmrahmung = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeBelastungszoneEcke(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).BelastungszoneEcke = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeBelastungszoneEckeUnterAuswahlrahmen(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).BelastungszoneEckeUnterAuswahlrahmen = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeBelastungszoneLaengs(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).BelastungszoneLaengs = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeBelastungszoneLaengsUnterAuswahlrahmen(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).BelastungszoneLaengsUnterAuswahlrahmen = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeDacheindeckungSelektiert(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).DacheindeckungSelektiert = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeDacheindeckungUnselektiert(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).DacheindeckungUnselektiert = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeDachkonstruktionumrahmungSelektiert(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).DachkonstruktionumrahmungSelektiert = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeDachkonstruktionUnselektiert(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).DachkonstruktionUnselektiert = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeDachkonstruktionUnterAuswahlrahmen(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).DachkonstruktionUnterAuswahlrahmen = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeDachpunktSelektiert(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).DachpunktSelektiert = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeDachpunktUnselektiert(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).DachpunktUnselektiert = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeDachUmrahmung_Modulebene(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).DachUmrahmung_Modulebene = value
    End Sub

    ''' <summary>
    ''' Returns the named color Color.Yellow. Color equality compares names and known-color state as
    ''' well as ARGB values, so this result does not equal Color.FromArgb(255, 255, 255, 0), even
    ''' though both have the same ARGB.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetColorYellow() As Color
        Return Color.Yellow
    End Function

    ''' <summary>
    ''' The member is spelled ErrowColor, as in the three setters that follow.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeErrowColor(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).ErrowColor = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeErrowInGestellsystemAnsichtAnzeigen(target As Object, value As Boolean)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).ErrowInGestellsystemAnsichtAnzeigen = value
    End Sub

    ''' <summary>
    ''' DashStyle is typed, so no cast is needed for the value.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeErrowPenDashStyleUmrandung(target As Object, value As System.Drawing.Drawing2D.DashStyle)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).ErrowPenDashStyleUmrandung = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeErrowPenGroesseUmrandung(target As Object, value As Integer)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).ErrowPenGroesseUmrandung = value
    End Sub

    ''' <summary>
    ''' DirectCast to HatchBrush rejects other Brush types: a SolidBrush raises
    ''' InvalidCastException. Nothing passes. The member name uses three r's.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeErrrowHatchBrush(target As Object, value As Object)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).ErrrowHatchBrush = DirectCast(value, System.Drawing.Drawing2D.HatchBrush)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeFarbeAusserhalbDesDaches(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).FarbeAusserhalbDesDaches = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeFlachdachOberflaeche(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).FlachdachOberflaeche = value
    End Sub

    ''' <summary>
    ''' Takes any Image subclass or Nothing, like SetZeichnungModulBild.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeFlachdachOberflaecheTextur(target As Object, value As Object)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).FlachdachOberflaecheTextur = DirectCast(value, Image)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeFlachdachUmrahmung(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).FlachdachUmrahmung = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeHintergrundfarbe(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).Hintergrundfarbe = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeModulDuennschicht(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).ModulDuennschicht = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeModulfeldFarbeGestellsystemAnsicht(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).ModulfeldFarbeGestellsystemAnsicht = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeModulrasterA_gepunktelt(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).ModulrasterA_gepunktelt = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeModulrasterA_gepunktelt_unterAuswahlrahmen(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).ModulrasterA_gepunktelt_unterAuswahlrahmen = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeModulrasterB_gepunktelt(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).ModulrasterB_gepunktelt = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeModulrasterB_gepunktelt_unterAuswahlrahmen(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).ModulrasterB_gepunktelt_unterAuswahlrahmen = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeModulstartpunktSelektiert(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).ModulstartpunktSelektiert = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeModulTandem(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).ModulTandem = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeModultragerHintergrundFarbe(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).ModultragerHintergrundFarbe = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeModulumrahmungSelektiert(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).ModulumrahmungSelektiert = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeModulumrahmungUnselektiert(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).ModulumrahmungUnselektiert = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeOberflaecheFlachdachUnterAuswahlrahmen(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).OberflaecheFlachdachUnterAuswahlrahmen = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeSchieneHintergrundFarbe(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).SchieneHintergrundFarbe = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeSchieneRand_gepunktelt(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).SchieneRand_gepunktelt = value
    End Sub

    ''' <summary>
    ''' One of two Boolean members in this color group, the other being
    ''' ErrowInGestellsystemAnsichtAnzeigen. It is written as passed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeStrangverschaltungSchraffurAnzeigen(target As Object, value As Boolean)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).StrangverschaltungSchraffurAnzeigen = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeUmrahmungStoerobjekt(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).UmrahmungStoerobjekt = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeZiegelModulebene(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).ZiegelModulebene = value
    End Sub

    ''' <summary>
    ''' The texture is cast to Image, so a Bitmap passes. A Brush or a file path String raises
    ''' InvalidCastException.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeZiegelModulebeneTextur(target As Object, value As Object)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).ZiegelModulebeneTextur = DirectCast(value, Image)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFarbeZiegelUnterAuswahlrahmen(target As Object, value As Color)
        DirectCast(target, Galnelio.Dachzeichnung.Farbeinstellungen).ZiegelUnterAuswahlrahmen = value
    End Sub

    ''' <summary>
    ''' Attaches a color set to a roof control through its lower-case farbEinstellung member. The
    ''' value must be a Farbeinstellungen or Nothing.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRoofFarbEinstellung(target As Object, value As Object)
        DirectCast(target, Galnelio.Dachzeichnung.UserRoofComplete).farbEinstellung = DirectCast(value, Galnelio.Dachzeichnung.Farbeinstellungen)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetGeneratorMontageTextKey(target As Object, value As Object)
        ' The only run-time effects are the cast of target, which raises InvalidCastException when
        ' target holds another type, and a ToString whose result is discarded. The roof control
        ' and the drawing are not changed.
        Call DirectCast(target, Galnelio.Dachzeichnung.Typ.GeneratorMontage).ToString() ' GeneratorMontage is an enum in 006 (its value's name is its text): it has no TextKey to set
    End Sub

    ''' <summary>
    ''' GeneratorMontage is an enum, so this cast is an unboxing. A boxed String or Double raises
    ''' InvalidCastException rather than being converted by name or by value.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRoofGeneratorMontage(target As Object, value As Object)
        DirectCast(target, Galnelio.Dachzeichnung.UserRoofComplete).GeneratorMontage = DirectCast(value, Galnelio.Dachzeichnung.Typ.GeneratorMontage)
    End Sub

    ''' <summary>
    ''' Writes the roof control's own GradzahlAbschraegung_Grad. The drawing's property of the same
    ''' name keeps its value unless SetZeichnungGradzahlAbschraegung_Grad is also called.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRoofGradzahlAbschraegung_Grad(target As Object, value As Double)
        DirectCast(target, Galnelio.Dachzeichnung.UserRoofComplete).GradzahlAbschraegung_Grad = value
    End Sub

End Class
End Namespace
