' Lets callers reach project, roof-drawing, AC wiring-plan, XML-writing and settings code while
' passing everything around as Object. Each member casts its arguments with DirectCast to the
' concrete type and makes one call or property access, returning the result unchanged (as Object
' unless it is a Boolean, Integer or Decimal). A wrong runtime type raises InvalidCastException at
' the cast, while Nothing passes the cast and fails at the member access with
' NullReferenceException. NoInlining keeps each member its own frame, so the JIT cannot fold it
' into its callers and it stays visible in stack traces. Any call order comes from the wrapped
' objects; the XML wrappers, for example, must run as start element, attributes, content, end
' element, then flush and close.
Imports System.Runtime.CompilerServices

Partial Public Module ModPVscout
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetProjektAusrichtungGrad(ByVal b As Object) As Decimal
        Return DirectCast(b, Gartedor.Projekt).Ausrichtung_grad
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetProjektNeigungGrad(ByVal b As Object) As Decimal
        Return DirectCast(b, Gartedor.Projekt).Neigung_grad
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub SetDachzeichnungIstNeu(ByVal b As Object, ByVal c As Boolean)
        DirectCast(b, Galnelio.Dachzeichnung.Data.Dachzeichnung).IstNeu = c
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub ImportDachzeichnungDaten(ByVal b As Object, ByVal c As Object)
        DirectCast(b, Galnelio.Dachzeichnung.UserRoofComplete).importDatenAusDatenDachzeichnung(DirectCast(c, Galnelio.Dachzeichnung.Data.Dachzeichnung))
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetEncodingByCodePage(ByVal b As Integer) As Object
        Return System.Text.Encoding.GetEncoding(b)
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub SetXmlFormatting(ByVal b As Object, ByVal c As System.Xml.Formatting)
        DirectCast(b, System.Xml.XmlTextWriter).Formatting = c
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub XmlWriteStartElement(ByVal b As Object, ByVal c As Object)
        DirectCast(b, System.Xml.XmlWriter).WriteStartElement(DirectCast(c, String))
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetProductVersion() As Object
        Return System.Windows.Forms.Application.ProductVersion
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub XmlWriteAttributeString(ByVal b As Object, ByVal c As Object, ByVal e As Object)
        DirectCast(b, System.Xml.XmlWriter).WriteAttributeString(DirectCast(c, String), DirectCast(e, String))
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function XmlConvertBoolean(ByVal b As Boolean) As Object
        Return System.Xml.XmlConvert.ToString(b)
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetTimestampProxy(ByVal p_Datetime As DateTime) As Integer
        Return GetTimestamp(p_Datetime)
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub XmlWriteElementString(ByVal b As Object, ByVal c As Object, ByVal e As Object)
        DirectCast(b, System.Xml.XmlWriter).WriteElementString(DirectCast(c, String), DirectCast(e, String))
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function ConvertUtf8ToIso88591(ByVal b As Object) As Object
        Return Galnelio.Helper.Converter.convertUTF8toIso88591(b)
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function XmlConvertDecimal(ByVal b As Decimal) As Object
        Return System.Xml.XmlConvert.ToString(b)
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetModulDickeMm(ByVal b As Object) As Decimal
        Return DirectCast(b, Galnelio.Artikel.PVModul).Dicke_mm
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub XmlWriteEndElement(ByVal b As Object)
        DirectCast(b, System.Xml.XmlTextWriter).WriteEndElement()
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub XmlFlush(ByVal b As Object)
        DirectCast(b, System.Xml.XmlTextWriter).Flush()
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub XmlClose(ByVal b As Object)
        DirectCast(b, System.Xml.XmlTextWriter).Close()
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub StartDruckProxy(ByVal p_Preview As Boolean)
        StartDruck(p_Preview)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function IsProjektPrintable(ByVal b As Object) As Boolean
        ' This is an unqualified Projekt, so it binds to whichever Projekt type is in scope. It is
        ' not Gartedor.Projekt, which the angle getters use.
        Return DirectCast(b, Projekt).isPrintable()
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetStreckeListeLength(ByVal b As Object) As Integer
        Return DirectCast(b, Galnelio.Auslegung.Verkabelung.StreckeListeArray).getLength()
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetShadowCount(ByVal b As Object) As Integer
        Return DirectCast(b, List(Of Galnelio.Dachzeichnung.Data.Shadow)).Count
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetProjektACAnschlussplan(ByVal b As Object) As Object
        Return DirectCast(b, Projekt).ACAnschlussplan
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetEigeneSeitenFreitext(ByVal b As Object) As Object
        Return DirectCast(b, Galnelio.Druck.DruckdatenEigeneSeiten).Freitext
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function UnitsEqual(ByVal b As Object, ByVal c As Object) As Boolean
        ' Equality here is the = operator defined for Galnelio.Typ.Unit, not reference equality on
        ' the two Objects.
        Return DirectCast(b, Galnelio.Typ.Unit) = DirectCast(c, Galnelio.Typ.Unit)
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetHandbuchPfad() As Object
        Return ModPfadangaben.getHandbuchPfadMitDateiName()
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetNativeErrorCode(ByVal b As Object) As Integer
        Return DirectCast(b, System.ComponentModel.Win32Exception).NativeErrorCode
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function TranslateErrorCode(ByVal ErrorCode As Integer) As Object
        Return ErrorCodeTranslation(ErrorCode)
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetCurrentCulture() As Object
        Return System.Windows.Forms.Application.CurrentCulture
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetTwoLetterLanguageName(ByVal b As Object) As Object
        Return DirectCast(b, System.Globalization.CultureInfo).TwoLetterISOLanguageName
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetEulaPfad(ByVal b As Object) As Object
        Return ModPfadangaben.getPfadEulaMitDateiName(b)
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetAufnahmebogenErgaenzungPfad() As Object
        Return ModPfadangaben.getAufnahmebogenErgaenzungPfadMitDateiName()
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetAufnahmebogenPfad() As Object
        Return ModPfadangaben.getAufnahmebogenPfadMitDateiName()
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function CopyObject(ByVal b As Object) As Object
        Return DirectCast(b, Galnelio.[Interface].[Object].IObject).Copy()
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub SetItemWechselrichter(ByVal b As Object, ByVal c As Object)
        DirectCast(b, Galnelio.ACAnschlussPlan.ItemWechselrichter).Wechselrichter = DirectCast(c, PVscout.Artikel.Wechselrichter)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetMinimalerQuerschnittAbWR(ByVal b As Object) As Decimal
        Return DirectCast(b, Galnelio.ACAnschlussPlan.ItemWechselrichter).getMinimalerQueschnittAC_AbWR_qmm()
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub SetKabelQuerschnitt(ByVal b As Object, ByVal Value As Decimal)
        DirectCast(b, Galnelio.ACAnschlussPlan.Item).KabelQuerschnitt_qmm = Value
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddWechselrichterItem(ByVal b As Object, ByVal c As Object)
        DirectCast(b, Galnelio.ACAnschlussPlan.ACAnschlussPlan).addACAnschlussPlanWechselrichterItem(DirectCast(c, Galnelio.ACAnschlussPlan.ItemWechselrichter))
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub ErstelleAnschlussplanProxy(ByVal b As Object)
        DirectCast(b, Galnelio.ACAnschlussPlan.ACAnschlussPlan).erstelleAnschlussplan()
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub SetHauptleitung(ByVal b As Object, ByVal c As Object)
        DirectCast(b, Galnelio.ACAnschlussPlan.ACAnschlussPlan).Hauptleitung = DirectCast(c, Galnelio.ACAnschlussPlan.ItemHauptleitung)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetHauptleitung(ByVal b As Object) As Object
        Return DirectCast(b, Galnelio.ACAnschlussPlan.ACAnschlussPlan).Hauptleitung
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub SetSpannungsabfallAbHVProxy()
        SetSpannungsabfallAbHV()
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub SetZaehlerleitung(ByVal b As Object, ByVal c As Object)
        DirectCast(b, Galnelio.ACAnschlussPlan.ACAnschlussPlan).Zaehlerleitung = DirectCast(c, Galnelio.ACAnschlussPlan.ItemZaehlerleitung)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetZaehlerleitung(ByVal b As Object) As Object
        Return DirectCast(b, Galnelio.ACAnschlussPlan.ACAnschlussPlan).Zaehlerleitung
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub SetSpannungsabfallAbZaehlerProxy()
        SetSpannungsabfallAbZaehler()
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetLeistungPhaseEins(ByVal b As Object) As Decimal
        Return DirectCast(b, Galnelio.ACAnschlussPlan.ACAnschlussPlan).getLeistungVonPhaseEins_W()
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetLeistungPhaseZwei(ByVal b As Object) As Decimal
        Return DirectCast(b, Galnelio.ACAnschlussPlan.ACAnschlussPlan).getLeistungVonPhaseZwei_W()
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetLeistungPhaseDrei(ByVal b As Object) As Decimal
        Return DirectCast(b, Galnelio.ACAnschlussPlan.ACAnschlussPlan).getLeistungVonPhaseDrei_W()
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub SetNASchutz(ByVal b As Object, ByVal value As Boolean)
        DirectCast(b, Galnelio.ACAnschlussPlan.ACAnschlussPlan).NASchutz = value
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub InvokeACAnschlussplanSchreibeWerte(ByVal b As Object, ByVal c As Object)
        DirectCast(b, GUI.ACAnschlussplan.UserACAnschlussplan.schreibeWerte).Invoke(DirectCast(c, Galnelio.ACAnschlussPlan.ACAnschlussPlan))
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetKabelLaenge(ByVal b As Object) As Decimal
        Return DirectCast(b, Galnelio.ACAnschlussPlan.Item).KabelLaenge_m
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetKabelQuerschnitt(ByVal b As Object) As Decimal
        Return DirectCast(b, Galnelio.ACAnschlussPlan.Item).KabelQuerschnitt_qmm
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetKabelMaterial(ByVal b As Object) As Object
        Return DirectCast(b, Galnelio.ACAnschlussPlan.Item).KabelMaterial
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetMaximaleACLeistung(ByVal b As Object) As Decimal
        Return DirectCast(b, Galnelio.ACAnschlussPlan.ACAnschlussPlan).getMaximalenACLeistung()
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetSpannungsabfallDrehstrom(ByVal p_Wirkleistung_VA As Decimal, ByVal p_cosPhi As Decimal, ByVal p_Leitungswiderstand_Ohm As Decimal, ByVal p_Bezugspannung As Decimal) As Decimal
        Return Galnelio.Elektrotechnik.ACBerechnungen.getSpannungsabfallDrehStrom_Prozent(p_Wirkleistung_VA, p_cosPhi, p_Leitungswiderstand_Ohm, p_Bezugspannung)
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub SetSpannungsabfall(ByVal b As Object, ByVal Value As Decimal)
        DirectCast(b, Galnelio.ACAnschlussPlan.Item).Spannungsabfall_prozent = Value
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetItemWechselrichter(ByVal b As Object) As Object
        Return DirectCast(b, Galnelio.ACAnschlussPlan.ItemWechselrichter).Wechselrichter
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetSpannungsabfallWechselstrom(ByVal p_Wirkleistung_VA As Decimal, ByVal p_cosPhi As Decimal, ByVal p_Leitungswiderstand_Ohm As Decimal, ByVal p_Bezugspannung As Decimal) As Decimal
        Return Galnelio.Elektrotechnik.ACBerechnungen.getWechselstromSpannungsabfall_Prozent(p_Wirkleistung_VA, p_cosPhi, p_Leitungswiderstand_Ohm, p_Bezugspannung)
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetWechselrichterItemByID(ByVal b As Object, ByVal p_ID As Integer) As Object
        Return DirectCast(b, Galnelio.ACAnschlussPlan.ACAnschlussPlan).getACAnschlussPlanItemWechselrichterByID(p_ID)
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub SetKabelLaenge(ByVal b As Object, ByVal Value As Decimal)
        DirectCast(b, Galnelio.ACAnschlussPlan.Item).KabelLaenge_m = Value
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function CopyACAnschlussPlan(ByVal b As Object) As Object
        Return DirectCast(b, Galnelio.ACAnschlussPlan.ACAnschlussPlan).Copy()
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub SetAnPhase1(ByVal b As Object, ByVal Value As Boolean)
        DirectCast(b, Galnelio.ACAnschlussPlan.ItemWechselrichter).AnPhase1 = Value
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub SetAnPhase2(ByVal b As Object, ByVal Value As Boolean)
        DirectCast(b, Galnelio.ACAnschlussPlan.ItemWechselrichter).AnPhase2 = Value
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub SetAnPhase3(ByVal b As Object, ByVal Value As Boolean)
        DirectCast(b, Galnelio.ACAnschlussPlan.ItemWechselrichter).AnPhase3 = Value
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function IstWechselrichterAngeschlossen(ByVal b As Object) As Boolean
        Return DirectCast(b, Galnelio.ACAnschlussPlan.ItemWechselrichter).istAngeschlossen()
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetUnterverteilung(ByVal b As Object) As Integer
        Return DirectCast(b, Galnelio.ACAnschlussPlan.ItemWechselrichter).Unterverteilung
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub SetSpannungsabfallUVProxy(ByVal p_UnterverteilungID As Integer)
        setSpannungsabfallUV(p_UnterverteilungID)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetWechselrichterItemCount(ByVal b As Object) As Integer
        Return DirectCast(b, List(Of Galnelio.ACAnschlussPlan.ItemWechselrichter)).Count
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function CopyKabelmaterial(ByVal b As Object) As Object
        Return DirectCast(b, Galnelio.Typ.Kabelmaterial).Copy()
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub SetKabelMaterial(ByVal b As Object, ByVal c As Object)
        DirectCast(b, Galnelio.ACAnschlussPlan.Item).KabelMaterial = DirectCast(c, Galnelio.Typ.Kabelmaterial)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function CopyKabelVerlegeart(ByVal b As Object) As Object
        Return DirectCast(b, Galnelio.Typ.KabelVerlegeart).Copy()
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub SetKabelVerlegeart(ByVal b As Object, ByVal c As Object)
        DirectCast(b, Galnelio.ACAnschlussPlan.Item).KabelVerlegeart = DirectCast(c, Galnelio.Typ.KabelVerlegeart)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetUnterverteilungItemCount(ByVal b As Object) As Integer
        Return DirectCast(b, List(Of Galnelio.ACAnschlussPlan.ItemUnterverteilung)).Count
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetUnterverteilungItemByID(ByVal b As Object, ByVal p_ID As Integer) As Object
        Return DirectCast(b, Galnelio.ACAnschlussPlan.ACAnschlussPlan).getACAnschlussPlanItemUnterverteilungByID(p_ID)
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetMaxAnzahlUnterverteilungen(ByVal b As Object) As Integer
        Return DirectCast(b, Galnelio.ACAnschlussPlan.ACAnschlussPlan).maxAnzahlUnterverteilungen
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub SetMaxAnzahlUnterverteilungen(ByVal b As Object, ByVal value As Integer)
        DirectCast(b, Galnelio.ACAnschlussPlan.ACAnschlussPlan).maxAnzahlUnterverteilungen = value
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub AddUnterverteilungItem(ByVal b As Object, ByVal c As Object)
        DirectCast(b, Galnelio.ACAnschlussPlan.ACAnschlussPlan).addACAnschlussPlanUnterverteilungItem(DirectCast(c, Galnelio.ACAnschlussPlan.ItemUnterverteilung))
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub SetUnterverteilung(ByVal b As Object, ByVal value As Integer)
        DirectCast(b, Galnelio.ACAnschlussPlan.ItemWechselrichter).Unterverteilung = value
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub RemoveLastUnterverteilungItem(ByVal b As Object, ByVal p_ID As Integer)
        DirectCast(b, Galnelio.ACAnschlussPlan.ACAnschlussPlan).removeLastACAnschlussPlanUnterverteilungItem(p_ID)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function GetMaximaleACLeistungProUV(ByVal b As Object, ByVal p_UV_Key As Integer) As Decimal
        Return DirectCast(b, Galnelio.ACAnschlussPlan.ACAnschlussPlan).getMaximalenACLeistungProUV(p_UV_Key)
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub SetWechselrichterSicherungArt(ByVal b As Object, ByVal c As Object)
        DirectCast(b, Galnelio.ACAnschlussPlan.ItemWechselrichter).SicherungArt = DirectCast(c, Galnelio.Typ.Sicherungstyp)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub SetWechselrichterSicherungStufe(ByVal b As Object, ByVal value As Decimal)
        DirectCast(b, Galnelio.ACAnschlussPlan.ItemWechselrichter).SicherungStufe = value
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub SetSicherungArtVorZaehler(ByVal b As Object, ByVal c As Object)
        DirectCast(b, Galnelio.ACAnschlussPlan.ItemHauptleitung).SicherungArtVorZaehler = DirectCast(c, Galnelio.Typ.Sicherungstyp)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub SetSicherungStufeVorZaehler(ByVal b As Object, ByVal value As Decimal)
        DirectCast(b, Galnelio.ACAnschlussPlan.ItemHauptleitung).SicherungStufeVorZaehler = value
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub SetZaehlerleitungSicherungArt(ByVal b As Object, ByVal c As Object)
        DirectCast(b, Galnelio.ACAnschlussPlan.ItemZaehlerleitung).SicherungArt = DirectCast(c, Galnelio.Typ.Sicherungstyp)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub SetZaehlerleitungSicherungStufe(ByVal b As Object, ByVal value As Decimal)
        DirectCast(b, Galnelio.ACAnschlussPlan.ItemZaehlerleitung).SicherungStufe = value
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub SetSicherungArtNachZaehler(ByVal b As Object, ByVal c As Object)
        DirectCast(b, Galnelio.ACAnschlussPlan.ItemHauptleitung).SicherungArtNachZaehler = DirectCast(c, Galnelio.Typ.Sicherungstyp)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub SetSicherungStufeNachZaehler(ByVal b As Object, ByVal value As Decimal)
        DirectCast(b, Galnelio.ACAnschlussPlan.ItemHauptleitung).SicherungStufeNachZaehler = value
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub InvokeStrangverschaltungSchreibeWerte(ByVal b As Object, ByVal c As Object, ByVal e As Object)
        ' c is passed to the delegate uncast while e is cast to the unqualified Projekt, so only
        ' e's type is checked here.
        DirectCast(b, GUI.Auslegung.UserStrangverschaltung.schreibeWerte).Invoke(c, DirectCast(e, Projekt))
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub BuildNavigationProxy()
        buildNavigation()
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function DoStandardEinstellungenProxy() As Object
        Return doStandardEinstellungenLANDANEX()
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function IsGestellversion() As Boolean
        Return ModMelvaToLizenz.isGestellversionVersion()
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function IsProjektdatenAktiv() As Boolean
        Return ModStyleVerwaltung.ProjektdatenAktiv()
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function IsMehrereDaecherAktiv() As Boolean
        Return ModStyleVerwaltungAutomatisch.MehrereDaecherAktiv()
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function IsMonitoringAktiv() As Boolean
        Return ModStyleVerwaltung.MonitoringAktiv()
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function IsManuelleStuecklisteAktiv() As Boolean
        Return ModStyleVerwaltung.ManuelleStuecklisteAktiv()
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function IsPreiskalkulationAktiv() As Boolean
        Return ModStyleVerwaltung.PreiskalkulationAktiv()
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Function IsSchnellauslegungAktiv() As Boolean
        Return ModStyleVerwaltung.SchnellauslegungAktiv()
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Sub SetToggleBannerErlaubt(ByVal b As Object, ByVal value As Boolean)
        DirectCast(b, FirmenEinstellungen.BannerEinstellung).isToggleBannerErlaubt = value
    End Sub

End Module
