' Models a single-layer clamp mounting system whose geometry values are mostly fixed constants,
' except two that are derived: the maximum fastening spacing comes from the rail type's static
' value table, and the overhang is 30 % of a module width. getStueckliste takes the base bill of
' materials for a roof drawing and appends rails, end and middle clamps, and covering-specific
' substructure and screws computed from the drawing's demand list, module fields and roof hooks.
' Rail type and roof construction are the only instance state; ReadXmlSelect and WriteXml persist
' them as child elements, and Equals compares them after the base comparison.
Option Explicit On
Option Infer Off

Imports LANDANEX.Typ
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Artikel
Imports Galnelio.Statik
Imports Galnelio.Interface
Imports Galnelio
Imports Galnelio.Typ
Imports System.Xml
Imports System.Reflection

Namespace LANDANEX.Gestellsystem

    Partial Public Class KlemmsystemEinlagig
        Inherits Basis

        Implements IEindimensionalesGestellsystem

        ''' <summary>
        ''' Upper rail length limit of 20 m; MaximaleFelddimension_m also uses it for both sides of
        ''' the field.
        ''' </summary>
        Private Shared c_MAX_SCHIENENLAENGE_M As Decimal = 20

        Private Shared c_MIN_SCHIENENLAENGE_M As Decimal = 0.3

        ''' <summary>
        ''' Returned for both horizontal and vertical module spacing, whatever the orientation.
        ''' </summary>
        Private Shared c_MITTELKLEMMASTAND_M As Decimal = 0.022

        Private Shared c_SCHIENENBREITEEINDIMENSIONAL As Decimal = 0.1

        ''' <summary>
        ''' Exposed unchanged through EndklemmAbstand_m.
        ''' </summary>
        Private Shared c_ENDKLEMMABSTAND_M As Decimal = 0.025

        Private Shared c_TOLERANZ_M As Decimal = 0

        ''' <summary>
        ''' May be Nothing, which makes the fastening spacing fall back to 1.8 m and leaves the rail
        ''' type out of the XML.
        ''' </summary>
        Private m_Schienentyp As Typ.Schienentyp

        ''' <summary>
        ''' Decides which flag KragarmEindimensional_m passes to getAuskragung_m; it is left out of
        ''' the XML when Nothing.
        ''' </summary>
        Private m_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion

        Public Property Schienentyp() As Typ.Schienentyp
            Get
                Return m_Schienentyp
            End Get
            Set(ByVal value As Typ.Schienentyp)
                m_Schienentyp = value
            End Set
        End Property

        Public Property Dachkonstruktion() As Galnelio.Typ.Dachkonstruktion
            Get
                Return m_Dachkonstruktion
            End Get
            Set(ByVal value As Galnelio.Typ.Dachkonstruktion)
                m_Dachkonstruktion = value
            End Set
        End Property

        ''' <summary>
        ''' Upright mounting is reported possible for every roof construction; the argument is not
        ''' read.
        ''' </summary>
        Default Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' Orientation is ignored, so 0.022 m is returned for both upright and landscape modules.
        ''' </summary>
        Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                Return c_MITTELKLEMMASTAND_M
            End Get
        End Property

        ''' <summary>
        ''' A square of the maximum rail length, 20 m by 20 m, converted to Single.
        ''' </summary>
        Public Overrides ReadOnly Property MaximaleFelddimension_m() As System.Drawing.SizeF
            Get
                Return New Drawing.SizeF(CSng(Me.MaximaleSchienenlaenge_m), CSng(Me.MaximaleSchienenlaenge_m))
            End Get
        End Property

        ''' <summary>
        ''' No lower bound is imposed: the minimum field size is zero by zero.
        ''' </summary>
        Public Overrides ReadOnly Property MinimaleFelddimension_m() As System.Drawing.SizeF
            Get
                Return New Drawing.SizeF(0, 0)
            End Get
        End Property

        Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                Return c_MITTELKLEMMASTAND_M
            End Get
        End Property

        Public ReadOnly Property EndklemmAbstand_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.EndklemmAbstand_m
            Get
                Return c_ENDKLEMMABSTAND_M
            End Get
        End Property

        ''' <summary>
        ''' Delegates to the inherited getHakenProQm.
        ''' </summary>
        Public ReadOnly Property HakenProQm() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.HakenProQm
            Get
                Return Me.getHakenProQm()
            End Get
        End Property

        Public ReadOnly Property KragarmEindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
            Get
                ' Only PFETTENDACH yields False; SPARRENDACH and every other construction,
                ' including an unset one, yield True. The flag is passed as the orientation
                ' argument of getAuskragung_m, so it chooses which module width the 30 % overhang
                ' is taken from.
                Dim DachkehleSiehePNG22 As Boolean = True

                Select Case Me.Dachkonstruktion
                    Case Galnelio.Typ.Dachkonstruktion.SPARRENDACH
                        DachkehleSiehePNG22 = True
                    Case Galnelio.Typ.Dachkonstruktion.PFETTENDACH
                        DachkehleSiehePNG22 = False
                    Case Else
                        DachkehleSiehePNG22 = True
                End Select

                ' Example: if getModulBreite_m returns 1.7 m for the chosen flag, the overhang is
                ' 1.7 × 0.3 = 0.51 m, converted from Double to Decimal.
                Return CDec(Me.getAuskragung_m(DachkehleSiehePNG22))
            End Get
        End Property

        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                ' Any missing link in the chain rail type, value table or table values gives the
                ' fixed fallback of 1.8 m instead of a lookup.
                If Me.Schienentyp Is Nothing Then
                    Return 1.8D
                ElseIf CType(Me.Schienentyp, Typ.Schienentyp).StatikWerteTabelle Is Nothing Then
                    Return 1.8D
                ElseIf CType(Me.Schienentyp, Typ.Schienentyp).StatikWerteTabelle.Werte Is Nothing Then
                    Return 1.8D
                End If

                Dim l_Abstand_m As Decimal
                ' The table is looked up by roof pitch, module height for the requested
                ' orientation, wind pressure and ground snow load, all supplied by the base class.
                l_Abstand_m = CType(Me.Schienentyp, Typ.Schienentyp).StatikWerteTabelle.getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(p_Hochkant), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2)

                ' A negative table result is clamped to zero so callers never get a negative
                ' spacing.
                Return Math.Max(l_Abstand_m, 0)

            End Get
        End Property

        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                ' The extra end-clamp distance and orientation arguments are not used; the result
                ' equals the single-argument overload.
                Return Me.MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
            End Get
        End Property

        Public ReadOnly Property MaximaleSchienenlaenge_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
            Get
                Return Me.c_MAX_SCHIENENLAENGE_M
            End Get
        End Property

        Public ReadOnly Property SchienenbreiteEindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
            Get
                Return Me.c_SCHIENENBREITEEINDIMENSIONAL
            End Get
        End Property

        Public ReadOnly Property Toleranz_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.Toleranz_m
            Get
                Return Me.c_TOLERANZ_M
            End Get
        End Property

        Public Overrides ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld
            Get
                ' A new module field object is created on every access, so callers do not share
                ' one instance.
                Return New Modulfeld.KlemmsystemEinlagig
            End Get
        End Property

        ''' <summary>
        ''' Builds on the base list and returns it unchanged when the drawing has no demand list;
        ''' otherwise it appends rails, clamps and then one of three covering-specific blocks:
        ''' generic coverings, trapezoid sheet, or corrugated fibre cement.
        ''' </summary>
        Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
            Dim l_Liste As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem) = MyBase.getStueckliste(p_Dachzeichung)

            ' The argument must be a Dachzeichnung: CType throws on any other type, and Nothing
            ' fails at the next member access.
            Dim l_DachzeichnungData As Galnelio.Dachzeichnung.Data.Dachzeichnung = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)

            Dim l_BedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = l_DachzeichnungData.BedarfsListe
            If l_BedarfsListe Is Nothing Then Return l_Liste

            With l_BedarfsListe

                ' Rails are added first; whether the covering is trapezoid sheet and the inherited
                ' short-rail flag are passed through to getSchienen.
                Call Me.getSchienen(l_Liste, .ListeQuerMontageSchienen, Me.Schienentyp, l_DachzeichnungData.ID, l_DachzeichnungData.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH, False, m_GrundTraegerKurzeSchieneVerwenden)

                Dim l_AnzahlEndklemmen As Integer = .AnzahlEndklemmen_St
                Dim l_AnzahlMittelklemmen As Integer = .AnzahlMittelklemmen_St

                ' Modulklemmen
                Dim l_ArtikelEndklemme As Galnelio.Artikel.Artikel
                ' Each clamp item is added only when its count is positive and the article lookup
                ' succeeds; the quantity is the count from the demand list, with unit quantity 1
                ' and position -1.
                If l_AnzahlEndklemmen > 0 Then
                    l_ArtikelEndklemme = Datenbank.ModDatenbank.GetDatabaseKlemmen(My.Resources.Artikel_Endklemme)
                    If l_ArtikelEndklemme IsNot Nothing Then
                        l_Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, l_AnzahlEndklemmen, 1, l_ArtikelEndklemme, l_DachzeichnungData.ID))
                    End If
                End If
                Dim l_ArtikelMittelklemme As Galnelio.Artikel.Artikel
                If l_AnzahlMittelklemmen > 0 Then
                    l_ArtikelMittelklemme = Datenbank.ModDatenbank.GetDatabaseKlemmen(My.Resources.Artikel_Mittelklemme)
                    If l_ArtikelMittelklemme IsNot Nothing Then
                        l_Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, l_AnzahlMittelklemmen, 1, l_ArtikelMittelklemme, l_DachzeichnungData.ID))
                    End If
                End If


                ' Anzahl der Reihen mit Dachhaken -> Länge der Unterkonstruktion
                ' Anzahl der Dachhaken pro Reihe  -> Anzahl der Verbindungen
                If l_DachzeichnungData.Dacheindeckung <> Galnelio.Typ.Dacheindeckung.TRAPEZBLECH AndAlso l_DachzeichnungData.Dacheindeckung <> Galnelio.Typ.Dacheindeckung.WELLETERNIT Then

                    ' Branch for coverings other than trapezoid sheet and corrugated fibre cement:
                    ' the substructure length is estimated from the roof hooks lying inside each
                    ' module field.
                    Dim l_Zeile As Integer = 0
                    Dim l_length_UK As Double = 0D
                    Dim l_MaxAnzahlHakenProReihe As Integer = 0

                    ' Maps a hook's Y coordinate (one row) to the number of selected hooks in that
                    ' row; it is cleared for each module field.
                    Dim l_hashHaek As New Hashtable

                    ' Länge der Unterkonstruktion
                    If Not l_DachzeichnungData Is Nothing AndAlso Not l_DachzeichnungData.ListeModulfelder Is Nothing Then
                        For Each l_Modulfeld As Galnelio.Dachzeichnung.Data.Modulfield In l_DachzeichnungData.ListeModulfelder
                            l_hashHaek.Clear()

                            ' Every hook is tested against every module field, so the work grows
                            ' with fields times hooks.
                            For Each l_DH As Galnelio.Dachzeichnung.Data.RafterPoint In l_DachzeichnungData.ListeDachhaken
                                'Prüfen ob modulfeld die ganz breite des modulfeldes verwendet 
                                If l_DH.ListeEckpunkteVonLinksUnten_m.Item(0).X > Math.Max(l_Modulfeld.ListeEckpunkteVonLinksUnten_m.Item(0).X, l_Modulfeld.ListeEckpunkteVonLinksUnten_m.Item(1).X) Then
                                    ' Together the four checks keep hooks whose first corner lies
                                    ' strictly inside the field: X above corners 0 and 1 and below
                                    ' corners 2 and 3, Y above corners 0 and 3 and below corners 1
                                    ' and 2. A hook exactly on an edge is not counted.
                                    If l_DH.ListeEckpunkteVonLinksUnten_m.Item(0).X < Math.Min(l_Modulfeld.ListeEckpunkteVonLinksUnten_m.Item(2).X, l_Modulfeld.ListeEckpunkteVonLinksUnten_m.Item(3).X) Then
                                        If l_DH.ListeEckpunkteVonLinksUnten_m.Item(0).Y > Math.Max(l_Modulfeld.ListeEckpunkteVonLinksUnten_m.Item(0).Y, l_Modulfeld.ListeEckpunkteVonLinksUnten_m.Item(3).Y) Then
                                            If l_DH.ListeEckpunkteVonLinksUnten_m.Item(0).Y < Math.Min(l_Modulfeld.ListeEckpunkteVonLinksUnten_m.Item(1).Y, l_Modulfeld.ListeEckpunkteVonLinksUnten_m.Item(2).Y) Then

                                                ' Unselected hooks are ignored even when they lie
                                                ' inside the field.
                                                If l_DH.Selected = True Then
                                                    ' Rows are grouped by exact equality of the Y value,
                                                    ' so hooks whose Y differs only slightly start
                                                    ' separate rows.
                                                    If l_hashHaek.ContainsKey(l_DH.ListeEckpunkteVonLinksUnten_m.Item(0).Y) Then
                                                        l_hashHaek(l_DH.ListeEckpunkteVonLinksUnten_m.Item(0).Y) += 1
                                                    Else
                                                        l_hashHaek.Add(l_DH.ListeEckpunkteVonLinksUnten_m.Item(0).Y, 1)
                                                    End If
                                                End If

                                            End If
                                        End If
                                    End If
                                End If
                            Next

                            ' The largest row count of this field is what enters the length
                            ' calculation.
                            Dim l_MaxAnzahlHakenProReihe2 As Integer = 0
                            For Each l_EintragHash As DictionaryEntry In l_hashHaek
                                If l_MaxAnzahlHakenProReihe2 < l_EintragHash.Value Then
                                    l_MaxAnzahlHakenProReihe2 = CInt(l_EintragHash.Value)
                                End If
                            Next
                            ' Overwritten for each field, so after the loop it holds the value of
                            ' the last module field; the adapter screw count uses it.
                            l_MaxAnzahlHakenProReihe = l_MaxAnzahlHakenProReihe2

                            ' Each field adds maximum hooks per row × (field depth + 0.5 m).
                            ' Example: 4 hooks and a depth of 2.0 m give 4 × 2.0 + 4 × 0.5 = 10 m.
                            l_length_UK += l_MaxAnzahlHakenProReihe2 * l_Modulfeld.Tiefe_m + l_MaxAnzahlHakenProReihe2 * 0.5
                        Next

                        ' Unterkonstruktion
                        If l_length_UK > 0 Then
                            ' Profiles assume 5 m per piece plus 5 % allowance: 10 m gives
                            ' ceil(10.5 / 5) = 3 pieces. Nothing in this block is added when the
                            ' total length is zero.
                            Dim l_ArtikelUK40 As Galnelio.Artikel.Artikel = Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion(My.Resources.Artikel_Profil_UK40)
                            If l_ArtikelUK40 IsNot Nothing Then l_Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(Math.Ceiling(l_length_UK * 1.05 / 5)), 1, l_ArtikelUK40, l_DachzeichnungData.ID))

                            ' Adapter profiles use the same count as the profiles. The
                            ' self-drilling screws that follow are counted as one per 0.3 m of
                            ' length with allowance: 10 m gives ceil(10.5 / 0.3) = 35.
                            Dim l_ArtikelUK40Adapter As Galnelio.Artikel.Artikel = Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion(My.Resources.Artikel_Profil_UK40oVS)
                            If l_ArtikelUK40Adapter IsNot Nothing Then l_Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(Math.Ceiling(l_length_UK * 1.05 / 5)), 1, l_ArtikelUK40Adapter, l_DachzeichnungData.ID))

                            'Selbstbohrende Schrauben für UK40
                            Dim l_SchraubeUK40 As Galnelio.Artikel.Artikel = Datenbank.ModDatenbank.GetDatabaseSchrauben(My.Resources.Artikel_UK40Schraube)
                            'selbstbohrende schrauben/ meter geschätzt
                            If Not l_SchraubeUK40 Is Nothing Then l_Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(Math.Ceiling(l_length_UK * 1.05 / 0.3)), 1, l_SchraubeUK40, l_DachzeichnungData.ID))

                            'Selbstbohrende Schrauben für Adapter
                            Dim l_SchraubeUK40Adapter As Galnelio.Artikel.Artikel = Datenbank.ModDatenbank.GetDatabaseSchrauben(My.Resources.Artikel_UK40AdapterSchraube)
                            ' Two adapter screws per hook of the fullest row of the last module
                            ' field: 4 hooks give 8.
                            If Not l_SchraubeUK40Adapter Is Nothing Then l_Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(l_MaxAnzahlHakenProReihe * 2), 1, l_SchraubeUK40Adapter, l_DachzeichnungData.ID))

                            'Blechschraube
                            Dim l_BLSChraube As Galnelio.Artikel.Artikel = Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion(My.Resources.Artikel_Profil_UK40ohneSchraube)
                            ' The fastener count × 130 / 1000, rounded up by the caller: 25
                            ' fasteners give 3.25, hence 4.
                            Dim l_anzahlSchraubenProDH As Double = (.AnzahlBefestigungsmittel_St * 130) / 1000
                            If l_BLSChraube IsNot Nothing Then l_Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(Math.Ceiling(l_anzahlSchraubenProDH)), 1, l_BLSChraube, l_DachzeichnungData.ID))
                        End If
                    End If

                ElseIf l_DachzeichnungData.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
                    ' For trapezoid sheet, nothing is added unless the cross-mounting rail list
                    ' exists.
                    If Not .ListeQuerMontageSchienen Is Nothing Then
                        Dim l_length As Double = 0
                        For Each l_Schiene As Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem In .ListeQuerMontageSchienen
                            l_length += Convert.ToDouble(l_Schiene.Verpackungseinheit / 1000 * CDec(l_Schiene.Anzahl))
                        Next
                        'schrauben
                        Dim l_SchraubenLaenge As Double = (.AnzahlBefestigungsmittel_St * 130) / 1000

                        ' The same article and the same formula as the generic branch:
                        ' ceil(fasteners × 130 / 1000).
                        Dim l_ArtikelTrapezAbstandshalter As Galnelio.Artikel.Artikel = Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion(My.Resources.Artikel_Profil_UK40ohneSchraube)
                        If Not l_ArtikelTrapezAbstandshalter Is Nothing Then l_Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(Math.Ceiling(l_SchraubenLaenge)), 1, l_ArtikelTrapezAbstandshalter, l_DachzeichnungData.ID))
                    End If

                    'Für Welleternit -> nur Stockschraube verwenden!!!!
                ElseIf l_DachzeichnungData.Dacheindeckung = Galnelio.Typ.Dacheindeckung.WELLETERNIT Then
                    ' For corrugated fibre cement, stock screw and adapter are added one each per
                    ' fastener, and only when the fastener is a stock screw; otherwise this
                    ' covering gets no extra items.
                    If Befestigungsmittel.istStockSchraube() Then
                        Dim l_ArtikelStockschraube As Galnelio.Artikel.Artikel = Datenbank.ModDatenbank.GetDatabaseSchrauben(My.Resources.Artikel_Stockschraube_8_x_170_Edelstahl)
                        If Not l_ArtikelStockschraube Is Nothing Then l_Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(.AnzahlBefestigungsmittel_St), 1, l_ArtikelStockschraube, l_DachzeichnungData.ID))
                        Dim l_ArtikelStockschraubenadapter As Galnelio.Artikel.Artikel = Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion(My.Resources.Artikel_StockschraubeAdapter)
                        If Not l_ArtikelStockschraubenadapter Is Nothing Then l_Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(.AnzahlBefestigungsmittel_St), 1, l_ArtikelStockschraubenadapter, l_DachzeichnungData.ID))

                    End If
                End If

            End With

            Return l_Liste
        End Function

        ''' <summary>
        ''' Takes the module width for the given orientation and returns 30 % of it as a Double.
        ''' </summary>
        Private Function getAuskragung_m(ByVal p_Hochkant As Boolean) As Double
            Return CDbl(Me.getModulBreite_m(p_Hochkant)) * 0.3
        End Function

        Public Overrides Function Copy() As Object
            ' Returns a new instance built from this one.
            Return New KlemmsystemEinlagig(Me)
        End Function

        ''' <summary>
        ''' Handles the rail type and roof construction elements by local name and returns True for
        ''' them; any other element goes to the base class, whose result is passed on.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Select Case p_reader.LocalName
                Case My.Resources.Typ
                    ' The attribute holds the type name written by WriteXml, which is
                    ' assembly-qualified so Type.GetType can resolve it across assemblies.
                    Dim l_Typename As String = CStr(p_reader.GetAttribute(My.Resources.Schienentyp))
                    Dim l_Typ As [Type] = [Type].GetType(l_Typename)
                    ' Type.GetType returns Nothing for a name it cannot resolve; that and any type
                    ' not derived from Schienentyp both raise XmlException.
                    If l_Typ Is Nothing OrElse Not GetType(LANDANEX.Typ.Schienentyp).IsAssignableFrom(l_Typ) Then
                        Throw New XmlException("Unbekannter Schienentyp: " & l_Typename)
                    End If
                    ' CreateInstance with no arguments calls the type's parameterless constructor;
                    ' the new rail type then reads its own content from the same reader.
                    Dim l_Schienentyp As Typ.Schienentyp = CType(l_Typ.InvokeMember(Nothing, BindingFlags.CreateInstance, Nothing, Nothing, Nothing), LANDANEX.Typ.Schienentyp)
                    Me.Schienentyp = l_Schienentyp
                    Call Me.Schienentyp.ReadXml(p_reader)

                    Exit Select
                Case My.Resources.Dachkonstruktion
                    ' A fresh roof construction replaces any previous one before it reads its
                    ' content.
                    Me.Dachkonstruktion = New Galnelio.Typ.Dachkonstruktion
                    Call Me.Dachkonstruktion.ReadXml(p_reader)
                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)

            End Select
            Return True
        End Function

        ''' <summary>
        ''' Base content is written first, then one optional element each for rail type and roof
        ''' construction; a Nothing value writes no element, so on reading that property keeps its
        ''' current value.
        ''' </summary>
        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
            Call MyBase.WriteXml(writer)
            If Me.Schienentyp IsNot Nothing Then
                writer.WriteStartElement(My.Resources.Typ)
                ' The runtime type's assembly-qualified name is stored so that subclasses of
                ' Schienentyp are recreated as the same subclass.
                writer.WriteAttributeString(My.Resources.Schienentyp, Me.Schienentyp.GetType().AssemblyQualifiedName)
                Call Me.Schienentyp.WriteXml(writer)
                writer.WriteEndElement()
            End If
            If Me.Dachkonstruktion IsNot Nothing Then
                writer.WriteStartElement(My.Resources.Dachkonstruktion)
                Call Me.Dachkonstruktion.WriteXml(writer)
                writer.WriteEndElement()
            End If

        End Sub

#Region " Equals "

        ''' <summary>
        ''' The base comparison must pass first; when p1 is this class, rail type and roof
        ''' construction must also match. For any other p1 type the base result decides.
        ''' </summary>
        Public Shared Overloads Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
            If Not Basis.Equals(p1, p2) Then Return False
            If TypeOf p1 Is KlemmsystemEinlagig Then
                Dim l_System1 As KlemmsystemEinlagig = DirectCast(p1, KlemmsystemEinlagig)
                Dim l_System2 As KlemmsystemEinlagig = DirectCast(p2, KlemmsystemEinlagig)
                If Not Typ.Schienentyp.Equals(l_System1.Schienentyp, l_System2.Schienentyp) Then Return False
                If Not Galnelio.Typ.Base.Equals(l_System1.Dachkonstruktion, l_System2.Dachkonstruktion) Then Return False
                Return True
            Else
                Return True
            End If
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Forwards to the shared two-argument Equals with this instance as the first argument.
            Return Equals(Me, obj)
        End Function

#End Region

    End Class
End Namespace
