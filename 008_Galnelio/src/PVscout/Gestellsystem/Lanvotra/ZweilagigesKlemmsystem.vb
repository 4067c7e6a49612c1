' Models a two-layer clamp mounting system in which module carrier rails sit on crossing base
' rails, and answers the planner's questions about gaps, cantilevers, fastener spacing and field
' size. The two rail types each supply their own statics table: the module carrier rail limits
' fastener spacing in the first dimension, and the base rail limits it in the second. The bill of
' materials starts from the base class list and then adds rails, connectors, crossing hardware and
' clamps, all counted from the drawing's demand list. The two rail types and the clamp system are
' added to the base XML, and ReadXmlSelect reads them back element by element.
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Stueckliste

Imports Lanvotra
Imports Lanvotra.Artikel
Imports Lanvotra.Typ

Namespace PVscout.Gestellsystem.Lanvotra
Partial Public Class ZweilagigesKlemmsystem
    Inherits BasisGestellLanvotra
    Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell

    ''' <summary>
    ''' Leaves both rail types and the clamp system as Nothing until they are set through the
    ''' properties or read back from XML.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_Befestigungsmittel As Global.Lanvotra.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_EloxierteKlemmenVerwenden As Boolean, ByVal p_ModulTraegerschienentyp As Global.Lanvotra.Typ.Schienentyp, ByVal p_GrundTraegerschienentyp As Global.Lanvotra.Typ.Schienentyp, ByVal p_Klemmsystem As Global.Lanvotra.Typ.Klemmsystem, ByVal p_Holzschraube As Global.Lanvotra.Artikel.Schraube, ByVal p_HolzschraubeAktiv As Boolean, ByVal p_TrapezAktiv As Boolean, ByVal p_BefestigungselementBfmTrapez As Global.Lanvotra.Typ.BefestigungselementBfmTrapez, ByVal p_KlemmenSetsVerwenden As Boolean)
        ' Most of the arguments go to the base class; only the two rail types, the clamp system
        ' and the trapezoid flag are kept on this level.
        MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_EloxierteKlemmenVerwenden, p_Holzschraube, p_HolzschraubeAktiv, p_BefestigungselementBfmTrapez, p_KlemmenSetsVerwenden)
        m_ModulTraegerschienentyp = p_ModulTraegerschienentyp
        m_GrundTraegerschienentyp = p_GrundTraegerschienentyp
        m_Klemmsystem = p_Klemmsystem
        m_TrapezAktiv = p_TrapezAktiv
    End Sub

    Public Sub New(ByVal p_Vorlage As ZweilagigesKlemmsystem)
        ' Copy constructor used by Copy: the base class copies its own state, and this level
        ' assigns the same rail types, clamp system and trapezoid flag as the template.
        MyBase.New(p_Vorlage)
        m_ModulTraegerschienentyp = p_Vorlage.m_ModulTraegerschienentyp
        m_GrundTraegerschienentyp = p_Vorlage.m_GrundTraegerschienentyp
        m_Klemmsystem = p_Vorlage.m_Klemmsystem
        m_TrapezAktiv = p_Vorlage.m_TrapezAktiv
    End Sub


#Region "private Member"

    ''' <summary>
    ''' Fallback end clamp gap in metres, used by EndklemmAbstand_m when no end clamp is found for
    ''' the current module.
    ''' </summary>
    Private Const c_ENDKLEMMABSTAND_M As Decimal = 0.033D
    Private Const c_MITTELKLEMMASTAND_M As Decimal = 0.02D
    ''' <summary>
    ''' Caps rail length and feeds both axes of MaximaleFelddimension_m.
    ''' </summary>
    Private Const c_MAX_SCHIENENLAENGE_M As Decimal = 20D
    Private Const c_MIN_SCHIENENLAENGE_M As Decimal = 0.3D
    Private Const c_TOLERANZ_M As Decimal = 0D

    Private m_ModulTraegerschienentyp As Schienentyp
    Private m_GrundTraegerschienentyp As Schienentyp
    Private m_Klemmsystem As Klemmsystem
    Private m_TrapezAktiv As Boolean

#End Region

#Region "public Member (Properties)"

    ''' <summary>
    ''' Its statics table sets the fastener spacing in the first dimension, and the bill of
    ''' materials uses this type for the cross-mounted rails.
    ''' </summary>
    Public Property ModulTraegerschienentyp As Schienentyp
        Get
            Return m_ModulTraegerschienentyp
        End Get
        Set(value As Schienentyp)
            m_ModulTraegerschienentyp = value
        End Set
    End Property

    ''' <summary>
    ''' Its statics table sets the fastener spacing in the second dimension, and the bill of
    ''' materials uses this type for the base rails.
    ''' </summary>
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

    Public ReadOnly Property EndklemmAbstand_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.EndklemmAbstand_m
        Get
            ' The clamp's gap is stored in millimetres, so a 25 mm end clamp gives 0.025 m;
            ' without a clamp the 0.033 m constant applies.
            If getEndKlemme(Modul) Is Nothing Then Return c_ENDKLEMMABSTAND_M
            Return getEndKlemme(Modul).AbstandPVModule_mm / 1000
        End Get
    End Property

    Public Property TrapezAktiv As Boolean
        Get
            Return m_TrapezAktiv
        End Get
        Set(value As Boolean)
            m_TrapezAktiv = value
        End Set
    End Property

    ''' <summary>
    ''' Estimates fastener density per square metre from a 100 x 100 test field of portrait modules,
    ''' so edge effects are spread over a large area.
    ''' </summary>
    Public ReadOnly Property HakenProQm() As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.HakenProQm
        Get
            Dim anzahlModule As Integer = 100
            Dim anzahlModuleHorizontal As Integer = anzahlModule
            Dim anzahlModuleVertikal As Integer = anzahlModule
            Dim hochkant As Boolean = True

            'Abmessungen eines Testfeldes
            Dim feldhoehe_m As Double = anzahlModuleVertikal * Modul.Laenge_mm / 1000 + (anzahlModuleVertikal - 1) * VertikalAbstand_m(hochkant)
            ' Portrait columns are separated by the middle clamp gap, or by 0.02 m without a
            ' clamp; a 1000 mm wide module gives 100 + 99 * 0.02 = 101.98 m.
            Dim feldbreite_m As Double = anzahlModuleHorizontal * Modul.Breite_mm / 1000 + (anzahlModuleHorizontal - 1) * HorizontalAbstand_m(hochkant)

            'Anzahl der Befestigungen je Richtung
            Dim anzahlErsteDimension As Integer = CInt(Math.Max(Math.Ceiling((feldhoehe_m - 2 * KragarmZweidimensional_m) / MaximalerBefestigungsMittelabstandErsteDimension_m(hochkant)), 2))
            Dim anzahlZweiteDimension As Integer = CInt(Math.Max(Math.Ceiling((feldbreite_m - 2 * KragarmEindimensional_m) / MaximalerBefestigungsMittelabstandZweiteDimension_m(hochkant)), 2))
            ' Fasteners form a grid, so the total is the product of the two counts.
            Dim anzahlHaken As Integer = anzahlZweiteDimension * anzahlErsteDimension

            Return anzahlHaken / (feldhoehe_m * feldbreite_m)
        End Get

    End Property

#End Region

#Region "public Member (Funktions)"

#Region "Property"

    Public Overloads ReadOnly Property KragarmEindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.KragarmEindimensional_m
        Get
            ' The cantilever is 30 % of the module width that getModulBreite_m returns for
            ' portrait orientation; the property always asks for portrait.
            Return getAuskragungKragarmEindimensional_m(True)
        End Get
    End Property

    Public Overloads ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            ' The allowed spacing is looked up from roof pitch, module height for the given
            ' orientation, wind pressure and ground snow load.
            Return ModulTraegerschienentyp.StatikWerteTabelle.getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(p_Hochkant), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2)
        End Get
    End Property
    ''' <summary>
    ''' Overload that ignores the extra roof-construction spacing arguments and delegates to the
    ''' orientation-only lookup.
    ''' </summary>
    Public Overloads ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, p_MaxDKAbstand_m As Decimal, p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
        End Get
    End Property

    Public Overloads ReadOnly Property MaximaleSchienenlaenge_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximaleSchienenlaenge_m
        Get
            Return c_MAX_SCHIENENLAENGE_M
        End Get
    End Property

    Public Overloads ReadOnly Property SchienenbreiteEindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.SchienenbreiteEindimensional_m
        Get
            ' Fixed rail width of 0.1 m, the same as SchienenbreiteZweindimensional_m.
            Return 0.1
        End Get
    End Property

    Public Overloads ReadOnly Property Toleranz_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.Toleranz_m
        Get
            Return 0.0
        End Get
    End Property

#End Region

#Region "Property"

    Public Overloads ReadOnly Property KragarmZweidimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.KragarmZweidimensional_m
        Get
            ' Always 30 % of the module length, converted from millimetres: a 1700 mm module gives
            ' 0.51 m.
            Return getAuskragungKragarmZweidimensional_m(True)
        End Get
    End Property

    Public Overloads ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
        Get
            ' Same lookup as the first dimension, but from the base rail's statics table.
            Return GrundTraegerschienentyp.StatikWerteTabelle.getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(p_Hochkant), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2)
        End Get
    End Property
    ''' <summary>
    ''' Ignores the roof-construction arguments in the same way as the first-dimension overload.
    ''' </summary>
    Public Overloads ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(ByVal p_Hochkant As Boolean, p_MaxDKAbstand_m As Decimal, p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
        Get
            Return MaximalerBefestigungsMittelabstandZweiteDimension_m(p_Hochkant)
        End Get
    End Property

    Public Overloads ReadOnly Property SchienenbreiteZweindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.SchienenbreiteZweindimensional_m
        Get
            Return 0.1
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Portrait mounting is accepted for every roof construction.
    ''' </summary>
    Public Overloads Overrides ReadOnly Property HochkantmontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Gap between neighbouring modules across a row. In portrait orientation the middle clamp's
    ''' gap applies (0.02 m if none is found); in landscape orientation the modules sit 0.001 m
    ''' apart.
    ''' </summary>
    Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get
            If p_Hochkant Then
                Dim klemme As Klemme = getMittelKlemme(Modul)
                If klemme IsNot Nothing Then
                    Return klemme.AbstandPVModule_mm / 1000
                Else
                    Return 0.02
                End If
            Else
                Return 0.001
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property MaximaleFelddimension_m() As System.Drawing.SizeF
        Get
            ' Both axes are limited by the maximum rail length, 20 m, converted to Single for
            ' SizeF.
            Dim s As New SizeF(MaximaleSchienenlaenge_m, MaximaleSchienenlaenge_m)
            Return s
        End Get
    End Property

    Public Overrides ReadOnly Property MinimaleFelddimension_m() As System.Drawing.SizeF
        Get
            ' No lower limit is set on field size.
            Dim s As New SizeF(0.0!, 0.0!)
            Return s
        End Get
    End Property

    Public Overloads Overrides ReadOnly Property QuermontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get
            ' In portrait orientation the rows sit 0.01 m apart; in landscape orientation the
            ' middle clamp gap applies. This is the reverse of HorizontalAbstand_m.
            If p_Hochkant Then
                Return 0.01
            End If

            Dim mk As Klemme = getMittelKlemme(Modul)
            If mk IsNot Nothing Then
                Return mk.AbstandPVModule_mm / 1000
            Else
                Return 0.02
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld
        Get
            ' Returns a new field object on each call.
            Return New Modulfeld.KlemmsystemZweilagig
        End Get
    End Property

    ''' <summary>
    ''' Runs the base comparison first. Beyond it, only the two rail types and the clamp system are
    ''' compared, and only when p1 is this class.
    ''' </summary>
    Public Overloads Shared Function Equals(p1 As Object, p2 As Object) As Boolean

        If Not (BasisGestellLanvotra.Equals(p1, p2)) Then Return False

        If TypeOf p1 Is ZweilagigesKlemmsystem Then
            Dim s1 As ZweilagigesKlemmsystem = DirectCast(p1, ZweilagigesKlemmsystem)
            Dim s2 As ZweilagigesKlemmsystem = DirectCast(p2, ZweilagigesKlemmsystem)

            If Not (Schienentyp.Equals(s1.ModulTraegerschienentyp, s2.ModulTraegerschienentyp)) Then Return False
            If Not (Schienentyp.Equals(s1.GrundTraegerschienentyp, s2.GrundTraegerschienentyp)) Then Return False
            If Not (Global.Lanvotra.Typ.Klemmsystem.Equals(s1.Klemmsystem, s2.Klemmsystem)) Then Return False
        End If

        Return True
    End Function

    Public Overloads Overrides Function Equals(obj As Object) As Boolean

        ' With two arguments, this call resolves to the shared overload above, with Me as the
        ' first operand.
        Return Equals(Me, obj)

    End Function

    Public Overrides Function Copy() As Object
        Return New ZweilagigesKlemmsystem(Me)
    End Function

    Private Function getAuskragungKragarmEindimensional_m(ByVal p_Hochkant As Boolean) As Double
        ' Returns Double; the property that calls it converts the result to Decimal.
        Return getModulBreite_m(p_Hochkant) * (3 / 10)
    End Function

    Private Function getAuskragungKragarmZweidimensional_m(ByVal p_Hochkant As Boolean) As Double
        Return Modul.Laenge_mm * (3 / 10) * 0.001
    End Function

    ''' <summary>
    ''' Only works when the drawing's demand list exists. Without one, the base items are returned
    ''' unchanged. Each article is added only when the database lookup finds it.
    ''' </summary>
    Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of IBillOfMaterialsItem)
        Dim ListeMittelKlemmenBFM_St As Integer
        Dim ListeEndKlemmenBFM_St As Integer

        Dim listeBfmItems As List(Of IBillOfMaterialsItem) = MyBase.getStueckliste(p_Dachzeichung)

        ' The drawing arrives as Object and is converted here to the drawing type; its ID is
        ' attached to every added item.
        Dim zeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = p_Dachzeichung

        Dim bedarfListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = zeichnung.BedarfsListe

        If bedarfListe Is Nothing Then
            Return listeBfmItems
        End If

        'Schienen eintragen
        getSchienen(listeBfmItems, bedarfListe.ListeQuerMontageSchienen, Me.ModulTraegerschienentyp, zeichnung.ID)
        getSchienen(listeBfmItems, bedarfListe.ListeGrundMontageSchienen, Me.GrundTraegerschienentyp, zeichnung.ID)

        'Schienenverbinder
        If Schienentyp.Equals(Me.ModulTraegerschienentyp, ModDatenbankLanvotra.getDatabase_LanvotraSchienentyp(My.Resources.Schienentyp_UNP_40x40_Z4)) Then

            Dim verbinder As Galnelio.Artikel.Artikel = ModDatenbankLanvotra.getDatabaseUnterkonstruktionLanvotra(My.Resources.PVscout_ArtikelListe_Haltewinkel2_40x40_Ge)

            If verbinder IsNot Nothing Then
                ' Adds two pieces per module: a drawing with 12 modules gets 24 connectors.
                listeBfmItems.Add(New BillOfMaterialsItem(-1, zeichnung.ListePVModule.Count * 2, 1, verbinder, zeichnung.ID))
            End If
        ElseIf Schienentyp.Equals(Me.ModulTraegerschienentyp, ModDatenbankLanvotra.getDatabase_LanvotraSchienentyp(My.Resources.Schienentyp_UNP_40_Trapez)) Then

            Dim verbinder As Galnelio.Artikel.Artikel = ModDatenbankLanvotra.getDatabaseUnterkonstruktionLanvotra(My.Resources.PVscout_ArtikelListe_Laenge_40_Trapez_Ge)

            If verbinder IsNot Nothing Then
                listeBfmItems.Add(New BillOfMaterialsItem(-1, zeichnung.ListePVModule.Count * 2, 1, verbinder, zeichnung.ID))
            End If
        End If

        Dim verbinder2 As Unterkonstruktion
        ' The crossing connector comes from the database on each call, and it can be Nothing.
        verbinder2 = Me.getVerbinder()
        'Verbinder und Schrauben an den Schienenkreuzungen
        If bedarfListe.AnzahlDerSchnittpunkteDerSchienen > 0 AndAlso Not verbinder2 Is Nothing Then

            listeBfmItems.Add(New BillOfMaterialsItem(-1, bedarfListe.AnzahlDerSchnittpunkteDerSchienen, 1, verbinder2, zeichnung.ID))
            Dim verbinderSchraube As Schraube = Nothing
            verbinderSchraube = ModDatenbankLanvotra.getDatabaseSchraubenLanvotra(My.Resources.PVscout_ArtikelListe_Schrauben_M12_Verbinder_Ge)
            If Not verbinderSchraube Is Nothing Then
                listeBfmItems.Add(New BillOfMaterialsItem(-1, bedarfListe.AnzahlDerSchnittpunkteDerSchienen, 1, verbinderSchraube, zeichnung.ID))
            End If

            verbinderSchraube = ModDatenbankLanvotra.getDatabaseSchraubenLanvotra(My.Resources.PVscout_ArtikelListe_Schrauben_M6x25_Schienenstueck_Ge)
            If Not verbinderSchraube Is Nothing Then
                listeBfmItems.Add(New BillOfMaterialsItem(-1, bedarfListe.AnzahlDerSchnittpunkteDerSchienen, 1, verbinderSchraube, zeichnung.ID))
            End If
        End If

        'Klemmen einfügen
        'End/Mittelklemmen
        ListeEndKlemmenBFM_St = bedarfListe.AnzahlEndklemmen_St
        ListeMittelKlemmenBFM_St = bedarfListe.AnzahlMittelklemmen_St

        Dim bfmArtikel As Galnelio.Artikel.Artikel

        'Endklemme
        If ListeEndKlemmenBFM_St > 0 Then
            bfmArtikel = getEndKlemme(Modul)
            If Not bfmArtikel Is Nothing Then
                listeBfmItems.Add(New BillOfMaterialsItem(-1, ListeEndKlemmenBFM_St, 1, bfmArtikel, zeichnung.ID))
            End If

            ' Framed modules also need a clamp screw and a second screw for each clamp, unless
            ' clamp sets are used.
            If Modul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then
                'Klemmen und Klemmenschraube

                If Not KlemmenSetsVerwenden Then
                    ' True selects the screw for end clamps; the middle clamp branch passes False.
                    bfmArtikel = getSchraubeRahmenKlemmen(Modul, True)
                    If Not bfmArtikel Is Nothing Then
                        listeBfmItems.Add(New BillOfMaterialsItem(-1, ListeEndKlemmenBFM_St, 1, bfmArtikel, zeichnung.ID))
                    End If

                    bfmArtikel = ModDatenbankLanvotra.getDatabaseSchraubenLanvotra(My.Resources.PVscout_ArtikelListe_Schrauben_M6x25_Schienenstueck_Ge)
                    If Not bfmArtikel Is Nothing Then
                        listeBfmItems.Add(New BillOfMaterialsItem(-1, ListeEndKlemmenBFM_St, 1, bfmArtikel, zeichnung.ID))
                    End If
                End If
            End If
        End If
        'Mittelklemmen und Klemmenschraube
        If ListeMittelKlemmenBFM_St > 0 Then

            bfmArtikel = getMittelKlemme(Modul)
            If Not bfmArtikel Is Nothing Then
                listeBfmItems.Add(New BillOfMaterialsItem(-1, ListeMittelKlemmenBFM_St, 1, bfmArtikel, zeichnung.ID))
            End If

            If Modul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then
                If Not KlemmenSetsVerwenden Then
                    bfmArtikel = getSchraubeRahmenKlemmen(Modul, False)
                    If Not bfmArtikel Is Nothing Then
                        listeBfmItems.Add(New BillOfMaterialsItem(-1, ListeMittelKlemmenBFM_St, 1, bfmArtikel, zeichnung.ID))
                    End If

                    bfmArtikel = ModDatenbankLanvotra.getDatabaseSchraubenLanvotra(My.Resources.PVscout_ArtikelListe_Schrauben_M6x25_Schienenstueck_Ge)
                    If Not bfmArtikel Is Nothing Then
                        listeBfmItems.Add(New BillOfMaterialsItem(-1, ListeMittelKlemmenBFM_St, 1, bfmArtikel, zeichnung.ID))
                    End If
                End If
            End If
        End If

        'Rückgabe
        Return listeBfmItems
    End Function

    ''' <summary>
    ''' Looks up the crossing connector in the Lanvotra database by resource key, and returns
    ''' Nothing when it is not found.
    ''' </summary>
    Private Function getVerbinder() As Unterkonstruktion

        Dim verbinder As Unterkonstruktion = Nothing

        verbinder = ModDatenbankLanvotra.getDatabaseUnterkonstruktionLanvotra(My.Resources.PVscout_ArtikelListe_Haltewinkel_40x40_3mm_Ge)

        Return verbinder
    End Function

#Region "Serialisierung"

    ''' <summary>
    ''' Writes the base state first, then each rail type and the clamp system as optional child
    ''' elements; any of them that is Nothing is left out.
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

        MyBase.WriteXml(writer)

        If Not Me.ModulTraegerschienentyp Is Nothing Then
            writer.WriteStartElement(My.Resources.ModulTraegerschienentyp)
            ' Stores the concrete rail class's assembly-qualified name, so that ReadXmlSelect can
            ' recreate the same subclass.
            writer.WriteAttributeString(My.Resources.Type, ModulTraegerschienentyp.GetType().AssemblyQualifiedName)
            ModulTraegerschienentyp.WriteXml(writer)
            writer.WriteEndElement()
        End If
        If Not Me.GrundTraegerschienentyp Is Nothing Then
            writer.WriteStartElement(My.Resources.GrundTraegerschienentyp)
            writer.WriteAttributeString(My.Resources.Type, GrundTraegerschienentyp.GetType().AssemblyQualifiedName)
            GrundTraegerschienentyp.WriteXml(writer)
            writer.WriteEndElement()
        End If

        If Not Klemmsystem Is Nothing Then
            ' No type attribute is written here, so reading always creates a plain Klemmsystem.
            writer.WriteStartElement(My.Resources.Klemmensystem)
            Klemmsystem.WriteXml(writer)
            writer.WriteEndElement()
        End If


    End Sub

#End Region

    ''' <summary>
    ''' Returns True for elements handled here and passes all others to the base class. The element
    ''' names must match the resource keys used by WriteXml.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean

        Select Case p_reader.LocalName
            Case My.Resources.ModulTraegerschienentyp
                Dim typName As String = p_reader.GetAttribute(My.Resources.Type)
                Dim gefundenerTyp As Type = Type.GetType(typName)
                ' If the stored type cannot be resolved, the error is logged, the element is
                ' skipped, and the current rail type stays as it was.
                If gefundenerTyp Is Nothing Then
                    Trace.TraceError("ModulTraegerschienentyp: Typ nicht gefunden '" & typName & "'")
                    p_reader.Skip()
                    Return True
                ElseIf Not GetType(Schienentyp).IsAssignableFrom(gefundenerTyp) Then
                    ' A resolved type that is not a rail type stops reading with an exception,
                    ' rather than being skipped.
                    Throw New InvalidCastException("ModulTraegerschienentyp: Typ '" & typName & "' ist kein Schienentyp")
                End If
                ' Creates the object through its parameterless constructor. The new instance is
                ' assigned before ReadXml, so it is the one that gets filled in.
                Dim neuerSchienentyp As Schienentyp = gefundenerTyp.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing)
                ModulTraegerschienentyp = neuerSchienentyp
                ModulTraegerschienentyp.ReadXml(p_reader)

            Case My.Resources.GrundTraegerschienentyp
                Dim typName As String = p_reader.GetAttribute(My.Resources.Type)
                Dim gefundenerTyp As Type = Type.GetType(typName)
                If gefundenerTyp Is Nothing Then
                    Trace.TraceError("GrundTraegerschienentyp: Typ nicht gefunden '" & typName & "'")
                    p_reader.Skip()
                    Return True
                ElseIf Not GetType(Schienentyp).IsAssignableFrom(gefundenerTyp) Then
                    Throw New InvalidCastException("GrundTraegerschienentyp: Typ '" & typName & "' ist kein Schienentyp")
                End If
                ' Same resolve, check, create and read sequence as for the module carrier rail.
                Dim neuerSchienentyp As Schienentyp = gefundenerTyp.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing)
                GrundTraegerschienentyp = neuerSchienentyp
                GrundTraegerschienentyp.ReadXml(p_reader)

            Case My.Resources.Klemmensystem
                ' The previous clamp system is replaced by a new one before its contents are read.
                Klemmsystem = New Klemmsystem
                Klemmsystem.ReadXml(p_reader)

            Case Else
                Return MyBase.ReadXmlSelect(p_reader)

        End Select

        ' Elements handled above report that they were consumed.
        Return True
    End Function

#End Region

End Class

End Namespace
