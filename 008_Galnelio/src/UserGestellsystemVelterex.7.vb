' Lets callers work with UserGestellsystemVelterex and its data objects through shared helpers
' that take and return untyped Object values. Most helpers cast their argument with DirectCast to
' one fixed type. They then read a property, write a property or call one instance method, and
' return the result as Object or as a simple value type. None of them checks the type before
' casting, so a wrong runtime type throws InvalidCastException. Getter and setter pairs cover
' VerfeinerungSchneelast, VerfeinerungGelaendekategorie, Topographie, ReduzierteWindlastBerechnung
' and a_m through h_m. The ComboBox collection helpers let item lists be cleared and refilled.
Option Explicit On
Option Strict On
Option Infer On


Imports System.Windows.Forms
Imports Galnelio.Artikel
Imports Galnelio.Dachzeichnung
Imports Galnelio.Forms
Imports Velterex.Typ
Imports Galnelio.Lastberechnung
Imports System.Drawing
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Practices
Imports Velterex.Auslegung
Imports Galnelio.Browser.Windows
Imports Galnelio.Kontakt
Imports System.Drawing.Drawing2D
Imports Galnelio.Serialisation
Imports Galnelio.Statik
Imports Galnelio.CAD
Imports Galnelio.Log
Imports Galnelio.Web
Imports Galnelio.Teilelisten
Imports Galnelio.Preise
Imports Galnelio.WetterdatenSynthese
Imports PVscout.BaseGestellsystem
Imports PVscout.Dachzeichnung
Imports Galnelio.Typ
Imports Velterex.Typ.Solarbefestigung

Partial Public Class UserGestellsystemVelterex
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    ''' <summary>
    ''' c must be a VelterexLogindaten. GetVelterexLogin reads the same property back, and
    ''' GetUsername and GetPasswort then take that returned object, not the control.
    ''' </summary>
    Friend Shared Sub SetVelterexLogin(b As Object, c As Object)
        DirectCast(b, UserGestellsystemVelterex).VelterexLogin = DirectCast(c, Galnelio.Kontakt.VelterexLogindaten)
    End Sub

    ''' <summary>
    ''' The value comes back as Object, so a caller that hands it to
    ''' SetVerfeinerungGelaendekategorie must keep it as a GelaendekategorieVerfeinerung, or the
    ''' cast there fails.
    ''' </summary>
    Friend Shared Function GetVerfeinerungGelaendekategorie(b As Object) As Object
        Return DirectCast(b, PVscout.BaseGestellsystem.Velterex).VerfeinerungGelaendekategorie
    End Function

    Friend Shared Function GetVerfeinerungSchneelast(b As Object) As Object
        Return DirectCast(b, PVscout.BaseGestellsystem.Velterex).VerfeinerungSchneelast
    End Function

    Friend Shared Function GetTopographie(b As Object) As Object
        Return DirectCast(b, PVscout.BaseGestellsystem.Velterex).Topographie
    End Function

    ''' <summary>
    ''' Compares with the = operator of Topologie rather than Is. Both arguments must already be
    ''' Topologie values, so passing the Velterex object itself instead of its Topographie throws.
    ''' </summary>
    Friend Shared Function TopologieGleich(b As Object, c As Object) As Boolean
        Return DirectCast(b, Galnelio.Standort.Typ.Topologie) = DirectCast(c, Galnelio.Standort.Typ.Topologie)
    End Function

    ''' <summary>
    ''' Each of a_m through h_m has one getter here and one setter further down with the same cast.
    ''' All eight read and write the Double directly, with no rounding or range check.
    ''' </summary>
    Friend Shared Function GetA_m(b As Object) As Double
        Return DirectCast(b, PVscout.BaseGestellsystem.Velterex).a_m
    End Function

    ''' <summary>
    ''' CStr formats with the current culture, so 1.5 becomes "1,5" under a German culture.
    ''' TextToDouble parses with the same culture, so the round trip holds only while the culture
    ''' stays the same.
    ''' </summary>
    Friend Shared Function DoubleToText(b As Double) As Object
        Return CStr(b)
    End Function

    Friend Shared Function GetB_m(b As Object) As Double
        Return DirectCast(b, PVscout.BaseGestellsystem.Velterex).b_m
    End Function

    Friend Shared Function GetC_m(b As Object) As Double
        Return DirectCast(b, PVscout.BaseGestellsystem.Velterex).c_m
    End Function

    Friend Shared Function GetD_m(b As Object) As Double
        Return DirectCast(b, PVscout.BaseGestellsystem.Velterex).d_m
    End Function

    Friend Shared Function GetE_m(b As Object) As Double
        Return DirectCast(b, PVscout.BaseGestellsystem.Velterex).e_m
    End Function

    Friend Shared Function GetF_m(b As Object) As Double
        Return DirectCast(b, PVscout.BaseGestellsystem.Velterex).f_m
    End Function

    Friend Shared Function GetG_m(b As Object) As Double
        Return DirectCast(b, PVscout.BaseGestellsystem.Velterex).g_m
    End Function

    Friend Shared Function GetH_m(b As Object) As Double
        Return DirectCast(b, PVscout.BaseGestellsystem.Velterex).h_m
    End Function

    ''' <summary>
    ''' Pairs with SetReduzierteWindlastBerechnung. Unlike the Object getters, its Boolean result
    ''' needs no cast by the caller.
    ''' </summary>
    Friend Shared Function GetReduzierteWindlastBerechnung(b As Object) As Boolean
        Return DirectCast(b, PVscout.BaseGestellsystem.Velterex).ReduzierteWindlastBerechnung
    End Function

    ''' <summary>
    ''' c must already hold exactly the SchneelastzoneVerfeinerung type. DirectCast performs no
    ''' conversion, so any other type throws before the property is touched.
    ''' </summary>
    Friend Shared Sub SetVerfeinerungSchneelast(b As Object, c As Object)
        DirectCast(b, PVscout.BaseGestellsystem.Velterex).VerfeinerungSchneelast = DirectCast(c, Galnelio.Standort.Typ.SchneelastzoneVerfeinerung)
    End Sub

    Friend Shared Sub SetVerfeinerungGelaendekategorie(b As Object, c As Object)
        DirectCast(b, PVscout.BaseGestellsystem.Velterex).VerfeinerungGelaendekategorie = DirectCast(c, Galnelio.Standort.Typ.GelaendekategorieVerfeinerung)
    End Sub

    Friend Shared Sub SetTopographie(b As Object, c As Object)
        DirectCast(b, PVscout.BaseGestellsystem.Velterex).Topographie = DirectCast(c, Galnelio.Standort.Typ.Topologie)
    End Sub

    ''' <summary>
    ''' The value is typed as Double, so only the target is cast. Passing the control instead of the
    ''' Velterex data object throws InvalidCastException.
    ''' </summary>
    Friend Shared Sub SetA_m(b As Object, value As Double)
        DirectCast(b, PVscout.BaseGestellsystem.Velterex).a_m = value
    End Sub

    Friend Shared Sub SetB_m(b As Object, value As Double)
        DirectCast(b, PVscout.BaseGestellsystem.Velterex).b_m = value
    End Sub

    Friend Shared Sub SetC_m(b As Object, value As Double)
        DirectCast(b, PVscout.BaseGestellsystem.Velterex).c_m = value
    End Sub

    Friend Shared Sub SetD_m(b As Object, value As Double)
        DirectCast(b, PVscout.BaseGestellsystem.Velterex).d_m = value
    End Sub

    Friend Shared Sub SetE_m(b As Object, value As Double)
        DirectCast(b, PVscout.BaseGestellsystem.Velterex).e_m = value
    End Sub

    Friend Shared Sub SetF_m(b As Object, value As Double)
        DirectCast(b, PVscout.BaseGestellsystem.Velterex).f_m = value
    End Sub

    Friend Shared Sub SetG_m(b As Object, value As Double)
        DirectCast(b, PVscout.BaseGestellsystem.Velterex).g_m = value
    End Sub

    Friend Shared Sub SetH_m(b As Object, value As Double)
        DirectCast(b, PVscout.BaseGestellsystem.Velterex).h_m = value
    End Sub

    Friend Shared Sub SetReduzierteWindlastBerechnung(b As Object, value As Boolean)
        DirectCast(b, PVscout.BaseGestellsystem.Velterex).ReduzierteWindlastBerechnung = value
    End Sub

    ''' <summary>
    ''' b must be a UserGestellsystemVelterex, not just any UserControl, because InitializeComponent
    ''' is reached through that cast.
    ''' </summary>
    Friend Shared Sub CallInitializeComponent(b As Object)
        DirectCast(b, UserGestellsystemVelterex).InitializeComponent()
    End Sub

    ''' <summary>
    ''' The flag is passed unchanged to initRegisterkarte. The other Call helpers forward their
    ''' flags the same way and return nothing.
    ''' </summary>
    Friend Shared Sub CallInitRegisterkarte(b As Object, p_RegKartSolarbefestigerAnzeigen As Boolean)
        DirectCast(b, UserGestellsystemVelterex).initRegisterkarte(p_RegKartSolarbefestigerAnzeigen)
    End Sub

    Friend Shared Sub CallInitPVscout(b As Object)
        DirectCast(b, UserGestellsystemVelterex).initPVscout()
    End Sub

    Friend Shared Sub CallInitStandort(b As Object)
        DirectCast(b, UserGestellsystemVelterex).initStandort()
    End Sub

    Friend Shared Sub CallInitGestellsystem(b As Object)
        DirectCast(b, UserGestellsystemVelterex).initGestellsystem()
    End Sub

    Friend Shared Sub CallInitLogin(b As Object)
        DirectCast(b, UserGestellsystemVelterex).initLogin()
    End Sub

    ''' <summary>
    ''' Accepts any Control and changes only its z-order among the siblings in its parent's Controls
    ''' collection. CallSendToBack below moves it the other way.
    ''' </summary>
    Friend Shared Sub CallBringToFront(b As Object)
        DirectCast(b, System.Windows.Forms.Control).BringToFront()
    End Sub

    Friend Shared Function GetVelterexLogin(b As Object) As Object
        Return DirectCast(b, UserGestellsystemVelterex).VelterexLogin
    End Function

    ''' <summary>
    ''' b must be the VelterexLogindaten returned by GetVelterexLogin, not the control. Username and
    ''' Passwort both come back as Object.
    ''' </summary>
    Friend Shared Function GetUsername(b As Object) As Object
        Return DirectCast(b, Galnelio.Kontakt.VelterexLogindaten).Username
    End Function

    Friend Shared Function GetPasswort(b As Object) As Object
        Return DirectCast(b, Galnelio.Kontakt.VelterexLogindaten).Passwort
    End Function

    Friend Shared Sub CallInitTopologien(b As Object)
        DirectCast(b, UserGestellsystemVelterex).initTopologien()
    End Sub

    ''' <summary>
    ''' Returns the Boolean from setGKVerfeinerung unchanged. CallSetSzAtVerfeinerung below does the
    ''' same for setSzAtVerfeinerung.
    ''' </summary>
    Friend Shared Function CallSetGKVerfeinerung(b As Object) As Boolean
        Return DirectCast(b, UserGestellsystemVelterex).setGKVerfeinerung()
    End Function

    Friend Shared Function CallSetSzAtVerfeinerung(b As Object) As Boolean
        Return DirectCast(b, UserGestellsystemVelterex).setSzAtVerfeinerung()
    End Function

    ''' <summary>
    ''' Removes every item from the combo box list. Calling it before AddRangeItems or AddItem
    ''' refills the list without keeping old entries.
    ''' </summary>
    Friend Shared Sub ClearItems(b As Object)
        DirectCast(b, System.Windows.Forms.ComboBox.ObjectCollection).Clear()
    End Sub

    Friend Shared Function GetStandort(b As Object) As Object
        Return DirectCast(b, Projekt).Standort
    End Function

    ''' <summary>
    ''' Takes no argument and returns whatever Topologie.getEUROCODEBeiwerte yields, typed as
    ''' Object.
    ''' </summary>
    Friend Shared Function GetEUROCODEBeiwerte() As Object
        Return Galnelio.Standort.Typ.Topologie.getEUROCODEBeiwerte()
    End Function

    ''' <summary>
    ''' c must be an array of a reference type, because DirectCast to Object() relies on array
    ''' covariance. A String() passes, while an Integer() or a List throws InvalidCastException.
    ''' </summary>
    Friend Shared Sub AddRangeItems(b As Object, c As Object)
        DirectCast(b, System.Windows.Forms.ComboBox.ObjectCollection).AddRange(DirectCast(c, Object()))
    End Sub

    Friend Shared Function GetIDLand(b As Object) As Object
        Return DirectCast(b, Galnelio.Standort.Standort).IDLand
    End Function

    ''' <summary>
    ''' b must be a String. Any other type throws before getAlleBeiwerte runs.
    ''' </summary>
    Friend Shared Function GetAlleBeiwerte(b As Object) As Object
        Return Galnelio.Standort.Typ.Topologie.getAlleBeiwerte(DirectCast(b, String))
    End Function

    Friend Shared Sub CallSetVerfeinerungVisible(b As Object, p_Visible As Boolean)
        DirectCast(b, UserGestellsystemVelterex).setVerfeinerungVisible(p_Visible)
    End Sub

    Friend Shared Function GetGelaendeKategorie(b As Object) As Object
        Return DirectCast(b, Projekt).GelaendeKategorie
    End Function

    Friend Shared Function GelaendekategorieToText(b As Object) As Object
        Return DirectCast(b, Galnelio.Standort.Typ.Gelaendekategorie).ToString()
    End Function

    Friend Shared Function GelaendekategorieVerfeinerungToText(b As Object) As Object
        Return DirectCast(b, Galnelio.Standort.Typ.GelaendekategorieVerfeinerung).ToString()
    End Function

    ''' <summary>
    ''' The three Profil getters return the lists from GelaendekategorieVerfeinerung as Object, and
    ''' the caller picks which one to use.
    ''' </summary>
    Friend Shared Function GetGelaendekategorienProfil1() As Object
        Return Galnelio.Standort.Typ.GelaendekategorieVerfeinerung.getGelaendekategorieienDE_Profil_1()
    End Function

    Friend Shared Function GetGelaendekategorienProfil2() As Object
        Return Galnelio.Standort.Typ.GelaendekategorieVerfeinerung.getGelaendekategorieienDE_Profil_2()
    End Function

    Friend Shared Function GetGelaendekategorienProfil3() As Object
        Return Galnelio.Standort.Typ.GelaendekategorieVerfeinerung.getGelaendekategorieienDE_Profil_3()
    End Function

    ''' <summary>
    ''' IsNumeric accepts any object and does not throw, so it can guard TextToDouble. Under a
    ''' German culture, IsNumeric("12,5") is True and CDbl then yields 12.5.
    ''' </summary>
    Friend Shared Function IstNumerisch(b As Object) As Boolean
        Return IsNumeric(b)
    End Function

    ''' <summary>
    ''' b must be a Gelaendekategorie. The actual test is delegated to isGkUnbekannt.
    ''' </summary>
    Friend Shared Function IstGkUnbekannt(b As Object) As Boolean
        Return Galnelio.Standort.Typ.Gelaendekategorie.isGkUnbekannt(DirectCast(b, Galnelio.Standort.Typ.Gelaendekategorie))
    End Function

    ''' <summary>
    ''' b must be a String. CDbl throws InvalidCastException for text such as "abc" or an empty
    ''' string, so test it with IstNumerisch first.
    ''' </summary>
    Friend Shared Function TextToDouble(b As Object) As Double
        Return CDbl(DirectCast(b, String))
    End Function

    Friend Shared Function GetSchneelastzone(b As Object) As Object
        Return DirectCast(b, Projekt).Schneelastzone
    End Function

    Friend Shared Function SchneelastzoneToText(b As Object) As Object
        Return DirectCast(b, Galnelio.Standort.Typ.Schneelastzone).ToString()
    End Function

    ''' <summary>
    ''' SchneelastzoneVerfeinerung has four Profil getters here, against three for
    ''' GelaendekategorieVerfeinerung.
    ''' </summary>
    Friend Shared Function GetSzATProfil1() As Object
        Return Galnelio.Standort.Typ.SchneelastzoneVerfeinerung.getSzAT_Profil_1()
    End Function

    Friend Shared Function GetSzATProfil2() As Object
        Return Galnelio.Standort.Typ.SchneelastzoneVerfeinerung.getSzAT_Profil_2()
    End Function

    Friend Shared Function GetSzATProfil3() As Object
        Return Galnelio.Standort.Typ.SchneelastzoneVerfeinerung.getSzAT_Profil_3()
    End Function

    Friend Shared Function GetSzATProfil4() As Object
        Return Galnelio.Standort.Typ.SchneelastzoneVerfeinerung.getSzAT_Profil_4()
    End Function

    ''' <summary>
    ''' Mirrors IstGkUnbekannt for Schneelastzone, and b must be of that type.
    ''' </summary>
    Friend Shared Function IstSlzUnbekannt(b As Object) As Boolean
        Return Galnelio.Standort.Typ.Schneelastzone.isSlzUnbekannt(DirectCast(b, Galnelio.Standort.Typ.Schneelastzone))
    End Function

    ''' <summary>
    ''' Returns True for both Nothing and the empty string. A string of spaces counts as not empty.
    ''' </summary>
    Friend Shared Function IstLeer(b As Object) As Boolean
        Return String.IsNullOrEmpty(DirectCast(b, String))
    End Function

    Friend Shared Sub CallInitMetaSole(b As Object, p_Metasole_Moeglich As Boolean)
        DirectCast(b, UserGestellsystemVelterex).initMetaSole(p_Metasole_Moeglich)
    End Sub

    Friend Shared Sub CallInitFarbenVario(b As Object)
        DirectCast(b, UserGestellsystemVelterex).initFarbenVario()
    End Sub

    Friend Shared Sub CallInitFarbenMeta(b As Object)
        DirectCast(b, UserGestellsystemVelterex).initFarbenMeta()
    End Sub

    Friend Shared Sub CallInitWerkzeuge(b As Object)
        DirectCast(b, UserGestellsystemVelterex).initWerkzeuge()
    End Sub

    Friend Shared Sub CallInitBefestigungsmittel(b As Object)
        DirectCast(b, UserGestellsystemVelterex).initBefestigungsmittel()
    End Sub

    Friend Shared Sub CallInitKreuzschienensystem(b As Object, p_Metasole As Boolean)
        DirectCast(b, UserGestellsystemVelterex).initKreuzschienensystem(p_Metasole)
    End Sub

    Friend Shared Sub CallInitSchienenLaenge(b As Object, p_istPlusSchiene As Boolean)
        DirectCast(b, UserGestellsystemVelterex).initSchienenLaenge(p_istPlusSchiene)
    End Sub

    Friend Shared Sub CallInitMontageRichtung(b As Object, p_Metasole As Boolean)
        DirectCast(b, UserGestellsystemVelterex).initMontageRichtung(p_Metasole)
    End Sub

    Friend Shared Sub CallInitBelegung(b As Object, p_Metasole As Boolean)
        DirectCast(b, UserGestellsystemVelterex).initBelegung(p_Metasole)
    End Sub

    Friend Shared Sub CallInitSchnellauslegung(b As Object)
        DirectCast(b, UserGestellsystemVelterex).initSchnellauslegung()
    End Sub

    Friend Shared Sub CallInitWinkeltyp(b As Object)
        DirectCast(b, UserGestellsystemVelterex).initWinkeltyp()
    End Sub

    Friend Shared Sub CallInitMaterialUK(b As Object)
        DirectCast(b, UserGestellsystemVelterex).initMaterialUK()
    End Sub

    Friend Shared Sub CallInitSchienenKlemmenTyp(b As Object, p_Metasole As Boolean)
        DirectCast(b, UserGestellsystemVelterex).initSchienenKlemmenTyp(p_Metasole)
    End Sub

    Friend Shared Sub CallInitDichtung(b As Object)
        DirectCast(b, UserGestellsystemVelterex).initDichtung()
    End Sub

    ''' <summary>
    ''' GetDachart and GetBlechdicke_mm expect a PVscout.Dachzeichnung.DatenDachzeichnung.
    ''' GetDacheindeckung, GetSparrenDach and the distance getters expect a
    ''' Galnelio.Dachzeichnung.Data.Dachzeichnung. These are different types and cannot be swapped
    ''' here.
    ''' </summary>
    Friend Shared Function GetDachart(b As Object) As Object
        Return DirectCast(b, PVscout.Dachzeichnung.DatenDachzeichnung).Dachart
    End Function

    Friend Shared Sub CallShowFlachdach(b As Object)
        DirectCast(b, UserGestellsystemVelterex).showFlachdach()
    End Sub

    Friend Shared Sub CallHideFlachdach(b As Object)
        DirectCast(b, UserGestellsystemVelterex).hideFlachdach()
    End Sub

    Friend Shared Sub CallInitLabeltext(b As Object)
        DirectCast(b, UserGestellsystemVelterex).initLabeltext()
    End Sub

    ''' <summary>
    ''' A WinForms control's Enabled also reports False when a parent container is disabled, even if
    ''' the control's own setting is True.
    ''' </summary>
    Friend Shared Function GetEnabled(b As Object) As Boolean
        Return DirectCast(b, System.Windows.Forms.Control).Enabled
    End Function

    Friend Shared Sub CallSendToBack(b As Object)
        DirectCast(b, System.Windows.Forms.Control).SendToBack()
    End Sub

    ''' <summary>
    ''' Returns the zero-based index at which c was placed in the list.
    ''' </summary>
    Friend Shared Function AddItem(b As Object, c As Object) As Integer
        Return DirectCast(b, System.Windows.Forms.ComboBox.ObjectCollection).Add(c)
    End Function

    ''' <summary>
    ''' The result is a Decimal. Pass it through DecimalToDouble wherever a Double is needed.
    ''' </summary>
    Friend Shared Function GetBlechdicke_mm(b As Object) As Decimal
        Return DirectCast(b, PVscout.Dachzeichnung.DatenDachzeichnung).Blechdicke_mm
    End Function

    Friend Shared Function DecimalToDouble(b As Decimal) As Double
        Return CDbl(b)
    End Function

    ''' <summary>
    ''' Global anchors the name at the root namespace. Otherwise the imported
    ''' PVscout.BaseGestellsystem.Velterex type could be taken for the Velterex namespace.
    ''' </summary>
    Friend Shared Function GetMaterial(b As Object) As Object
        Return DirectCast(b, Global.Velterex.Typ.MaterialDachkonstruktion).Material
    End Function

    Friend Shared Function GetDacheindeckung(b As Object) As Object
        Return DirectCast(b, Galnelio.Dachzeichnung.Data.Dachzeichnung).Dacheindeckung
    End Function

    ''' <summary>
    ''' Uses the = operator of Base, so equality follows that type's definition rather than
    ''' reference identity.
    ''' </summary>
    Friend Shared Function BaseGleich(b As Object, c As Object) As Boolean
        Return DirectCast(b, Galnelio.Typ.Base) = DirectCast(c, Galnelio.Typ.Base)
    End Function

    Friend Shared Function GetArtikelnummer(b As Object) As Object
        Return DirectCast(b, Galnelio.Artikel.Artikel).Artikelnummer
    End Function

    Friend Shared Function GetSchnellauslegung(b As Object) As Boolean
        Return DirectCast(b, Projekt).Schnellauslegung
    End Function

    Friend Shared Function GetAbstandHochSicken_cm(b As Object) As Decimal
        Return DirectCast(b, Galnelio.Dachzeichnung.Data.Dachzeichnung).AbstandHochSicken_cm
    End Function

    ''' <summary>
    ''' Decimal division throws DivideByZeroException when c is 0. Otherwise 25 / 100 gives exactly
    ''' 0.25, which DecimalToDouble turns into the Double that GetBelegungenSickenProModul takes.
    ''' </summary>
    Friend Shared Function DecimalDividieren(b As Decimal, c As Decimal) As Decimal
        Return b / c
    End Function

    Friend Shared Function GetBelegungenSickenProModul(p_Abstand_m As Double) As Object
        Return Galnelio.Typ.Belegung.getBelegungen_SickenProModul(p_Abstand_m)
    End Function

    Friend Shared Function GetSparrenDach(b As Object) As Boolean
        Return DirectCast(b, Galnelio.Dachzeichnung.Data.Dachzeichnung).SparrenDach
    End Function

    Friend Shared Function GetAbstandDachkonstruktion_cm(b As Object) As Decimal
        Return DirectCast(b, Galnelio.Dachzeichnung.Data.Dachzeichnung).AbstandDachkonstruktion_cm
    End Function

    ''' <summary>
    ''' Takes no argument and returns a shared style color, which can be handed to SetBackColor.
    ''' </summary>
    Friend Shared Function GetContentBackColor() As System.Drawing.Color
        Return Style.Color.Allgemein.getContentBackColor()
    End Function

    ''' <summary>
    ''' Casts to Galnelio.UserControl, so a plain WinForms control throws here even though it has a
    ''' BackColor.
    ''' </summary>
    Friend Shared Sub SetBackColor(b As Object, value As System.Drawing.Color)
        DirectCast(b, Galnelio.UserControl).BackColor = value
    End Sub

    ''' <summary>
    ''' Enumerates only the direct children of the collection's owner. Nested controls need a
    ''' separate call on each child's Controls.
    ''' </summary>
    Friend Shared Function GetControlsEnumerator(b As Object) As Object
        Return DirectCast(b, System.Windows.Forms.Control.ControlCollection).GetEnumerator()
    End Function

    ''' <summary>
    ''' Returns the labDesc member as Object. GetLabUnit below does the same for labUnit.
    ''' </summary>
    Friend Shared Function GetLabDesc(b As Object) As Object
        Return DirectCast(b, Galnelio.Controls.TextboxDescValueUnit).labDesc
    End Function

    Friend Shared Function GetFarbeinstellungen(b As Object) As Object
        Return DirectCast(b, FirmenEinstellungen).farbeinstellungen
    End Function

    ''' <summary>
    ''' b must be a FirmenEinstellungen.FarbEinstellung, not the outer FirmenEinstellungen.
    ''' </summary>
    Friend Shared Function GetDefaultForeColor(b As Object) As System.Drawing.Color
        Return DirectCast(b, FirmenEinstellungen.FarbEinstellung).defaultForeColor
    End Function

    Friend Shared Function GetLabUnit(b As Object) As Object
        Return DirectCast(b, Galnelio.Controls.TextboxDescValueUnit).labUnit
    End Function

    ''' <summary>
    ''' Only Galnelio.Controls.Label is accepted. Any other label type taken from a Controls
    ''' collection throws InvalidCastException here.
    ''' </summary>
    Friend Shared Sub SetLabelForeColor(b As Object, value As System.Drawing.Color)
        DirectCast(b, Galnelio.Controls.Label).ForeColor = value
    End Sub

End Class
