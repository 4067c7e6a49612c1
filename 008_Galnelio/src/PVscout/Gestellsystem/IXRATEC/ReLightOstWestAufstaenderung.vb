' Lays out and prices an east-west raised PV mounting in which every placed unit is a pair of
' tilted modules side by side, one turned to 270 degrees and one to 90 degrees, with a 0.1 m gap
' between them. Tilt, sun angle and aisle width live in three fields that are set by the
' constructors or ReadXmlSelect, saved by WriteXml and compared by Equals. The tilt feeds
' getModulBreite_m and getModulHoehe_m, which drive ModulAbmessungEffektiv_m, the row pitch,
' getEinheit and the rear sheet length. platziereModule and addModul step through millimetre
' positions using unit size plus aisle width across and 20 mm down, shift each fresh unit with
' korrigiere_Positionen_und_Ausrichtung_der_PV_Module, and add it through
' fuege_Einheit_und_Module_hinzu only if every module fits the roof. getStueckliste turns the roof
' drawing's demand list into rails, stand parts and clamps, choosing the clamps by module frame
' and thickness.
Imports Galnelio.Dachzeichnung.Typ
Imports Galnelio.Typ
Imports Galnelio.Artikel
Imports Galnelio
Imports Galnelio.Config
Imports PVscout.Gestellsystem.IXRATEC.ModDatenbankIXRATEC
Imports PVscout.Gestellsystem.IXRATEC.Befestigungsschrauben
Imports PVscout.Gestellsystem.IXRATEC.ReLightSubKonstruktion

Namespace PVscout.Gestellsystem.IXRATEC
''' <summary>
''' platzierung ausgehend von der linken oberen modulecke
''' </summary>
Partial Public Class ReLightOstWestAufstaenderung
    Inherits BasisGestellIXRATEC
    Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem

    ''' <summary>
    ''' Leaves tilt, sun angle and aisle width at zero, so the aisle gap is 0 and cos(0) = 1 keeps
    ''' the module width unprojected until ReadXmlSelect or a setter fills them in.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The load, roof and fastener arguments go to the base class; only the tilt, the sun angle and
    ''' the aisle width are kept here, and the tilt arrives as whole degrees.
    ''' </summary>
    Public Sub New(ByVal p_Befestigungsmittel As Global.IXRATEC.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_EloxierteKlemmenVerwenden As Boolean, ByVal p_Holzschraube As Global.IXRATEC.Artikel.Schraube, ByVal p_HolzschraubeAktiv As Boolean, ByVal p_Aufstaenderungswinkel_Grad As Integer, ByVal p_SonnenEinfallswinkel_Grad As Integer, ByVal p_BreiteRevisionsgang_mm As Double)
        MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_EloxierteKlemmenVerwenden, p_Holzschraube, p_HolzschraubeAktiv)
        m_AufstaenderungWinkel = p_Aufstaenderungswinkel_Grad
        m_SonnenEinfallswinkel_Grad = p_SonnenEinfallswinkel_Grad
        m_BreiteRevisionsgang_mm = p_BreiteRevisionsgang_mm
    End Sub

    ''' <summary>
    ''' Used by Copy: the base class copies its own state first, then the three local fields are
    ''' copied from the template so the copy compares equal under Equals.
    ''' </summary>
    Public Sub New(ByVal p_Vorlage As ReLightOstWestAufstaenderung)
        MyBase.New(p_Vorlage)
        m_AufstaenderungWinkel = p_Vorlage.m_AufstaenderungWinkel
        m_SonnenEinfallswinkel_Grad = p_Vorlage.m_SonnenEinfallswinkel_Grad
        m_BreiteRevisionsgang_mm = p_Vorlage.m_BreiteRevisionsgang_mm
    End Sub

    ''' <summary>
    ''' Stand tilt in whole degrees; it has no setter, so only the constructors and ReadXmlSelect
    ''' change it, and it is read through Aufstaenderungswinkel_Grad.
    ''' </summary>
    Private m_AufstaenderungWinkel As Integer

#Region "public"

#Region "attr"


    Private m_SonnenEinfallswinkel_Grad As Integer
    ''' <summary>
    ''' The property name's spelling also serves as the XML element name in ReadXmlSelect and
    ''' WriteXml, so renaming it would change the saved format.
    ''' </summary>
    Public Property Sonneneinfallswinkwel_Grad() As Integer
        Get
            Return m_SonnenEinfallswinkel_Grad
        End Get
        Set(ByVal value As Integer)
            m_SonnenEinfallswinkel_Grad = value
        End Set
    End Property


    Private m_BreiteRevisionsgang_mm As Double
    ''' <summary>
    ''' Aisle width in millimetres; HorizontalAbstand_m divides it by 1000, so 800 becomes a 0.8 m
    ''' gap between neighbouring units in both placement methods.
    ''' </summary>
    Public Property BreiteRevisionsgang_mm As Double
        Get
            Return m_BreiteRevisionsgang_mm
        End Get
        Set(ByVal value As Double)
            m_BreiteRevisionsgang_mm = value
        End Set
    End Property

#End Region


#Region "get"

    ''' <summary>
    ''' Takes the first entry of the unfiltered rail type lookup; getStueckliste does not use it and
    ''' passes explicit types to the overloaded lookup instead.
    ''' </summary>
    Public ReadOnly Property SchienenTyp As Global.IXRATEC.Typ.Schienentyp
        Get
            Return ModDatenbankIXRATEC.getDatabase_IXRATECSchienentyp()(0)
        End Get
    End Property


    ''' <summary>
    ''' The Hochkant flag reaches both terms, but VertikalAbstand_m ignores it, while the effective
    ''' height switches between the plain module length and the projected module width.
    ''' </summary>
    Public Overrides ReadOnly Property AbstandModulspitzeZuModulspitze(ByVal p_Hochkant As Boolean) As Decimal
        Get
            ' Row pitch is the fixed 20 mm row gap plus the effective module height: 1.7 + 0.02
            ' gives 1.72 m.
            Return CSng(Me.VertikalAbstand_m(p_Hochkant)) + Me.ModulAbmessungEffektiv_m(p_Hochkant).Height
        End Get
    End Property

    ''' <summary>
    ''' Converts the stored whole-degree tilt to Decimal; the module projection,
    ''' getLaengeRueckblech_m and the NeigungGrad set in getEinheit all read the tilt through this
    ''' property.
    ''' </summary>
    Public Overrides ReadOnly Property Aufstaenderungswinkel_Grad As Decimal
        Get
            Return CInt(m_AufstaenderungWinkel)
        End Get
    End Property

#End Region


    ''' <summary>
    ''' Builds the bill of materials from the demand list of the roof drawing passed as Object; the
    ''' argument is cast directly to Dachzeichnung, so any other type fails the cast before a list
    ''' is built.
    ''' </summary>
    Public Overrides Function getStueckliste(p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
        ' Auslesen der Bedarfsliste der Dachzeichnung
        Dim stueckliste As New List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
        Dim Dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)

        Dim bedarfsliste As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Dachzeichnung.BedarfsListe

        ' With no demand list yet, an empty list is returned and no rails, stand parts or clamps
        ' are listed.
        If bedarfsliste Is Nothing Then Return stueckliste

        ' Each of the three rail lists from the demand list is paired with its own rail type: base
        ' mounting rails, cross mounting rails and middle cross rails with the east-west clamp
        ' type; getSchienen appends the results to stueckliste.
        getSchienen(stueckliste, bedarfsliste.ListeGrundMontageSchienen, ModDatenbankIXRATEC.getDatabase_IXRATECSchienentyp(Schienentyp.Get_PVRacks), Dachzeichnung.ID)
        getSchienen(stueckliste, bedarfsliste.ListeQuerMontageSchienen, ModDatenbankIXRATEC.getDatabase_IXRATECSchienentyp(Schienentyp.Get_PVRacks_Q), Dachzeichnung.ID)
        getSchienen(stueckliste, bedarfsliste.ListeMittelQuerSchienen, ModDatenbankIXRATEC.getDatabase_IXRATECSchienentyp(Schienentyp.PVRacks_Ost_West_Klemme), Dachzeichnung.ID)


        ' Sums Anzahl times Verpackungseinheit over the base mounting rails only; for example
        ' items 3 x 2000 and 1 x 4000 give 10000, which becomes 10 after the division by 1000
        ' below.
        Dim anzahl As Double = 0
        Dim Item As Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem
        For Each Item In bedarfsliste.ListeGrundMontageSchienen

            anzahl += CDbl(Item.Anzahl * Item.Verpackungseinheit)

        Next

        Dim Artikel As Galnelio.Artikel.Artikel = Nothing
        ' Each article is looked up by name and only added when the lookup returns something, so a
        ' missing article drops that one line without stopping the rest of the list.
        Artikel = getDatabaseArtikelIXRATEC(ReLight_19)
        ' Unlike the items below, the derived rail total sits in the third constructor argument,
        ' rounded to three decimals, with 1 in the second.
        If Not Artikel Is Nothing Then stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 1, Math.Round(anzahl / 1000, 3), Artikel, Dachzeichnung.ID))

        Artikel = getDatabaseArtikelIXRATEC(ReLight_21)
        ' Two of this article per stand support: 8 supports give 16.
        If Not Artikel Is Nothing Then stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, bedarfsliste.AnzahlAufstaenderungsStuetzen_St * 2, 1, Artikel, Dachzeichnung.ID))

        Artikel = getDatabaseArtikelIXRATEC(ReLight_Dreieck)
        ' One triangle per stand support.
        If Not Artikel Is Nothing Then stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, bedarfsliste.AnzahlAufstaenderungsStuetzen_St, 1, Artikel, Dachzeichnung.ID))

        Artikel = getDatabaseArtikelIXRATEC(ReLight_Hammerkopfschraube)
        ' Two hammer-head screws per stand support, matching the count of ReLight_21.
        If Not Artikel Is Nothing Then stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, bedarfsliste.AnzahlAufstaenderungsStuetzen_St * 2, 1, Artikel, Dachzeichnung.ID))

        ' getKlemmeOben yields the Endklammer variant, counted by the demand list's end clamp
        ' total; getKlemmeUnten below yields the mittig variant, counted by the middle clamp
        ' total.
        Artikel = getDatabaseArtikelIXRATEC(getKlemmeOben(Modul))
        If Not Artikel Is Nothing Then stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, bedarfsliste.AnzahlEndklemmen_St, 1, Artikel, Dachzeichnung.ID))

        Artikel = getDatabaseArtikelIXRATEC(getKlemmeUnten(Modul))
        If Not Artikel Is Nothing Then stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, bedarfsliste.AnzahlMittelklemmen_St, 1, Artikel, Dachzeichnung.ID))

        Artikel = getDatabaseArtikelIXRATEC(ReLight_Klammer)
        ' Counted per generator unit in the drawing, not per module: 5 units give 10.
        If Not Artikel Is Nothing Then stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Dachzeichnung.ListePvGeneratorEinheiten.Count * 2, 1, Artikel, Dachzeichnung.ID))


        Return stueckliste
    End Function


    ''' <summary>
    ''' Maps a framed module's thickness to a middle clamp name: 35, 40, 42, 45 and 50 each have
    ''' their own article, any other thickness such as 38 gets the Sonstige one, any frameless
    ''' module gets the nurGenoppt one, and a missing module yields Nothing.
    ''' </summary>
    Public Function getKlemmeUnten(p_PVModul As Galnelio.Artikel.PVModul) As String
        If p_PVModul Is Nothing Then Return Nothing
        Dim Artikelname As String = ""
        If p_PVModul.ModulRahmen = PVModulrahmen.RAHMEN Then
            Select Case (p_PVModul.Dicke_mm)
                Case 35
                    Artikelname = ReLight_EndKlemme_mittig_35
                Case 40
                    Artikelname = ReLight_EndKlemme_mittig_40
                Case 42
                    Artikelname = ReLight_EndKlemme_mittig_42
                Case 45
                    Artikelname = ReLight_EndKlemme_mittig_45
                Case 50
                    Artikelname = ReLight_EndKlemme_mittig_50
                Case Else
                    Artikelname = ReLight_EndKlemme_mittig_Sonstige
            End Select
        Else
            Artikelname = ReLight_EndKlemme_mittig_nurGenoppt
        End If
        Return Artikelname
    End Function

    ''' <summary>
    ''' Same thickness mapping as getKlemmeUnten but with the Endklammer articles; the two lists of
    ''' thicknesses need to stay in step, or the two clamp types would fall into different cases for
    ''' the same module.
    ''' </summary>
    Public Function getKlemmeOben(p_PVModul As Galnelio.Artikel.PVModul) As String
        If p_PVModul Is Nothing Then Return Nothing
        Dim Artikelname As String = ""
        If p_PVModul.ModulRahmen = PVModulrahmen.RAHMEN Then
            Select Case (p_PVModul.Dicke_mm)
                Case 35
                    Artikelname = ReLight_EndKlemme_Endklammer_35
                Case 40
                    Artikelname = ReLight_EndKlemme_Endklammer_40
                Case 42
                    Artikelname = ReLight_EndKlemme_Endklammer_42
                Case 45
                    Artikelname = ReLight_EndKlemme_Endklammer_45
                Case 50
                    Artikelname = ReLight_EndKlemme_Endklammer_50
                Case Else
                    Artikelname = ReLight_EndKlemme_Endklammer_Sonstige
            End Select
        Else
            Artikelname = ReLight_EndKlemme_Endklammer_nurGenoppt
        End If

        Return Artikelname
    End Function

#Region "AbstandModuleNeu"




    ''' <summary>
    ''' These one-dimensional system values are fixed and ignore their arguments; 0 is returned here
    ''' for the end clamp distance.
    ''' </summary>
    Public ReadOnly Property EndklemmAbstand_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.EndklemmAbstand_m
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property HakenProQm As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.HakenProQm
        Get
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' 99999 here and in the following limits acts as a bound no real roof reaches, so callers
    ''' comparing against it see no practical limit on cantilever, fastener spacing or rail length.
    ''' </summary>
    Public ReadOnly Property KragarmEindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
        Get
            Return 99999
        End Get
    End Property

    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return 99999
        End Get
    End Property

    ''' <summary>
    ''' The three-argument overload ignores its extra arguments and returns the same bound as the
    ''' single-argument form.
    ''' </summary>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean, p_MaxDKAbstand_m As Decimal, p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return 99999
        End Get
    End Property

    Public ReadOnly Property MaximaleSchienenlaenge_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
        Get
            Return 99999
        End Get
    End Property

    Public ReadOnly Property SchienenbreiteEindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
        Get
            ' A fixed rail width of 0.1 m.
            Return 0.1
        End Get
    End Property

    Public ReadOnly Property Toleranz_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.Toleranz_m
        Get
            ' A fixed tolerance of 1 mm.
            Return 0.001
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Portrait mounting is refused for every roof construction; getEinheit likewise always builds
    ''' units with hochkant False.
    ''' </summary>
    Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.HochkantmontageMoeglich
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' 9999 x 9999 m as maximum and 0 x 0 below as minimum place no size bound on a field.
    ''' </summary>
    Public Overrides ReadOnly Property MaximaleFelddimension_m() As System.Drawing.SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MaximaleFelddimension_m
        Get
            Dim CurrentSizeF As New SizeF(9999, 9999)
            Return CurrentSizeF
        End Get
    End Property

    Public Overrides ReadOnly Property MinimaleFelddimension_m() As System.Drawing.SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MinimaleFelddimension_m
        Get
            Dim CurrentSizeF As New SizeF(0, 0)
            Return CurrentSizeF
        End Get
    End Property


    ''' <summary>
    ''' Landscape mounting is allowed for every roof construction.
    ''' </summary>
    Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.QuermontageMoeglich
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Ein Modulfeld erzeugen
    ''' </summary>
    Public Overrides ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld
        Get
            ' A new field object of the matching IXRATEC.Modulfeld type is created on every read.
            Return New Global.IXRATEC.Modulfeld.ReLightOstWestAufstaenderung
        End Get
    End Property

#Region "Dimensionen"


    ''' <summary>
    ''' Ignores the flag; the aisle width in mm becomes metres, so 800 gives 0.8.
    ''' </summary>
    Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get
            Return Me.BreiteRevisionsgang_mm / 1000
        End Get
    End Property


    ''' <summary>
    ''' In portrait the roles swap: the width becomes the plain length and the height becomes the
    ''' projected module width.
    ''' </summary>
    Public Overrides ReadOnly Property ModulAbmessungEffektiv_m(ByVal p_Hochkant As Boolean) As System.Drawing.SizeF
        Get
            ' In landscape only the width is projected: getModulBreite_m already applies cos to the
            ' width, and the length is used as is. A 1000 x 1700 mm module at 10 degrees
            ' gives about 0.985 x 1.7 m.
            Dim CurrentSizeF As New SizeF(Me.getModulBreite_m(p_Hochkant), Me.getModulHoehe_m(p_Hochkant))
            Return CurrentSizeF
        End Get
    End Property


    ''' <summary>
    ''' A fixed 20 mm gap between rows, turned into 20 whole millimetres by both placement methods.
    ''' </summary>
    Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get
            Return 0.02
        End Get
    End Property

    ''' <summary>
    ''' Each of these three helpers turns degrees into radians, for example 30 to about 0.5236, and
    ''' the result is returned as Decimal.
    ''' </summary>
    Private Shared Function getAlpha(ByVal anstellwinkel_grad As Decimal) As Decimal
        Return anstellwinkel_grad * Math.PI / 180
    End Function

    Private Shared Function getBeta(ByVal neigung_grad As Decimal) As Decimal
        Return neigung_grad * Math.PI / 180
    End Function


    Private Shared Function getGamma(ByVal einfallwinkel_grad As Decimal) As Decimal
        Return einfallwinkel_grad * Math.PI / 180
    End Function

    ''' <summary>
    ''' Here alpha is one degree in radians, not the result of getAlpha. In portrait the height is
    ''' the projected width, so the result becomes Breite times sin(tilt), and 1000 mm at 10 degrees
    ''' gives 0.17365 after rounding to five places.
    ''' </summary>
    Function getLaengeRueckblech_m(p_hochkant As Boolean) As Double
        Dim alpha As Double = Math.PI / 180

        ' The height is Laenge, so this equals Laenge * tan(angle):
        ' 1.7 m at 10 degrees gives about 0.2998 m.
        getLaengeRueckblech_m = Math.Round(Me.ModulAbmessungEffektiv_m(p_hochkant).Height * Math.Tan(CDbl(Me.Aufstaenderungswinkel_Grad) * alpha), 5)

    End Function


#End Region


    ''' <summary>
    ''' Gap between the two modules inside one unit; getEinheit places the right module at the left
    ''' module's width plus these 100 mm.
    ''' </summary>
    Private ReadOnly Property AbstandZwischenModulen_m As Double
        Get
            Return 0.1
        End Get
    End Property

    ''' <summary>
    ''' Converts the requested area into roof millimetres, picks start, end and step of a unit grid
    ''' by one of three modes, and walks the grid placing each unit that fits until AnzModul is
    ''' reached. It returns True both after a normal run and after an exception, and does nothing
    ''' for arguments that are not RoofElemente.
    ''' </summary>
    Public Overrides Function platziereModule(ByVal addModulparameter As Galnelio.Interface.Gestellsystem.addModuleParameter, ByRef p_roofelemente As Object) As Boolean
        Try
            'add Module nur bei Dachelementen
            If TypeOf (p_roofelemente) Is Galnelio.Dachzeichnung.RoofElemente Then
                Dim currentrechteck As Galnelio.Dachzeichnung.RoofElemente = CType(p_roofelemente, Galnelio.Dachzeichnung.RoofElemente)
                ' The gaps become whole millimetres: a 0.8 m aisle gives 800 and the row gap gives
                ' 20.
                Dim horizontalAbstand_mm As Integer = CInt(Me.HorizontalAbstand_m(addModulparameter.ModulMontageHochkant) * 1000)
                Dim vertikalAbstand_mm As Integer = CInt(Me.VertikalAbstand_m(addModulparameter.ModulMontageHochkant) * 1000)
                Dim faktor As Double = currentrechteck.GetFactor
                ' Reverses the drawing transform used in
                ' korrigiere_Positionen_und_Ausrichtung_der_PV_Module: subtract the offset, divide
                ' by the factor and multiply by 10. X 250, offset 50 and factor 0.5 give (200 /
                ' 0.5) * 10 = 4000 mm.
                Dim bereichLinks_mm As Integer = CInt((addModulparameter.Bereich.Location.X - currentrechteck.OffsetXTemp_cm) / faktor * 10)
                Dim bereichOben_mm As Integer = CInt((addModulparameter.Bereich.Location.Y - currentrechteck.OffsetYTemp_cm) / faktor * 10)
                Dim bereichRechts_mm As Integer = CInt((addModulparameter.Bereich.Location.X - currentrechteck.OffsetXTemp_cm + addModulparameter.Bereich.Width) / faktor * 10)
                Dim bereichUnten_mm As Integer = CInt((addModulparameter.Bereich.Location.Y - currentrechteck.OffsetYTemp_cm + addModulparameter.Bereich.Height) / faktor * 10)
                Dim bereichBreite_mm As Integer = bereichRechts_mm - bereichLinks_mm
                Dim bereichHoehe_mm As Integer = bereichUnten_mm - bereichOben_mm
                ' A template unit is built once only to read its size for the step widths; every
                ' grid cell below builds its own fresh unit. For example, a unit width of 207 cm
                ' and an 800 mm aisle give a step of 2870 mm.
                Dim einheitVorlage As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = Me.getEinheit(currentrechteck, False)
                Dim schrittX_mm As Integer = CInt(einheitVorlage.Width_cm * 10 + horizontalAbstand_mm)
                Dim schrittY_mm As Integer = CInt(einheitVorlage.Height_cm * 10 + vertikalAbstand_mm)
                Dim versatzY_mm As Integer = 0
                Dim startX_mm As Integer = 0
                Dim startY_mm As Integer = 0
                Dim endeX_mm As Integer = 0
                Dim endeY_mm As Integer = 0
                Dim einheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit
                ' Baseline for the AnzModul checks inside the placement loops.
                Dim anzahlModuleVorher As Integer = currentrechteck.ListePVModule.Count

                ' First mode: a lower-left generator corner is given without a preset start, so
                ' the first unit's top sits one unit height above the corner and rows grow upward
                ' with a negative step. Columns count modules, and each unit holds two, so 5
                ' columns round up to 3 units.
                If addModulparameter.StartPosition Is Nothing AndAlso
                   Not addModulparameter.DachVoll AndAlso
                   addModulparameter.LinkeUntereGeneratoreckeVonObenLinksX_cm > 0 AndAlso
                   addModulparameter.LinkeUntereGeneratoreckeVonObenLinksY_cm > 0 AndAlso
                   addModulparameter.Reihen > 0 AndAlso
                   addModulparameter.Spalten > 0 Then

                    startX_mm = CInt(addModulparameter.LinkeUntereGeneratoreckeVonObenLinksX_cm * 10)
                    startY_mm = CInt(addModulparameter.LinkeUntereGeneratoreckeVonObenLinksY_cm * 10 - einheitVorlage.Height_cm * 10)
                    ' With start 1000, pitch 2870 and gap 800 the end is 1000 + 3 * 2870 - 800 =
                    ' 8810, so the loop places units at 1000, 3870 and 6740 and stops before 9610.
                    endeX_mm = CInt(startX_mm + Math.Ceiling(addModulparameter.Spalten / 2) * (einheitVorlage.Width_cm * 10 + horizontalAbstand_mm)) - horizontalAbstand_mm
                    ' With start 3300, row pitch 1720 and 2 rows the end is 3300 - 1720 - 20 =
                    ' 1560; the negative step then visits 3300 and 1580 and stops before -140,
                    ' giving two rows.
                    endeY_mm = CInt(startY_mm - (addModulparameter.Reihen - 1) * (einheitVorlage.Height_cm * 10 + vertikalAbstand_mm)) - vertikalAbstand_mm
                    schrittY_mm = schrittY_mm * -1

                ElseIf addModulparameter.StartPosition IsNot Nothing AndAlso
                   Not addModulparameter.DachVoll AndAlso
                   addModulparameter.Reihen > 0 AndAlso
                   addModulparameter.Spalten > 0 Then

                    ' Second mode: a preset corner with row and column counts, measured from the
                    ' roof margins, with the right and bottom edges taken from the roof's extent
                    ' in mm.
                    Select Case addModulparameter.StartPosition
                        Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSOBEN
                            startX_mm = CInt(currentrechteck.RandLinks_cm * 10)
                            startY_mm = CInt(currentrechteck.RandOben_cm * 10)
                            endeX_mm = CInt(startX_mm + Math.Ceiling(addModulparameter.Spalten / 2) * (einheitVorlage.Width_cm * 10 + horizontalAbstand_mm)) - horizontalAbstand_mm
                            endeY_mm = CInt(startY_mm + (addModulparameter.Reihen - 1) * (einheitVorlage.Height_cm * 10 + vertikalAbstand_mm))
                        ' versatzY keeps the positive pitch before it is negated; subtracting it
                        ' in the loop lifts every unit by one pitch so its bottom edge, not its
                        ' top, sits on the start line. A start of 10000 with a 1720 pitch puts the
                        ' first unit's top at 8280.
                        Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSUNTEN
                            startX_mm = CInt(currentrechteck.RandLinks_cm * 10)
                            startY_mm = CInt(currentrechteck.RoofBottom_mm - currentrechteck.RandUnten_cm * 10)
                            endeX_mm = CInt(startX_mm + Math.Ceiling(addModulparameter.Spalten / 2) * (einheitVorlage.Width_cm * 10 + horizontalAbstand_mm)) - horizontalAbstand_mm
                            endeY_mm = CInt(startY_mm - (addModulparameter.Reihen - 1) * (einheitVorlage.Height_cm * 10 + vertikalAbstand_mm)) - vertikalAbstand_mm
                            versatzY_mm = schrittY_mm
                            schrittY_mm = schrittY_mm * -1
                        ' x runs leftward from the right margin line with a negative step, while
                        ' rows still grow downward.
                        Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSOBEN
                            startX_mm = CInt(currentrechteck.Roofright_mm - currentrechteck.RandRechts_cm * 10)
                            startY_mm = CInt(currentrechteck.RandOben_cm * 10)
                            endeX_mm = CInt(currentrechteck.Roofright_mm - currentrechteck.RandRechts_cm * 10 - Math.Ceiling(addModulparameter.Spalten / 2) * (einheitVorlage.Width_cm * 10 + horizontalAbstand_mm))
                            endeY_mm = CInt(startY_mm + (addModulparameter.Reihen - 1) * (einheitVorlage.Height_cm * 10 + vertikalAbstand_mm))
                            schrittX_mm = schrittX_mm * -1
                        Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSUNTEN
                            startX_mm = CInt(currentrechteck.Roofright_mm - currentrechteck.RandRechts_cm * 10)
                            startY_mm = CInt(currentrechteck.RoofBottom_mm - currentrechteck.RandUnten_cm * 10)
                            endeX_mm = CInt(currentrechteck.Roofright_mm - currentrechteck.RandRechts_cm * 10 - Math.Ceiling(addModulparameter.Spalten / 2) * (einheitVorlage.Width_cm * 10 + horizontalAbstand_mm))
                            endeY_mm = CInt(startY_mm - (addModulparameter.Reihen - 1) * (einheitVorlage.Height_cm * 10 + vertikalAbstand_mm)) - vertikalAbstand_mm
                            schrittX_mm = schrittX_mm * -1
                            versatzY_mm = schrittY_mm
                            schrittY_mm = schrittY_mm * -1
                        ' Fits as many units as the area holds and centres the block: an area
                        ' width of 10000 with an 800 gap and a 2870 pitch gives floor(10800 /
                        ' 2870) = 3 units, using 3 * 2870 - 800 = 7810 and leaving 2190, so the
                        ' start moves in by 1095.
                        Case Galnelio.Dachzeichnung.Typ.StartPosition.ZENTRIERT
                            Dim anzahlSpalten As Integer = CInt(Math.Floor((bereichBreite_mm + horizontalAbstand_mm) / schrittX_mm))
                            Dim anzahlZeilen As Integer = CInt(Math.Floor((bereichHoehe_mm + vertikalAbstand_mm) / schrittY_mm))
                            Dim belegteBreite_mm As Integer = anzahlSpalten * schrittX_mm - horizontalAbstand_mm
                            Dim belegteHoehe_mm As Integer = anzahlZeilen * schrittY_mm - vertikalAbstand_mm
                            Dim restBreite_mm As Integer = bereichBreite_mm - belegteBreite_mm
                            Dim restHoehe_mm As Integer = bereichHoehe_mm - belegteHoehe_mm
                            startX_mm = bereichLinks_mm + CInt(restBreite_mm / 2)
                            startY_mm = bereichOben_mm + CInt(restHoehe_mm / 2)
                            endeX_mm = bereichRechts_mm - CInt(restBreite_mm / 2)
                            endeY_mm = bereichUnten_mm - CInt(restHoehe_mm / 2)
                        ' Starts at the explicit coordinate and grows rightward and upward to the
                        ' area's right and top edges, with the same one-pitch lift as the bottom
                        ' starts.
                        Case Galnelio.Dachzeichnung.Typ.StartPosition.UNBEKANNT
                            startX_mm = addModulparameter.StartKoordinate_mm.X
                            startY_mm = addModulparameter.StartKoordinate_mm.Y
                            endeX_mm = bereichRechts_mm
                            endeY_mm = bereichOben_mm
                            versatzY_mm = schrittY_mm
                            schrittY_mm = schrittY_mm * -1
                    End Select

                Else

                    ' Third mode, reached when the roof is to be filled or counts are missing: the
                    ' whole converted area is filled from the chosen corner, using the same
                    ' direction and lift rules as above but bounded by the area edges.
                    Select Case addModulparameter.StartPosition
                        Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSOBEN
                            startX_mm = bereichLinks_mm
                            startY_mm = bereichOben_mm
                            endeX_mm = bereichRechts_mm
                            endeY_mm = bereichUnten_mm
                        Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSUNTEN
                            startX_mm = bereichLinks_mm
                            startY_mm = bereichUnten_mm
                            endeX_mm = bereichRechts_mm
                            endeY_mm = bereichOben_mm
                            versatzY_mm = schrittY_mm
                            schrittY_mm = schrittY_mm * -1
                        Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSOBEN
                            startX_mm = bereichRechts_mm
                            startY_mm = bereichOben_mm
                            endeX_mm = bereichLinks_mm
                            endeY_mm = bereichUnten_mm
                            schrittX_mm = schrittX_mm * -1
                        Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSUNTEN
                            startX_mm = bereichRechts_mm
                            startY_mm = bereichUnten_mm
                            endeX_mm = bereichLinks_mm
                            endeY_mm = bereichOben_mm
                            schrittX_mm = schrittX_mm * -1
                            versatzY_mm = schrittY_mm
                            schrittY_mm = schrittY_mm * -1
                        Case Galnelio.Dachzeichnung.Typ.StartPosition.ZENTRIERT
                            Dim anzahlSpalten As Integer = CInt(Math.Floor((bereichBreite_mm + horizontalAbstand_mm) / schrittX_mm))
                            Dim anzahlZeilen As Integer = CInt(Math.Floor((bereichHoehe_mm + vertikalAbstand_mm) / schrittY_mm))
                            Dim belegteBreite_mm As Integer = anzahlSpalten * schrittX_mm - horizontalAbstand_mm
                            Dim belegteHoehe_mm As Integer = anzahlZeilen * schrittY_mm - vertikalAbstand_mm
                            Dim restBreite_mm As Integer = bereichBreite_mm - belegteBreite_mm
                            Dim restHoehe_mm As Integer = bereichHoehe_mm - belegteHoehe_mm
                            startX_mm = bereichLinks_mm + CInt(restBreite_mm / 2)
                            startY_mm = bereichOben_mm + CInt(restHoehe_mm / 2)
                            endeX_mm = bereichRechts_mm - CInt(restBreite_mm / 2)
                            endeY_mm = bereichUnten_mm - CInt(restHoehe_mm / 2)
                        Case Galnelio.Dachzeichnung.Typ.StartPosition.UNBEKANNT
                            startX_mm = addModulparameter.StartKoordinate_mm.X
                            startY_mm = addModulparameter.StartKoordinate_mm.Y
                            endeX_mm = bereichRechts_mm
                            endeY_mm = bereichOben_mm
                            versatzY_mm = schrittY_mm
                            schrittY_mm = schrittY_mm * -1
                    End Select

                End If

                ' Columns form the outer loop and rows the inner one; a negative step keeps a loop
                ' running while the counter is at or above its end. A unit that does not fit is
                ' dropped silently and the walk goes on.
                For spalte_mm As Integer = startX_mm To endeX_mm Step schrittX_mm
                    For zeile_mm As Integer = startY_mm To endeY_mm Step schrittY_mm
                        einheit = Me.getEinheit(currentrechteck, False)
                        ' Only y takes the lift, so bottom-started layouts shift units upward
                        ' while x is used as is.
                        einheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(einheit, spalte_mm, zeile_mm - versatzY_mm, faktor, currentrechteck.OffsetXTemp_cm, currentrechteck.OffsetYTemp_cm, currentrechteck, currentrechteck.RoofpointSize_cm)
                        fuege_Einheit_und_Module_hinzu(einheit, currentrechteck)
                        ' Integer.MaxValue means no limit. The count covers only the modules
                        ' placed in this call, not those already in the roof list.
                        If addModulparameter.AnzModul < Integer.MaxValue AndAlso currentrechteck.ListePVModule.Count - anzahlModuleVorher >= addModulparameter.AnzModul Then Exit For
                    Next
                    ' Repeats the limit check so that stopping inside a column also ends the
                    ' column loop.
                    If addModulparameter.AnzModul < Integer.MaxValue AndAlso currentrechteck.ListePVModule.Count - anzahlModuleVorher >= addModulparameter.AnzModul Then Exit For
                Next

                ' Resets the roof scale to 1 after placement, the same call made on the error
                ' path.
                currentrechteck.RoofScale(1)
            End If

        Catch ex As Exception
            ' The units placed so far stay. True keeps the roof from laying its own grid of
            ' single modules beside them, so only the scale is reset here.
            If TypeOf (p_roofelemente) Is Galnelio.Dachzeichnung.RoofElemente Then CType(p_roofelemente, Galnelio.Dachzeichnung.RoofElemente).RoofScale(1)
            Return True
        End Try
        Return True

    End Function


    ''' <summary>
    ''' Shifts every module of a unit by the given millimetre position and mutates the unit it was
    ''' given, which it also returns. The screen location is computed from the old PositionInMM
    ''' before that field is overwritten, so swapping the two steps would add the offset twice. For
    ''' a module at 2170 with x 1000, factor 0.5 and offset 50: 3170 * 0.5 / 10 + 50 = 208.5, which
    ''' CInt rounds to the even 208.
    ''' </summary>
    Private Shared Function korrigiere_Positionen_und_Ausrichtung_der_PV_Module(einheit As Object, x_Pos_mm As Integer, y_Pos_mm As Integer, factor As Double, offset_X_cm As Integer, offset_y_cm As Integer, re As Object, roofpointsize_cm As Single) As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit
        Dim p As Galnelio.Dachzeichnung.Controls.PVModul
        Dim offset_deg As Integer

        For Each p In CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit).PV_Module


            p.Location = New Point(CInt((p.PositionInMM.X + x_Pos_mm) * factor / 10 + offset_X_cm), CInt((p.PositionInMM.Y + y_Pos_mm) * factor / 10 + offset_y_cm))


            ' The stored mm position drops the roof point size converted from cm to mm; addModul
            ' passes 0 here, and platziereModule passes the roof's own size.
            p.PositionInMM = New Point(CInt(p.PositionInMM.X + x_Pos_mm - roofpointsize_cm * 10), CInt(p.PositionInMM.Y + y_Pos_mm - roofpointsize_cm * 10))


            ' On a roof that is not roof-parallel, each heading gains 180 minus the roof azimuth:
            ' azimuth 170 turns 270 and 90 into 280 and 100. The sum is not wrapped, so azimuth 0
            ' yields 450.
            If Not CType(re, Galnelio.Dachzeichnung.RoofElemente).parentRoof.Dachparallel Then
                offset_deg = 180 - CType(re, Galnelio.Dachzeichnung.RoofElemente).parentRoof.Ausrichtung_grad
                p.Ausrichtung_Grad = p.Ausrichtung_Grad + offset_deg
            End If
        Next
        Return einheit
    End Function


    ''' <summary>
    ''' Adds a unit only when einheit_passt accepts all of its modules, then appends those modules
    ''' one by one to ListePVModule, the list platziereModule counts against AnzModul.
    ''' </summary>
    Private Shared Sub fuege_Einheit_und_Module_hinzu(ByVal einheit As Object, ByRef re As Galnelio.Dachzeichnung.RoofElemente)

        If einheit_passt(einheit, re, False, False) Then
            re.PvGeneratorEinheiten.Add(einheit)
            Dim pvmodul As Galnelio.Dachzeichnung.Controls.PVModul
            For Each pvmodul In CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit).PV_Module
                re.ListePVModule.Add(pvmodul)
            Next
            If Not re.PvGeneratorEinheiten.Contains(einheit) Then
                re.PvGeneratorEinheiten.Add(einheit)
            End If
        End If

    End Sub


    ''' <summary>
    ''' For each selected unit, places the requested number of new units toward one side, each n
    ''' pitches away from the selected unit's Left_cm and Top_cm. With Left 100 cm, an 800 mm aisle
    ''' and a 207 cm width, RECHTS gives x 3870 for the first and 6740 for the second. It always
    ''' returns True; units that do not fit are skipped and later ones are still tried.
    ''' </summary>
    Public Overrides Function addModul(ByVal p_richtung As Galnelio.Typ.Richtung, ByVal p_anZahlAnzubauenderModule As Integer, ByVal roofElemente As Object) As Boolean
        Dim re As Galnelio.Dachzeichnung.RoofElemente
        Dim GeneratoreinheitliList As List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)
        Dim faktor As Double

        re = CType(roofElemente, Galnelio.Dachzeichnung.RoofElemente)
        GeneratoreinheitliList = re.getSelectedPvGeneratorEinheiten
        faktor = re.GetFactor

        For Each aktive_GeneratoreinheitControl As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit In GeneratoreinheitliList
            ' Gaps are read with hochkant False, matching the fixed orientation of getEinheit.
            Dim horizontalAbstand_mm As Integer = CInt(Me.HorizontalAbstand_m(False) * 1000)
            Dim vertikalAbstand_mm As Integer = CInt(Me.VertikalAbstand_m(False) * 1000)

            Select Case p_richtung
                Case Galnelio.Typ.Richtung.LINKS
                    For spalte As Integer = 1 To p_anZahlAnzubauenderModule
                        Dim neue_GeneratoreinheitControl As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = Me.getEinheit(re, False)
                        Dim x_pos_mm As Integer = CInt(aktive_GeneratoreinheitControl.Left_cm * 10 - spalte * horizontalAbstand_mm - spalte * neue_GeneratoreinheitControl.Width_cm * 10)
                        Dim y_pos_mm As Integer = CInt(aktive_GeneratoreinheitControl.Top_cm * 10)
                        ' Roof point size 0 is passed because the position comes from an existing
                        ' unit rather than from the converted area used in platziereModule.
                        neue_GeneratoreinheitControl = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(neue_GeneratoreinheitControl, x_pos_mm, y_pos_mm, faktor, re.OffsetXTemp_cm, re.OffsetYTemp_cm, re, 0)
                        fuege_Einheit_und_Module_hinzu(neue_GeneratoreinheitControl, re)
                    Next
                Case Galnelio.Typ.Richtung.RECHTS
                    For spalte As Integer = 1 To p_anZahlAnzubauenderModule
                        Dim neue_GeneratoreinheitControl As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = Me.getEinheit(re, False)
                        Dim x_pos_mm As Integer = CInt(aktive_GeneratoreinheitControl.Left_cm * 10 + spalte * horizontalAbstand_mm + spalte * neue_GeneratoreinheitControl.Width_cm * 10)
                        Dim y_pos_mm As Integer = CInt(aktive_GeneratoreinheitControl.Top_cm * 10)
                        neue_GeneratoreinheitControl = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(neue_GeneratoreinheitControl, x_pos_mm, y_pos_mm, faktor, re.OffsetXTemp_cm, re.OffsetYTemp_cm, re, 0)
                        fuege_Einheit_und_Module_hinzu(neue_GeneratoreinheitControl, re)
                    Next
                Case Galnelio.Typ.Richtung.OBEN
                    For reihe As Integer = 1 To p_anZahlAnzubauenderModule
                        Dim neue_GeneratoreinheitControl As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = Me.getEinheit(re, False)
                        Dim x_pos_mm As Integer = CInt(aktive_GeneratoreinheitControl.Left_cm * 10)
                        ' Upward growth subtracts whole row pitches: Top 500 cm, a 170 cm unit and
                        ' a 20 mm gap give 5000 - 1720 = 3280 for the first new row.
                        Dim y_pos_mm As Integer = CInt(aktive_GeneratoreinheitControl.Top_cm * 10 - reihe * vertikalAbstand_mm - reihe * neue_GeneratoreinheitControl.Height_cm * 10)
                        neue_GeneratoreinheitControl = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(neue_GeneratoreinheitControl, x_pos_mm, y_pos_mm, faktor, re.OffsetXTemp_cm, re.OffsetYTemp_cm, re, 0)
                        fuege_Einheit_und_Module_hinzu(neue_GeneratoreinheitControl, re)
                    Next
                Case Galnelio.Typ.Richtung.UNTEN
                    For reihe As Integer = 1 To p_anZahlAnzubauenderModule
                        Dim neue_GeneratoreinheitControl As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = Me.getEinheit(re, False)
                        Dim x_pos_mm As Integer = CInt(aktive_GeneratoreinheitControl.Left_cm * 10)
                        Dim y_pos_mm As Integer = CInt(aktive_GeneratoreinheitControl.Top_cm * 10 + reihe * vertikalAbstand_mm + reihe * neue_GeneratoreinheitControl.Height_cm * 10)
                        neue_GeneratoreinheitControl = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(neue_GeneratoreinheitControl, x_pos_mm, y_pos_mm, faktor, re.OffsetXTemp_cm, re.OffsetYTemp_cm, re, 0)
                        fuege_Einheit_und_Module_hinzu(neue_GeneratoreinheitControl, re)
                    Next
            End Select
        Next

        ' The roof and monitor refresh and the scale reset run once after all selected units are
        ' handled, not once per unit.
        re.UpdateRoof()
        re.UpdateProjektMonitor12(True, False, False)
        re.RoofScale(1)
        Return True
    End Function


    ''' <summary>
    ''' In landscape the height is the plain module length (1700 mm gives 1.7); in portrait it is
    ''' the width projected by the tilt, 1000 mm at 10 degrees giving about 0.9848.
    ''' </summary>
    Friend Overrides Function getModulHoehe_m(ByVal p_Hochkant As Boolean) As Decimal
        If p_Hochkant Then
            Dim winkel As Double = CDbl(Me.Aufstaenderungswinkel_Grad)
            Return CDbl(Me.Modul.Breite_mm / 1000) * Math.Cos(winkel * Math.PI / 180)
        End If
        Return Me.Modul.Laenge_mm / 1000
    End Function


    ''' <summary>
    ''' Mirror of getModulHoehe_m, so exactly one module dimension is projected by cos(tilt)
    ''' whichever orientation is chosen.
    ''' </summary>
    Friend Overrides Function getModulBreite_m(ByVal p_Hochkant As Boolean) As Decimal
        If p_Hochkant Then
            Return Me.Modul.Laenge_mm / 1000
        End If
        Dim winkel As Double = CDbl(Me.Aufstaenderungswinkel_Grad)
        Return CDbl(Me.Modul.Breite_mm / 1000) * Math.Cos(winkel * Math.PI / 180)
    End Function


    ''' <summary>
    ''' Always builds a landscape unit of one row with two modules. A 1000 x 1700 mm module at 10
    ''' degrees gives a size of 985 x 1700 mm, and the right module then starts at 985 + 100 = 1085
    ''' mm. Both modules get the stand tilt as their inclination and opposite headings, which
    ''' korrigiere_Positionen_und_Ausrichtung_der_PV_Module may later turn with the roof.
    ''' </summary>
    Public Function getEinheit(re As Galnelio.Dachzeichnung.RoofElemente, mitRoofPointVersatz As Boolean) As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit
        Dim hochkant As Boolean = False
        Dim modulSize_mm As New Size(CInt(Me.getModulBreite_m(hochkant) * 1000), CInt(Me.getModulHoehe_m(hochkant) * 1000))
        Dim positionLinks As New Point(0, 0)
        Dim modulLinks As Galnelio.Dachzeichnung.Controls.PVModul = CType(Me.erzeugeModulAnLocationUndPosition(re, hochkant, positionLinks, modulSize_mm, mitRoofPointVersatz), Galnelio.Dachzeichnung.Controls.PVModul)
        modulLinks.Ausrichtung_Grad = 270
        modulLinks.NeigungGrad = CDbl(Me.Aufstaenderungswinkel_Grad)
        Dim positionRechts As New Point(CInt(modulLinks.sizeInMM.Width + Me.AbstandZwischenModulen_m * 1000), 0)
        Dim modulRechts As Galnelio.Dachzeichnung.Controls.PVModul = CType(Me.erzeugeModulAnLocationUndPosition(re, hochkant, positionRechts, modulSize_mm, mitRoofPointVersatz), Galnelio.Dachzeichnung.Controls.PVModul)
        modulRechts.Ausrichtung_Grad = 90
        modulRechts.NeigungGrad = CDbl(Me.Aufstaenderungswinkel_Grad)

        Dim moduleArray(1) As Galnelio.Dachzeichnung.Controls.PVModul
        moduleArray(0) = modulLinks
        moduleArray(1) = modulRechts
        Dim modulListe As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)(moduleArray)
        Dim modulZeilen As New List(Of IList(Of Galnelio.Dachzeichnung.Controls.PVModul))
        modulZeilen.Add(modulListe)

        Dim einheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = New GeneratorEinheitControl(modulListe, modulZeilen)
        Return einheit
    End Function


    ''' <summary>
    ''' Both checks must pass; einheit_wird_nicht_blockiert returns True as shown, so the result
    ''' follows einheit_passt_aufsDach.
    ''' </summary>
    Private Shared Function einheit_passt(einheit As Object, re As Object, modulfeld_passt As Boolean, modulspalte_passt As Boolean) As Boolean
        If Not einheit_passt_aufsDach(einheit, re, modulfeld_passt, modulspalte_passt) OrElse
          Not einheit_wird_nicht_blockiert(einheit, re) Then
            Return False
        End If
        Return True
    End Function


    ''' <summary>
    ''' Stops at the first module that ModulPasst rejects, fetching the free virtual region and the
    ''' valid real region afresh for each module. A unit without modules passes.
    ''' </summary>
    Private Shared Function einheit_passt_aufsDach(einheit As Object, re As Object, modulfeld_passt As Boolean, modulspalte_passt As Boolean) As Boolean
        Dim einheit_passt As Boolean = True

        For Each module_ In CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit).PV_Module
            If Not CType(re, Galnelio.Dachzeichnung.RoofElemente).ModulPasst(modulfeld_passt, modulspalte_passt, CType(module_, Galnelio.Dachzeichnung.Controls.PVModul),
                                          CType(re, Galnelio.Dachzeichnung.RoofElemente).GetRegionFreeVirtual, (CType(re, Galnelio.Dachzeichnung.RoofElemente).GetRegionValidReal(0, False))) Then
                einheit_passt = False
                Exit For
            End If

        Next
        Return einheit_passt
    End Function


    Private Shared Function einheit_wird_nicht_blockiert(einheit As Object, re As Object) As Boolean
        Return True
    End Function


    ''' <summary>
    ''' Relies on the copy constructor, so the base state and all three local fields are carried
    ''' over.
    ''' </summary>
    Public Overrides Function Copy() As Object
        Return New ReLightOstWestAufstaenderung(Me)
    End Function


    ''' <summary>
    ''' Handles the three local elements and hands every other element to the base class.
    ''' ReadElementString moves the reader past the element, and XmlConvert rejects malformed text,
    ''' for example "12.5" as a tilt, by throwing.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Select Case p_reader.LocalName
            Case "Aufstaenderungswinkel_Grad"
                m_AufstaenderungWinkel = Xml.XmlConvert.ToInt32(p_reader.ReadElementString)
            Case "Sonneneinfallswinkwel_Grad"
                m_SonnenEinfallswinkel_Grad = Xml.XmlConvert.ToInt32(p_reader.ReadElementString)
            Case "BreiteRevisionsgang_mm"
                m_BreiteRevisionsgang_mm = Xml.XmlConvert.ToDouble(p_reader.ReadElementString)
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
        Return True
    End Function

    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
        MyBase.WriteXml(writer)

        ' The element names must match the cases in ReadXmlSelect, misspelled sun angle included,
        ' or saved values would be lost when read back; the base class writes its part first.
        writer.WriteElementString("Aufstaenderungswinkel_Grad", Xml.XmlConvert.ToString(m_AufstaenderungWinkel))
        writer.WriteElementString("Sonneneinfallswinkwel_Grad", Xml.XmlConvert.ToString(m_SonnenEinfallswinkel_Grad))
        writer.WriteElementString("BreiteRevisionsgang_mm", Xml.XmlConvert.ToString(m_BreiteRevisionsgang_mm))
    End Sub

    ''' <summary>
    ''' Base equality is checked first. If p1 is not this type, the result rests on that check
    ''' alone; otherwise tilt, sun angle and aisle width must match, with the aisle width compared
    ''' as an exact Double.
    ''' </summary>
    Public Shared Overloads Function Equals(p1 As Object, p2 As Object) As Boolean
        Dim v1 As ReLightOstWestAufstaenderung
        Dim v2 As ReLightOstWestAufstaenderung

        If Not BasisGestellIXRATEC.Equals(p1, p2) Then Return False

        If TypeOf p1 Is ReLightOstWestAufstaenderung Then
            v1 = CType(p1, ReLightOstWestAufstaenderung)
        Else
            Return True
        End If

        v2 = CType(p2, ReLightOstWestAufstaenderung)

        If v1.Aufstaenderungswinkel_Grad <> v2.Aufstaenderungswinkel_Grad Then Return False
        If v1.Sonneneinfallswinkwel_Grad <> v2.Sonneneinfallswinkwel_Grad Then Return False
        If v1.BreiteRevisionsgang_mm <> v2.BreiteRevisionsgang_mm Then Return False

        Return True
    End Function

    ''' <summary>
    ''' The instance form passes Me as p1, so the type-specific comparison of the three local values
    ''' always runs.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        Return Equals(Me, obj)
    End Function
#End Region

End Class
End Namespace
