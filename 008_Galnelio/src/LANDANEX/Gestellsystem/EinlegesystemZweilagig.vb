' Describes one rack system, a two-layer insertion mount, to the planning code: fixed spacings and
' limits in metres, maximum fixing spacings looked up from the static value tables of two rail
' types, and a bill of materials for a roof drawing. The shared constructor fills the shared limit
' fields before the class is first used. The properties read the rail types, Dacheindeckung and
' the inherited load and module values. getStueckliste extends the base bill with rails, clamps,
' screws and substructure chosen by the drawing's roof covering. WriteXml and ReadXmlSelect save
' and restore both rail types together with their concrete runtime types.
Imports Galnelio
Imports Galnelio.Statik
Imports LANDANEX.Artikel
Imports LANDANEX.Datenbank
Namespace LANDANEX.Gestellsystem
Partial Public Class EinlegesystemZweilagig
    Inherits Basis
    Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell


#Region "Konstanten"
    ''' <summary>
    ''' These element names must match between WriteXml and ReadXmlSelect; an element written under
    ''' an older name falls through to MyBase.ReadXmlSelect when read.
    ''' </summary>
    Private Const c_XML_ELEMENT_MODULTRAEGERSCHIENENTYP As String = "ModulTraegerschienentyp"
    Private Const c_XML_ELEMENT_GRUNDTRAEGERSCHIENENTYP As String = "GrundTraegerschienentyp"

    ''' <summary>
    ''' Runs once before the first use of the class and sets the shared fields declared further
    ''' down, all in metres (0.052 m is 52 mm). HorizontalAbstand_m and VertikalAbstand_m return
    ''' their own literals, so changing the values here does not change what they return.
    ''' </summary>
    Shared Sub New()
        c_ENDKLEMMABSTAND_M = CDec(0.052)
        c_HORIZONTALABSTAND_M = CDec(0.021)
        c_VERTIKALABSTAND_M = CDec(0.017)
        c_MAX_SCHIENENLAENGE_M = CDec(20)
        c_MIN_SCHIENENLAENGE_M = CDec(0.3)
        c_TOLERANZ_M = CDec(0.03)

    End Sub
#End Region

#Region "Membervariablen"

    ''' <summary>
    ''' Rail type whose static value table gives the second-dimension spacing; getStueckliste also
    ''' uses it for the cross-mounting rails. It may be Nothing, and WriteXml then writes no element
    ''' for it.
    ''' </summary>
    Private m_Einlegeschienentyp As LANDANEX.Typ.Schienentyp
    ''' <summary>
    ''' Rail type whose table gives the first-dimension spacing; getStueckliste also uses it for the
    ''' ground mounting rails.
    ''' </summary>
    Private m_GrundTraegerschienentyp As LANDANEX.Typ.Schienentyp

    ''' <summary>
    ''' Only HorizontalAbstand_m reads this field; getStueckliste uses the drawing's own
    ''' Dacheindeckung instead.
    ''' </summary>
    Private m_Dacheindeckung As Galnelio.Typ.Dacheindeckung
    Private m_DachKonstruktion As Galnelio.Typ.Dachkonstruktion
#End Region

#Region "Konstruktor"

    Public Property EinlegeSchienenTyp() As LANDANEX.Typ.Schienentyp
        Get
            Return m_Einlegeschienentyp
        End Get
        Set(ByVal Value As LANDANEX.Typ.Schienentyp)
            m_Einlegeschienentyp = Value
        End Set
    End Property

    Public Property GrundTraegerschienentyp() As LANDANEX.Typ.Schienentyp
        Get
            Return m_GrundTraegerschienentyp
        End Get
        Set(ByVal Value As LANDANEX.Typ.Schienentyp)
            m_GrundTraegerschienentyp = Value
        End Set
    End Property


    Public Property Dacheindeckung() As Galnelio.Typ.Dacheindeckung
        Get
            Return m_Dacheindeckung
        End Get
        Set(ByVal Value As Galnelio.Typ.Dacheindeckung)
            m_Dacheindeckung = Value
        End Set
    End Property


    Public Property DachKonstruktion() As Galnelio.Typ.Dachkonstruktion
        Get
            Return m_DachKonstruktion
        End Get
        Set(ByVal Value As Galnelio.Typ.Dachkonstruktion)
            m_DachKonstruktion = Value
        End Set
    End Property

#End Region

#Region "Konstanten"

    ''' <summary>
    ''' These are shared fields rather than Const because the shared constructor assigns them with
    ''' CDec; no other code in the class writes them.
    ''' </summary>
    Private Shared c_ENDKLEMMABSTAND_M As Decimal
    Private Shared c_HORIZONTALABSTAND_M As Decimal
    Private Shared c_MAX_SCHIENENLAENGE_M As Decimal
    Private Shared c_MIN_SCHIENENLAENGE_M As Decimal
    Private Shared c_TOLERANZ_M As Decimal
    Private Shared c_VERTIKALABSTAND_M As Decimal

#End Region

#Region "Properties"

    Public ReadOnly Property EndklemmAbstand_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.EndklemmAbstand_m
        Get
            Return c_ENDKLEMMABSTAND_M
        End Get

    End Property

    Public ReadOnly Property HakenProQm() As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.HakenProQm
        Get
            Return Me.getHakenProQm()
        End Get

    End Property
    ''' <summary>
    ''' Always passes True for upright orientation, so the result is 30 % of the module width in
    ''' that orientation. The Double result is widened to Decimal.
    ''' </summary>
    Public ReadOnly Property KragarmEindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.KragarmEindimensional_m
        Get
            Return getAuskragungKragarmEindimensional_m(True)
        End Get

    End Property
    ''' <summary>
    ''' Looks up the base carrier rail table by roof pitch, module height for the given orientation,
    ''' wind pressure and ground snow load. A negative table value is clamped to 0, so -0.2 yields
    ''' 0. If the type, its table or the table's Werte is Nothing, 1.8 m is returned.
    ''' </summary>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get


            If Not GrundTraegerschienentyp Is Nothing Then

                If Not GrundTraegerschienentyp.StatikWerteTabelle Is Nothing AndAlso Not GrundTraegerschienentyp.StatikWerteTabelle.Werte Is Nothing Then
                    Dim l_tabellenwert As Decimal
                    l_tabellenwert = GrundTraegerschienentyp.StatikWerteTabelle.getTabellenwert(Dachneigung_Grad, Me.getModulHoehe_m(p_Hochkant), Winddruck_kN_pro_m2, SchneelastAmBoden_kN_pro_m2)
                    Return Math.Max(l_tabellenwert, 0)
                End If

            End If


            Return CDec(1.8)

        End Get
    End Property
    ''' <summary>
    ''' Ignores p_MaxDKAbstand_m and p_DK_Vertikal and returns the single-argument result.
    ''' </summary>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)

        End Get
    End Property

    ''' <summary>
    ''' The same 20 m sets both sides of MaximaleFelddimension_m.
    ''' </summary>
    Public ReadOnly Property MaximaleSchienenlaenge_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximaleSchienenlaenge_m
        Get
            Return c_MAX_SCHIENENLAENGE_M
        End Get
    End Property

    ''' <summary>
    ''' Fixed at 0.1 m whatever rail type is set; the Double literal is converted to Decimal.
    ''' </summary>
    Public ReadOnly Property SchienenbreiteEindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.SchienenbreiteEindimensional_m
        Get

            Return 0.1

        End Get
    End Property
    Public ReadOnly Property Toleranz_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.Toleranz_m
        Get
            Return c_TOLERANZ_M
        End Get
    End Property
    ''' <summary>
    ''' Passes True, but the called function ignores orientation: a module 1650 mm long gives 1650 ×
    ''' 0.3 × 0.001 = 0.495 m.
    ''' </summary>
    Public ReadOnly Property KragarmZweidimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.KragarmZweidimensional_m
        Get
            Return getAuskragungKragarmZweidimensional_m(True)
        End Get
    End Property
    ''' <summary>
    ''' Same lookup and fallbacks as the first-dimension property, but it uses the insertion rail
    ''' table. Negative values become 0, and 1.8 m is returned when no table is available.
    ''' </summary>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m

        Get

            If Not EinlegeSchienenTyp Is Nothing Then
                If Not EinlegeSchienenTyp.StatikWerteTabelle Is Nothing AndAlso Not EinlegeSchienenTyp.StatikWerteTabelle.Werte Is Nothing Then
                    Dim l_tabellenwert As Decimal
                    l_tabellenwert = EinlegeSchienenTyp.StatikWerteTabelle.getTabellenwert(Dachneigung_Grad, Me.getModulHoehe_m(p_Hochkant), Winddruck_kN_pro_m2, SchneelastAmBoden_kN_pro_m2)
                    Return Math.Max(l_tabellenwert, 0)
                End If
            End If


            Return CDec(1.8)

        End Get
    End Property
    ''' <summary>
    ''' Ignores the last two arguments, like the first-dimension overload.
    ''' </summary>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
        Get
            Return MaximalerBefestigungsMittelabstandZweiteDimension_m(p_Hochkant)
        End Get
    End Property

    Public ReadOnly Property SchienenbreiteZweindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.SchienenbreiteZweindimensional_m
        Get
            Return 0.1
        End Get
    End Property


    ''' <summary>
    ''' Upright mounting is reported as possible for every roof construction.
    ''' </summary>
    Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get

            Return True

        End Get

    End Property


    ''' <summary>
    ''' Chosen by this instance's Dacheindeckung, not by p_Hochkant: WELLETERNIT gives 0.0017 m and
    ''' any other covering gives 0.021 m.
    ''' </summary>
    Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get
            If Dacheindeckung = Galnelio.Typ.Dacheindeckung.WELLETERNIT Then
                Return CDec(0.0017)
            Else
                Return CDec(0.021)
            End If
        End Get
    End Property
    ''' <summary>
    ''' A square of 20 m by 20 m; the Decimal values are narrowed to Single for SizeF.
    ''' </summary>
    Public Overrides ReadOnly Property MaximaleFelddimension_m() As System.Drawing.SizeF
        Get
            Dim l_FeldSize As New System.Drawing.SizeF((MaximaleSchienenlaenge_m), (MaximaleSchienenlaenge_m))
            Return l_FeldSize
        End Get
    End Property

    ''' <summary>
    ''' A zero size sets no lower bound on the field dimensions.
    ''' </summary>
    Public Overrides ReadOnly Property MinimaleFelddimension_m() As System.Drawing.SizeF
        Get
            Dim l_FeldSize As New System.Drawing.SizeF(0, 0)
            Return l_FeldSize
        End Get
    End Property

    Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get

            Return True

        End Get
    End Property


    ''' <summary>
    ''' 0.017 m for both orientations and every covering.
    ''' </summary>
    Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get
            Return CDec(0.017)
        End Get
    End Property

    ''' <summary>
    ''' Each call builds a new module field object, so callers never share one instance.
    ''' </summary>
    Public Overrides ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld
        Get
            Return New LANDANEX.Modulfeld.EinlegesystemZweilagig
        End Get
    End Property

#End Region

#Region "Methoden"

    ''' <summary>
    ''' Determines whether the specified object instances are considered equal.
    ''' </summary>
    ''' <param name="p1">The object to compare to p2</param>
    ''' <param name="p2">The object to compare to p1</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean

        ' The base comparison decides first. If p1 is not this type, the result is the base result
        ' alone. Otherwise p2 is cast to this type and both rail types must also match through
        ' Schienentyp.Equals.
        If Not Basis.Equals(p1, p2) Then
            Return False
        Else
            If TypeOf (p1) Is EinlegesystemZweilagig Then
                With DirectCast(p1, EinlegesystemZweilagig)
                    Dim l_Vergleich As EinlegesystemZweilagig = DirectCast(p2, EinlegesystemZweilagig)
                    If Not Calnovia.Typ.Schienentyp.Equals(.EinlegeSchienenTyp, l_Vergleich.EinlegeSchienenTyp) Then
                        Return False
                    End If
                    If Not Calnovia.Typ.Schienentyp.Equals(.GrundTraegerschienentyp, l_Vergleich.GrundTraegerschienentyp) Then
                        Return False
                    End If
                End With
            End If


        End If


        Return True

    End Function

    ''' <summary>
    ''' Passes this instance as p1, so its runtime type decides whether the rail types are compared.
    ''' </summary>
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        Return Equals(Me, obj)

    End Function

    ''' <summary>
    ''' Builds the copy through a constructor that takes the source instance.
    ''' </summary>
    Public Overrides Function Copy() As Object
        Return New EinlegesystemZweilagig(Me)
    End Function

    ''' <summary>
    ''' 30 % of the module width, for example 1.0 m wide gives 0.3 m.
    ''' </summary>
    Private Function getAuskragungKragarmEindimensional_m(ByVal p_Hochkant As Boolean) As Double
        Return Me.getModulBreite_m(p_Hochkant) * 0.3
    End Function

    ''' <summary>
    ''' Uses the module length in millimetres and converts it to metres; p_Hochkant is not used.
    ''' </summary>
    Private Function getAuskragungKragarmZweidimensional_m(ByVal p_Hochkant As Boolean) As Double
        Return Me.Modul.Laenge_mm * 0.3 * 0.001
    End Function
    ''' <summary>
    ''' Starts from the base class list and appends to it. If the drawing has no BedarfsListe, the
    ''' base list is returned unchanged.
    ''' </summary>
    Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
        Dim r_stueLi As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem) = MyBase.getStueckliste(p_Dachzeichung)


        ' The implicit conversion from Object is checked at run time; an argument that is not a
        ' Dachzeichnung raises InvalidCastException here.
        Dim l_dach As Galnelio.Dachzeichnung.Data.Dachzeichnung = p_Dachzeichung
        Dim l_menge As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = l_dach.BedarfsListe

        If l_menge Is Nothing Then
            Return r_stueLi
        End If
        ' Adds rails for both demand lists, each with its own rail type and the inherited
        ' short-rail flag. The trapezoidal-sheet flag is computed from the drawing's covering.
        Me.getSchienen(r_stueLi, l_menge.ListeQuerMontageSchienen, Me.EinlegeSchienenTyp, l_dach.ID, l_dach.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH, True, m_ModultragerTraegerKurzeSchieneVerwenden)
        Me.getSchienen(r_stueLi, l_menge.ListeGrundMontageSchienen, Me.GrundTraegerschienentyp, l_dach.ID, l_dach.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH, True, m_GrundTraegerKurzeSchieneVerwenden)

        ' The clamp items are added only when at least one clamp is needed.
        Dim l_MengeEndklemme_St As Integer = l_menge.AnzahlEndklemmen_St
        Dim l_MengeMittelklemme_St As Integer = l_menge.AnzahlMittelklemmen_St
        If (l_MengeMittelklemme_St + l_MengeEndklemme_St) > 0 Then
            Dim l_Klemme As Galnelio.Artikel.Artikel


            Dim l_Schraube2 As Galnelio.Artikel.Artikel

            ' Each clamp item is skipped when the database returns Nothing, without affecting the
            ' others.
            l_Klemme = LANDANEX.Datenbank.ModDatenbank.GetDatabaseKlemmen(Langue.lw_mittelklemme_)
            If Not l_Klemme Is Nothing Then
                r_stueLi.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, l_MengeMittelklemme_St, 1, l_Klemme, l_dach.ID))
            End If

            l_Klemme = LANDANEX.Datenbank.ModDatenbank.GetDatabaseKlemmen(Langue.lw_endklemme_klein_)
            If Not l_Klemme Is Nothing Then
                r_stueLi.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, l_MengeEndklemme_St, 1, l_Klemme, l_dach.ID))
            End If

            ' One screw per clamp: 10 middle clamps and 4 end clamps give 14 screws.
            l_Schraube2 = LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchrauben(Langue.lw_下_klemmschraube)
            If Not l_Schraube2 Is Nothing Then
                r_stueLi.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, l_MengeMittelklemme_St + l_MengeEndklemme_St, 1, l_Schraube2, l_dach.ID))
            End If

        End If

        ' Counter-batten length summed over all module fields; it stays 0 for trapezoidal sheet
        ' and corrugated fibre cement.
        Dim l_Konterdaecklaenge_m As Double = 0

        If l_dach.Dacheindeckung <> Galnelio.Typ.Dacheindeckung.TRAPEZBLECH AndAlso l_dach.Dacheindeckung <> Galnelio.Typ.Dacheindeckung.WELLETERNIT Then
            'Haken und Glasfaserstäbe
            Dim max_haken_in_zeile As Integer = 0
            ' The table is created once, outside the field loop, and is cleared at the start of
            ' each field.
            Dim HakenLookup As New Hashtable

            If l_dach IsNot Nothing AndAlso l_dach.ListeModulfelder IsNot Nothing Then

                ' For each field, selected hooks strictly inside the field are counted per row,
                ' and each row is keyed by its exact Y value.
                For Each feld In l_dach.ListeModulfelder
                    HakenLookup.Clear()

                    ' besetzte Haken
                    For Each l_haken As Galnelio.Dachzeichnung.Data.RafterPoint In l_dach.ListeDachhaken

                        ' The bounds compare against the inner box: corners 0 and 1 are the left
                        ' edge, 2 and 3 the right edge, 0 and 3 the bottom and 1 and 2 the top. A
                        ' hook lying exactly on an edge is not counted.
                        If l_haken.ListeEckpunkteVonLinksUnten_m(0).X > Math.Max(feld.ListeEckpunkteVonLinksUnten_m(0).X, feld.ListeEckpunkteVonLinksUnten_m(1).X) Then
                            If l_haken.ListeEckpunkteVonLinksUnten_m(0).X < Math.Min(feld.ListeEckpunkteVonLinksUnten_m(2).X, feld.ListeEckpunkteVonLinksUnten_m(3).X) Then
                                If l_haken.ListeEckpunkteVonLinksUnten_m(0).Y > Math.Max(feld.ListeEckpunkteVonLinksUnten_m(0).Y, feld.ListeEckpunkteVonLinksUnten_m(3).Y) Then
                                    If l_haken.ListeEckpunkteVonLinksUnten_m(0).Y < Math.Min(feld.ListeEckpunkteVonLinksUnten_m(1).Y, feld.ListeEckpunkteVonLinksUnten_m(2).Y) Then

                                        If l_haken.Selected Then
                                            ' Keys are the boxed Y values, so two hooks whose Y
                                            ' differs in any digit form separate rows.
                                            If HakenLookup.ContainsKey(l_haken.ListeEckpunkteVonLinksUnten_m(0).Y) Then
                                                ' Hashtable values are Object, so the increment
                                                ' relies on late binding.
                                                HakenLookup(l_haken.ListeEckpunkteVonLinksUnten_m(0).Y) += 1

                                            Else
                                                HakenLookup.Add(l_haken.ListeEckpunkteVonLinksUnten_m(0).Y, 1)
                                            End If

                                        End If
                                    End If
                                End If
                            End If
                        End If

                    Next

                    ' Takes the largest hook count of any row in this field.
                    Dim l_haken_zeile As Integer = 0

                    For Each haken As System.Collections.DictionaryEntry In HakenLookup
                        If l_haken_zeile < haken.Value Then
                            l_haken_zeile = haken.Value
                        End If
                    Next

                    max_haken_in_zeile = l_haken_zeile

                    ' For example, 3 hooks in the fullest row and a field depth of 2 m add 3 × 2 +
                    ' (3 + 0.5) = 9.5 m.
                    l_Konterdaecklaenge_m += (l_haken_zeile * feld.Tiefe_m) + (l_haken_zeile + 0.5)

                Next


                'Kontersparren

                If l_Konterdaecklaenge_m > 0 Then

                    Dim l_SchraubeNeu As Galnelio.Artikel.Artikel

                    Dim l_Schraube As Galnelio.Artikel.Artikel
                    Dim l_Unterkonstruktion As Galnelio.Artikel.Artikel

                    ' Quantity is Ceiling(length × 1.05 / 5), so 9.5 m gives 9.975 / 5 = 1.995,
                    ' rounded up to 2.
                    l_Unterkonstruktion = LANDANEX.Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion(Langue.lw_konterdach_lange_)
                    If Not l_Unterkonstruktion Is Nothing Then
                        r_stueLi.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Math.Ceiling(l_Konterdaecklaenge_m * 1.05 / 5), 1, l_Unterkonstruktion, l_dach.ID))
                    End If

                    ' Uses the same quantity formula as the long item above.
                    l_Unterkonstruktion = LANDANEX.Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion(Langue.lw_konterdach_kurz_)
                    If Not l_Unterkonstruktion Is Nothing Then
                        r_stueLi.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Math.Ceiling(l_Konterdaecklaenge_m * 1.05 / 5), 1, l_Unterkonstruktion, l_dach.ID))
                    End If

                    ' Ceiling(length × 1.05 / 0.3): for 9.5 m that is 33.25, rounded up to 34
                    ' screws.
                    l_Schraube = LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchrauben(Langue.lw_stockschraube_d_4_5X30_edelstahl_)
                    If Not l_Schraube Is Nothing Then
                        r_stueLi.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Math.Ceiling(l_Konterdaecklaenge_m * 1.05 / 0.3), 1, l_Schraube, l_dach.ID))
                    End If

                    ' Two per hook in max_haken_in_zeile, so 3 gives 6.
                    l_SchraubeNeu = LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchrauben(Langue.lw_下_Stab)
                    If Not l_SchraubeNeu Is Nothing Then
                        r_stueLi.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, max_haken_in_zeile * 2, 1, l_SchraubeNeu, l_dach.ID))
                    End If

                End If

            End If

        ElseIf l_dach.Dacheindeckung = Galnelio.Typ.Dacheindeckung.WELLETERNIT Then
            'Spindel 
            If Me.Befestigungsmittel.istStockSchraube() Then
                ' Added only when the fixing is a stock screw; the screw and the profile each get
                ' one piece per fixing counted in the demand list.
                Dim l_Schraube3 As Galnelio.Artikel.Artikel
                Dim l_Schraube4 As Galnelio.Artikel.Artikel
                l_Schraube3 = LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchrauben(Langue.lw_spindel_d_5X200_10_flachkopf_gusset_)
                If Not l_Schraube3 Is Nothing Then
                    r_stueLi.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, l_menge.AnzahlBefestigungsmittel_St, 1, l_Schraube3, l_dach.ID))
                End If

                l_Schraube4 = LANDANEX.Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion(Langue.lw_Z_omega_profil_120X38X25X1_5X200)
                If Not l_Schraube4 Is Nothing Then
                    r_stueLi.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, l_menge.AnzahlBefestigungsmittel_St, 1, l_Schraube4, l_dach.ID))
                End If
            End If
        End If

        Return r_stueLi
    End Function
    ''' <summary>
    ''' Loads all rails of the given type and measures against the length of the first one. For each
    ''' demand item it counts the whole rails that fit each unit and collects the leftover lengths.
    ''' If the database returns no rail, nothing is added.
    ''' </summary>
    Private Sub SchienenInStuecklisteHinzufuegen(ByRef r_stueLi As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem), ByVal p_Schienen As List(Of Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem), ByVal p_SchienenTyp As LANDANEX.Typ.Schienentyp, ByVal dach_id As Integer)
        Dim l_Schienen As List(Of LANDANEX.Artikel.Schiene)

        l_Schienen = LANDANEX.Datenbank.ModDatenbank.ErzeugeSchienenMitGleichemTypFromDatabase(p_SchienenTyp)

        Dim l_reststuecke As List(Of Decimal)
        Dim l_reststuecke_mm As Decimal

        Dim l_AnzahlSchienen As Integer = 0
        If l_Schienen.Count > 0 Then
            Dim l_Schiene As LANDANEX.Artikel.Schiene

            Dim l_AnzahlSchienenStueckliste As Integer
            Dim l_SchienenLaenge_m As Double
            Dim l_NeueSchienen As Integer

            l_Schiene = l_Schienen(0)
            l_AnzahlSchienenStueckliste = 0

            l_reststuecke = New List(Of Decimal)
            l_SchienenLaenge_m = CDbl(l_Schiene.SchienenLaenge_mm) / 1000

            For Each l_schiene_bedarfsliste As Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem In p_Schienen

                l_AnzahlSchienenStueckliste = 0

                ' The counter i is not read, so every pass computes the same values for this
                ' demand item.
                For i As Integer = l_schiene_bedarfsliste.Anzahl To 1 Step -1
                    'Anzahl Schienen die benötigt werden/Verpackunseinheit
                    l_NeueSchienen = Math.Floor((CDbl(CDec(l_schiene_bedarfsliste.Verpackungseinheit) / 1000)) / l_SchienenLaenge_m)
                    l_reststuecke_mm = CDbl(CDec(l_schiene_bedarfsliste.Verpackungseinheit) / 1000) - (l_NeueSchienen * l_SchienenLaenge_m)
                    ' A positive rest is kept for later combining. An exact fit adds one rail less
                    ' to l_AnzahlSchienen.
                    If l_reststuecke_mm > 0 Then
                        l_reststuecke.Add(l_reststuecke_mm)
                        l_AnzahlSchienen += l_NeueSchienen
                    Else
                        l_AnzahlSchienen += l_NeueSchienen - 1
                    End If


                    l_AnzahlSchienenStueckliste += l_NeueSchienen
                Next

            Next

            Dim l_NummeriereReststuecke As Integer

            ' Converts the collected leftover lengths into a count of extra rails for this rail
            ' length, and that count is added to the quantity.
            l_NummeriereReststuecke = Me.getAnzahlSchienenAusReststuecken(l_SchienenLaenge_m, l_reststuecke)


            l_AnzahlSchienenStueckliste += l_NummeriereReststuecke

            ' Packaging unit and article come from the first rail that the database returned.
            r_stueLi.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, l_AnzahlSchienenStueckliste, l_Schiene.Verpackungseinheit, l_Schiene, dach_id))
        End If

    End Sub
    ''' <summary>
    ''' The base content is written first. Each rail type that is set gets its own element, carrying
    ''' its assembly-qualified runtime type name so ReadXmlSelect can rebuild the same subclass.
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
        MyBase.WriteXml(writer)
        If Me.EinlegeSchienenTyp IsNot Nothing Then
            writer.WriteStartElement(c_XML_ELEMENT_MODULTRAEGERSCHIENENTYP)
            ' The attribute name comes from the same Lang key that ReadXmlSelect reads, so the two
            ' stay in step.
            writer.WriteAttributeString(Lang("_AssemblyQualifiedName_"), Me.EinlegeSchienenTyp.GetType().AssemblyQualifiedName)
            Me.EinlegeSchienenTyp.WriteXml(writer)
            writer.WriteEndElement()
        End If
        If Me.GrundTraegerschienentyp IsNot Nothing Then
            writer.WriteStartElement(c_XML_ELEMENT_GRUNDTRAEGERSCHIENENTYP)
            writer.WriteAttributeString(Lang("_AssemblyQualifiedName_"), Me.GrundTraegerschienentyp.GetType().AssemblyQualifiedName)
            Me.GrundTraegerschienentyp.WriteXml(writer)
            writer.WriteEndElement()
        End If

    End Sub

    ''' <summary>
    ''' Returns True for the two rail elements it handles itself and passes every other element to
    ''' the base class.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        'Read Einstellungen aus xml datei in Membervariablen
        Select Case p_reader.LocalName

            Case c_XML_ELEMENT_MODULTRAEGERSCHIENENTYP
                Dim l_strAssemblyQualifiedName As String
                Dim l_Type As System.Type
                ' A missing attribute gives Nothing, and Type.GetType then throws
                ' ArgumentNullException. A name that does not resolve gives Nothing, and
                ' erzeugeSchienentyp then throws InvalidCastException.
                l_strAssemblyQualifiedName = p_reader.GetAttribute(Lang("_AssemblyQualifiedName_"))
                l_Type = System.Type.GetType(l_strAssemblyQualifiedName)
                Me.EinlegeSchienenTyp = erzeugeSchienentyp(l_Type)
                ' The new instance replaces the current rail type before it reads its own content
                ' from the reader.
                Me.EinlegeSchienenTyp.ReadXml(p_reader)

                Return True
            Case c_XML_ELEMENT_GRUNDTRAEGERSCHIENENTYP
                Dim l_strAssemblyQualifiedName As String
                Dim l_Type As System.Type
                l_strAssemblyQualifiedName = p_reader.GetAttribute(Lang("_AssemblyQualifiedName_"))
                l_Type = System.Type.GetType(l_strAssemblyQualifiedName)
                Me.GrundTraegerschienentyp = erzeugeSchienentyp(l_Type)
                Me.GrundTraegerschienentyp.ReadXml(p_reader)
                Return True

            Case Else
                Return MyBase.ReadXmlSelect(p_reader)

        End Select
    End Function

    ''' <summary>
    ''' Only types assignable to Schienentyp are created, through their public parameterless
    ''' constructor. A type without one makes InvokeMember throw.
    ''' </summary>
    Private Shared Function erzeugeSchienentyp(ByVal p_Type As System.Type) As LANDANEX.Typ.Schienentyp
        If Not GetType(LANDANEX.Typ.Schienentyp).IsAssignableFrom(p_Type) Then
            Throw New InvalidCastException()
        End If
        Return CType(p_Type.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), LANDANEX.Typ.Schienentyp)
    End Function
#End Region

End Class
End Namespace
