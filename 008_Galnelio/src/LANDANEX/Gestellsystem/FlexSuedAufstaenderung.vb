' Models a south-facing stand-mounted rack for PV modules, holding the stand angle, a sun angle, a
' rail type, and a set of wind and site parameters. It admits only modules of a certain width and
' falls back to the module database when a non-admitted one is assigned. getStueckliste turns a
' roof drawing and its requirement list into bill-of-materials lines. The cal_L functions derive
' edge and middle zone lengths from roof height, width and depth. ReadXmlSelect and WriteXml
' persist the state as pairs of element name and field, and Equals compares the stand angle, the
' sun angle and the rail type on top of the base comparison.
Imports System.Xml
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Dachzeichnung.Data
Imports LANDANEX.Datenbank

Namespace LANDANEX.Gestellsystem
Public Class FlexSuedAufstaenderung
    Inherits Basis
    Implements IEindimensionalesGestellsystem



#Region "Eigenschaften"
    ''' <summary>
    ''' The sun angle and the wind and site parameters below are plain stored values. In this file
    ''' they are read back only by WriteXml, and the sun angle also by Equals.
    ''' </summary>
    Public Property Sonneneinfallswinkwel_Grad() As Integer
        Get
            Return m_SonnenEinfallswinkel_Grad
        End Get
        Set(ByVal value As Integer)
            m_SonnenEinfallswinkel_Grad = value
        End Set
    End Property


    ''' <summary>
    ''' May be Nothing. WriteXml then omits its element, and ReadXmlSelect replaces it with a
    ''' freshly created instance when the element is read.
    ''' </summary>
    Public Property Schienentyp() As LANDANEX.Typ.Schienentyp
        Get
            Return m_Schienentyp
        End Get
        Set(ByVal value As LANDANEX.Typ.Schienentyp)
            m_Schienentyp = value
        End Set
    End Property


    Public Property HangabtriebskraftVernachlaessigbar() As Boolean
        Get
            Return m_HangabtriebskraftVernachlaessigbar
        End Get
        Set(ByVal value As Boolean)
            m_HangabtriebskraftVernachlaessigbar = value
        End Set
    End Property

    Public Property Wiederkehrintervall() As Double
        Get
            Return m_Wiederkehrintervall
        End Get
        Set(ByVal value As Double)
            m_Wiederkehrintervall = value
        End Set
    End Property

    Public Property Topograhiebeiwert() As Double
        Get
            Return m_Topograhiebeiwert
        End Get
        Set(ByVal value As Double)
            m_Topograhiebeiwert = value
        End Set
    End Property


    Public Property Haftreibungsbeiwert() As Double
        Get
            Return m_Haftreibungsbeiwert
        End Get
        Set(ByVal value As Double)
            m_Haftreibungsbeiwert = value
        End Set
    End Property

    Public Property Referenzstaudruck() As Double
        Get
            Return m_Referenzstaudruck
        End Get
        Set(ByVal value As Double)
            m_Referenzstaudruck = value
        End Set
    End Property

    <Obsolete("Diese Property kann nur benutzt werden wenn es für Polen Windlastzonen gibt.")>
    Public Property StandortWeniger10kmVonGrenzeWz1u2Entfernt() As Boolean
        Get
            Return m_StandortWeniger10kmVonGrenzeWz1u2Entfernt
        End Get
        Set(ByVal value As Boolean)
            m_StandortWeniger10kmVonGrenzeWz1u2Entfernt = value
        End Set
    End Property

    <Obsolete("Diese Property kann nur benutzt werden wenn es für Polen Windlastzonen gibt.")>
    Public Property BasiswindgeschwindigkeitenWz1u2Gemittelt() As Boolean
        Get
            Return m_BasiswindgeschwindigkeitenWz1u2Gemittelt
        End Get
        Set(ByVal value As Boolean)
            m_BasiswindgeschwindigkeitenWz1u2Gemittelt = value
        End Set
    End Property

    <Obsolete("Diese Property kann nur benutzt werden wenn es für Polen Windlastzonen gibt.")>
    Public Property Richtungsfaktor() As Double
        Get
            Return m_Richtungsfaktor
        End Get
        Set(ByVal value As Double)
            m_Richtungsfaktor = value
        End Set
    End Property

    Public Property EntfernungStandortZuNordseeBzwRingkobingFjord_km() As Double
        Get
            Return m_EntfernungStandortZuNordseeBzwRingkobingFjord_km
        End Get
        Set(ByVal value As Double)
            m_EntfernungStandortZuNordseeBzwRingkobingFjord_km = value
        End Set
    End Property

    Public Property GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms() As Double
        Get
            Return m_GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms
        End Get
        Set(ByVal value As Double)
            m_GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms = value
        End Set
    End Property

    Public Property LiegtSignifikanterGelaendeeinflussVor() As Boolean
        Get
            Return m_LiegtSignifikanterGelaendeeinflussVor
        End Get
        Set(ByVal value As Boolean)
            m_LiegtSignifikanterGelaendeeinflussVor = value
        End Set
    End Property

    Public Property Gelaendefaktor() As Double
        Get
            Return m_Gelaendefaktor
        End Get
        Set(ByVal value As Double)
            m_Gelaendefaktor = value
        End Set
    End Property

    Public Property GelaendeKorrekturfaktorStadtgebiet() As Double
        Get
            Return m_GelaendeKorrekturfaktorStadtgebiet
        End Get
        Set(ByVal value As Double)
            m_GelaendeKorrekturfaktorStadtgebiet = value
        End Set
    End Property

    Public Property Rauigkeitsfaktor() As Double
        Get
            Return m_Rauigkeitsfaktor
        End Get
        Set(ByVal value As Double)
            m_Rauigkeitsfaktor = value
        End Set
    End Property

    Public Property RauigkeitsKorrekturfaktorStadtgebiet() As Double
        Get
            Return m_RauigkeitsKorrekturfaktorStadtgebiet
        End Get
        Set(ByVal value As Double)
            m_RauigkeitsKorrekturfaktorStadtgebiet = value
        End Set
    End Property

    Public Property Turbulenzintensitaet() As Double
        Get
            Return m_Turbulenzintensitaet
        End Get
        Set(ByVal value As Double)
            m_Turbulenzintensitaet = value
        End Set
    End Property

    Public Property TurbulenzKorrekturfaktorStadtgebiet() As Double
        Get
            Return m_TurbulenzKorrekturfaktorStadtgebiet
        End Get
        Set(ByVal value As Double)
            m_TurbulenzKorrekturfaktorStadtgebiet = value
        End Set
    End Property


    ''' <summary>
    ''' Pitch is the row gap plus the projected module depth. Example: a 1.674 m effective depth
    ''' with an angle above 10 degrees gives 0.62 + 1.674 = 2.294 m.
    ''' </summary>
    Public Overloads Overrides ReadOnly Property AbstandModulspitzeZuModulspitze(ByVal p_Hochkant As Boolean) As Decimal
        Get
            Return Me.VertikalAbstand_m(p_Hochkant) + Me.ModulAbmessungEffektiv_m(p_Hochkant).Height
        End Get
    End Property

    ''' <summary>
    ''' ReadXmlSelect restores the field behind this from XML as an integer, so fractional angles do
    ''' not survive a save and load.
    ''' </summary>
    Public Overrides ReadOnly Property Aufstaenderungswinkel_Grad() As Decimal
        Get
            Return Me.m_AufstaenderungsWinkel
        End Get
    End Property

    ''' <summary>
    ''' The base module is set first because setPVModul inspects MyBase.Modul. If the new value is
    ''' not admitted, a database module replaces it, and the previous one is restored only when
    ''' setPVModul finds none.
    ''' </summary>
    Public Overrides Property Modul() As Galnelio.Artikel.PVModul
        Set(ByVal value As Galnelio.Artikel.PVModul)
            MyBase.Modul = value
            If Not PVModulzugelassen(value) Then
                setPVModul()
            End If
        End Set
        Get
            Return MyBase.Modul
        End Get
    End Property


#End Region

#Region "Stückliste"

    ''' <summary>
    ''' The argument must be a Dachzeichnung, because DirectCast throws on any other type. Without a
    ''' requirement list the result is an empty list. Quantities come from clamp counts, module
    ''' count and occupied field area.
    ''' </summary>
    Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of IBillOfMaterialsItem)

        Dim l_check = New List(Of IBillOfMaterialsItem)
        Dim l_Dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = DirectCast(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)
        Dim l_Artikel As Galnelio.Artikel.Artikel = Nothing

        Dim l_BedarfsListe = l_Dachzeichnung.BedarfsListe

        If l_BedarfsListe Is Nothing Then Return l_check
        If l_Dachzeichnung Is Nothing Then Return Nothing

        Dim anz_modulReihen As Integer = 0
        Dim anz_moduleGesamt As Integer = 0
        Dim fl_gesamtbelegteFlaeche_m2 As Double = 0
        ' Module count comes from the placed modules. Occupied area is the sum of width × depth
        ' over all module fields, and it drives only the front sheet quantity.
        If Not l_Dachzeichnung.ListePVModule Is Nothing Then anz_moduleGesamt = l_Dachzeichnung.ListePVModule.Count
        If Not l_Dachzeichnung.ListeModulfelder Is Nothing Then
            For Each tmp_modFeld In l_Dachzeichnung.ListeModulfelder
                anz_modulReihen += tmp_modFeld.PVModuleNebeneinander
                fl_gesamtbelegteFlaeche_m2 += tmp_modFeld.Breite_m * tmp_modFeld.Tiefe_m
            Next
        End If

        ' Each article is looked up by key and added only when found, so a missing database entry
        ' drops that line without an error. Every item is built with -1 and 1 around the quantity
        ' and tagged with the drawing ID.
        l_Artikel = ModDatenbank.GetDatabaseKlemmen("ART_Mittelklemme_Schuco")
        If Not l_Artikel Is Nothing Then
            l_check.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, l_BedarfsListe.AnzahlMittelklemmen_St, 1, l_Artikel, l_Dachzeichnung.ID))
        End If

        l_Artikel = ModDatenbank.GetDatabaseKlemmen("ART_Endklemme_Schuco")
        If Not l_Artikel Is Nothing Then
            l_check.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, l_BedarfsListe.AnzahlEndklemmen_St, 1, l_Artikel, l_Dachzeichnung.ID))
        End If

        l_Artikel = ModDatenbank.GetDatabaseUnterkonstruktion("ART_AluPressholm")
        If Not l_Artikel Is Nothing Then
            ' Press rails and back sheets are counted one per placed module.
            l_check.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, anz_moduleGesamt, 1, l_Artikel, l_Dachzeichnung.ID))
        End If

        l_Artikel = ModDatenbank.GetDatabaseSchrauben("ART_Fi8_6mm")
        If Not l_Artikel Is Nothing Then
            ' Screws, front and rear rails and left spacers each take half of all clamps. Example:
            ' 20 middle and 8 end clamps give 28 / 2 = 14.
            l_check.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, (l_BedarfsListe.AnzahlMittelklemmen_St + l_BedarfsListe.AnzahlEndklemmen_St) / 2, 1, l_Artikel, l_Dachzeichnung.ID))
        End If

        '/********* Schienen *********/
        l_Artikel = ModDatenbank.GetDatabaseSchiene("ART_SchieneVorne")
        If Not l_Artikel Is Nothing Then
            l_check.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, (l_BedarfsListe.AnzahlMittelklemmen_St + l_BedarfsListe.AnzahlEndklemmen_St) / 2, 1, l_Artikel, l_Dachzeichnung.ID))
        End If

        l_Artikel = ModDatenbank.GetDatabaseSchiene("ART_SchieneHinten")
        If Not l_Artikel Is Nothing Then
            l_check.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, (l_BedarfsListe.AnzahlMittelklemmen_St + l_BedarfsListe.AnzahlEndklemmen_St) / 2, 1, l_Artikel, l_Dachzeichnung.ID))
        End If

        l_Artikel = ModDatenbank.GetDatabaseSchiene("ART_AbstandshalterLinks")
        If Not l_Artikel Is Nothing Then
            l_check.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, (l_BedarfsListe.AnzahlMittelklemmen_St + l_BedarfsListe.AnzahlEndklemmen_St) / 2, 1, l_Artikel, l_Dachzeichnung.ID))
        End If

        l_Artikel = ModDatenbank.GetDatabaseSchiene("ART_AbstandshalterRechts")
        If Not l_Artikel Is Nothing Then
            ' The right spacer takes a quarter of all clamps, so the same 28 clamps give 28 / 4 =
            ' 7.
            l_check.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, (l_BedarfsListe.AnzahlMittelklemmen_St + l_BedarfsListe.AnzahlEndklemmen_St) / 4, 1, l_Artikel, l_Dachzeichnung.ID))
        End If

        l_Artikel = ModDatenbank.GetDatabaseSchiene("ART_Rueckblech")
        If Not l_Artikel Is Nothing Then
            l_check.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, anz_moduleGesamt, 1, l_Artikel, l_Dachzeichnung.ID))
        End If

        l_Artikel = ModDatenbank.GetDatabaseSchiene("ART_VorderblechMitte")
        If Not l_Artikel Is Nothing Then
            ' One middle front sheet is counted per started 5.2 m² of occupied area. Example: 30
            ' m² gives 30 / 5.2 ≈ 5.77, rounded up to 6.
            l_check.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Math.Ceiling(fl_gesamtbelegteFlaeche_m2 / 5.2), 1, l_Artikel, l_Dachzeichnung.ID))
        End If

        Return l_check


    End Function

#End Region

#Region "Layoutberechnung"

    ''' <summary>
    ''' L1 is the smaller of 1.5 × height and half the width. Example: height 2 and width 10 give
    ''' min(3, 5) = 3.
    ''' </summary>
    Public Function cal_L1_m(ByVal p_dachHoehe_m As Double, ByVal p_dachBreite_m As Double) As Double
        Return (If(1.5 * p_dachHoehe_m > p_dachBreite_m / 2, p_dachBreite_m / 2, 1.5 * p_dachHoehe_m))
    End Function

    ''' <summary>
    ''' L2 is the smaller of 1.5 × height and what remains of half the width after L1. In the same
    ''' example that is min(3, 5 − 3) = 2.
    ''' </summary>
    Public Function cal_L2_m(ByVal p_dachHoehe_m As Double, ByVal p_dachBreite_m As Double) As Double
        Return (If(1.5 * p_dachHoehe_m > p_dachBreite_m / 2 - Me.cal_L1_m(p_dachHoehe_m, p_dachBreite_m), p_dachBreite_m / 2 - Me.cal_L1_m(p_dachHoehe_m, p_dachBreite_m), 1.5 * p_dachHoehe_m))
    End Function

    ''' <summary>
    ''' L3 is the width left after both sides take L1 + L2, floored at 0. Example: 10 − 2 × (3 + 2)
    ''' = 0, and narrower results are clamped to 0.
    ''' </summary>
    Public Function cal_L3_m(ByVal p_dachHoehe_m As Double, ByVal p_dachBreite_m As Double) As Double
        Return (If(p_dachBreite_m - 2 * (Me.cal_L1_m(p_dachHoehe_m, p_dachBreite_m) + Me.cal_L2_m(p_dachHoehe_m, p_dachBreite_m)) < 0, 0, p_dachBreite_m - 2 * (Me.cal_L1_m(p_dachHoehe_m, p_dachBreite_m) + Me.cal_L2_m(p_dachHoehe_m, p_dachBreite_m))))
    End Function

    ''' <summary>
    ''' L4 is 3 × height when that is shorter than the depth, otherwise the whole depth. Example:
    ''' height 2 and depth 10 give 6.
    ''' </summary>
    Public Function cal_L4_m(ByVal p_dachHoehe_m As Double, ByVal p_dachTiefe_m As Double) As Double
        Return (If(3 * p_dachHoehe_m < p_dachTiefe_m, 3 * p_dachHoehe_m, p_dachTiefe_m))
    End Function

    ''' <summary>
    ''' When 3 × height is below the depth, L5 is the larger of 3 × height and depth − L4; otherwise
    ''' it is the depth. Example: max(6, 10 − 6) = 6.
    ''' </summary>
    Public Function cal_L5_m(ByVal p_dachHoehe_m As Double, ByVal p_dachTiefe_m As Double) As Double
        Return (If(3 * p_dachHoehe_m < p_dachTiefe_m, Math.Max(3 * p_dachHoehe_m, p_dachTiefe_m - Me.cal_L4_m(p_dachHoehe_m, p_dachTiefe_m)), p_dachTiefe_m))
    End Function

    Public Function cal_L6_m(ByVal p_dachTiefe_m As Double) As Double
        Return (p_dachTiefe_m)
    End Function
#End Region

#Region "Modulhandling"
    ''' <summary>
    ''' All three helpers convert degrees to radians, and the Double product is narrowed back to
    ''' Decimal. Example: 30 degrees gives about 0.5236.
    ''' </summary>
    Private Shared Function getAlpha(ByVal anstellwinkel_grad As Decimal) As Decimal
        Return (CDec(anstellwinkel_grad) * Math.PI / 180)
    End Function

    Private Shared Function getBeta(ByVal neigung_grad As Decimal) As Decimal
        Return (CDec(neigung_grad) * Math.PI / 180)
    End Function
    Private Shared Function getGamma(ByVal einfallwinkel_grad As Decimal) As Decimal
        Return (CDec(einfallwinkel_grad) * Math.PI / 180)
    End Function

    ''' <summary>
    ''' The back sheet length is the projected module depth times the tangent of the stand angle,
    ''' rounded to 5 places. Example: 1.674 × tan 10° ≈ 0.29517.
    ''' </summary>
    Public Function getLaengeRueckblech_m(ByVal p_hochkant As Boolean) As Double
        Dim x As Double = Math.PI / 180
        Return Math.Round((Me.ModulAbmessungEffektiv_m(p_hochkant).Height * Math.Tan(CDbl(Me.Aufstaenderungswinkel_Grad) * x)), 5)
    End Function

    ''' <summary>
    ''' Only modules whose width lies between 950 and 1000 mm inclusive are admitted. Nothing is
    ''' never admitted.
    ''' </summary>
    Protected Overridable Function PVModulzugelassen(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Boolean
        If p_PVModul Is Nothing Then Return False
        If p_PVModul.Breite_mm >= 950 AndAlso p_PVModul.Breite_mm <= 1000 Then
        Else
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Searches the module database for the first available admitted module, keeps the previous
    ''' module when none qualifies, and otherwise passes the found module on to the GUI routine.
    ''' </summary>
    Public Sub setPVModul()
        Try

            Dim res As List(Of Galnelio.Artikel.PVModul) = ModPVscout.getPVModulDatabase()

            If res Is Nothing Then Exit Sub
            Dim I As Integer = 0
            Dim l_ModulVorher As Galnelio.Artikel.PVModul = MyBase.Modul
            ' The loop stops at the first admitted module or at the end of the list. Unavailable
            ' entries set the module to Nothing, so the next entry is tried.
            While (MyBase.Modul Is Nothing OrElse Not Me.PVModulzugelassen(MyBase.Modul)) AndAlso I < res.Count
                MyBase.Modul = DirectCast(IIf(res(I).ArtikelIstVerfuegbar, res(I), Nothing), Galnelio.Artikel.PVModul)
                I += 1
            End While

            ' Without an admitted module in the list the current module stays as it is.
            If Not Me.PVModulzugelassen(MyBase.Modul) Then
                MyBase.Modul = l_ModulVorher
                Exit Sub
            End If

            ' This is reached only when an admitted module was found. That module goes to the GUI
            ' routine with Nothing as its first argument.
            ModPVscout.g_dlgMain_UserAuswahlModultyp_holeWerteVonGui(Nothing, MyBase.Modul)

        Catch Ex As Exception
            Console.WriteLine("Error")
            Console.WriteLine(Ex.StackTrace)
            Console.WriteLine(Ex.Message)

        End Try
    End Sub
#End Region

#Region "Serialization"

    ''' <summary>
    ''' Returns a new instance built from this one by the constructor that takes an instance.
    ''' </summary>
    Public Overrides Function Copy() As Object

        Return New FlexSuedAufstaenderung(Me)

    End Function

    ''' <summary>
    ''' Handles one element by its local name and returns True. Unknown names go to the base class.
    ''' Each element name must match the one WriteXml uses for the same field, or the value lands in
    ''' the wrong field on load.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean

        Select Case p_reader.LocalName
            Case "m_Modul"
                Dim l_TypName As String = p_reader.GetAttribute("Modul")
                Dim l_Typ As Type = Type.GetType(l_TypName)
                ' The type name from the attribute must resolve to a Schienentyp or a subtype of
                ' it; otherwise loading stops with an XmlException.
                If l_Typ Is Nothing OrElse Not GetType(LANDANEX.Typ.Schienentyp).IsAssignableFrom(l_Typ) Then
                    Throw New XmlException("Unbekannter Schienentyp: " & l_TypName)
                End If
                ' Creates the rail type through its parameterless constructor, then lets it read
                ' its own content from the same reader.
                Dim l_Schienentyp As LANDANEX.Typ.Schienentyp = DirectCast(l_Typ.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), LANDANEX.Typ.Schienentyp)
                Me.Schienentyp = l_Schienentyp
                Me.Schienentyp.ReadXml(p_reader)
            Case "m_Felder_BIM360"
                ' Read as an integer, so the stand angle always holds a whole number of degrees
                ' after loading.
                Me.m_AufstaenderungsWinkel = XmlConvert.ToInt32(p_reader.ReadElementString())
            Case "Sonneneinfallswinkel_Grad"
                Me.m_SonnenEinfallswinkel_Grad = XmlConvert.ToInt32(p_reader.ReadElementString())
            Case "m_AufstaenderungsListe"
                Me.m_HangabtriebskraftVernachlaessigbar = XmlConvert.ToBoolean(p_reader.ReadElementString())
            Case "m_AnzahlReihen"
                Me.m_Wiederkehrintervall = XmlConvert.ToDouble(p_reader.ReadElementString())
            Case "m_dblWindzone"
                Me.m_Topograhiebeiwert = XmlConvert.ToDouble(p_reader.ReadElementString())
            Case "m_VorbauListeAnordnung"
                Me.m_Haftreibungsbeiwert = XmlConvert.ToDouble(p_reader.ReadElementString())
            Case "m_ZusaetzlicherGewichtstoleranzfaktor"
                Me.m_Referenzstaudruck = XmlConvert.ToDouble(p_reader.ReadElementString())
            Case "m_Neigung"
                Me.m_StandortWeniger10kmVonGrenzeWz1u2Entfernt = XmlConvert.ToBoolean(p_reader.ReadElementString())
            Case "m_Sonneneinfallswinkel"
                Me.m_BasiswindgeschwindigkeitenWz1u2Gemittelt = XmlConvert.ToBoolean(p_reader.ReadElementString())
            Case "m_DistanzPVModuleZumFirst"
                Me.m_Richtungsfaktor = XmlConvert.ToDouble(p_reader.ReadElementString())
            Case "m_EntfernungStandortZuNordseeBzwRingkobingFjord_km"
                Me.m_EntfernungStandortZuNordseeBzwRingkobingFjord_km = XmlConvert.ToDouble(p_reader.ReadElementString())
            Case "m_Gelaendefaktor"
                Me.m_GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms = XmlConvert.ToDouble(p_reader.ReadElementString())
            Case "m_Neigungs_MountingID"
                Me.m_LiegtSignifikanterGelaendeeinflussVor = XmlConvert.ToBoolean(p_reader.ReadElementString())
            Case "m_DachListeAnordnung"
                Me.m_Gelaendefaktor = XmlConvert.ToDouble(p_reader.ReadElementString())
            Case "m_GelaendeKorrekturfaktorStadtgebiet"
                Me.m_GelaendeKorrekturfaktorStadtgebiet = XmlConvert.ToDouble(p_reader.ReadElementString())
            Case "m_Rauigkeitsklasse"
                Me.m_Rauigkeitsfaktor = XmlConvert.ToDouble(p_reader.ReadElementString())
            Case "m_Rauigkeitslaenge"
                Me.m_RauigkeitsKorrekturfaktorStadtgebiet = XmlConvert.ToDouble(p_reader.ReadElementString())
            Case "m_Modulmultiplikator"
                Me.m_Turbulenzintensitaet = XmlConvert.ToDouble(p_reader.ReadElementString())
            Case "m_ArtikelListeModul"
                Me.m_TurbulenzKorrekturfaktorStadtgebiet = XmlConvert.ToDouble(p_reader.ReadElementString())
            ' Whatever the base returns for names not handled here is passed through unchanged.
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Base data is written first, then the optional rail type, then one element per field. The
    ''' element names are paired with fields exactly as ReadXmlSelect expects them.
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

        MyBase.WriteXml(writer)
        ' The rail element stores the assembly-qualified type name so that ReadXmlSelect can
        ' recreate the same type.
        If Me.Schienentyp Is Nothing = False Then
            writer.WriteStartElement("m_Modul")
            writer.WriteAttributeString("Modul", Me.Schienentyp.GetType.AssemblyQualifiedName)
            Me.Schienentyp.WriteXml(writer)
            writer.WriteEndElement()
        End If

        ' XmlConvert formats the values culture-independently, so saved files load the same under
        ' any locale.
        writer.WriteElementString("m_Felder_BIM360", XmlConvert.ToString(Me.m_AufstaenderungsWinkel))
        writer.WriteElementString("Sonneneinfallswinkel_Grad", XmlConvert.ToString(Me.m_SonnenEinfallswinkel_Grad))
        writer.WriteElementString("m_AufstaenderungsListe", XmlConvert.ToString(Me.m_HangabtriebskraftVernachlaessigbar))
        writer.WriteElementString("m_AnzahlReihen", XmlConvert.ToString(Me.m_Wiederkehrintervall))
        writer.WriteElementString("m_dblWindzone", XmlConvert.ToString(Me.m_Topograhiebeiwert))
        writer.WriteElementString("m_VorbauListeAnordnung", XmlConvert.ToString(Me.m_Haftreibungsbeiwert))
        writer.WriteElementString("m_ZusaetzlicherGewichtstoleranzfaktor", XmlConvert.ToString(Me.m_Referenzstaudruck))
        writer.WriteElementString("m_Neigung", XmlConvert.ToString(Me.m_StandortWeniger10kmVonGrenzeWz1u2Entfernt))
        writer.WriteElementString("m_Sonneneinfallswinkel", XmlConvert.ToString(Me.m_BasiswindgeschwindigkeitenWz1u2Gemittelt))
        writer.WriteElementString("m_DistanzPVModuleZumFirst", XmlConvert.ToString(Me.m_Richtungsfaktor))
        writer.WriteElementString("m_EntfernungStandortZuNordseeBzwRingkobingFjord_km", XmlConvert.ToString(Me.m_EntfernungStandortZuNordseeBzwRingkobingFjord_km))
        writer.WriteElementString("m_Gelaendefaktor", XmlConvert.ToString(Me.m_GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms))
        writer.WriteElementString("m_Neigungs_MountingID", XmlConvert.ToString(Me.m_LiegtSignifikanterGelaendeeinflussVor))
        writer.WriteElementString("m_DachListeAnordnung", XmlConvert.ToString(Me.m_Gelaendefaktor))
        writer.WriteElementString("m_GelaendeKorrekturfaktorStadtgebiet", XmlConvert.ToString(Me.m_GelaendeKorrekturfaktorStadtgebiet))
        writer.WriteElementString("m_Rauigkeitsklasse", XmlConvert.ToString(Me.m_Rauigkeitsfaktor))
        writer.WriteElementString("m_Rauigkeitslaenge", XmlConvert.ToString(Me.m_RauigkeitsKorrekturfaktorStadtgebiet))
        writer.WriteElementString("m_Modulmultiplikator", XmlConvert.ToString(Me.m_Turbulenzintensitaet))
        writer.WriteElementString("m_ArtikelListeModul", XmlConvert.ToString(Me.m_TurbulenzKorrekturfaktorStadtgebiet))

    End Sub
#End Region

    ''' <summary>
    ''' Starts from the base comparison. It then compares the stand angle, the sun angle and the
    ''' rail type only when p1 is this type. p2 is then converted without a type check, so it must
    ''' be this type too.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean

        If Basis.Equals(p1, p2) = False Then Return False
        ' If the base found the objects equal and p1 is not this type, no further fields are
        ' compared.
        If Not TypeOf (p1) Is FlexSuedAufstaenderung Then Return True
        Dim obj1 As FlexSuedAufstaenderung = p1
        Dim obj2 As FlexSuedAufstaenderung = p2

        If obj1.Aufstaenderungswinkel_Grad <> obj2.Aufstaenderungswinkel_Grad Then Return False
        If obj1.Sonneneinfallswinkwel_Grad <> obj2.Sonneneinfallswinkwel_Grad Then Return False
        If LANDANEX.Typ.Schienentyp.Equals(obj1.Schienentyp, obj2.Schienentyp) = False Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Delegates to the shared overload with Me as the first object, so the field checks always run
    ''' for this type.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As System.Object) As Boolean

        Return Equals(Me, obj)
    End Function


End Class
End Namespace
