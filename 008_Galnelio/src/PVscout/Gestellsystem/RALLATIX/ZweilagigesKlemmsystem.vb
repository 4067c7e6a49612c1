' Models a two-layer clamped mounting rack for PV modules. Base rails are fixed with hooks, module
' carrier rails cross them, and the modules are held by end and middle clamps. The geometry
' members take module gaps, cantilevers and maximum fastening distances from the clamps found for
' the module and from rail-type tables fed with roof pitch, module height, wind pressure and snow
' load; HakenProQm combines these into a hook density. getStueckliste extends the base bill of
' materials from the drawing's demand list in a fixed order: rails with joints, clamps with their
' fasteners, cross connectors at rail intersections with their fasteners, then extra parts per
' rail. The two rail types and the clamp system are the state all of these read; Copy duplicates
' them and WriteXml and ReadXmlSelect round-trip them.
Imports RALLATIX.Modulfeld
Imports Galnelio
Imports Galnelio.Typ
Imports RALLATIX.Typ
Imports RALLATIX.Artikel
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Artikel

Namespace PVscout.Gestellsystem.RALLATIX
Partial Public Class ZweilagigesKlemmsystem
    Inherits BasisGestellRallaTix
    Implements IZweidimensionalesGestell
    ' Article keys of the cross-connector screws and the A-type cross connector; each holds its own name.
    Private Const ConstArtNrMobilrackM6x22SchraubeAnverbinderFuerKreuzverbinderKlemmsystem As String = "ConstArtNrMobilrackM6x22SchraubeAnverbinderFuerKreuzverbinderKlemmsystem"
    Private Const ConstArtNrMobilrackM6x25SchraubeimckToebenDefaultklapptippfuerZ1Kreuzverbinder As String = "ConstArtNrMobilrackM6x25SchraubeimckToebenDefaultklapptippfuerZ1Kreuzverbinder"
    Private Const ConstArtNrMobilrackM4x16SchraubefuerKreuzverbinderAundXLStandard As String = "ConstArtNrMobilrackM4x16SchraubefuerKreuzverbinderAundXLStandard"
    Private Const ConstArtNrZweilagigerKreuzverbinderA As String = "ConstArtNrZweilagigerKreuzverbinderA"

    ''' <summary>
    ''' Leaves both rail types and the clamp system as Nothing until they are set through the
    ''' properties or read from XML.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Passes load, roof and fastener data to the base class and keeps the module carrier rail
    ''' type, the base rail type and the clamp system that the geometry and bill-of-materials
    ''' members below read.
    ''' </summary>
    Public Sub New(ByVal p_Befestigungsmittel As Global.RALLATIX.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_EloxierteKlemmenVerwenden As Boolean, ByVal p_ModulTraegerschienentyp As Global.RALLATIX.Typ.Schienentyp, ByVal p_GrundTraegerschienentyp As Global.RALLATIX.Typ.Schienentyp, ByVal p_Klemmsystem As Global.RALLATIX.Typ.Klemmsystem, ByVal p_HammerkopfSchraubeZwischenBFMundSchiene As Boolean)
        MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_EloxierteKlemmenVerwenden, p_HammerkopfSchraubeZwischenBFMundSchiene)
        m_ModulTraegerschienentyp = p_ModulTraegerschienentyp
        m_GrundTraegerschienentyp = p_GrundTraegerschienentyp
        m_Klemmsystem = p_Klemmsystem
    End Sub

    ''' <summary>
    ''' Copy constructor used by Copy: the template's fastener must be a Haken or CType throws
    ''' InvalidCastException; rail types and clamp system are reference types, so the copy shares
    ''' the same objects with its template.
    ''' </summary>
    Public Sub New(ByVal p_Vorlage As ZweilagigesKlemmsystem)
        MyBase.New(CType(p_Vorlage.Befestigungsmittel, Global.RALLATIX.Artikel.Haken), p_Vorlage.Modul, p_Vorlage.Winddruck_kN_pro_m2, p_Vorlage.SchneelastAmBoden_kN_pro_m2, p_Vorlage.Dachneigung_Grad, p_Vorlage.EloxierteKlemmenVerwenden, p_Vorlage.HammerkopfSchraubeZwischenBFMundSchiene)
        m_ModulTraegerschienentyp = p_Vorlage.m_ModulTraegerschienentyp
        m_GrundTraegerschienentyp = p_Vorlage.m_GrundTraegerschienentyp
        m_Klemmsystem = p_Vorlage.m_Klemmsystem
    End Sub


    ''' <summary>
    ''' Fixed values in meters: fallback gaps of 33 mm at end clamps and 20 mm at middle clamps,
    ''' rail length bounds of 0.3 m to 20 m, and zero tolerance.
    ''' </summary>
    Private Const c_ENDKLEMMABSTAND_M As Decimal = 0.033D
    Private Const c_MITTELKLEMMASTAND_M As Decimal = 0.02D
    Private Const c_MAX_SCHIENENLAENGE_M As Decimal = 20D
    Private Const c_MIN_SCHIENENLAENGE_M As Decimal = 0.3D
    Private Const c_TOLERANZ_M As Decimal = 0D

    ''' <summary>
    ''' The bill of materials counts the drawing's cross-mounted rails with the module carrier type
    ''' and its ground-mounted rails with the base type; clamps and their screws follow the module
    ''' carrier type.
    ''' </summary>
    Private m_ModulTraegerschienentyp As Schienentyp
    Private m_GrundTraegerschienentyp As Schienentyp
    Private m_Klemmsystem As Klemmsystem

    Public Property ModulTraegerschienentyp As Schienentyp
        Get
            Return m_ModulTraegerschienentyp
        End Get
        Set(value As Schienentyp)
            m_ModulTraegerschienentyp = value
        End Set
    End Property

    Public Property GrundTraegerschienentyp As Schienentyp
        Get
            Return m_GrundTraegerschienentyp
        End Get
        Set(value As Schienentyp)
            m_GrundTraegerschienentyp = value
        End Set
    End Property

    Public Property Klemmsystem As Klemmsystem
        Get
            Return m_Klemmsystem
        End Get
        Set(value As Klemmsystem)
            m_Klemmsystem = value
        End Set
    End Property

    ''' <summary>
    ''' Gap of the end clamp chosen for the module, converted from mm to m (30 mm gives 0.03 m);
    ''' without a matching clamp it falls back to 0.033 m. getEndKlemme runs twice here, each time
    ''' searching the clamp data.
    ''' </summary>
    Public ReadOnly Property EndklemmAbstand_m As Decimal Implements IZweidimensionalesGestell.EndklemmAbstand_m
        Get
            If getEndKlemme(Modul) Is Nothing Then Return 0.033

            Return getEndKlemme(Modul).AbstandPVModule_mm / 1000
        End Get
    End Property

    Public ReadOnly Property HakenProQm As Decimal Implements IZweidimensionalesGestell.HakenProQm
        Get
            ' Estimates hooks per square meter on a fixed reference field of 100 by 100 upright
            ' modules, so the result depends only on module size, gaps, cantilevers and the rail
            ' spacing tables.
            Dim returnvalue As Decimal
            Dim anzahlModule As Integer = 100
            Dim anzahlModuleBreite As Integer = anzahlModule
            Dim anzahlModuleLaenge As Integer = anzahlModule
            Dim hochkant As Boolean = True

            ' Field size is 100 module lengths plus 99 gaps; upright, the vertical gap is 10 mm,
            ' so 1700 mm modules give 100 × 1.7 + 99 × 0.01 = 170.99 m.
            Dim feldLaenge As Double = anzahlModuleLaenge * Modul.Laenge_mm / 1000 + (anzahlModuleLaenge - 1) * Me.VertikalAbstand_m(hochkant)
            Dim feldBreite As Double = anzahlModuleBreite * Modul.Breite_mm / 1000 + (anzahlModuleBreite - 1) * Me.HorizontalAbstand_m(hochkant)

            ' Hooks along the field: length minus a cantilever at each end, divided by the maximum
            ' spacing and rounded up, never fewer than 2. Example: 170.99 m minus 2 × 0.51 m is
            ' 169.97 m; with a table spacing of 1.5 m this gives ceiling(113.31) = 114.
            Dim anzahlHakenLaenge As Integer = Math.Max(Math.Ceiling((feldLaenge - 2 * Me.KragarmZweidimensional_m) / Me.MaximalerBefestigungsMittelabstandErsteDimension_m(hochkant)), 2)
            ' Across the field the base rail table and the one-dimensional cantilever are used
            ' instead, with the same minimum of 2 hooks.
            Dim anzahlHakenBreite As Integer = Math.Max(Math.Ceiling((feldBreite - 2 * Me.KragarmEindimensional_m) / Me.MaximalerBefestigungsMittelabstandZweiteDimension_m(hochkant)), 2)

            Dim anzahlHaken As Integer = anzahlHakenBreite * anzahlHakenLaenge

            ' Total hooks divided by the field area in square meters.
            returnvalue = anzahlHaken / (feldLaenge * feldBreite)

            Return returnvalue

        End Get
    End Property

    Public ReadOnly Property KragarmEindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m

        Get
            ' 30 % of getModulBreite_m for upright modules, whatever orientation the field itself
            ' uses.
            Return Me.getAuskragungKragarmEindimensional_m(True)
        End Get
    End Property

    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean) As Decimal Implements IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandErsteDimension_m

        Get
            ' The module carrier rail type, called with ist1zu100Durchbiegung, supplies
            ' getTabellenwert for roof pitch, module height in the given orientation, wind
            ' pressure and snow load; the table value is returned as is.
            Dim maxD As Decimal = Me.ModulTraegerschienentyp(Me.ist1zu100Durchbiegung).getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(p_Hochkant), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2)
            Return maxD
        End Get
    End Property

    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandErsteDimension_m

        Get
            ' Gives the same value as the one-parameter overload, whatever the other two arguments
            ' are.
            Return MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
        End Get
    End Property

    Public ReadOnly Property MaximaleSchienenlaenge_m As Decimal Implements IZweidimensionalesGestell.MaximaleSchienenlaenge_m

        Get
            ' 20 m, which also bounds both sides of MaximaleFelddimension_m.
            Return c_MAX_SCHIENENLAENGE_M
        End Get
    End Property

    Public ReadOnly Property SchienenbreiteEindimensional_m As Decimal Implements IZweidimensionalesGestell.SchienenbreiteEindimensional_m

        Get
            Return 0.1D
        End Get
    End Property

    Public ReadOnly Property Toleranz_m As Decimal Implements IZweidimensionalesGestell.Toleranz_m
        Get
            Return c_TOLERANZ_M
        End Get
    End Property

    Public ReadOnly Property KragarmZweidimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.KragarmZweidimensional_m

        Get
            ' 30 % of the module length in meters, fixed to the upright case.
            Return Me.getAuskragungKragarmZweidimensional_m(True)
        End Get
    End Property

    Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(p_Hochkant As Boolean) As Decimal Implements IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
        Get
            ' Same table lookup as the first dimension, but on the base rail type.
            Dim maxD As Decimal = Me.GrundTraegerschienentyp(Me.ist1zu100Durchbiegung).getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(p_Hochkant), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2)
            Return maxD
        End Get
    End Property

    Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
        Get
            ' Gives the same value as the one-parameter overload, whatever the other two arguments
            ' are.
            Return MaximalerBefestigungsMittelabstandZweiteDimension_m(p_Hochkant)
        End Get
    End Property

    Public ReadOnly Property SchienenbreiteZweindimensional_m As Decimal Implements IZweidimensionalesGestell.SchienenbreiteZweindimensional_m

        Get
            Return 0.1D
        End Get
    End Property

#Region "IBasisGestell Member"

    Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Dachkonstruktion) As Boolean

        Get
            ' Upright mounting is offered for every roof construction.
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal

        Get
            ' For upright modules the horizontal gap is the middle clamp's gap in m (20 mm if no
            ' clamp is found); otherwise a fixed 1 mm.
            If Not p_Hochkant Then Return 0.001D
            Dim mittelklemme As Klemme = getMittelKlemme(Modul)
            If mittelklemme Is Nothing Then Return c_MITTELKLEMMASTAND_M
            Return mittelklemme.AbstandPVModule_mm / 1000
        End Get
    End Property

    Public Overrides ReadOnly Property MaximaleFelddimension_m As System.Drawing.SizeF

        Get
            ' Square field limit of the maximum rail length on each side.
            Return New SizeF(MaximaleSchienenlaenge_m, MaximaleSchienenlaenge_m)
        End Get
    End Property

    Public Overrides ReadOnly Property MinimaleFelddimension_m As System.Drawing.SizeF

        Get
            ' No lower field limit.
            Return New SizeF(0.0F, 0.0F)
        End Get
    End Property

    Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Dachkonstruktion) As Boolean

        Get
            ' Landscape mounting is offered for every roof construction.
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal

        Get
            ' Mirror of HorizontalAbstand_m: upright modules get a fixed 10 mm vertical gap,
            ' landscape modules the middle clamp's gap or 20 mm.
            If p_Hochkant Then Return 0.01D
            Dim mittelklemme As Klemme = getMittelKlemme(Modul)
            If mittelklemme Is Nothing Then Return c_MITTELKLEMMASTAND_M
            Return mittelklemme.AbstandPVModule_mm / 1000
        End Get
    End Property

    Public Overrides ReadOnly Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld

        Get
            ' A new KlemmenZweilagig is returned on each access.
            Return New KlemmenZweilagig()
        End Get
    End Property

    ''' <summary>
    ''' Base equality decides first; only when p1 is a ZweilagigesKlemmsystem are the module carrier
    ''' rail type, base rail type and clamp system compared as well, each through its type's shared
    ''' Equals.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        If Not BasisGestellRallaTix.Equals(p1, p2) Then Return False
        If Not TypeOf (p1) Is ZweilagigesKlemmsystem Then Return True
        Dim g1 As ZweilagigesKlemmsystem = p1
        Dim g2 As ZweilagigesKlemmsystem = p2

        If Not Schienentyp.Equals(g1.ModulTraegerschienentyp, g2.ModulTraegerschienentyp) Then
            Return False
        End If
        If Not Schienentyp.Equals(g1.GrundTraegerschienentyp, g2.GrundTraegerschienentyp) Then
            Return False
        End If
        If Not Global.RALLATIX.Typ.Klemmsystem.Equals(g1.Klemmsystem, g2.Klemmsystem) Then
            Return False
        End If
        Return True
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Routes to the shared comparison with this instance first, so base fields and the three
        ' members here all count.
        Return Equals(Me, obj)
    End Function

    Public Overrides Function Copy() As Object
        ' Goes through the copy constructor, so the copy shares the rail type and clamp system
        ' objects.
        Return New ZweilagigesKlemmsystem(Me)
    End Function

    Private Function getAuskragungKragarmEindimensional_m(ByVal p_Hochkant As Boolean) As Double
        Dim laengeAbschnitt_m As Double
        ' 30 % of the module width for the orientation, e.g. 1.0 m gives 0.3 m.
        laengeAbschnitt_m = Me.getModulBreite_m(p_Hochkant) * 0.3
        Return laengeAbschnitt_m
    End Function

    Private Function getAuskragungKragarmZweidimensional_m(ByVal p_Hochkant As Boolean) As Double
        Dim laengeAbschnitt_m As Double

        ' Laenge_mm times 0.3, converted to m: 1700 mm gives 0.51 m.
        laengeAbschnitt_m = CDbl(Modul.Laenge_mm) * 0.3 * 0.001
        Return laengeAbschnitt_m


    End Function

    Public Overrides Function getStueckliste(p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
        ' Starts from the base class's list and appends to it; every item added here carries the
        ' drawing's ID.
        Dim stueliAufgeklappt As List(Of IBillOfMaterialsItem) = MyBase.getStueckliste(p_Dachzeichung)
        ' The argument must be a Dachzeichnung; without a demand list the base items are returned
        ' unchanged.
        Dim dz As Galnelio.Dachzeichnung.Data.Dachzeichnung = p_Dachzeichung
        Dim bedListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = dz.BedarfsListe
        If bedListe Is Nothing Then Return stueliAufgeklappt


        'Schienen
        SchienenInStuecklisteHinzufuegen(stueliAufgeklappt, bedListe.ListeQuerMontageSchienen, Me.ModulTraegerschienentyp, dz.ID)
        ' Cross-mounted rails use the module carrier rail type, ground-mounted rails the base rail
        ' type; each call adds the rails and any joints they need.
        SchienenInStuecklisteHinzufuegen(stueliAufgeklappt, bedListe.ListeGrundMontageSchienen, Me.GrundTraegerschienentyp, dz.ID)


        'klemmen bzw Haken
        KlemmenInStuecklisteHinzufuegen(stueliAufgeklappt, bedListe.AnzahlEndklemmen_St, bedListe.AnzahlMittelklemmen_St, Me.ModulTraegerschienentyp, dz.ID)

        ' Cross connectors are counted from the number of points where the two rail layers cross.
        KreuzverbinderInStuecklisteHinzufuegen(stueliAufgeklappt, bedListe.AnzahlDerSchnittpunkteDerSchienen, Me.GrundTraegerschienentyp, Me.ModulTraegerschienentyp, dz.ID)

        ' For Z1 cross connectors with landscape modules, two parts of key 347743 per
        ' cross-mounted rail are added, once looked up as a substructure part and once as a screw,
        ' each only if found; demand items of 3 and 4 rails give 14 of each.
        If istZ1Kreuzverbinder(Me.GrundTraegerschienentyp, Me.ModulTraegerschienentyp) AndAlso Not dz.ModulAusrichtungHochkant Then
            Dim anzSchienen As Integer = 0
            For Each item As Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem In bedListe.ListeQuerMontageSchienen
                anzSchienen += item.Anzahl
            Next

            Dim moe As Unterkonstruktion = getDatabaseUnterkonstruktionRALLATIX("347743")
            If Not moe Is Nothing Then stueliAufgeklappt.Add(New Stueckliste.BillOfMaterialsItem(-1, anzSchienen * 2, 1, moe, dz.ID))
            Dim nobr As Schraube = getDatabaseSchraubenRALLATIX("347743")
            If Not nobr Is Nothing Then stueliAufgeklappt.Add(New Stueckliste.BillOfMaterialsItem(-1, anzSchienen * 2, 1, nobr, dz.ID))
        End If

        ' When istBfmEinschubhalter is set, the same two parts are added, two per ground-mounted
        ' rail.
        If istBfmEinschubhalter Then
            Dim anzSchienen As Integer = 0
            For Each item As Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem In bedListe.ListeGrundMontageSchienen
                anzSchienen += item.Anzahl
            Next

            Dim moe As Unterkonstruktion = getDatabaseUnterkonstruktionRALLATIX("347743")
            If Not moe Is Nothing Then stueliAufgeklappt.Add(New Stueckliste.BillOfMaterialsItem(-1, anzSchienen * 2, 1, moe, dz.ID))
            Dim nobr As Schraube = getDatabaseSchraubenRALLATIX("347743")
            If Not nobr Is Nothing Then stueliAufgeklappt.Add(New Stueckliste.BillOfMaterialsItem(-1, anzSchienen * 2, 1, nobr, dz.ID))
        End If


        Return stueliAufgeklappt
    End Function

    Private Sub SchienenInStuecklisteHinzufuegen(ByRef r_stueLi As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem), ByVal p_Schienen As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem), ByVal p_SchienenTyp As Schienentyp, ByVal dachid As Integer)
        ' Only the first rail returned for the type is used; with no match no rail item is added
        ' and, as anzVerbinder stays 0, no joints either.
        Dim schienenListe As List(Of Schiene) = ModDatenbankRALLATIX.PassendeSchienenAusDB(p_SchienenTyp)
        Dim anzVerbinder As Integer = 0
        If schienenListe.Count > 0 Then
            Dim schiene As Schiene = schienenListe(0)
            Dim anzSchiene As Integer = 0
            Dim schienenreste As New List(Of Decimal)
            Dim schienenlaenge As Double = schiene.SchienenLaenge_mm / 1000
            For Each elem As Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem In p_Schienen
                Dim summeV As Integer = 0
                ' Each demand item stands for Anzahl runs, each Verpackungseinheit mm long, and
                ' every run is cut from stock rails of SchienenLaenge_mm.
                For i = 1 To elem.Anzahl
                    Dim schienenrestlaenge As Double
                    Dim anzahlElemente As Integer
                    Dim restLaenge As Decimal

                    schienenrestlaenge = CDbl(elem.Verpackungseinheit / 1000)
                    ' With 6 m stock rails: a 14 m run takes 2 whole rails, leaves 2 m and needs 2
                    ' joints; a 12 m run takes 2 rails, leaves nothing and needs 1 joint; a 4 m
                    ' run takes no whole rail, leaves 4 m and needs no joint.
                    anzahlElemente = Math.Floor(schienenrestlaenge / schienenlaenge)
                    restLaenge = CDec(schienenrestlaenge - anzahlElemente * schienenlaenge)
                    If restLaenge > 0 Then
                        schienenreste.Add(restLaenge)
                        anzVerbinder += anzahlElemente
                    Else
                        anzVerbinder += anzahlElemente - 1
                    End If
                    summeV += anzahlElemente

                Next

                anzSchiene += summeV

            Next
            ' getAnzahlSchienenAusReststuecken turns the collected leftover lengths into a count
            ' of further stock rails, added to the whole rails.
            Dim anzrest As Integer = getAnzahlSchienenAusReststuecken(schienenlaenge, schienenreste)
            anzSchiene += anzrest


            ' One item for all runs of this type, in the rail's own packaging unit.
            r_stueLi.Add(New Stueckliste.BillOfMaterialsItem(-1, anzSchiene, schiene.Verpackungseinheit, schiene, dachid))
        End If
        ' A rail connector and its M6x22 screws are added only if at least one joint is needed and
        ' getVerbinder finds a part; the screw count comes from
        ' getAnzahlM6x22SchraubenFuerVerbinder.
        Dim kreuzverbinder As Unterkonstruktion = getVerbinder(p_SchienenTyp)

        If anzVerbinder > 0 AndAlso Not kreuzverbinder Is Nothing Then
            r_stueLi.Add(New Stueckliste.BillOfMaterialsItem(-1, anzVerbinder, 1, kreuzverbinder, dachid))
            r_stueLi.Add(New Stueckliste.BillOfMaterialsItem(-1, Me.getAnzahlM6x22SchraubenFuerVerbinder(p_SchienenTyp, anzVerbinder), 1, getM6x22SchraubenFuerVerbinder(), dachid))
        End If

    End Sub

    ''' <summary>
    ''' fügt der Stückliste Position Klemmen und entsprechende Schrauben hinzu
    ''' </summary>
    Private Sub KlemmenInStuecklisteHinzufuegen(ByRef r_stueLi As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem), ByVal p_anzEndklemmen As Integer, ByVal p_anzMittelklemmen As Integer, ByVal p_mt As Schienentyp, ByVal dachid As Integer)
        ' Clamps are added in their counts with packaging unit 1 and their screws in the same
        ' counts with packaging unit 100; any part whose lookup returns Nothing is left out
        ' without error.
        Dim anzEndk As Integer = p_anzEndklemmen
        Dim anzMittelk As Integer = p_anzMittelklemmen

        If anzEndk > 0 Then
            Dim endklemme As Klemme = getEndKlemme(Modul)
            If Not endklemme Is Nothing Then r_stueLi.Add(New Stueckliste.BillOfMaterialsItem(-1, anzEndk, 1, endklemme, dachid))
            Dim endSchr As Schraube = Me.getSchraubeFuerEndklemme()
            If Not endSchr Is Nothing Then r_stueLi.Add(New Stueckliste.BillOfMaterialsItem(-1, anzEndk, 100, endSchr, dachid))
        End If

        If anzMittelk > 0 Then
            Dim mittelk As Klemme = getMittelKlemme(Modul)
            If Not mittelk Is Nothing Then r_stueLi.Add(New Stueckliste.BillOfMaterialsItem(-1, anzMittelk, 1, mittelk, dachid))
            Dim mittelSchr As Schraube = Me.getSchraubeFuerMittelklemme(Me.Modul, p_mt)
            If Not mittelSchr Is Nothing Then r_stueLi.Add(New Stueckliste.BillOfMaterialsItem(-1, anzMittelk, 100, mittelSchr, dachid))
        End If

        ' Each clamp, end or middle, also gets one part of key 347750 when the module carrier rail
        ' needs a slot nut, else one screw of key 347692; 8 end and 12 middle clamps give 20. The
        ' decision reads the instance's module carrier rail type, not p_mt.
        If anzMittelk + anzEndk > 0 Then
            If Me.wirdNuteSteinBenoetigt(Me.ModulTraegerschienentyp) Then
                Dim moe As Unterkonstruktion = getDatabaseUnterkonstruktionRALLATIX("347750")
                If Not moe Is Nothing Then r_stueLi.Add(New Stueckliste.BillOfMaterialsItem(-1, anzMittelk + anzEndk, 1, moe, dachid))
            Else
                Dim endschr As Schraube = getDatabaseSchraubenRALLATIX("347692")
                If Not endschr Is Nothing Then r_stueLi.Add(New Stueckliste.BillOfMaterialsItem(-1, anzMittelk + anzEndk, 1, endschr, dachid))
            End If
        End If
    End Sub


    Private Sub KreuzverbinderInStuecklisteHinzufuegen(ByRef r_stueLi As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem), ByVal p_anzSchnittpunkte As Integer, ByVal p_gt As Schienentyp, ByVal p_mt As Schienentyp, ByVal dachid As Integer)

        Dim kreuzv As Unterkonstruktion
        Dim anzKreuzv As Integer


        ' The connector is looked up for the rail pair before the guards; no intersections or no
        ' connector part means nothing is added.
        kreuzv = getKreuzverbinder(p_gt, p_mt)
        If p_anzSchnittpunkte <= 0 Then Exit Sub
        If kreuzv Is Nothing Then Exit Sub
        ' Count is intersections times the pair's factor, rounded by CInt to the nearest integer
        ' with .5 going to even; 40 intersections with factor 1 give 40. Accessories are
        ' connectors times the accessory factor.
        anzKreuzv = CInt(p_anzSchnittpunkte * Unterkonstruktion.getAnzFaktorKreuzverbinder(p_gt, p_mt))
        r_stueLi.Add(New Stueckliste.BillOfMaterialsItem(-1, anzKreuzv, 1, kreuzv, dachid))
        Dim anzz As Integer = anzKreuzv * Unterkonstruktion.getAnzFaktorKreuzverbinderZubehoer(p_gt, p_mt)

        ' Z1 connectors take the screw keyed by the M6x22 constant, all other connectors the one
        ' keyed by the M6x25 constant, in the accessory count.
        If istZ1Kreuzverbinder(p_gt, p_mt) Then
            Dim m6x22 As Schraube = getDatabaseSchraubenRALLATIX(ConstArtNrMobilrackM6x22SchraubeAnverbinderFuerKreuzverbinderKlemmsystem)
            If Not m6x22 Is Nothing Then r_stueLi.Add(New Stueckliste.BillOfMaterialsItem(-1, anzz, 1, m6x22, dachid))
        Else
            Dim m6x25 As Schraube = getDatabaseSchraubenRALLATIX(ConstArtNrMobilrackM6x25SchraubeimckToebenDefaultklapptippfuerZ1Kreuzverbinder)
            If Not m6x25 Is Nothing Then r_stueLi.Add(New Stueckliste.BillOfMaterialsItem(-1, anzz, 1, m6x25, dachid))
        End If

        ' A second accessory in the same count: the M4x16 screw for A connectors, otherwise a
        ' 347750 part when the base rail needs a slot nut, else a 347692 screw.
        If istAKreuzverbinder(p_gt, p_mt) Then
            Dim M4x16 As Schraube = getDatabaseSchraubenRALLATIX(ConstArtNrMobilrackM4x16SchraubefuerKreuzverbinderAundXLStandard)
            If Not M4x16 Is Nothing Then r_stueLi.Add(New Stueckliste.BillOfMaterialsItem(-1, anzz, 1, M4x16, dachid))
        ElseIf Me.wirdNuteSteinBenoetigt(Me.GrundTraegerschienentyp) Then
            Dim moe As Unterkonstruktion = getDatabaseUnterkonstruktionRALLATIX("347750")
            If Not moe Is Nothing Then r_stueLi.Add(New Stueckliste.BillOfMaterialsItem(-1, anzz, 1, moe, dachid))
        Else
            Dim endschr As Schraube = getDatabaseSchraubenRALLATIX("347692")
            If Not endschr Is Nothing Then r_stueLi.Add(New Stueckliste.BillOfMaterialsItem(-1, anzz, 1, endschr, dachid))
        End If
    End Sub


    Public Overrides Function gibtEsMittelUndEndKlemmen() As Boolean
        ' True only when the module gets both an end clamp and a middle clamp.
        If getEndKlemme(Modul) Is Nothing OrElse getMittelKlemme(Modul) Is Nothing Then Return False
        Return True
    End Function

    Public Overrides Function getEndKlemme(ByVal p_PVModul As PVModul) As Klemme

        ' Framed modules: the first database clamp that is an end clamp, whose thickness range
        ' includes the module thickness (bounds inclusive) and whose anodised flag matches
        ' EloxierteKlemmenVerwenden; database order decides ties, Nothing if none qualifies.
        If PVModulrahmen.Equals(p_PVModul.ModulRahmen, PVModulrahmen.RAHMEN) Then
            For Each k As Klemme In ModDatenbankRALLATIX.getDatabaseKlemmenRALLATIX()
                If Galnelio.Typ.KlemmenArt.Equals(k.KlemmenArt, Galnelio.Typ.KlemmenArt.ENDKLEMME) Then
                    If p_PVModul.Dicke_mm <= k.MaxModulDicke_mm AndAlso p_PVModul.Dicke_mm >= k.MinModulDicke_mm Then
                        If Me.EloxierteKlemmenVerwenden = k.Eloxiert AndAlso PVModulrahmen.Equals(p_PVModul.ModulRahmen, PVModulrahmen.RAHMEN) Then Return k
                    End If
                End If
            Next
            Return Nothing
        Else
            ' Frameless modules get an end clamp by clamp system: LAMINAT_PRO has its own key,
            ' LAMINAT_STD and every other system share one.
            If Me.Klemmsystem = Global.RALLATIX.Typ.Klemmsystem.LAMINAT_STD Then
                Return ModDatenbankRALLATIX.getDatabaseKlemmenRALLATIX("347424")
            ElseIf Me.Klemmsystem = Global.RALLATIX.Typ.Klemmsystem.LAMINAT_PRO Then
                Return ModDatenbankRALLATIX.getDatabaseKlemmenRALLATIX("347529")
            Else
                Return ModDatenbankRALLATIX.getDatabaseKlemmenRALLATIX("347424")
            End If
        End If

    End Function

    Public Overrides Function getMittelKlemme(ByVal p_PVModul As PVModul) As Klemme
        ' Same selection as getEndKlemme, with the frameless case checked first and MITTELKLEMME
        ' as the clamp kind.
        If Not PVModulrahmen.Equals(p_PVModul.ModulRahmen, PVModulrahmen.RAHMEN) Then
            If Me.Klemmsystem = Global.RALLATIX.Typ.Klemmsystem.LAMINAT_STD Then
                Return ModDatenbankRALLATIX.getDatabaseKlemmenRALLATIX("347462")
            ElseIf Me.Klemmsystem = Global.RALLATIX.Typ.Klemmsystem.LAMINAT_PRO Then
                Return ModDatenbankRALLATIX.getDatabaseKlemmenRALLATIX("347473")
            Else
                Return ModDatenbankRALLATIX.getDatabaseKlemmenRALLATIX("347462")
            End If
        End If
        For Each k As Klemme In ModDatenbankRALLATIX.getDatabaseKlemmenRALLATIX()
            If Galnelio.Typ.KlemmenArt.Equals(k.KlemmenArt, Galnelio.Typ.KlemmenArt.MITTELKLEMME) Then
                If p_PVModul.Dicke_mm <= k.MaxModulDicke_mm AndAlso p_PVModul.Dicke_mm >= k.MinModulDicke_mm Then
                    If Me.EloxierteKlemmenVerwenden = k.Eloxiert AndAlso PVModulrahmen.Equals(p_PVModul.ModulRahmen, PVModulrahmen.RAHMEN) Then Return k
                End If

            End If


        Next
        Return Nothing
    End Function

    Protected Function getSchraubeFuerEndklemme() As Schraube
        ' LAMINAT_STD and LAMINAT_PRO use fixed screw keys, the same as for middle clamps; other
        ' systems ask Schraube for the end clamp screw key.
        If Me.Klemmsystem = Global.RALLATIX.Typ.Klemmsystem.LAMINAT_STD Then
            Return getDatabaseSchraubenRALLATIX("347030")
        ElseIf Me.Klemmsystem = Global.RALLATIX.Typ.Klemmsystem.LAMINAT_PRO Then
            Return getDatabaseSchraubenRALLATIX("347766")
        Else
            Return getDatabaseSchraubenRALLATIX(Schraube.getArtNrSchraubeFuerEndklemme())
        End If
    End Function

    Protected Function getSchraubeFuerMittelklemme(ByVal p_PVModul As PVModul, ByVal p_SchienenTyp As Schienentyp) As Schraube
        ' Returns Nothing without a module or rail type, before the clamp system is looked at.
        If p_PVModul Is Nothing Then Return Nothing
        If p_SchienenTyp Is Nothing Then Return Nothing
        If Me.Klemmsystem = Global.RALLATIX.Typ.Klemmsystem.LAMINAT_STD Then
            Return getDatabaseSchraubenRALLATIX("347030")
        ElseIf Me.Klemmsystem = Global.RALLATIX.Typ.Klemmsystem.LAMINAT_PRO Then
            Return getDatabaseSchraubenRALLATIX("347766")
        End If
        ' For other systems the key depends on the module and on whether the rail needs a slot
        ' nut.
        Return getDatabaseSchraubenRALLATIX(Schraube.getArtNrSchraubeFuerMittelklemme(p_PVModul, Me.wirdNuteSteinBenoetigt(p_SchienenTyp)))
    End Function

    Protected Function getKreuzverbinder(ByVal p_gt As Schienentyp, ByVal p_mt As Schienentyp) As Unterkonstruktion

        ' The article key for the rail pair comes from Unterkonstruktion and is resolved against
        ' the database.
        Return getDatabaseUnterkonstruktionRALLATIX(Unterkonstruktion.getArtNrKreuzverbinder(p_gt, p_mt))
    End Function

    Private Function istZ1Kreuzverbinder(ByVal p_gt As Schienentyp, ByVal p_mt As Schienentyp) As Boolean
        ' Z1 when the pair's connector key equals 347355.
        Return Unterkonstruktion.getArtNrKreuzverbinder(p_gt, p_mt) = "347355"
    End Function

    Private Function istAKreuzverbinder(ByVal p_gt As Schienentyp, ByVal p_mt As Schienentyp) As Boolean
        ' A type when the pair's connector key is 347363 or the A constant.
        If Unterkonstruktion.getArtNrKreuzverbinder(p_gt, p_mt) = "347363" OrElse Unterkonstruktion.getArtNrKreuzverbinder(p_gt, p_mt) = ConstArtNrZweilagigerKreuzverbinderA Then Return True
        Return False
    End Function

#End Region

    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
        ' Base state is written first; each of the three parts is written only if set, so on
        ' reading an absent element leaves that part as it was.
        MyBase.WriteXml(writer)

        If ModulTraegerschienentyp IsNot Nothing Then
            writer.WriteStartElement("ModulTraegerschienentyp")
            ' The assembly-qualified type name lets ReadXmlSelect recreate the exact Schienentyp
            ' subclass.
            writer.WriteAttributeString("type", ModulTraegerschienentyp.GetType().AssemblyQualifiedName)
            ModulTraegerschienentyp.WriteXml(writer)
            writer.WriteEndElement()
        End If

        If GrundTraegerschienentyp IsNot Nothing Then
            writer.WriteStartElement("GrundTraegerschienentyp")
            writer.WriteAttributeString("type", GrundTraegerschienentyp.GetType().AssemblyQualifiedName)
            GrundTraegerschienentyp.WriteXml(writer)
            writer.WriteEndElement()
        End If

        If Klemmsystem IsNot Nothing Then
            writer.WriteStartElement("Klemmsystem")
            ' No type attribute here, since reading always creates the Klemmsystem class itself.
            Klemmsystem.WriteXml(writer)
            writer.WriteEndElement()
        End If
    End Sub

    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Dim element As String

        Dim typename1 As String
        Dim typ As Type
        Dim typename2 As String
        Dim typ2 As Type

        Dim modulschieneTyp As Schienentyp
        Dim grundschienetyp As Schienentyp

        ' Called per element: dispatches on the element's local name and hands all other names to
        ' the base class.
        element = p_reader.LocalName
        If element = "ModulTraegerschienentyp" Then
            typename1 = p_reader.GetAttribute("type")
            typ = Type.GetType(typename1)
            ' An unknown type name is traced, the element skipped and reported as handled, keeping
            ' the previous rail type; a known type that is not a Schienentyp throws
            ' InvalidCastException.
            If typ Is Nothing Then
                Trace.TraceError("Fehler: " & "Typname" & typename1 + "nicht gefunden")
                p_reader.Skip()
                Return True
            ElseIf Not GetType(Schienentyp).IsAssignableFrom(typ) Then
                Throw New InvalidCastException("Typ " & typename1 & " ist kein Schienentyp")
            End If
            ' Creates the instance through its public parameterless constructor, then lets it read
            ' its own content from the reader.
            modulschieneTyp = typ.InvokeMember(Nothing, _
                      Reflection.BindingFlags.CreateInstance, _
                      Nothing, Nothing, Nothing)
            Me.ModulTraegerschienentyp = modulschieneTyp
            Me.ModulTraegerschienentyp.ReadXml(p_reader)
        ElseIf element = "GrundTraegerschienentyp" Then
            ' Same handling for the base rail type.
            typename2 = p_reader.GetAttribute("type")
            typ2 = Type.GetType(typename2)
            If typ2 Is Nothing Then
                Trace.TraceError("Fehler: " & "Typname" & typename2 + "nicht gefunden")
                p_reader.Skip()
                Return True
            ElseIf Not GetType(Schienentyp).IsAssignableFrom(typ2) Then
                Throw New InvalidCastException("Typ " & typename2 & " ist kein Schienentyp")
            End If
            grundschienetyp = typ2.InvokeMember(Nothing, _
                        Reflection.BindingFlags.CreateInstance, _
                        Nothing, Nothing, Nothing)
            Me.GrundTraegerschienentyp = grundschienetyp
            Me.GrundTraegerschienentyp.ReadXml(p_reader)
        ElseIf element = "Klemmsystem" Then
            ' Always a fresh Klemmsystem, filled by its own ReadXml.
            Me.Klemmsystem = New Global.RALLATIX.Typ.Klemmsystem()
            Me.Klemmsystem.ReadXml(p_reader)
        Else
            Return MyBase.ReadXmlSelect(p_reader)
        End If
        Return True

    End Function

End Class
End Namespace
