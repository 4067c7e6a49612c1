' Describes a single-layer insertion mounting system on top of the shared Basis rack logic. It
' reports fixed geometric limits and spacings, looks up the maximum fastener spacing in the rail
' type's static value table, and builds the parts list for a roof drawing. getStueckliste starts
' from the base list and adds rails. It then picks substructure items by roof covering:
' TRAPEZBLECH, WELLETERNIT, or any other covering, where selected hooks inside each module field
' are counted per row. Finally it adds clamps and their screws. The rail type and roof
' construction are the per-instance state: they feed the spacing lookup and rail items, round-trip
' through ReadXmlSelect and WriteXml, and take part in Equals.
Option Infer Off
Option Explicit On

Imports Galnelio
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Dachzeichnung.BedarfsListe
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Stueckliste
Imports LANDANEX.Datenbank
Imports System.Xml
Imports System.Reflection
Imports System.Drawing

Namespace LANDANEX.Gestellsystem

    Partial Public Class EinlegesystemEinlagig
        Inherits LANDANEX.Gestellsystem.Basis
        Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem


#Region "Konstanten"
        Private Const c_ENDKLEMMABSTAND_M As Decimal = 0

        ''' <summary>
        ''' MaximaleSchienenlaenge_m returns this value and MaximaleFelddimension_m uses it for both
        ''' sides, so a field can be at most 20 by 20.
        ''' </summary>
        Private Const c_MAX_SCHIENENLAENGE_M As Decimal = 20

        Private Const c_MITTELKLEMMASTAND_M As Decimal = 0.021

        ''' <summary>
        ''' VertikalAbstand_m returns this for both orientations, so the vertical gap does not
        ''' depend on p_Hochkant.
        ''' </summary>
        Private Const c_EINLEGESCHIENENABSTAND_M As Decimal = 0.017

        Private Const c_MIN_SCHIENENLAENGE_M As Decimal = 0.3

        ''' <summary>
        ''' Reported through SchienenbreiteEindimensional_m.
        ''' </summary>
        Private Const c_SCHIENENBREITEEINDIMENSIONAL As Decimal = 0.1

        ''' <summary>
        ''' Reported through Toleranz_m.
        ''' </summary>
        Private Const c_TOLERANZ_M As Decimal = 0.02

#End Region

        ''' <summary>
        ''' Set through the property or by ReadXmlSelect. It supplies the static value table for the
        ''' spacing lookup and is passed to getSchienen when rails are listed. Nothing makes the
        ''' spacing fall back to its default.
        ''' </summary>
        Private m_Schienentyp As LANDANEX.Typ.Schienentyp

        ''' <summary>
        ''' Compared in Equals and serialized under its own element. The getters below that take a
        ''' Dachkonstruktion argument do not read this field.
        ''' </summary>
        Private m_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion


#Region "Properties"
        Public Property Schienentyp() As LANDANEX.Typ.Schienentyp
            Get
                Return m_Schienentyp
            End Get
            Set(ByVal value As LANDANEX.Typ.Schienentyp)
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
        ''' Upright mounting is reported as possible for every roof construction; the argument is
        ''' not inspected.
        ''' </summary>
        Default Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' The same horizontal gap is returned whether p_Hochkant is True or False.
        ''' </summary>
        Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                Return 0.021
            End Get
        End Property

        Public Overrides ReadOnly Property MaximaleFelddimension_m() As System.Drawing.SizeF
            Get
                Return New SizeF(Me.MaximaleSchienenlaenge_m, Me.MaximaleSchienenlaenge_m)
            End Get
        End Property

        Public Overrides ReadOnly Property MinimaleFelddimension_m() As System.Drawing.SizeF
            Get
                ' Imposes no lower bound on field size: both sides are zero.
                Return New SizeF(0, 0)
            End Get
        End Property

        Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                Return c_EINLEGESCHIENENABSTAND_M
            End Get
        End Property

        Public ReadOnly Property EndklemmAbstand_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.EndklemmAbstand_m
            Get
                'MIDI 00947
                Return Decimal.Zero
            End Get
        End Property

        ''' <summary>
        ''' Delegates to getHakenProQm, so the value depends entirely on that method.
        ''' </summary>
        Public ReadOnly Property HakenProQm() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.HakenProQm
            Get
                Return Me.getHakenProQm()
            End Get
        End Property

        Public ReadOnly Property KragarmEindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
            Get
                ' Fixed value, independent of rail type, orientation and loads.
                Return 1 'MIDI 01764
            End Get
        End Property

        ''' <summary>
        ''' Falls back to 1.8 whenever the rail type, its table or the table's values are missing.
        ''' Otherwise the table is queried with roof pitch, module height for the chosen
        ''' orientation, wind pressure and ground snow load. Negative results are clamped to zero,
        ''' so a table value of -0.4 yields 0 while 1.35 is returned unchanged.
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m

            Get
                Dim t_d As Decimal


                If Me.Schienentyp Is Nothing Then
                    Return 1.8
                End If

                If Me.Schienentyp.StatikWerteTabelle Is Nothing Then
                    Return 1.8
                End If

                ' The DirectCast throws InvalidCastException if StatikWerteTabelle holds another
                ' type, before the Werte check is reached.
                If DirectCast(Me.Schienentyp.StatikWerteTabelle, Galnelio.Statik.StatikWerteTabelle).Werte Is Nothing Then
                    Return 1.8
                End If

                t_d = DirectCast(Me.Schienentyp.StatikWerteTabelle, Galnelio.Statik.StatikWerteTabelle).getTabellenwert(Me.Dachneigung_Grad, _
                                                                                                                            Me.getModulHoehe_m(p_Hochkant), _
                                                                                                                           Me.Winddruck_kN_pro_m2, _
                                                                                                                            Me.SchneelastAmBoden_kN_pro_m2)

                'MIDI 01068
                Return Math.Max(t_d, Decimal.Zero)

            End Get
        End Property

        ''' <summary>
        ''' Ignores p_MaxDKAbstand_m and p_DK_Vertikal and returns the single-parameter result. The
        ''' cast makes the call resolve to that overload rather than to itself.
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, _
                                                                                    ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                Return DirectCast(Me, EinlegesystemEinlagig).MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
            End Get
        End Property

        Public ReadOnly Property MaximaleSchienenlaenge_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
            Get
                Return c_MAX_SCHIENENLAENGE_M
            End Get
        End Property

        Public ReadOnly Property SchienenbreiteEindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
            Get
                Return c_SCHIENENBREITEEINDIMENSIONAL
            End Get
        End Property

        Public ReadOnly Property Toleranz_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.Toleranz_m
            Get
                Return c_TOLERANZ_M
            End Get
        End Property

        ''' <summary>
        ''' Each read creates a new module-field object, so callers never share one instance.
        ''' </summary>
        Public Overrides ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld
            Get
                Return New LANDANEX.Modulfeld.EinlegesystemEinlagig
            End Get
        End Property

        Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
            Dim t_List As List(Of IBillOfMaterialsItem)

            Dim t_Dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung

            Dim t_BedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe

            Dim t_AnzahlModulfelder_St As Integer
            Dim t_AnzahKlemmenMitte_St As Integer

            ' Base items come first. Everything below is appended, so callers get base entries
            ' followed by rails, substructure and clamps.
            t_List = MyBase.getStueckliste(p_Dachzeichung)

            ' DirectCast throws InvalidCastException if the argument is some object other than a
            ' Dachzeichnung.
            t_Dachzeichnung = DirectCast(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung) 'MIDI 01803

            t_BedarfsListe = t_Dachzeichnung.BedarfsListe


            ' Without a demand list only the base items are returned; no rails, substructure or
            ' clamps are added.
            If t_BedarfsListe Is Nothing Then
                Return t_List
            End If

            ' Rails are taken from the cross-mount rail list. The flag after the drawing ID is
            ' True only for TRAPEZBLECH roofs.
            getSchienen(t_List, t_BedarfsListe.ListeQuerMontageSchienen, Me.Schienentyp, _
                        t_Dachzeichnung.ID, t_Dachzeichnung.Dacheindeckung Is Galnelio.Typ.Dacheindeckung.TRAPEZBLECH, False, m_GrundTraegerKurzeSchieneVerwenden) 'BLI2534

            'Unterkonstruktion
            Dim t_AnzahlSchrauben, t_Schienenbedarf_m As Double
            Dim t_ArtikelUnterkonstruktion As Galnelio.Artikel.Artikel
            Dim item As BedarfslisteItem


            If t_Dachzeichnung.Dacheindeckung Is Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
                t_Schienenbedarf_m = 0
                For Each item In t_BedarfsListe.ListeQuerMontageSchienen
                    t_Schienenbedarf_m += item.Verpackungseinheit / 1000 * item.Anzahl
                Next
                ' Quantity is the fastener count times 130/1000, rounded up when added: 40
                ' fasteners give 5.2, listed as 6.
                t_AnzahlSchrauben = t_BedarfsListe.AnzahlBefestigungsmittel_St * 130 / 1000
                t_ArtikelUnterkonstruktion = ModDatenbank.GetDatabaseUnterkonstruktion("Modul-Vib 4478")
                If Not t_ArtikelUnterkonstruktion Is Nothing Then
                    t_List.Add(New BillOfMaterialsItem(-1, Math.Ceiling(t_AnzahlSchrauben), 1, t_ArtikelUnterkonstruktion, t_Dachzeichnung.ID))
                End If
            End If
            Dim t_AnzahlNutensteine_St As Integer

            ' Covers every covering other than TRAPEZBLECH and WELLETERNIT. Here the rail length
            ' is estimated from selected hooks that lie inside each module field, grouped by their
            ' exact row Y.
            If t_Dachzeichnung.Dacheindeckung IsNot Galnelio.Typ.Dacheindeckung.TRAPEZBLECH AndAlso t_Dachzeichnung.Dacheindeckung IsNot Galnelio.Typ.Dacheindeckung.WELLETERNIT Then
                Dim t_SchienenLaenge_m As Double
                Dim t_ReihenDachhaken As Integer

                t_AnzahlNutensteine_St = 0
                t_SchienenLaenge_m = 0
                t_ReihenDachhaken = 0


                Dim t1 As Collections.Hashtable


                ' Keyed by the exact Y of a hook's first corner, counting selected hooks per row.
                ' Hooks in one row must share an identical Y to be counted together. The table is
                ' cleared at the start of each field, so counts apply to one field at a time.
                t1 = New Collections.Hashtable

                If Not t_Dachzeichnung Is Nothing AndAlso Not t_Dachzeichnung.ListeModulfelder Is Nothing Then

                    Dim t_MaxPos As Integer
                    Dim it As Collections.IDictionaryEnumerator

                    Dim l_dict_t As Collections.DictionaryEntry
                    ' For each field, hooks are counted per Y, and the largest count in any one
                    ' row decides how much length the field adds.
                    For Each t_feld As Modulfield In t_Dachzeichnung.ListeModulfelder

                        t1.Clear()

                        For Each dh As RafterPoint In t_Dachzeichnung.ListeDachhaken

                            ' A hook counts only if its first corner lies strictly inside the
                            ' field: right of the larger X of corners 0 and 1, left of the smaller
                            ' X of corners 2 and 3, above the larger Y of corners 0 and 3, below
                            ' the smaller Y of corners 1 and 2. Hooks exactly on an edge are
                            ' excluded.
                            If dh.ListeEckpunkteVonLinksUnten_m(0).X > Math.Max(t_feld.ListeEckpunkteVonLinksUnten_m(0).X, t_feld.ListeEckpunkteVonLinksUnten_m(1).X) Then 'MIDI 01841
                                If dh.ListeEckpunkteVonLinksUnten_m(0).X < Math.Min(t_feld.ListeEckpunkteVonLinksUnten_m(2).X, t_feld.ListeEckpunkteVonLinksUnten_m(3).X) Then

                                    If dh.ListeEckpunkteVonLinksUnten_m(0).Y > Math.Max(t_feld.ListeEckpunkteVonLinksUnten_m(0).Y, t_feld.ListeEckpunkteVonLinksUnten_m(3).Y) Then
                                        If dh.ListeEckpunkteVonLinksUnten_m(0).Y < Math.Min(t_feld.ListeEckpunkteVonLinksUnten_m(1).Y, t_feld.ListeEckpunkteVonLinksUnten_m(2).Y) Then
                                            ' Unselected hooks are skipped, so deselecting a hook
                                            ' lowers the row counts and the estimated rail length.
                                            If dh.Selected Then
                                                If t1.ContainsKey(dh.ListeEckpunkteVonLinksUnten_m(0).Y) Then
                                                    t1(dh.ListeEckpunkteVonLinksUnten_m(0).Y) += 1
                                                Else
                                                    t1.Add(dh.ListeEckpunkteVonLinksUnten_m(0).Y, 1)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                        Next

                        ' Reset per field so the maximum covers only this field's rows; a field
                        ' with no counted hooks keeps 0.
                        t_MaxPos = 0

                        it = t1.GetEnumerator
                        While it.MoveNext

                            l_dict_t = CType(it.Current, DictionaryEntry)

                            If t_MaxPos < l_dict_t.Value Then
                                t_MaxPos = CInt(l_dict_t.Value)
                            End If
                        End While


                        ' Overwritten for every field, so after the loop it holds the value from
                        ' the last field in ListeModulfelder.
                        t_ReihenDachhaken = t_MaxPos

                        ' Example: a largest row count of 4 and a field depth of 1.7 m add 4*1.7 +
                        ' 4*0.5 = 8.8 m. Fields without counted hooks add nothing.
                        t_SchienenLaenge_m += (t_MaxPos * t_feld.Tiefe_m) + t_MaxPos * 0.5

                    Next

                    ' If no field had a counted hook, none of the items below are added, including
                    ' the fastener-based item that TRAPEZBLECH roofs always receive.
                    If t_SchienenLaenge_m > 0 Then
                        'Unterkonsktuion bestimmen und auflisten

                        Dim t_ArtikelDichtringhaken As Galnelio.Artikel.Artikel
                        Dim t_ArtikelSchraubenUnterkonstruktion As Galnelio.Artikel.Artikel

                        t_ArtikelUnterkonstruktion = ModDatenbank.GetDatabaseUnterkonstruktion("CB-HF Gelenk-Haken 5K verp VE 0,19kg m")
                        If Not t_ArtikelUnterkonstruktion Is Nothing Then
                            ' Quantity is the length times 1.05 divided by 5, rounded up: 8.8 m
                            ' gives 9.24 / 5 = 1.848, listed as 2. The next item uses the same
                            ' rule.
                            t_List.Add(New BillOfMaterialsItem(-1, Math.Ceiling(t_SchienenLaenge_m * 1.05 / 5), 1, t_ArtikelUnterkonstruktion, t_Dachzeichnung.ID))
                        End If

                        t_ArtikelUnterkonstruktion = ModDatenbank.GetDatabaseUnterkonstruktion("ARTIKEL_UNTERKONSTRUKTION_2")
                        If Not t_ArtikelUnterkonstruktion Is Nothing Then
                            t_List.Add(New BillOfMaterialsItem(-1, Math.Ceiling(t_SchienenLaenge_m * 1.05 / 5), 1, t_ArtikelUnterkonstruktion, t_Dachzeichnung.ID))
                        End If

                        'Schraube
                        t_ArtikelSchraubenUnterkonstruktion = ModDatenbank.GetDatabaseSchrauben("ARTIKEL_SCHRAUBEN_UNTERKONSTRUKTION")
                        If Not t_ArtikelSchraubenUnterkonstruktion Is Nothing Then
                            ' Same length divided by 0.3 instead: 8.8 m gives 9.24 / 0.3 = 30.8,
                            ' listed as 31.
                            t_List.Add(New BillOfMaterialsItem(-1, Math.Ceiling(t_SchienenLaenge_m * 1.05 / 0.3), 1, t_ArtikelSchraubenUnterkonstruktion, t_Dachzeichnung.ID))
                        End If

                        t_ArtikelDichtringhaken = ModDatenbank.GetDatabaseSchrauben("CS-PASCHEI-R8A4")
                        If Not t_ArtikelDichtringhaken Is Nothing Then
                            ' Two per unit of t_ReihenDachhaken, which reflects only the last
                            ' field.
                            t_List.Add(New BillOfMaterialsItem(-1, t_ReihenDachhaken * 2, 1, t_ArtikelDichtringhaken, t_Dachzeichnung.ID))
                        End If


                        t_ArtikelUnterkonstruktion = ModDatenbank.GetDatabaseUnterkonstruktion("Modul-Vib 4478")

                        ' Same quantity rule as in the TRAPEZBLECH branch: fasteners times
                        ' 130/1000, rounded up.
                        t_AnzahlSchrauben = t_BedarfsListe.AnzahlBefestigungsmittel_St * 130 / 1000
                        If Not t_ArtikelUnterkonstruktion Is Nothing Then
                            t_List.Add(New BillOfMaterialsItem(-1, Math.Ceiling(t_AnzahlSchrauben), 1, t_ArtikelUnterkonstruktion, t_Dachzeichnung.ID))
                        End If

                    End If
                End If

            ElseIf t_Dachzeichnung.Dacheindeckung Is Galnelio.Typ.Dacheindeckung.WELLETERNIT Then
                ' WELLETERNIT roofs get items only when the fastener is a stock screw. Then two
                ' items are listed, each with the unrounded fastener count from the demand list.
                If Me.Befestigungsmittel.istStockSchraube() Then
                    Dim t_ArtikelSchrauben As Galnelio.Artikel.Artikel

                    t_ArtikelSchrauben = ModDatenbank.GetDatabaseSchrauben("CB-Schlangenbolzen-D8")
                    If Not t_ArtikelSchrauben Is Nothing Then
                        t_List.Add(New BillOfMaterialsItem(-1, t_BedarfsListe.AnzahlBefestigungsmittel_St, 1, t_ArtikelSchrauben, t_Dachzeichnung.ID))
                    End If

                    t_ArtikelUnterkonstruktion = ModDatenbank.GetDatabaseUnterkonstruktion("CB-AKW Welle 22-4")
                    If Not t_ArtikelUnterkonstruktion Is Nothing Then
                        t_List.Add(New BillOfMaterialsItem(-1, t_BedarfsListe.AnzahlBefestigungsmittel_St, 1, t_ArtikelUnterkonstruktion, t_Dachzeichnung.ID))
                    End If

                End If
            End If

            ' Holds the end-clamp count from the demand list. It sets the end-clamp quantity and
            ' half of the screw total.
            t_AnzahlModulfelder_St = t_BedarfsListe.AnzahlEndklemmen_St
            t_AnzahKlemmenMitte_St = t_BedarfsListe.AnzahlMittelklemmen_St
            ' Clamps are listed only if at least one clamp of either kind is needed. Middle and
            ' end clamps are listed separately, plus one screw per clamp: 10 middle and 8 end
            ' clamps give 18 screws.
            If (t_AnzahKlemmenMitte_St + t_AnzahlModulfelder_St) > 0 Then
                Dim t_ArtikelKlemmen, t_ArtikelNutensteine, t_ArtikelSchrauben As Galnelio.Artikel.Artikel

                t_ArtikelKlemmen = ModDatenbank.GetDatabaseKlemmen("CLICKFIX Mittelklemme mit Normalprofil") 'BLI 2235
                If Not t_ArtikelKlemmen Is Nothing Then
                    t_List.Add(New BillOfMaterialsItem(-1, t_AnzahKlemmenMitte_St, 1, t_ArtikelKlemmen, t_Dachzeichnung.ID))
                End If

                t_ArtikelNutensteine = ModDatenbank.GetDatabaseKlemmen("CLICKFIX Endklemme mit Normalprofil") 'BLI 2235
                If Not t_ArtikelNutensteine Is Nothing Then
                    t_List.Add(New BillOfMaterialsItem(-1, t_AnzahlModulfelder_St, 1, t_ArtikelNutensteine, t_Dachzeichnung.ID))
                End If


                t_ArtikelSchrauben = ModDatenbank.GetDatabaseSchrauben("CS-ECKKOP*M 8*20*8.8")
                If Not t_ArtikelSchrauben Is Nothing Then
                    t_List.Add(New BillOfMaterialsItem(-1, t_AnzahKlemmenMitte_St + t_AnzahlModulfelder_St, 1, t_ArtikelSchrauben, t_Dachzeichnung.ID))
                End If

            End If
            Return t_List
        End Function

        Public Overrides Function Copy() As Object
            ' Delegates to the constructor that takes an existing instance.
            Return New EinlegesystemEinlagig(Me)
        End Function

        ''' <summary>
        ''' Handles the two elements that WriteXml produces and passes every other element to the
        ''' base reader. It returns True after handling one of its own.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Dim t_Schienentyp As LANDANEX.Typ.Schienentyp
            Dim t_tmp As System.Type
            Dim t_strInstanceType As String

            Select Case p_reader.LocalName
                Case "Schienentyp"
                    t_strInstanceType = p_reader.GetAttribute("TypeOfInstance")

                    ' WriteXml stores the assembly-qualified name, which Type.GetType can resolve
                    ' across assemblies. A missing attribute passes Nothing, and Type.GetType then
                    ' throws ArgumentNullException.
                    t_tmp = System.Type.GetType(t_strInstanceType)
                    ' A name that does not resolve, or resolves to a type not assignable to
                    ' Schienentyp, raises InvalidCastException carrying that name.
                    If t_tmp Is Nothing OrElse Not GetType(LANDANEX.Typ.Schienentyp).IsAssignableFrom(t_tmp) Then
                        Throw New InvalidCastException(t_strInstanceType)
                    End If
                    ' Creates the instance through its public parameterless constructor. The new
                    ' rail type then reads its own content from the same reader.
                    t_Schienentyp = t_tmp.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing)

                    Me.Schienentyp = t_Schienentyp

                    Me.Schienentyp.ReadXml(p_reader)

                Case "Dachkonstruktion"
                    'Dachkonstruktion einlesen
                    Me.Dachkonstruktion = New Galnelio.Typ.Dachkonstruktion

                    ' Reads into the fresh object just assigned, so any earlier roof construction
                    ' is replaced rather than merged.
                    Me.Dachkonstruktion.ReadXml(p_reader)

                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select


            Return True
        End Function

        ''' <summary>
        ''' Base content is written first, then the rail type with its runtime type name, then the
        ''' roof construction. Either element is omitted when its value is Nothing, and the matching
        ''' property then stays unset when the XML is read back.
        ''' </summary>
        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
            MyBase.WriteXml(writer)

            If Not Me.Schienentyp Is Nothing Then
                writer.WriteStartElement("Schienentyp")
                writer.WriteAttributeString("TypeOfInstance", Me.Schienentyp.GetType.AssemblyQualifiedName)
                Me.Schienentyp.WriteXml(writer)
                writer.WriteEndElement()
            End If


            If Not Me.Dachkonstruktion Is Nothing Then
                writer.WriteStartElement("Dachkonstruktion")
                Me.Dachkonstruktion.WriteXml(writer)
                writer.WriteEndElement()
            End If

        End Sub

        ''' <summary>
        ''' The base comparison runs first, and a mismatch there ends the check. If p1 is not of
        ''' this type, the base result stands; otherwise the rail types and roof constructions must
        ''' also be equal.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
            Dim t1, t2 As EinlegesystemEinlagig

            If Not Basis.Equals(p1, p2) Then
                Return False
            End If

            If Not TypeOf p1 Is EinlegesystemEinlagig Then
                Return True
            Else
                t1 = CType(p1, EinlegesystemEinlagig)
            End If

            t2 = CType(p2, EinlegesystemEinlagig)

            If Not LANDANEX.Typ.Schienentyp.Equals(t1.Schienentyp, t2.Schienentyp) Then Return False

            If Not Galnelio.Typ.Base.Equals(t1.Dachkonstruktion, t2.Dachkonstruktion) Then
                Return False
            End If

            Return True
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Routes to the shared overload with this instance as the first argument.
            Return EinlegesystemEinlagig.Equals(Me, CObj(obj))
        End Function
#End Region

    End Class

End Namespace
