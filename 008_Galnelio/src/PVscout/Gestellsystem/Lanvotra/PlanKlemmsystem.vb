' Models a one-dimensional clamp-rail mounting system that adds a rail type, roof construction,
' clamp system and trapez flag to the load and fastener data held by BasisGestellLanvotra. The
' properties in the first region work out spacings, overhang, allowed module orientations and the
' maximum fastener spacing, which comes from the rail type's statics table. getStueckliste turns a
' roof drawing and its demand list into bill-of-materials items, using the same clamp lookups
' (getEndKlemme, getMittelKlemme) that the spacing properties use. ReadXmlSelect and WriteXml use
' the same element names, so a written object can be read back, and Copy and Equals cover the same
' four fields.
Namespace PVscout.Gestellsystem.Lanvotra
Partial Public Class PlanKlemmsystem
    Inherits BasisGestellLanvotra
    Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem

    ''' <summary>
    ''' Leaves the four own fields at their initialisers: Klemmsystem is a fresh instance,
    ''' TrapezAktiv is True, and Schienentyp and Dachkonstruktion are Nothing until set or read from
    ''' XML.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Load values, the fastener, the wood screw and the trapez fastening element go to the base;
    ''' only rail type, roof construction, clamp system and the trapez flag are stored here, by
    ''' reference.
    ''' </summary>
    Public Sub New(ByVal p_Befestigungsmittel As Global.Lanvotra.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_Schienentyp As Global.Lanvotra.Typ.Schienentyp, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, ByVal p_EloxierteKlemmenVerwenden As Boolean, ByVal p_Klemmsystem As Global.Lanvotra.Typ.Klemmsystem, ByVal p_Holzschraube As Global.Lanvotra.Artikel.Schraube, ByVal p_HolzschraubeAktiv As Boolean, ByVal p_TrapezAktiv As Boolean, ByVal p_BefestigungselementBfmTrapez As Global.Lanvotra.Typ.BefestigungselementBfmTrapez, ByVal p_KlemmenSetsVerwenden As Boolean)
        MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_EloxierteKlemmenVerwenden, p_Holzschraube, p_HolzschraubeAktiv, p_BefestigungselementBfmTrapez, p_KlemmenSetsVerwenden)
        m_Schienentyp = p_Schienentyp
        m_Dachkonstruktion = p_Dachkonstruktion
        m_Klemmsystem = p_Klemmsystem
        m_TrapezAktiv = p_TrapezAktiv
    End Sub

    ''' <summary>
    ''' Copies only the references of Schienentyp, Dachkonstruktion and Klemmsystem, so the copy and
    ''' its template share those objects and a change made through one is visible in the other.
    ''' </summary>
    Public Sub New(ByVal p_Vorlage As PlanKlemmsystem)
        MyBase.New(p_Vorlage)
        m_Schienentyp = p_Vorlage.m_Schienentyp
        m_Dachkonstruktion = p_Vorlage.m_Dachkonstruktion
        m_Klemmsystem = p_Vorlage.m_Klemmsystem
        m_TrapezAktiv = p_Vorlage.m_TrapezAktiv
    End Sub


    ''' <summary>
    ''' Fixed rail width, maximum rail length and tolerance are returned unchanged by the interface
    ''' properties below; MaximaleSchienenlaenge_m also bounds the maximum field size.
    ''' </summary>
    Const c_SCHIENENBREITEEINDIMENSIONAL As Decimal = 0.1 'aus Vergleichsmailverkehr
    Const c_MAX_SCHIENENLAENGE_M As Decimal = 20
    Const c_MIN_SCHIENENLAENGE_M As Decimal = 0.3
    Const c_TOLERANZ_M As Decimal = 0

    ''' <summary>
    ''' Fallback gaps of 3 cm, returned by the spacing properties whenever no end or mid clamp
    ''' article is found for the current module.
    ''' </summary>
    Const c_ENDKLEMMABSTAND_M As Decimal = 0.03
    Const c_MITTELKLEMMASTAND_M As Decimal = 0.03

    Private m_Schienentyp As Global.Lanvotra.Typ.Schienentyp
    Private m_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion
    Private m_Klemmsystem As New Global.Lanvotra.Typ.Klemmsystem
    Private m_TrapezAktiv As Boolean = True

    Public Property Schienentyp As Global.Lanvotra.Typ.Schienentyp
        Get
            Return m_Schienentyp
        End Get
        Set(ByVal value As Global.Lanvotra.Typ.Schienentyp)
            m_Schienentyp = value
        End Set
    End Property

    Public Property Dachkonstruktion As Galnelio.Typ.Dachkonstruktion
        Get
            Return m_Dachkonstruktion
        End Get
        Set(ByVal value As Galnelio.Typ.Dachkonstruktion)
            m_Dachkonstruktion = value
        End Set
    End Property

    Public Property Klemmsystem As Global.Lanvotra.Typ.Klemmsystem
        Get
            Return m_Klemmsystem
        End Get
        Set(ByVal value As Global.Lanvotra.Typ.Klemmsystem)
            m_Klemmsystem = value
        End Set
    End Property

    Public Property TrapezAktiv As Boolean
        Get
            Return m_TrapezAktiv
        End Get
        Set(ByVal value As Boolean)
            m_TrapezAktiv = value
        End Set
    End Property

#Region "Kontruktionsabstände ermitteln"

    ''' <summary>
    ''' With TrapezAktiv set and the fastener sitting directly on the roof covering, portrait
    ''' mounting is allowed on every roof; otherwise only on SPARRENDACH. Befestigungsmittel is read
    ''' only when TrapezAktiv is True, because AndAlso stops early.
    ''' </summary>
    Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Dim myErgebnis As Boolean = False
            If Me.TrapezAktiv AndAlso Me.Befestigungsmittel.istBefestigungDirektAufDacheindeckung Then
                'Trapez
                myErgebnis = True
            Else
                myErgebnis = p_Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
            End If
            Return myErgebnis
        End Get
    End Property

    ''' <summary>
    ''' p_Hochkant is not used. For SPARRENDACH the mid clamp's module gap is converted from mm to m
    ''' (for example 20 mm gives 0.02); any other construction gets a fixed 0.01.
    ''' </summary>
    Public Overloads Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get
            'Horizontalen Mittelklemmenabstand ermitteln
            If Me.getMittelKlemme(Me.Modul) Is Nothing Then Return c_MITTELKLEMMASTAND_M

            If Me.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                Return Me.getMittelKlemme(Me.Modul).AbstandPVModule_mm / 1000
            Else
                Return 0.01 'Wert für Schieneneinschub in der Schiene
            End If
        End Get
    End Property

    ''' <summary>
    ''' The field may be as large as one maximum rail length in both directions, 20 m by 20 m,
    ''' converted to Single for SizeF.
    ''' </summary>
    Public Overrides ReadOnly Property MaximaleFelddimension_m As System.Drawing.SizeF
        Get
            Dim myOutputSize As New System.Drawing.SizeF(CSng(Me.MaximaleSchienenlaenge_m), CSng(Me.MaximaleSchienenlaenge_m))
            Return myOutputSize
        End Get
    End Property

    ''' <summary>
    ''' A 0 by 0 size sets no lower bound on the field.
    ''' </summary>
    Public Overrides ReadOnly Property MinimaleFelddimension_m As System.Drawing.SizeF
        Get
            Dim myOutputSize As New System.Drawing.SizeF(0, 0)
            Return myOutputSize
        End Get
    End Property

    ''' <summary>
    ''' Mirrors HochkantmontageMoeglich: the trapez case allows landscape everywhere, otherwise only
    ''' PFETTENDACH does. A roof that is neither SPARRENDACH nor PFETTENDACH, outside the trapez
    ''' case, allows neither orientation.
    ''' </summary>
    Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Dim myErgebnis As Boolean = False
            If Me.TrapezAktiv AndAlso Me.Befestigungsmittel.istBefestigungDirektAufDacheindeckung Then
                'Trapez
                myErgebnis = True
            Else
                myErgebnis = p_Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH
            End If
            Return myErgebnis
        End Get
    End Property

    ''' <summary>
    ''' Swaps the roles used by HorizontalAbstand_m: SPARRENDACH gets a fixed 0.01, while other
    ''' constructions use the mid clamp gap plus 2 mm, so a 20 mm gap gives (20 + 2) * 0.001 = 0.022
    ''' m.
    ''' </summary>
    Public Overloads Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get
            'Horizontalen Abstand zur Modulkante ermitteln
            If Me.getMittelKlemme(Me.Modul) Is Nothing Then Return c_MITTELKLEMMASTAND_M
            If Me.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                Return 0.01
            Else
                Return CDec((Me.getMittelKlemme(Modul).AbstandPVModule_mm + 2) * 0.001)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as the mid clamp properties: the end clamp's module gap in metres, or the 3 cm
    ''' fallback when no end clamp is found.
    ''' </summary>
    Public ReadOnly Property EndklemmAbstand_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.EndklemmAbstand_m
        Get
            If Me.getEndKlemme(Me.Modul) Is Nothing Then
                Return c_ENDKLEMMABSTAND_M
            End If
            Return Me.getEndKlemme(Me.Modul).AbstandPVModule_mm / 1000
        End Get
    End Property

    Public ReadOnly Property HakenProQm() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.HakenProQm
        Get
            Return Me.getHakenProQm
        End Get
    End Property

    ''' <summary>
    ''' PFETTENDACH tests the overhang in landscape; SPARRENDACH and every other construction use
    ''' portrait. The result is 30 % of the module width for that orientation, so a 1.0 m width
    ''' gives 0.3 m.
    ''' </summary>
    Public ReadOnly Property KragarmEindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
        Get
            Dim myTestHochkant As Boolean = True
            Select Case Me.Dachkonstruktion
                Case Galnelio.Typ.Dachkonstruktion.SPARRENDACH
                    myTestHochkant = True
                Case Galnelio.Typ.Dachkonstruktion.PFETTENDACH
                    myTestHochkant = False
                Case Else
                    myTestHochkant = True
            End Select
            Return CDec(Me.getAuskragung_m(myTestHochkant))
        End Get
    End Property


    ''' <summary>
    ''' Looks up the rail type's statics table by roof pitch, module height for the orientation,
    ''' wind pressure and ground snow load. Schienentyp must be set. Negative table values come back
    ''' as 0, so callers never get a negative spacing.
    ''' </summary>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Dim als As Decimal = Me.Schienentyp.StatikWerteTabelle.getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(p_Hochkant), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2)
            Return Math.Max(als, 0D)
        End Get
    End Property

    ''' <summary>
    ''' The extra parameters p_MaxDKAbstand_m and p_DK_Vertikal are not used; the result is the same
    ''' as the single-argument overload.
    ''' </summary>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return Me.MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
        End Get
    End Property

    Public ReadOnly Property MaximaleSchienenlaenge_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
        Get
            Return c_MAX_SCHIENENLAENGE_M
        End Get
    End Property

    Public ReadOnly Property SchienenbreiteEindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
        Get
            Return c_SCHIENENBREITEEINDIMENSIONAL
        End Get
    End Property

    Public ReadOnly Property Toleranz_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.Toleranz_m
        Get
            Return c_TOLERANZ_M
        End Get
    End Property

    ''' <summary>
    ''' Each read creates a new KlemmsystemPlan, so two reads never return the same instance.
    ''' </summary>
    Public Overloads Overrides ReadOnly Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld
        Get
            Return New Global.Lanvotra.Modulfeld.KlemmsystemPlan
        End Get
    End Property

#End Region

#Region "Stückliste"

    ''' <summary>
    ''' p_Dachzeichung must be a Dachzeichnung, or CType throws InvalidCastException. Without a
    ''' demand list the result is an empty list, not Nothing.
    ''' </summary>
    Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
        Dim stueckliste As New List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
        Dim dz As Galnelio.Dachzeichnung.Data.Dachzeichnung = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)
        Dim bl As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = dz.BedarfsListe
        If bl Is Nothing Then Return stueckliste
        Dim myAnzahlHaken As Double = 0

        ' Both branches end with the number of hooks placed in the drawing: when the counts
        ' differ, the drawing wins, and when they match, the demand list holds the same value.
        If bl.AnzahlBefestigungsmittel_St <> dz.getAnzahlGesetzterHaken Then
            myAnzahlHaken = dz.getAnzahlGesetzterHaken
        Else
            myAnzahlHaken = bl.AnzahlBefestigungsmittel_St
        End If

        Dim artikel As Galnelio.Artikel.Artikel = Nothing


        '============================================================================
        '   Unterkonstrukionsprofil
        '============================================================================
        If Me.Modul.ModulRahmen <> Galnelio.Typ.PVModulrahmen.GARLEREN AndAlso Me.Modul.ModulRahmen <> Galnelio.Typ.PVModulrahmen.RAHMEN Then
            ' If the database returns Nothing for "TR-Mini", no profile position is added.
            artikel = ModDatenbankLanvotra.getDatabaseUnterkonstruktionLanvotra("TR-Mini")
            ' One piece per module is counted, and only for frames other than GARLEREN and RAHMEN.
            If Not artikel Is Nothing Then stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(dz.ListePVModule.Count), 1, artikel, dz.ID))
        End If

        '============================================================================
        '   Befestigungsmittel (Penetrationskleber oder Blecheinschraubschraube)
        '=============================================================
        If myAnzahlHaken > 0 AndAlso Not Me.Befestigungsmittel Is Nothing Then
            ' Two fastening elements are counted per hook, so 12 hooks give 24. The three rivet
            ' variants come from the substructure database and every other element from the screw
            ' database, both found by the element's Artikelnummer.
            Select Case Me.BefestigungselementBfmTrapez
                Case Global.Lanvotra.Typ.BefestigungselementBfmTrapez.NIETE_1, Global.Lanvotra.Typ.BefestigungselementBfmTrapez.NIETE_2, Global.Lanvotra.Typ.BefestigungselementBfmTrapez.NIETE_3
                    stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(myAnzahlHaken * 2), 1, ModDatenbankLanvotra.getDatabaseUnterkonstruktionLanvotra(Me.BefestigungselementBfmTrapez.Artikelnummer), dz.ID))
                Case Else
                    stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(myAnzahlHaken * 2), 1, ModDatenbankLanvotra.getDatabaseSchraubenLanvotra(Me.BefestigungselementBfmTrapez.Artikelnummer), dz.ID))
            End Select
        End If

        '============================================================================
        '   Quermontageschienen
        '============================================================================
        If Me.Befestigungsmittel.Artikelnummer = "500352" Then 'wenn Klebehaken
            Dim schienetrapez As Global.Lanvotra.Artikel.Schiene = ModDatenbankLanvotra.getDatabaseSchieneLanvotra("500425") '1x Schiene 2m pro Zeile
            stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(dz.ListeSchienen.Count), 1, schienetrapez, dz.ID))

            artikel = ModDatenbankLanvotra.getDatabaseUnterkonstruktionLanvotra("900352") '19.5Meter pro Packung 3 Schienenverbinder für Leitschiene
            Dim anzSchienenVerbinder As Integer
            '3 Schienenverbinder dazuzählen, da Leitschienenverbinder immer zwischen der Quermontageschiene 1 und Quermontageschiene 2 eingesetzt wird.
            Dim lMetall As Double = dz.ListeSchienen.Count * 3 * 0.1 '50000000318 Schienenverbinder , 1 Picht alle 19.5 Meter
            ' Three connectors of 0.1 m per rail, in packs covering 30: 10 rails give 3.0 / 30,
            ' rounded up to 1 pack; 100 rails give exactly 1; 101 rails give 30.3 / 30, so 2. The
            ' Double from Math.Ceiling is narrowed to Integer.
            anzSchienenVerbinder = Math.Ceiling(lMetall / 30)
            If Not artikel Is Nothing Then
                stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(anzSchienenVerbinder), 1, artikel, dz.ID))
            End If
        Else
            '1x Quermontageschiene
            Me.getSchienen(stueckliste, bl.ListeQuerMontageSchienen, Me.Schienentyp, dz.ID)
            artikel = ModDatenbankLanvotra.getDatabaseUnterkonstruktionLanvotra("900090")  '50000000090 Schienenverbinder für universal Matic 150er Schiene (10er Packung)
            Dim anzSchienenVerbinder As Integer
            ' Packs are sized from the hook count, 0.1 per hook over 33: 330 hooks give 1 pack and
            ' 331 give 2. With zero hooks the quantity is 0, and the item is still added if the
            ' article exists.
            Dim lMetall As Double = myAnzahlHaken * 0.1
            anzSchienenVerbinder = Math.Ceiling(lMetall / 33)
            If Not artikel Is Nothing Then
                stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(anzSchienenVerbinder), 1, artikel, dz.ID))
            End If

        End If

        '============================================================================
        '   Klemmen
        '=============================================================
        Dim anzEndklemmen As Integer = bl.AnzahlEndklemmen_St
        Dim anzMittelklemmen As Integer = bl.AnzahlMittelklemmen_St

        '----------------------------------------------------------------
        '   Endklemme
        '----------------------------------------------------------------
        If anzEndklemmen > 0 Then
            ' For RAHMEN modules without clamp sets, each end clamp also gets one frame clamp
            ' screw (end clamp variant, True) and one "500620" article. Every other frame type, or
            ' clamp sets, adds the clamps alone.
            artikel = Me.getEndKlemme(Me.Modul)
            If Not artikel Is Nothing Then stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(anzEndklemmen), 1, artikel, dz.ID))
            If Me.Modul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN AndAlso Not Me.KlemmenSetsVerwenden Then
                artikel = Me.getSchraubeRahmenKlemmen(Modul, True)
                If Not artikel Is Nothing Then stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(anzEndklemmen), 1, artikel, dz.ID))
                artikel = ModDatenbankLanvotra.getDatabaseSchraubenLanvotra("500620")
                If Not artikel Is Nothing Then stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(anzEndklemmen), 1, artikel, dz.ID))
            End If
        End If

        '----------------------------------------------------------------
        '   MittelKlemmen
        '----------------------------------------------------------------
        If anzMittelklemmen > 0 Then
            ' Same rule as for end clamps, with the screw lookup asked for the mid clamp variant
            ' (False) and one screw and one "500620" article per mid clamp.
            artikel = Me.getMittelKlemme(Me.Modul)
            If Not artikel Is Nothing Then stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(anzMittelklemmen), 1, artikel, dz.ID))
            If Me.Modul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN AndAlso Not Me.KlemmenSetsVerwenden Then
                artikel = Me.getSchraubeRahmenKlemmen(Modul, False)
                If Not artikel Is Nothing Then stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(anzMittelklemmen), 1, artikel, dz.ID))
                artikel = ModDatenbankLanvotra.getDatabaseSchraubenLanvotra("500620")
                If Not artikel Is Nothing Then stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(anzMittelklemmen), 1, artikel, dz.ID))
            End If
        End If

        Return stueckliste
    End Function

    ''' <summary>
    ''' Overhang is 30 % of the module width for the chosen orientation, returned as Double and
    ''' converted to Decimal by KragarmEindimensional_m.
    ''' </summary>
    Private Function getAuskragung_m(ByVal p_Hochkant As Boolean) As Double
        Dim als As Double = Me.getModulBreite_m(p_Hochkant) * 0.3 'Das ist aber entscheidend wo der Klemmsystem verwendet wird. Sparren od. Pfetten
        Return als
    End Function


#End Region

#Region "IO"

    ''' <summary>
    ''' Returns a new object that shares the rail type, roof construction and clamp system objects,
    ''' as the copy constructor does.
    ''' </summary>
    Public Overrides Function Copy() As Object
        Return New PlanKlemmsystem(Me)
    End Function

    ''' <summary>
    ''' Handles the four own elements and passes every other name to the base. Returning True tells
    ''' the caller that the element was read.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Select Case p_reader.LocalName
            Case "Schienentyp"
                ' The "type" attribute holds the assembly-qualified name that WriteXml writes, so
                ' Type.GetType can find the class outside this assembly too.
                Dim myClassname As String = p_reader.GetAttribute("type")
                Dim t As System.Type = Type.GetType(myClassname)
                If t Is Nothing Then
                    System.Diagnostics.Trace.TraceError("Basis.Schienen: Der Typ für die Montageschiene wurde nicht im XML definiert. " & myClassname & "(id=<Schienentyp type=..>)")
                    ' An unknown type is logged and its whole element is skipped, leaving
                    ' Schienentyp unchanged, and reading goes on. A known type that is not a
                    ' Schienentyp ends reading with an exception.
                    p_reader.Skip()
                    Return True
                ElseIf Not GetType(Global.Lanvotra.Typ.Schienentyp).IsAssignableFrom(t) Then
                    System.Diagnostics.Trace.TraceError("Basis.Schienen: Der Typ ist keine Montageschiene. " & myClassname & "(id=<Schienentyp type=..>)")
                    Throw New InvalidCastException("Basis.Schienen: Der Typ ist keine Montageschiene. " & myClassname)
                End If
                ' CreateInstance with no arguments needs a public parameterless constructor on the
                ' resolved rail class; the new instance then reads the element's content itself.
                Me.Schienentyp = CType(t.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Global.Lanvotra.Typ.Schienentyp)
                Me.Schienentyp.ReadXml(p_reader)
            Case "Dachkonstruktion"
                Me.Dachkonstruktion = New Galnelio.Typ.Dachkonstruktion
                Me.Dachkonstruktion.ReadXml(p_reader)
            Case "Klemmsystem"
                Me.Klemmsystem = New Global.Lanvotra.Typ.Klemmsystem
                Me.Klemmsystem.ReadXml(p_reader)
            Case "TrapezAktiv"
                ' ReadElementString consumes the whole element, and XmlConvert accepts only the
                ' XML boolean forms such as "true", "false", "1" and "0", throwing on anything
                ' else.
                Me.m_TrapezAktiv = System.Xml.XmlConvert.ToBoolean(p_reader.ReadElementString)
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Base content comes first, then the three object elements, each only when not Nothing.
    ''' TrapezAktiv is always written, so reading restores it even when the other elements are
    ''' absent.
    ''' </summary>
    Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
        MyBase.WriteXml(writer)

        If Not Me.Schienentyp Is Nothing Then
            writer.WriteStartElement("Schienentyp")
            writer.WriteAttributeString("type", Me.Schienentyp.GetType.AssemblyQualifiedName)
            Me.Schienentyp.WriteXml(writer)
            writer.WriteEndElement()
        End If

        If Not Me.Dachkonstruktion Is Nothing Then
            writer.WriteStartElement("Dachkonstruktion")
            Me.Dachkonstruktion.WriteXml(writer)
            writer.WriteEndElement()
        End If

        If Not Me.Klemmsystem Is Nothing Then
            writer.WriteStartElement("Klemmsystem")
            Me.Klemmsystem.WriteXml(writer)
            writer.WriteEndElement()
        End If

        writer.WriteElementString("TrapezAktiv", System.Xml.XmlConvert.ToString(Me.m_TrapezAktiv))
    End Sub

    ''' <summary>
    ''' Base equality must hold first. When both objects are PlanKlemmsystem, the rail type, roof
    ''' construction, clamp system and trapez flag must also match. When base equality holds and
    ''' either object is another type, the result is True.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean

        If BasisGestellLanvotra.Equals(p1, p2) Then
            If TypeOf p1 Is PlanKlemmsystem AndAlso TypeOf p2 Is PlanKlemmsystem Then
                Dim a As PlanKlemmsystem = CType(p1, PlanKlemmsystem)
                Dim b As PlanKlemmsystem = CType(p2, PlanKlemmsystem)
                If Global.Lanvotra.Typ.Schienentyp.Equals(a.Schienentyp, b.Schienentyp) Then
                    If Galnelio.Typ.Base.Equals(a.Dachkonstruktion, b.Dachkonstruktion) Then
                        If Global.Lanvotra.Typ.Klemmsystem.Equals(a.Klemmsystem, b.Klemmsystem) Then
                            If a.TrapezAktiv = b.TrapezAktiv Then
                                Return True
                            End If
                        End If
                    End If
                End If
                Return False
            End If
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Delegates to the shared overload with Me as the first argument, so both comparison paths
    ''' share one rule.
    ''' </summary>
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        Return PlanKlemmsystem.Equals(Me, obj)
    End Function

#End Region

End Class


End Namespace
