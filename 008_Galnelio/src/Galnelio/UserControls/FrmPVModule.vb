' Adds two event delegate types to the FrmPVModule partial class, along with a flat set of shared
' helpers. Each helper takes Object arguments, converts them with DirectCast, and then does
' exactly one read, one write or one forwarded call. The targets are PV module and article
' objects, combo box item collections, and an instance of the root-namespace FrmPVModule. Apart
' from GetJetzt reading the clock, no helper keeps or uses state beyond its arguments. A wrong
' runtime type makes DirectCast throw InvalidCastException, and a Nothing target fails on member
' access.
Namespace Galnelio.UserControls

#Region "Klassen"

Partial Public Class FrmPVModule


#Region "Objekte"


#End Region 'Objekte

#Region "Konstruktoren"

#End Region 'Konstruktoren

#Region "Events"

#Region "Benutzer"

    ''' <summary>
    ''' Carries a single module, while the list variant below carries several modules in one raise.
    ''' </summary>
    Public Delegate Sub schreibePVModuleInBenutzerDatenbankEventHandler(sender As Object, p_PVModule As Artikel.PVModul)
    Public Delegate Sub schreibePVModuleListeInBenutzerDatenbankEventHandler(sender As Object, p_PVModule As List(Of Artikel.PVModul))

#End Region 'Benutzer

#End Region 'Events

#Region "Eigenschaften"
#End Region 'Eigenschaften

#Region "Methoden"

    ''' <summary>
    ''' Returns the frame as Object, so it can go straight into ModulRahmenGleich or
    ''' SetzeModulRahmen without a typed variable.
    ''' </summary>
    Friend Shared Function GetModulRahmen(b As Object) As Object
        Return DirectCast(b, Artikel.PVModul).ModulRahmen
    End Function

    ''' <summary>
    ''' Both arguments are cast first, so a value of another type throws instead of comparing
    ''' unequal.
    ''' </summary>
    Friend Shared Function ModulRahmenGleich(b As Object, c As Object) As Boolean
        Return Typ.PVModulrahmen.Equals(DirectCast(b, Typ.PVModulrahmen), DirectCast(c, Typ.PVModulrahmen))
    End Function

    Friend Shared Function IstAktuell(b As Object) As Boolean
        Return DirectCast(b, Artikel.PVModul).Aktuell
    End Function

    ''' <summary>
    ''' Pairs with GetEintrag for walking combo box items. Valid indices run from 0 to Count - 1, so
    ''' an empty collection gives 0 and no valid index.
    ''' </summary>
    Friend Shared Function GetAnzahlEintraege(b As Object) As Integer
        Return DirectCast(b, ComboBox.ObjectCollection).Count
    End Function

    ''' <summary>
    ''' An index outside 0 to Count - 1 makes the item collection throw ArgumentOutOfRangeException.
    ''' </summary>
    Friend Shared Function GetEintrag(b As Object, c As Integer) As Object
        Return DirectCast(b, ComboBox.ObjectCollection)(c)
    End Function

    Friend Shared Function GetKurzeSeiteKlemmen(b As Object) As TriState
        Return DirectCast(b, Artikel.PVModul).KurzeSeiteKlemmen
    End Function

    ''' <summary>
    ''' The TriState-to-CheckState mapping lives in the form instance b; this helper only forwards
    ''' to it.
    ''' </summary>
    Friend Shared Function ErmittleCheckState(b As Object, p_kurzeSeiteKlemmen As TriState) As CheckState
        Return DirectCast(b, Global.FrmPVModule).getCheckState(p_kurzeSeiteKlemmen)
    End Function

    Friend Shared Function PruefeWerte(b As Object) As Boolean
        Return DirectCast(b, Global.FrmPVModule).checkValues()
    End Function

    ''' <summary>
    ''' The value is passed as a string, and parsing and unit handling happen inside the textbox
    ''' control.
    ''' </summary>
    Friend Shared Sub SetzeWertInBasisEinheit(b As Object, c As Object)
        DirectCast(b, Galnelio.Controls.TextboxDescValueUnitConverterLanguage).setValueInBaseUnit(DirectCast(c, String))
    End Sub

    ''' <summary>
    ''' Casts to the Artikel base type, so this setter and the other Artikel setters accept any
    ''' article, not only PV modules. A Nothing c is stored as Nothing.
    ''' </summary>
    Friend Shared Sub SetzeHersteller(b As Object, c As Object)
        DirectCast(b, Artikel.Artikel).Hersteller = DirectCast(c, String)
    End Sub

    Friend Shared Sub SetzeBeschreibung1(b As Object, c As Object)
        DirectCast(b, Artikel.Artikel).Beschreibung1 = DirectCast(c, [Interface].Artikel.IArtikelText)
    End Sub

    ''' <summary>
    ''' These Decimal setters store c unchanged, with no range check or conversion, so the caller
    ''' must supply it in the unit the property name carries.
    ''' </summary>
    Friend Shared Sub SetzeImpp(b As Object, c As Decimal)
        DirectCast(b, Artikel.PVModul).Impp_A = c
    End Sub

    Friend Shared Sub SetzeIsc(b As Object, c As Decimal)
        DirectCast(b, Artikel.PVModul).Isc_A = c
    End Sub

    Friend Shared Sub SetzePmpp(b As Object, c As Decimal)
        DirectCast(b, Artikel.PVModul).Pmpp_W = c
    End Sub

    Friend Shared Sub SetzeTKImpp(b As Object, c As Decimal)
        DirectCast(b, Artikel.PVModul).TK_Impp_AproK = c
    End Sub

    Friend Shared Sub SetzeTKIsc(b As Object, c As Decimal)
        DirectCast(b, Artikel.PVModul).TK_Isc_AproK = c
    End Sub

    Friend Shared Sub SetzeTKUmpp(b As Object, c As Decimal)
        DirectCast(b, Artikel.PVModul).TK_Umpp_VproK = c
    End Sub

    Friend Shared Sub SetzeTKUoc(b As Object, c As Decimal)
        DirectCast(b, Artikel.PVModul).TK_Uoc_VproK = c
    End Sub

    Friend Shared Sub SetzeLaenge(b As Object, c As Decimal)
        DirectCast(b, Artikel.PVModul).Laenge_mm = c
    End Sub

    Friend Shared Sub SetzeBreite(b As Object, c As Decimal)
        DirectCast(b, Artikel.PVModul).Breite_mm = c
    End Sub

    Friend Shared Sub SetzeDicke(b As Object, c As Decimal)
        DirectCast(b, Artikel.PVModul).Dicke_mm = c
    End Sub

    Friend Shared Sub SetzeGewicht(b As Object, c As Decimal)
        DirectCast(b, Artikel.PVModul).Gewicht_Kg = c
    End Sub

    Friend Shared Sub SetzeETA(b As Object, c As Decimal)
        DirectCast(b, Artikel.PVModul).ETA_STC_absolut = c
    End Sub

    Friend Shared Sub SetzeUmpp(b As Object, c As Decimal)
        DirectCast(b, Artikel.PVModul).Umpp_V = c
    End Sub

    Friend Shared Sub SetzeUoc(b As Object, c As Decimal)
        DirectCast(b, Artikel.PVModul).Uoc_V = c
    End Sub

    Friend Shared Sub SetzeUmaxSystem(b As Object, c As Decimal)
        DirectCast(b, Artikel.PVModul).UmaxSystem_V = c
    End Sub

    ''' <summary>
    ''' The count comes from the form's own calculation, whereas SetzeZellenInReihe stores whatever
    ''' integer it is given.
    ''' </summary>
    Friend Shared Function ErmittleAnzahlZellen(b As Object) As Integer
        Return DirectCast(b, Global.FrmPVModule).berechneAnzahlZellen()
    End Function

    Friend Shared Sub SetzeZellenInReihe(b As Object, c As Integer)
        DirectCast(b, Artikel.PVModul).ZellenInReihe = c
    End Sub

    Friend Shared Sub SetzeZellenmaterial(b As Object, c As Object)
        DirectCast(b, Artikel.PVModul).Zellenmaterial = DirectCast(c, Typ.Zellenmaterial)
    End Sub

    Friend Shared Sub SetzeZelltechnologie(b As Object, c As Object)
        DirectCast(b, Artikel.PVModul).Technologie = DirectCast(c, Typ.Zellen)
    End Sub

    Friend Shared Sub SetzeModulRahmen(b As Object, c As Object)
        DirectCast(b, Artikel.PVModul).ModulRahmen = DirectCast(c, Typ.PVModulrahmen)
    End Sub

    Friend Shared Sub SetzeEinheit(b As Object, c As Object)
        DirectCast(b, Artikel.Artikel).Einheit = DirectCast(c, Typ.Unit)
    End Sub

    ''' <summary>
    ''' Returns local time, not UTC, so a value passed on to SetzeUpdateDatum is stamped in local
    ''' time.
    ''' </summary>
    Friend Shared Function GetJetzt() As DateTime
        Return DateTime.Now
    End Function

    Friend Shared Sub SetzeUpdateDatum(b As Object, c As DateTime)
        DirectCast(b, Artikel.Artikel).UpdateDatum = c
    End Sub

    Friend Shared Sub SetzeAktuell(b As Object, c As Boolean)
        DirectCast(b, Artikel.PVModul).Aktuell = c
    End Sub

    ''' <summary>
    ''' Counts the same list type that the list event delegate carries.
    ''' </summary>
    Friend Shared Function GetAnzahlModule(b As Object) As Integer
        Return DirectCast(b, List(Of Artikel.PVModul)).Count
    End Function

    ''' <summary>
    ''' Setting and clearing the duplicate-module error are separate form calls, and nothing here
    ''' clears the error automatically.
    ''' </summary>
    Friend Shared Sub ZeigeFehlerModulBereitsVorhanden(b As Object)
        DirectCast(b, Global.FrmPVModule).setErrorModulBereitsVorhanden()
    End Sub

    Friend Shared Sub LoescheFehlerModulBereitsVorhanden(b As Object)
        DirectCast(b, Global.FrmPVModule).resetErrorModulBereitsVorhanden()
    End Sub

    Friend Shared Sub FuelleUebersicht(b As Object)
        DirectCast(b, Global.FrmPVModule).fillListViewOverview()
    End Sub

    Friend Shared Sub FuelleImportExport(b As Object)
        DirectCast(b, Global.FrmPVModule).fillListViewImportExport()
    End Sub

    ''' <summary>
    ''' These four helpers read temperature coefficients from the form's inputs as Decimal, in the
    ''' shape the matching SetzeTK setters accept.
    ''' </summary>
    Friend Shared Function GetTKImppVonGUI(b As Object) As Decimal
        Return DirectCast(b, Global.FrmPVModule).getTKMPPStromInAproK_VonGUI()
    End Function

    Friend Shared Function GetTKIscVonGUI(b As Object) As Decimal
        Return DirectCast(b, Global.FrmPVModule).getTKKurzschlussStromInAproK_VonGUI()
    End Function

    Friend Shared Function GetTKUmppVonGUI(b As Object) As Decimal
        Return DirectCast(b, Global.FrmPVModule).getTKMPPSpannungInVproK_VonGUI()
    End Function

    Friend Shared Function GetTKUocVonGUI(b As Object) As Decimal
        Return DirectCast(b, Global.FrmPVModule).getTKLeerlaufSpannungInVproK_VonGUI()
    End Function

    ''' <summary>
    ''' Calls the edit button's Click handler directly with c as sender. The value e must be an
    ''' EventArgs or a derived type, and Nothing is passed through unchanged.
    ''' </summary>
    Friend Shared Sub KlickeBearbeiten(b As Object, c As Object, e As Object)
        DirectCast(b, Global.FrmPVModule).buEdit_Click(c, DirectCast(e, EventArgs))
    End Sub

#End Region 'Methoden

End Class

#End Region 'Klassen

End Namespace
