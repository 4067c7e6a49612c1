' Zweilagig models a two-layer PV mounting rack, with module carrier rails laid over base rails,
' for the layout code behind IZweidimensionalesGestell. The constructor passes load, module and
' clamp data to BasisGestellelmenia and keeps the rail types, trapezoid flag, roof construction,
' roof covering and occupancy in its own fields. The spacing properties turn clamp articles found
' for the current module into gaps in metres, with fixed fallbacks; the remaining limits are fixed
' values. getStueckliste reads a roof drawing's requirement list and adds rails, connectors,
' clamps and substructure to the base bill of materials. WriteXml and ReadXmlSelect persist the
' class's own fields under matching element names and leave every other element to the base class.
Namespace PVscout.Gestellsystem.elmenia
Partial Public Class Zweilagig
    Inherits BasisGestellelmenia
    Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Passes Nothing in four positions of the base constructor; the module rail type, base rail
    ''' type, trapezoid flag, roof construction, roof covering and occupancy are stored only in this
    ''' class's fields.
    ''' </summary>
    Public Sub New(ByVal p_Befestigungsmittel As Global.elmenia.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_Klemmsystem As Global.elmenia.Typ.Klemmsystem, ByVal p_ModulTraegerschienentyp As Global.elmenia.Typ.Schienentyp, ByVal p_GrundTraegerschienentyp As Global.elmenia.Typ.Schienentyp, ByVal p_TrapezAktiv As Boolean, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, ByVal p_Schienenlaenge_mm As Double, ByVal p_Dacheindeckung As Galnelio.Typ.Dacheindeckung, ByVal p_gestellBelegung As Galnelio.Typ.GestellBelegung, ByVal p_Dehnungsfuge As Galnelio.Dachzeichnung.Data.Dehnungsfuge)
        MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, Nothing, Nothing, Nothing, Nothing, p_Dachneigung_Grad, p_Klemmsystem, p_Schienenlaenge_mm, p_Dehnungsfuge)
        m_ModulTraegerschienentyp = p_ModulTraegerschienentyp
        m_GrundTraegerschienentyp = p_GrundTraegerschienentyp
        m_TrapezAktiv = p_TrapezAktiv
        m_Dachkonstruktion = p_Dachkonstruktion
        m_Dacheindeckung = p_Dacheindeckung
        m_gestellBelegung = p_gestellBelegung
    End Sub

    ''' <summary>
    ''' Copies each field assignment from the template, so reference-type values such as the two
    ''' Schienentyp objects end up shared between the template and the copy rather than cloned.
    ''' </summary>
    Public Sub New(ByVal p_Vorlage As Zweilagig)
        MyBase.New(p_Vorlage)
        m_ModulTraegerschienentyp = p_Vorlage.m_ModulTraegerschienentyp
        m_GrundTraegerschienentyp = p_Vorlage.m_GrundTraegerschienentyp
        m_Dachkonstruktion = p_Vorlage.m_Dachkonstruktion
        m_TrapezAktiv = p_Vorlage.m_TrapezAktiv
        m_Dacheindeckung = p_Vorlage.m_Dacheindeckung
        m_gestellBelegung = p_Vorlage.m_gestellBelegung
    End Sub


#Region "-----Felder-----"

    ''' <summary>
    ''' Fallback gap of 33 mm, used by EndklemmAbstand_m when no end clamp article is found for the
    ''' current module.
    ''' </summary>
    Private Const c_ENDKLEMMABSTAND_M As Decimal = 0.033D
    ''' <summary>
    ''' Fallback gap of 20 mm, used by HorizontalAbstand_m and VertikalAbstand_m when no middle
    ''' clamp article is found.
    ''' </summary>
    Private Const c_MITTELKLEMMASTAND_M As Decimal = 0.02D
    ''' <summary>
    ''' Limits the rail length to 20 m and, through MaximaleSchienenlaenge_m, both sides of the
    ''' maximum field size.
    ''' </summary>
    Private Const c_MAX_SCHIENENLAENGE_M As Decimal = 20D
    Private Const c_MIN_SCHIENENLAENGE_M As Decimal = 0.3D
    ''' <summary>
    ''' A tolerance of zero, reported unchanged through Toleranz_m.
    ''' </summary>
    Private Const c_TOLERANZ_M As Decimal = 0D

    Public Property ModulTraegerschienentyp As Global.elmenia.Typ.Schienentyp
        Get
            Return m_ModulTraegerschienentyp
        End Get
        Set(ByVal value As Global.elmenia.Typ.Schienentyp)
            m_ModulTraegerschienentyp = value
        End Set
    End Property
    Private m_ModulTraegerschienentyp As Global.elmenia.Typ.Schienentyp

    Public Property GrundTraegerschienentyp As Global.elmenia.Typ.Schienentyp
        Get
            Return m_GrundTraegerschienentyp
        End Get
        Set(ByVal value As Global.elmenia.Typ.Schienentyp)
            m_GrundTraegerschienentyp = value
        End Set
    End Property
    Private m_GrundTraegerschienentyp As Global.elmenia.Typ.Schienentyp

    Public Property Dachkonstruktion As Galnelio.Typ.Dachkonstruktion
        Get
            Return m_Dachkonstruktion
        End Get
        Set(ByVal value As Galnelio.Typ.Dachkonstruktion)
            m_Dachkonstruktion = value
        End Set
    End Property
    Dim m_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion

    ''' <summary>
    ''' Converts the end clamp article's module gap from millimetres to metres, so 25 mm gives 0.025
    ''' m; when getEndKlemme finds no clamp for the module, the 0.033 m constant is used instead.
    ''' </summary>
    Public Overloads ReadOnly Property EndklemmAbstand_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.EndklemmAbstand_m
        Get
            If getEndKlemme(Me.Modul) Is Nothing Then
                Return c_ENDKLEMMABSTAND_M
            ElseIf getEndKlemme(Me.Modul) IsNot Nothing Then
                Return getEndKlemme(Me.Modul).AbstandPVModule_mm / 1000
            Else
                Return c_ENDKLEMMABSTAND_M
            End If
        End Get
    End Property

    Public Property TrapezAktiv As Boolean
        Get
            Return m_TrapezAktiv
        End Get
        Set(ByVal value As Boolean)
            m_TrapezAktiv = value
        End Set
    End Property
    Dim m_TrapezAktiv As Boolean

    Public Property Dacheindeckung As Galnelio.Typ.Dacheindeckung
        Get
            Return m_Dacheindeckung
        End Get
        Set(ByVal value As Galnelio.Typ.Dacheindeckung)
            m_Dacheindeckung = value
        End Set
    End Property
    Dim m_Dacheindeckung As Galnelio.Typ.Dacheindeckung
    Private m_gestellBelegung As Galnelio.Typ.GestellBelegung

    Public Property GestellBelegung As Galnelio.Typ.GestellBelegung
        Get
            Return Me.m_gestellBelegung
        End Get
        Set(value As Galnelio.Typ.GestellBelegung)
            Me.m_gestellBelegung = value
        End Set
    End Property
    ''' <summary>
    ''' Gibt die Anzahl an Befestigungsmittel pro m² zurück (bitte hier immer 1 angeben!)
    ''' </summary>
    Public ReadOnly Property HakenProQm As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.HakenProQm
        Get
            Return 1
        End Get
    End Property

    ''' <summary>
    ''' Fixed at 0.5 m regardless of the module or the loads passed to the constructor.
    ''' </summary>
    Public ReadOnly Property KragarmEindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.KragarmEindimensional_m
        Get
            Return 0.5D
        End Get
    End Property

    ''' <summary>
    ''' p_Hochkant has no effect; portrait and landscape get the same 0.5 m maximum spacing in the
    ''' first dimension.
    ''' </summary>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return 0.5D
        End Get
    End Property

    ''' <summary>
    ''' This overload ignores all three arguments, including the maximum roof-construction spacing,
    ''' and returns the same 0.5 m as the one-argument form.
    ''' </summary>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return 0.5D
        End Get
    End Property

    Public ReadOnly Property MaximaleSchienenlaenge_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximaleSchienenlaenge_m
        Get
            Return c_MAX_SCHIENENLAENGE_M
        End Get
    End Property

    Public ReadOnly Property SchienenbreiteEindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.SchienenbreiteEindimensional_m
        Get
            Return 0.1D
        End Get
    End Property

    Public ReadOnly Property Toleranz_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.Toleranz_m
        Get
            Return c_TOLERANZ_M
        End Get
    End Property

    Public ReadOnly Property KragarmZweidimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.KragarmZweidimensional_m
        Get
            Return 0.5D
        End Get
    End Property

    ''' <summary>
    ''' As in the first dimension, orientation does not change the 0.5 m maximum spacing.
    ''' </summary>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
        Get
            Return 0.5D
        End Get
    End Property

    ''' <summary>
    ''' All arguments are ignored here too, so callers get 0.5 m however the roof construction is
    ''' aligned.
    ''' </summary>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
        Get
            Return 0.5D
        End Get
    End Property


    Public ReadOnly Property SchienenbreiteZweindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.SchienenbreiteZweindimensional_m
        Get
            Return 0.1D
        End Get
    End Property


#End Region

#Region "-----Property-----"

    Public Overrides ReadOnly Property HochkantmontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.HochkantmontageMoeglich
        Get
            'da von Kostruktion her (geteilte Profilnut) auch Hochkantmontage möglich
            Return True
        End Get
    End Property

    ''' <summary>
    ''' In landscape the horizontal gap between modules is a fixed 1 mm. In portrait it comes from
    ''' the middle clamp: a clamp with a 20 mm module gap gives 0.02 m. When no middle clamp is
    ''' found, the 0.02 m constant is used.
    ''' </summary>
    Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.HorizontalAbstand_m
        Get
            Dim klemme As Global.elmenia.Artikel.Klemme

            If Not p_Hochkant Then Return 0.001D

            klemme = getMittelKlemme(Me.Modul)

            If klemme Is Nothing Then Return c_MITTELKLEMMASTAND_M

            Return klemme.AbstandPVModule_mm / 1000
        End Get
    End Property

    ''' <summary>
    ''' Both sides come from MaximaleSchienenlaenge_m, so a field may be at most 20 m by 20 m.
    ''' </summary>
    Public Overrides ReadOnly Property MaximaleFelddimension_m As System.Drawing.SizeF _
    Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MaximaleFelddimension_m
        Get
            Return New System.Drawing.SizeF(Me.MaximaleSchienenlaenge_m, Me.MaximaleSchienenlaenge_m)
        End Get
    End Property
    ''' <summary>
    ''' A size of zero sets no lower limit on field dimensions.
    ''' </summary>
    Public Overrides ReadOnly Property MinimaleFelddimension_m As System.Drawing.SizeF _
        Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MinimaleFelddimension_m
        Get
            Return New System.Drawing.SizeF(0, 0)
        End Get
    End Property

    Public Overrides ReadOnly Property QuermontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.QuermontageMoeglich
        Get
            'da von Kostruktion her (geteilte Profilnut) auch Querkantmontage möglich
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The mirror of HorizontalAbstand_m: portrait gets a fixed 10 mm vertical gap, and landscape
    ''' uses the middle clamp's module gap converted to metres, or 0.02 m if no clamp is found.
    ''' </summary>
    Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.VertikalAbstand_m
        Get
            Dim klemme As Global.elmenia.Artikel.Klemme


            If Not p_Hochkant Then
                klemme = getMittelKlemme(Me.Modul)
            Else
                Return 0.01D
            End If

            If klemme Is Nothing Then Return c_MITTELKLEMMASTAND_M
            Return klemme.AbstandPVModule_mm / 1000
        End Get
    End Property

    ''' <summary>
    ''' Returns a new Modulfeld.Zweilagig on every read, so callers never share one instance through
    ''' this property.
    ''' </summary>
    Public Overrides ReadOnly Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld
        Get
            Return New Global.elmenia.Modulfeld.Zweilagig
        End Get
    End Property


#End Region '-----Property-----

#Region "-----Methoden-----"

    ''' <summary>
    ''' The base comparison runs first, and any False from it is final. If p1 is not a Zweilagig,
    ''' the base result alone decides. Otherwise both rail types, the trapezoid flag, the roof
    ''' covering and the occupancy must also match; Dachkonstruktion is not compared here.
    ''' </summary>
    Public Overloads Shared Function Equals(p1 As Object, p2 As Object) As Boolean
        If Not BasisGestellelmenia.Equals(p1, p2) Then Return False
        If Not (TypeOf p1 Is Zweilagig) Then Return True

        Dim st1 As Zweilagig = p1
        Dim st2 As Zweilagig = p2

        If Not Global.elmenia.Typ.Schienentyp.Equals(st1.ModulTraegerschienentyp, st2.ModulTraegerschienentyp) Then Return False
        If Not Global.elmenia.Typ.Schienentyp.Equals(st1.GrundTraegerschienentyp, st2.GrundTraegerschienentyp) Then Return False
        If Not st1.TrapezAktiv = st2.TrapezAktiv Then Return False
        If st1.Dacheindeckung <> st2.Dacheindeckung Then Return False
        If st1.GestellBelegung <> st2.GestellBelegung Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Delegates to the shared overload with this instance as the first argument, so the base
    ''' comparison and the Zweilagig checks both apply.
    ''' </summary>
    Public Overloads Overrides Function Equals(obj As Object) As Boolean
        Return Equals(Me, obj)
    End Function

    ''' <summary>
    ''' Goes through the copy constructor, so base fields and this class's fields are carried over
    ''' together.
    ''' </summary>
    Public Overrides Function Copy() As Object
        Return New Zweilagig(Me)
    End Function

    ''' <summary>
    ''' True only for tile, plain-tile and slate coverings, and for those only if the clamp system
    ''' is unset or is not one of the two telescopic clamp variants; every other covering gives
    ''' False.
    ''' </summary>
    Private ReadOnly Property EndklemmeInStueckliste As Boolean
        Get
            Select Case DirectCast(Me.Dacheindeckung, Galnelio.Typ.Dacheindeckung)
                Case Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE, Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ, Galnelio.Typ.Dacheindeckung.SCHIEFER
                    If Klemmsystem Is Nothing Then Return True
                    If Klemmsystem = Global.elmenia.Typ.Klemmsystem.TELESKOPKLEMME OrElse Klemmsystem = Global.elmenia.Typ.Klemmsystem.TELESKOPKLEMME_ELOXIERT Then Return False
                    Return True
                Case Else
                    Return False
            End Select

        End Get
    End Property

    ''' <summary>
    ''' Starts from the base class's list and appends to it. The argument is cast to a
    ''' Dachzeichnung, and all quantities come from that drawing's BedarfsListe. Items are added in
    ''' this order: module carrier rails, base rails, one connector per rail crossing, end clamps,
    ''' middle clamps and one substructure article per module field. Each item is tagged with the
    ''' drawing's ID.
    ''' </summary>
    Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
        '         das Teilelisting für das Gestell zusammenstellen:

        Dim stlListe As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem) = MyBase.getStueckliste(p_Dachzeichung)

        Dim dz As Galnelio.Dachzeichnung.Data.Dachzeichnung = p_Dachzeichung
        Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = dz.BedarfsListe

        ' Without a requirement list, nothing can be counted, so only the base class's items are
        ' returned.
        If bedarf Is Nothing Then Return stlListe

        Dim klemme As Galnelio.Artikel.Artikel = Nothing
        Dim index As Integer

        'Grund- und Modultraegerschienen:
        getSchienen(stlListe, bedarf.ListeQuerMontageSchienen, Me.ModulTraegerschienentyp, Me.Schienenlaenge_mm, dz.ID, True, bedarf.AnzahlEndklemmen_St)
        index = 0 'reset 
        getSchienen(stlListe, bedarf.ListeGrundMontageSchienen, Me.GrundTraegerschienentyp, Me.Schienenlaenge_mm, dz.ID, False, bedarf.AnzahlEndklemmen_St)
        'Verbinder
        Dim verbinder As Global.elmenia.Artikel.Unterkonstruktion = getVerbinder()
        ' One connector is listed for each point where rails cross, for example 12 crossings give
        ' quantity 12 with a unit of 1. Nothing is added when there are no crossings or no
        ' connector article is found.
        If bedarf.AnzahlDerSchnittpunkteDerSchienen > 0 AndAlso Not verbinder Is Nothing Then
            stlListe.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, bedarf.AnzahlDerSchnittpunkteDerSchienen, 1, verbinder, dz.ID))
        End If

        klemme = getEndKlemme(Me.Modul)


        klemme = getEndKlemme(Me.Modul)

        ' Telescopic clamps are listed in whole packaging units: 30 end clamps with a packaging
        ' unit of 4 gives Ceiling(30 / 4) = 8 packs of 4, which is 32 pieces. Other clamp systems
        ' list the exact end clamp count, one piece per unit.
        If Klemmsystem IsNot Nothing AndAlso (Klemmsystem = Global.elmenia.Typ.Klemmsystem.TELESKOPKLEMME OrElse Klemmsystem = Global.elmenia.Typ.Klemmsystem.TELESKOPKLEMME_ELOXIERT) Then 'Endklemmen eingepackt in Verpackungseinheit
            If klemme IsNot Nothing Then stlListe.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Math.Ceiling(bedarf.AnzahlEndklemmen_St / klemme.Verpackungseinheit), klemme.Verpackungseinheit, klemme, dz.ID))
        Else 'ohne VErpackungseinheit
            If klemme IsNot Nothing Then stlListe.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, bedarf.AnzahlEndklemmen_St, 1, klemme, dz.ID))
        End If

        ' Middle clamps are always listed by exact count, one piece per unit, with no rounding to
        ' packaging units.
        klemme = getMittelKlemme(Me.Modul)
        If klemme IsNot Nothing Then stlListe.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, bedarf.AnzahlMittelklemmen_St, 1, klemme, dz.ID))

        'Unterkonstruktion:
        klemme = ModDatenbankElmenia.getDatabaseUnterkonstruktionelmenia(Galnelio.Lizenz.Lizenz.getLokalisierteLizenzId(278214))
        ' One substructure article is added per module field, so a drawing with 3 fields adds
        ' quantity 3. The item is skipped when the article lookup fails or the drawing has no
        ' fields.
        If klemme IsNot Nothing AndAlso dz IsNot Nothing AndAlso dz.ListeModulfelder IsNot Nothing AndAlso dz.ListeModulfelder.Count > 0 Then
            stlListe.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, dz.ListeModulfelder.Count, 1, klemme, dz.ID))
        End If

        Return stlListe
    End Function

    ''' <summary>
    ''' Looks up the connector article in the elmenia database under a localised licence ID. The
    ''' result may be Nothing, and getStueckliste checks for that before adding a connector.
    ''' </summary>
    Private Function getVerbinder() As Global.elmenia.Artikel.Unterkonstruktion
        Dim retVal As Global.elmenia.Artikel.Unterkonstruktion = Nothing
        retVal = ModDatenbankElmenia.getDatabaseUnterkonstruktionelmenia(Galnelio.Lizenz.Lizenz.getLokalisierteLizenzId(278584))
        Return retVal
    End Function

    ''' <summary>
    ''' The base fields are written first and this class's elements follow. Each object-valued field
    ''' is written only when it is set, while TrapezAktiv is always written. Element names come from
    ''' localised text lookups, so ReadXmlSelect must use the same text keys to recognise them.
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
        'Bisherige Basisparameter:
        MyBase.WriteXml(writer)
        'Eigene Parameter:
        If Not ModulTraegerschienentyp Is Nothing Then
            writer.WriteStartElement(Galnelio.Lizenz.Lizenz.getLokalisierteText(272024))
            ' Stores the rail type's assembly-qualified class name as an attribute, so
            ' ReadXmlSelect can recreate the exact Schienentyp subclass before it reads the
            ' contents.
            writer.WriteAttributeString(Galnelio.Lizenz.Lizenz.getLokalisierteText(2228), ModulTraegerschienentyp.GetType.AssemblyQualifiedName)
            Me.ModulTraegerschienentyp.WriteXml(writer)
            writer.WriteEndElement()
        End If
        If Not GrundTraegerschienentyp Is Nothing Then
            writer.WriteStartElement(Galnelio.Lizenz.Lizenz.getLokalisierteText(272074))
            writer.WriteAttributeString(Galnelio.Lizenz.Lizenz.getLokalisierteText(2228), GrundTraegerschienentyp.GetType.AssemblyQualifiedName)
            Me.GrundTraegerschienentyp.WriteXml(writer)
            writer.WriteEndElement()
        End If
        If Not Me.Dachkonstruktion Is Nothing Then
            writer.WriteStartElement(Galnelio.Lizenz.Lizenz.getLokalisierteText(7430))
            Me.Dachkonstruktion.WriteXml(writer)
            writer.WriteEndElement()
        End If
        If Not Me.Dacheindeckung Is Nothing Then
            writer.WriteStartElement(Galnelio.Lizenz.Lizenz.getLokalisierteText(284))
            Me.Dacheindeckung.WriteXml(writer)
            writer.WriteEndElement()
        End If
        ' XmlConvert writes the flag as "true" or "false", which XmlConvert.ToBoolean reads back
        ' in ReadXmlSelect.
        writer.WriteElementString(Galnelio.Lizenz.Lizenz.getLokalisierteText(2722), System.Xml.XmlConvert.ToString(m_TrapezAktiv))
        If Not Me.GestellBelegung Is Nothing Then
            writer.WriteStartElement(Galnelio.Lizenz.Lizenz.getLokalisierteText(278234))
            Me.GestellBelegung.WriteXml(writer)
            writer.WriteEndElement()
        End If

    End Sub

    ''' <summary>
    ''' Handles the element the reader is positioned on and returns True when this class recognises
    ''' it. Any other element name goes to the base class, and its answer is returned unchanged.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Dim TypName, GrundTraegerschienentypName As String
        Dim modulschienentyp As Global.elmenia.Typ.Schienentyp
        Dim grundschienentyp As Global.elmenia.Typ.Schienentyp
        Dim modulTraegerschienentyptype As System.Type
        Dim grundTraegerschienentyptype As System.Type

        Select Case p_reader.LocalName
            Case Galnelio.Lizenz.Lizenz.getLokalisierteText(272024)
                TypName = p_reader.GetAttribute(Galnelio.Lizenz.Lizenz.getLokalisierteText(2228))
                modulTraegerschienentyptype = System.Type.GetType(TypName)
                ' The attribute's type name must resolve to a loaded type that is Schienentyp or
                ' derives from it. A missing attribute, an unknown name or an unrelated type is
                ' logged as an error instead of being created.
                If modulTraegerschienentyptype Is Nothing OrElse Not GetType(Global.elmenia.Typ.Schienentyp).IsAssignableFrom(modulTraegerschienentyptype) Then
                    Trace.TraceError(Galnelio.Lizenz.Lizenz.getLokalisierteText(278604) & TypName & Galnelio.Lizenz.Lizenz.getLokalisierteText(2374))
                    ' The element is skipped whole; Exit Select then reaches Return True.
                    p_reader.Skip()
                    Exit Select
                End If

                ' Reflection with CreateInstance calls the type's public parameterless
                ' constructor; a Schienentyp subclass without one throws here instead of being
                ' skipped.
                modulschienentyp = modulTraegerschienentyptype.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing)
                Me.ModulTraegerschienentyp = modulschienentyp
                ' The new rail type is assigned first and then reads its own content from the
                ' current element.
                Me.ModulTraegerschienentyp.ReadXml(p_reader)

            Case Galnelio.Lizenz.Lizenz.getLokalisierteText(272074)
                GrundTraegerschienentypName = p_reader.GetAttribute(Galnelio.Lizenz.Lizenz.getLokalisierteText(2228))
                grundTraegerschienentyptype = System.Type.GetType(GrundTraegerschienentypName)
                ' Same check as for the module rail type; a bad base rail type is logged with its
                ' own message text and its element is skipped.
                If grundTraegerschienentyptype Is Nothing OrElse Not GetType(Global.elmenia.Typ.Schienentyp).IsAssignableFrom(grundTraegerschienentyptype) Then
                    Trace.TraceError(Galnelio.Lizenz.Lizenz.getLokalisierteText(278802) & GrundTraegerschienentypName & Galnelio.Lizenz.Lizenz.getLokalisierteText(2374))
                    p_reader.Skip()
                    Exit Select
                End If

                grundschienentyp = grundTraegerschienentyptype.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing)
                Me.GrundTraegerschienentyp = grundschienentyp
                Me.GrundTraegerschienentyp.ReadXml(p_reader)

            Case Galnelio.Lizenz.Lizenz.getLokalisierteText(7430)
                ' A new instance replaces any existing roof construction before it reads the
                ' element, so earlier values are not merged with the file's values.
                Me.Dachkonstruktion = New Galnelio.Typ.Dachkonstruktion
                Me.Dachkonstruktion.ReadXml(p_reader)

            Case Galnelio.Lizenz.Lizenz.getLokalisierteText(284)
                Me.Dacheindeckung = New Galnelio.Typ.Dacheindeckung
                Me.Dacheindeckung.ReadXml(p_reader)

            Case Galnelio.Lizenz.Lizenz.getLokalisierteText(2722)
                ' ReadElementString consumes the whole element. XmlConvert.ToBoolean accepts
                ' "true", "false", "1" or "0" and throws a FormatException on any other text.
                m_TrapezAktiv = System.Xml.XmlConvert.ToBoolean(p_reader.ReadElementString)

            Case Galnelio.Lizenz.Lizenz.getLokalisierteText(278234)
                ' As with the roof construction and covering, a new occupancy object replaces the
                ' current one and then fills itself from the element.
                Me.GestellBelegung = New Galnelio.Typ.GestellBelegung
                Me.GestellBelegung.ReadXml(p_reader)

            Case Else
                'Lesen der anderen Eigenschaften an die Basisklasse delegieren:
                Return MyBase.ReadXmlSelect(p_reader)
        End Select


        Return True
    End Function

#End Region '-----Methoden-----

End Class
End Namespace
