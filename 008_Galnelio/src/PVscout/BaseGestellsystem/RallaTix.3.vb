' Adapts the base mounting-system model to a RALLATIX rack by asking the wrapped system object in
' m_IGestellsystem what it can do: whether it is single-layer, double-layer or insert type, and
' which orientations and clamps it supports. The bill of materials, the clamp lookups and the
' module filter all branch on that object's runtime type. Many overrides return fixed values or do
' nothing. The cut rail lists pick the base or cross profile and hand the real cutting work to
' helpers in the base class.
Option Strict Off
Option Explicit On

Imports System.Math
Imports Galnelio.Dachzeichnung.DachzeichnungsItems
Imports PVscout.Gestellsystem.RALLATIX
Imports RALLATIX.Artikel
Imports Calnovia.Typ
Imports Galnelio.Lastberechnung
Imports Galnelio.Berechnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Artikel
Imports Galnelio.Stueckliste
Imports Galnelio.[Interface].Statik
Imports Calnovia.Montagesysteme.Statik
Imports Galnelio.Helper

Namespace PVscout.BaseGestellsystem


Partial Public Class RallaTix
    Inherits PVscout.Dachzeichnung.BaseGestellsystem


#Region "Überladene Funktionen"

    ''' <summary>
    ''' A result other than NICHTBERUECKSICHTIGT requires the base profile to be a Haken whose
    ''' article number exactly matches one of the six listed strings. Every match gives
    ''' BIBERSCHWANZ. A non-Haken profile or any other number falls through to NICHTBERUECKSICHTIGT.
    ''' </summary>
    Public Function getDacheindeckung() As Global.Calnovia.Typ.Befestigungsmittel
        Dim klemme As Global.RALLATIX.Artikel.Haken = Nothing

        If TypeOf (getGrundProfil()) Is Global.RALLATIX.Artikel.Haken Then
            ' This assignment needs no explicit cast from the profile's declared type because
            ' Option Strict Off allows the implicit narrowing.
            klemme = getGrundProfil()
        Else
            Return Global.Calnovia.Typ.Befestigungsmittel.NICHTBERUECKSICHTIGT
        End If

        If klemme.Artikelnummer = "340006" Then        'universal Runddachhaken
            Return Global.Calnovia.Typ.Befestigungsmittel.BIBERSCHWANZ
        ElseIf klemme.Artikelnummer = "340030" Then    'Universal-Sparrenhaken
            Return Global.Calnovia.Typ.Befestigungsmittel.BIBERSCHWANZ
        ElseIf klemme.Artikelnummer = "340054" Then    'roter pfannenhaken
            Return Global.Calnovia.Typ.Befestigungsmittel.BIBERSCHWANZ
        ElseIf klemme.Artikelnummer = "340078" Then    'Dachhaken Dimension: 270-300Ziegelhöhe up to 300Ziegelhöhe
            Return Global.Calnovia.Typ.Befestigungsmittel.BIBERSCHWANZ
        ElseIf klemme.Artikelnummer = "340102" Then    'Universalhaken 180-290Ziegelhöhe up to 180Ziegelhöhe
            Return Global.Calnovia.Typ.Befestigungsmittel.BIBERSCHWANZ
        ElseIf klemme.Artikelnummer = "340126" Then    'Haken-Satz
            Return Global.Calnovia.Typ.Befestigungsmittel.BIBERSCHWANZ
        End If

        Return Global.Calnovia.Typ.Befestigungsmittel.NICHTBERUECKSICHTIGT

    End Function


    ''' <summary>
    ''' The distance comes from the base profile only for a single-layer clamp system. Every other
    ''' system, or no system at all, gets a fixed 20 mm.
    ''' </summary>
    Public Function getEndKlemmabstand_mm() As Double
        If TypeOf Me.m_IGestellsystem Is EinlagigesKlemmsystem Then
            Return Me.GrundProfil.getEndklemmabstand
        Else
            Return 20
        End If
    End Function


    ''' <summary>
    ''' Does nothing, so hook distribution on the roof element stays exactly as it was before the
    ''' call.
    ''' </summary>
    Public Overrides Sub vereinheitlicheDachhackenVerteilung(ByVal p_roofElement As Galnelio.Dachzeichnung.RoofElemente)
    End Sub


    Public Overrides Function istAufstaenderung() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' TypeOf on Nothing yields False, so without a system object all three layer checks report
    ''' False.
    ''' </summary>
    Public Overrides Function istEinlagig() As Boolean
        Return TypeOf Me.m_IGestellsystem Is EinlagigesKlemmsystem
    End Function
    Public Overrides Function istIndach() As Boolean
        Return False
    End Function
    Public Overrides Function istZweilagig() As Boolean
        Return TypeOf Me.m_IGestellsystem Is ZweilagigesKlemmsystem
    End Function
    Public Overrides Function istEinlege() As Boolean
        Return TypeOf Me.m_IGestellsystem Is EinlegeSystem
    End Function
    Public Sub setQuerMontage(ByVal p_moeglich As Boolean)
        Me.m_modulQuerMontagBeimZweilagigenErlaubt = p_moeglich
    End Sub
    ''' <summary>
    ''' Falls back to SPARRENDACH when there is no parent page. Otherwise the roof construction is
    ''' taken from ParentPage through the implicit conversion that Option Strict Off permits.
    ''' </summary>
    Public Overrides Function istHochkantMontageZulaessig() As Boolean
        Dim dt As Galnelio.Typ.Dachkonstruktion
        dt = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
        If Me.ParentPage IsNot Nothing Then
            dt = Me.ParentPage
        End If
        Return Me.m_IGestellsystem.HochkantmontageMoeglich(dt)
    End Function
    Public Overrides Function istQuerMontageZulaessig() As Boolean
        Dim dt As Galnelio.Typ.Dachkonstruktion
        dt = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
        If Me.ParentPage IsNot Nothing Then
            dt = Me.ParentPage
        End If

        Return Me.m_IGestellsystem.QuermontageMoeglich(dt)

    End Function
    Public Overrides Function getIllu() As System.Drawing.Bitmap
        Return Nothing
    End Function
    ''' <summary>
    ''' Together with the minimum below, this fixes the allowed roof pitch to 10 to 90 degrees. The
    ''' minimum does not depend on p_schwelle.
    ''' </summary>
    Public Overrides Function getMaxDachNeigung_Grad() As Integer
        Return 90
    End Function
    Public Overrides Function getMinDachNeigung_Grad(Optional p_schwelle As Integer = 0) As Integer
        Return 10
    End Function
    Public Overrides Function getErrorTextKeyNeigung() As String
        Return String.Empty
    End Function
    Public Overrides Function istDachkonstruktionFuerStatikWichtig() As Boolean
        Return True
    End Function
    Public Overrides Function getMaximalzuUberspringendeSparrenOderPfetten(ByVal p_gesamtRafter As Integer, ByVal p_SchrittWeiteDurchSpannweite As Integer, ByVal p_index As Integer, ByVal p_anzHakenProRafter As Integer, ByVal p_anzRest As Integer, ByVal p_zuvielRafter As Integer, ByVal p_restNoetigeRafter As Integer) As Integer
        Return 0
    End Function
    Public Overrides Sub berechneUndSetzeStatik()
    End Sub

#End Region

    ''' <summary>
    ''' r_bill is created when it is Nothing, and because it is ByRef the caller also receives the
    ''' new instance. The bill comes back without new items when the drawing's module is not a
    ''' PVModul or no system object is set. Otherwise every item from the system's own parts list is
    ''' appended. Each item must be a BillOfMaterialsItem, or CType throws InvalidCastException.
    ''' </summary>
    Public Overloads Function berechneStueckliste(ByRef r_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials

        If r_bill Is Nothing Then
            r_bill = New BillOfMaterials
        End If

        Dim _modul As Galnelio.Artikel.PVModul = Nothing
        If TypeOf r_DatenDachzeichnung.PVModul Is Galnelio.Artikel.PVModul Then
            _modul = r_DatenDachzeichnung.PVModul
        Else
            Return r_bill
        End If

        If m_IGestellsystem Is Nothing Then
            Return r_bill
        End If


        Dim lstItems As List(Of Galnelio.[Interface].BillOfMaterials.IBillOfMaterialsItem) = m_IGestellsystem.getStueckliste(r_DatenDachzeichnung)

        For Each _item As Galnelio.[Interface].BillOfMaterials.IBillOfMaterialsItem In lstItems
            r_bill.addItem(CType(_item, BillOfMaterialsItem))
        Next

        Return r_bill
    End Function

    ''' <summary>
    ''' Each clamp kind is added only when the system supplies an article for this module, with its
    ''' count converted to Decimal. The mid clamps are still added when no end clamp was found.
    ''' </summary>
    Private Sub klemmenHinzufuegen(ByRef r_bill As BillOfMaterials, p_PVModul As Galnelio.Artikel.PVModul, p_anzahlEndKlemmen As Integer, p_anzahlMittelKlemmen As Integer, dachid As Integer)
        Dim endklemme As Klemme = Nothing
        Dim mittelklemme As Klemme = Nothing
        endklemme = Me.getEndKlemme(p_PVModul)
        mittelklemme = Me.getMittelKlemme(p_PVModul)

        If endklemme IsNot Nothing Then
            r_bill.addItem(New BillOfMaterialsItem(-1, New Decimal(p_anzahlEndKlemmen), Decimal.One, endklemme, dachid))
        End If
        If mittelklemme Is Nothing Then Exit Sub
        r_bill.addItem(New BillOfMaterialsItem(-1, New Decimal(p_anzahlMittelKlemmen), Decimal.One, mittelklemme, dachid))

    End Sub
    ''' <summary>
    ''' Only gable-roof fields contribute: each adds (rows - 1) * columns. For example, a gable
    ''' field with 3 rows and 4 columns adds 8, and any other field adds 0.
    ''' </summary>
    Private Function calcAnzahlSicherheitsHaken(p_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Integer
        Dim sicherheitsHaken As Integer = 0
        For Each modulfeld As Modulfield In p_DatenDachzeichnung.ListeModulfelder
            If modulfeld.IstSatteldach Then
                sicherheitsHaken += (modulfeld.AnzahlZeilen - 1) * modulfeld.AnzahlSpalten 'on all with extra mounting site in the height per mounting area
            End If
        Next
        Return sicherheitsHaken
    End Function
    ''' <summary>
    ''' Returns a Point with X as the number of units and Y as the amount per unit. CInt uses
    ''' banker's rounding. For 40 the result is (40, 1). For 80: 80/50 = 1.6 rounds to 2, and 80/2 =
    ''' 40, giving (2, 40). For 250 the second block overwrites the first: 250/10 = 25, and 250/25 =
    ''' 10, giving (25, 10).
    ''' </summary>
    Private Function getVerpackungsAnzahlUndVEP(ByVal p_gesamtanzahl As Integer) As Point
        Dim vEPAnz As Integer
        Dim verpackungsAnz As Integer
        vEPAnz = p_gesamtanzahl
        verpackungsAnz = 1
        If p_gesamtanzahl > 50 Then
            vEPAnz = CInt(Max(p_gesamtanzahl / 50, 1))
            verpackungsAnz = CInt(p_gesamtanzahl / vEPAnz)
        End If
        If p_gesamtanzahl > 100 Then
            vEPAnz = CInt(Max(p_gesamtanzahl / 10, 1))
            verpackungsAnz = CInt(p_gesamtanzahl / vEPAnz)
        End If
        Dim p As New Point(vEPAnz, verpackungsAnz)
        Return p
    End Function

    ''' <summary>
    ''' All four cut-list builders follow the same pattern: pick the base or cross profile, call
    ''' fuelleVerfuegbareSchienen, then delegate. The result is built from the rail list, that
    ''' profile and the bar-stock flag.
    ''' </summary>
    Public Function getListeSchienenZugesaegt_IProfil(p_ListeSchienen As List(Of Rail), p_NurStangenWare As Boolean) As List(Of Galnelio.[Interface].Statik.IProfil)

        Dim _grundSchiene As Schiene = getGrundProfil()
        fuelleVerfuegbareSchienen(_grundSchiene)


        Return berechneListeIProfilZugesaegt(p_ListeSchienen, _grundSchiene, p_NurStangenWare)

    End Function
    ''' <summary>
    ''' Uses the cross profile instead of the base profile. Otherwise it matches the base-rail
    ''' variant.
    ''' </summary>
    Public Function getListeQuerschienenZugesaegt_IProfil(p_ListeQuerschienen As List(Of Rail), p_PVModul As Galnelio.Artikel.PVModul, p_Mittelschiene As Boolean, p_NurStangenWare As Boolean) As List(Of Galnelio.[Interface].Statik.IProfil)

        Dim _grundSchiene As Schiene = getQuerProfil()
        fuelleVerfuegbareSchienen(_grundSchiene)


        Return berechneListeIProfilZugesaegt(p_ListeQuerschienen, _grundSchiene, p_NurStangenWare)

    End Function
    Public Function getListeGrundSchienenZugesaegt_IProfil(p_ListeSchienen As List(Of Rail), p_PVModul As Galnelio.Artikel.PVModul, p_NurStangenWare As Boolean) As List(Of Galnelio.[Interface].Statik.IProfil)

        Dim _grundSchiene As Schiene = getGrundProfil()
        fuelleVerfuegbareSchienen(_grundSchiene)


        Return berechneListeIProfilZugesaegt(p_ListeSchienen, _grundSchiene, p_NurStangenWare)

    End Function
    ''' <summary>
    ''' Returns Rail items instead of IProfil. The False argument is passed unchanged to the
    ''' base-class helper.
    ''' </summary>
    Public Function getListeSchienenZugesaegt(p_ListeSchienen As List(Of Rail), p_NurStangenWare As Boolean) As List(Of Rail)

        Dim _grundSchiene As Schiene = getGrundProfil()
        fuelleVerfuegbareSchienen(_grundSchiene)


        Return berechneListeDachzeichnungItemZugesaegt(p_ListeSchienen, False, _grundSchiene, p_NurStangenWare)

    End Function

    ''' <summary>
    ''' The body is empty, so the calls from the cut-list builders have no effect on the available
    ''' rails.
    ''' </summary>
    <Obsolete("mal schauen ob mans braucht")>
    Private Sub fuelleVerfuegbareSchienen(ByVal p_Grundschiene As Schiene)

    End Sub

    ''' <summary>
    ''' Dispatches on the system's runtime type. The two clamp systems spell their method
    ''' differently (getEndKlemme / getEndklemme). The insert system and unknown types give Nothing.
    ''' </summary>
    Private Function getEndKlemme(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Klemme
        If Me.m_IGestellsystem Is Nothing Then Return Nothing
        If TypeOf Me.m_IGestellsystem Is EinlagigesKlemmsystem Then
            Return CType(Me.m_IGestellsystem, EinlagigesKlemmsystem).getEndKlemme(p_PVModul)
        ElseIf TypeOf Me.m_IGestellsystem Is ZweilagigesKlemmsystem Then
            Return CType(Me.m_IGestellsystem, ZweilagigesKlemmsystem).getEndklemme(p_PVModul)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' A module is kept only if both a mid clamp and an end clamp exist for it, and input order is
    ''' preserved. Since both lookups return Nothing for any system other than the two clamp
    ''' systems, the result is then an empty list.
    ''' </summary>
    Public Function filtereModule(ByVal p_Module As List(Of Galnelio.Artikel.PVModul)) As List(Of Galnelio.Artikel.PVModul)
        ' für Mpmontage kommen nur module in frage, zu denen die entsprechenden
        ' Klemmen existieren, da kann man gleich alle auf nicht kompatiblen Modultyp
        ' sprich: Artikelname filtern

        Dim _lstModule As New List(Of Galnelio.Artikel.PVModul)

        For Each _pvMod As Galnelio.Artikel.PVModul In p_Module
            If getMittelKlemme(_pvMod) Is Nothing Then Continue For

            If getEndKlemme(_pvMod) Is Nothing Then Continue For

            _lstModule.Add(_pvMod)
        Next

        Return _lstModule
    End Function

    ''' <summary>
    ''' Mirrors getEndKlemme: the lookup goes to whichever clamp system is active, with Nothing for
    ''' a missing or non-clamp system.
    ''' </summary>
    Private Function getMittelKlemme(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Klemme
        If Me.m_IGestellsystem Is Nothing Then Return Nothing
        If TypeOf Me.m_IGestellsystem Is EinlagigesKlemmsystem Then
            Return CType(Me.m_IGestellsystem, EinlagigesKlemmsystem).getMittelKlemme(p_PVModul)
        ElseIf TypeOf Me.m_IGestellsystem Is ZweilagigesKlemmsystem Then
            Return CType(Me.m_IGestellsystem, ZweilagigesKlemmsystem).getMittelklemme(p_PVModul)
        Else
            Return Nothing
        End If
    End Function

End Class


End Namespace
