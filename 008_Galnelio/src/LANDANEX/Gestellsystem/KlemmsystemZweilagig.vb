' Describes a two-layer clamp mounting frame built from a base rail layer and a module carrier
' rail layer, each with its own rail type held in a field. The interface properties give the
' layout code its gaps, cantilever lengths and maximum anchor distances. The anchor distances come
' from each rail type's static value table, with fixed values used when a table is absent.
' getStueckliste extends the base class bill of materials with rails, clamps and fastening parts
' that depend on the roof covering, drawn from the drawing's requirement list. WriteXml and
' ReadXmlSelect store both rail types under their concrete type name so the same subclass can be
' recreated on load.
Imports LANDANEX.Artikel
Imports LANDANEX.Typ
Imports Galnelio.Statik
Imports Galnelio.Typ

Namespace LANDANEX.Gestellsystem
    Partial Public Class KlemmsystemZweilagig
        Inherits Basis
        Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell

        ''' <summary>
        ''' Fallback end clamp distance in metres, used by EndklemmAbstand_m only when the module
        ''' has no end clamp.
        ''' </summary>
        Private Const c_ENDKLEMMABSTAND_M As Decimal = 0.033D
        Private Const c_MITTELKLEMMASTAND_M As Decimal = 0.02D
        Private Const c_MAX_SCHIENENLAENGE_M As Decimal = 20
        Private Const c_MIN_SCHIENENLAENGE_M As Decimal = 0.3D
        Private Const c_TOLERANZ_M As Decimal = 0

        ''' <summary>
        ''' Rail type of the upper layer that carries the modules; its static table drives the
        ''' second-dimension anchor distance, and its rails are listed from the cross-mounting rail
        ''' list.
        ''' </summary>
        Private m_ModulTraegerschienentyp As LANDANEX.Typ.Schienentyp
        ''' <summary>
        ''' Rail type of the lower base layer; its static table drives the first-dimension anchor
        ''' distance, and its rails are listed from the base-mounting rail list.
        ''' </summary>
        Private m_GrundTraegerschienentyp As LANDANEX.Typ.Schienentyp

        Public Property ModulTraegerschienentyp As LANDANEX.Typ.Schienentyp
            Get
                Return m_ModulTraegerschienentyp
            End Get
            Set(value As LANDANEX.Typ.Schienentyp)
                m_ModulTraegerschienentyp = value
            End Set
        End Property

        Public Property GrundTraegerschienentyp As LANDANEX.Typ.Schienentyp
            Get
                Return m_GrundTraegerschienentyp
            End Get
            Set(value As LANDANEX.Typ.Schienentyp)
                m_GrundTraegerschienentyp = value
            End Set
        End Property

        ''' <summary>
        ''' Takes the module's own end clamp spacing in millimetres and converts it to metres, so 40
        ''' mm gives 0.04 m; without an end clamp the 0.033 m constant is used.
        ''' </summary>
        Public ReadOnly Property EndklemmAbstand_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.EndklemmAbstand_m
            Get
                If getEndKlemme(Modul) Is Nothing Then
                    Return c_ENDKLEMMABSTAND_M
                Else
                    Return getEndKlemme(Modul).AbstandPVModule_mm / 1000
                End If
            End Get
        End Property

        Public ReadOnly Property HakenProQm As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.HakenProQm
            Get
                Return getHakenProQm()
            End Get
        End Property

        Public ReadOnly Property KragarmEindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.KragarmEindimensional_m
            Get
                Return getAuskragungKragarmEindimensional_m(True)
            End Get
        End Property

        ''' <summary>
        ''' Anchor spacing along the first dimension, read from the base rail's static table by roof
        ''' pitch, module height for the given orientation, wind pressure and ground snow load.
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                ' If the base rail type, its table or the table values are missing, no lookup is
                ' possible and a fixed 1.8 m is returned.
                If GrundTraegerschienentyp Is Nothing OrElse GrundTraegerschienentyp.StatikWerteTabelle Is Nothing OrElse GrundTraegerschienentyp.StatikWerteTabelle.Werte Is Nothing Then
                    Return 1.8D
                End If
                Dim _MaxAbstand As Decimal
                _MaxAbstand = GrundTraegerschienentyp.StatikWerteTabelle.getTabellenwert(Dachneigung_Grad, getModulHoehe_m(p_Hochkant), Winddruck_kN_pro_m2, SchneelastAmBoden_kN_pro_m2)
                ' A negative table result is raised to 0, so callers never receive a negative
                ' distance.
                Return Math.Max(_MaxAbstand, 0)
            End Get
        End Property

        ' Gleiches Vorgehen wie beim Scorpion Schiene (siehe ScorpionSchiene.vb)
        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                ' Gives the same value as the single-parameter overload, so the maximum clamp
                ' distance and clamp orientation do not change the result.
                Return MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
            End Get
        End Property

        Public ReadOnly Property MaximaleSchienenlaenge_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximaleSchienenlaenge_m
            Get
                Return c_MAX_SCHIENENLAENGE_M
            End Get
        End Property

        Public ReadOnly Property SchienenbreiteEindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.SchienenbreiteEindimensional_m
            Get
                ' The one-dimensional rail width is a fixed 0.1 m and does not depend on the
                ' chosen rail types.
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
                Return getAuskragungKragarmZweidimensional_m(True)
            End Get
        End Property

        ''' <summary>
        ''' Same lookup as the first dimension, but against the module carrier rail's table, so the
        ''' two layers can allow different anchor distances.
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
            Get
                Dim _MaxAbstand As Decimal
                If ModulTraegerschienentyp Is Nothing OrElse ModulTraegerschienentyp.StatikWerteTabelle Is Nothing OrElse ModulTraegerschienentyp.StatikWerteTabelle.Werte Is Nothing Then
                    Return 1.8D
                End If

                _MaxAbstand = ModulTraegerschienentyp.StatikWerteTabelle.getTabellenwert(Dachneigung_Grad, getModulHoehe_m(p_Hochkant), Winddruck_kN_pro_m2, SchneelastAmBoden_kN_pro_m2)

                Return Math.Max(_MaxAbstand, 0)
            End Get
        End Property

        ' Gleiches Vorgehen wie beim Scorpion Schiene (siehe ScorpionSchiene.vb)
        Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
            Get
                ' Gives the same value as the single-parameter overload of the second dimension.
                Return MaximalerBefestigungsMittelabstandZweiteDimension_m(p_Hochkant)
            End Get
        End Property

        Public ReadOnly Property SchienenbreiteZweindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.SchienenbreiteZweindimensional_m
            Get
                Return 0.1D
            End Get
        End Property

        Public Overrides ReadOnly Property HochkantmontageMoeglich(p_Dachkonstruktion As Dachkonstruktion) As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property HorizontalAbstand_m(p_Hochkant As Boolean) As Decimal
            Get
                ' Gap between neighbouring modules in a row: 0.02 m for portrait mounting, 0.001 m
                ' for landscape.
                Return If(p_Hochkant, 0.02D, 0.001D) ' spalte liegend oder stehend
            End Get
        End Property

        Public Overrides ReadOnly Property MaximaleFelddimension_m As System.Drawing.SizeF
            Get
                ' The largest field is a square whose side is the maximum rail length, 20 m by 20
                ' m.
                Dim _Result As New System.Drawing.SizeF(MaximaleSchienenlaenge_m, MaximaleSchienenlaenge_m)
                Return _Result
            End Get
        End Property

        Public Overrides ReadOnly Property MinimaleFelddimension_m As System.Drawing.SizeF
            Get
                ' A zero size sets no lower bound on field dimensions.
                Dim _Result As New System.Drawing.SizeF(0, 0)
                Return _Result
            End Get
        End Property

        Public Overrides ReadOnly Property QuermontageMoeglich(p_Dachkonstruktion As Dachkonstruktion) As Boolean
            Get
                Return True
            End Get
        End Property
        Public Overrides ReadOnly Property VertikalAbstand_m(p_Hochkant As Boolean) As Decimal
            Get
                ' Gap between module rows: 0.01 m for portrait mounting, 0.02 m for landscape, the
                ' reverse weighting of HorizontalAbstand_m.
                Return If(p_Hochkant, 0.01D, 0.02D)
            End Get
        End Property

        Public Overrides ReadOnly Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld
            Get
                ' Each read creates a new module field object, so callers do not share state
                ' through this property.
                Return New LANDANEX.Modulfeld.KlemmsystemZweilagig
            End Get
        End Property

        ''' <summary>
        ''' Equality first requires the base class comparison to pass, then compares both rail types
        ''' of the two frames.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
            Dim _A, _B As KlemmsystemZweilagig
            If Basis.Equals(p1, p2) = False Then Return False
            ' When p1 is not this class, the base comparison result, which has already passed at
            ' this point, is the final answer.
            If Not TypeOf p1 Is KlemmsystemZweilagig Then Return True

            _A = p1
            _B = p2

            If Not Lanvotra.Typ.Schienentyp.Equals(_A.ModulTraegerschienentyp, _B.ModulTraegerschienentyp) Then Return False
            If Not Lanvotra.Typ.Schienentyp.Equals(_A.GrundTraegerschienentyp, _B.GrundTraegerschienentyp) Then Return False

            Return True
        End Function
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Routes instance equality through the shared comparison so both paths apply the same
            ' rules.
            Return KlemmsystemZweilagig.Equals(Me, obj)
        End Function
        Public Overrides Function Copy() As Object
            ' Builds a new frame through the constructor that takes this instance.
            Return New KlemmsystemZweilagig(Me)
        End Function

        Private Function getAuskragungKragarmEindimensional_m(ByVal p_Hochkant As Boolean) As Double
            ' Cantilever of one-dimensional mounting is 30 % of the module width for the given
            ' orientation; the Double result is converted to Decimal by the property that reads
            ' it.
            Return CDbl(getModulBreite_m(p_Hochkant)) * 0.3 ' Modulbreite mal Auskragungsfaktor
        End Function
        Private Function getAuskragungKragarmZweidimensional_m(ByVal p_Hochkant As Boolean) As Double
            ' Cantilever of two-dimensional mounting is 30 % of the module length converted from
            ' millimetres, so a 1700 mm module gives 0.51 m.
            Return CDbl(Modul.Laenge_mm) * 0.3 * 0.001 ' Modullaenge mal Auskragungsfaktor
        End Function

        ''' <summary>
        ''' Erstelle die Stückliste für das Kleinwellensystem. Die Beiden trägerschienen und zusätzlich eine kurze Schiene auf die Grundträgerschiene kann austauschbar abgewählt/verwendet werden
        ''' </summary>
        ''' <param name="p_Dachzeichung"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function getStueckliste(p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
            Dim _Result As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
            Dim _Dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung
            Dim _BedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe
            Dim _AnzahlEndklemme_St, _AnzahlMittelklemmen_St As Integer

            ' The base class items come first; everything below only adds items to that list.
            _Result = MyBase.getStueckliste(p_Dachzeichung)
            ' The untyped drawing argument is converted to a Dachzeichnung here, so any other
            ' object type fails at this point.
            _Dachzeichnung = p_Dachzeichung
            _BedarfsListe = _Dachzeichnung.BedarfsListe

            ' Without a requirement list only the base class items are returned.
            If _BedarfsListe Is Nothing Then Return _Result

            ' Rails are added in two passes, one per layer, each with its own rail type and
            ' short-rail flag; trapezoidal sheet roofs are signalled to getSchienen by the Boolean
            ' argument.
            getSchienen(_Result, _BedarfsListe.ListeQuerMontageSchienen, ModulTraegerschienentyp, _Dachzeichnung.ID, _Dachzeichnung.Dacheindeckung = Dacheindeckung.TRAPEZBLECH, True, m_ModultragerTraegerKurzeSchieneVerwenden)
            getSchienen(_Result, _BedarfsListe.ListeGrundMontageSchienen, GrundTraegerschienentyp, _Dachzeichnung.ID, _Dachzeichnung.Dacheindeckung = Dacheindeckung.TRAPEZBLECH, True, m_GrundTraegerKurzeSchieneVerwenden)

            _AnzahlEndklemme_St = _BedarfsListe.AnzahlEndklemmen_St
            _AnzahlMittelklemmen_St = _BedarfsListe.AnzahlMittelklemmen_St

            ' Clamps are added only for positive counts, and only if the article lookup by its key
            ' succeeds; otherwise no clamp item appears.
            If _AnzahlEndklemme_St > 0 Then
                Dim _Klemme As Galnelio.Artikel.Artikel = LANDANEX.Datenbank.ModDatenbank.GetDatabaseKlemmen("99352")
                If _Klemme IsNot Nothing Then
                    _Result.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, _AnzahlEndklemme_St, 1, _Klemme, _Dachzeichnung.ID))
                End If
            End If

            If _AnzahlMittelklemmen_St > 0 Then
                Dim _Klemme As Galnelio.Artikel.Artikel = LANDANEX.Datenbank.ModDatenbank.GetDatabaseKlemmen("99344")
                If _Klemme IsNot Nothing Then
                    _Result.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, _AnzahlMittelklemmen_St, 1, _Klemme, _Dachzeichnung.ID))
                End If
            End If


            ' Roof coverings other than trapezoidal sheet and corrugated fibre cement get a wooden
            ' substructure sized from the roof hooks in each module field.
            If _Dachzeichnung.Dacheindeckung <> Dacheindeckung.TRAPEZBLECH AndAlso _Dachzeichnung.Dacheindeckung <> Dacheindeckung.WELLETERNIT Then
                Dim _Anzahl_m As Double = 0
                Dim _AnzahlHakenProSchiene As Integer = 0
                Dim _AnzahlHaken As New Hashtable
                If _Dachzeichnung IsNot Nothing Then
                    If _Dachzeichnung.ListeModulfelder IsNot Nothing Then
                        Dim _Modulfeld As Galnelio.Dachzeichnung.Data.Modulfield
                        For Each _Modulfeld In _Dachzeichnung.ListeModulfelder
                            ' The row table is cleared per field so hook counts from one field
                            ' never carry into the next.
                            _AnzahlHaken.Clear()
                            For Each _Haken As Galnelio.Dachzeichnung.Data.RafterPoint In _Dachzeichnung.ListeDachhaken
                                'Jeden Haken checken, ob im Modulfeld innerhalb der X Grenzen 
                                If _Haken.ListeEckpunkteVonLinksUnten_m(0).X > Math.Max(_Modulfeld.ListeEckpunkteVonLinksUnten_m(0).X, _Modulfeld.ListeEckpunkteVonLinksUnten_m(1).X) AndAlso _Haken.ListeEckpunkteVonLinksUnten_m(0).X < Math.Min(_Modulfeld.ListeEckpunkteVonLinksUnten_m(2).X, _Modulfeld.ListeEckpunkteVonLinksUnten_m(3).X) Then
                                    'if Haken within Schiene innerhalb der Y Grenzen 
                                    If _Haken.ListeEckpunkteVonLinksUnten_m(0).Y > Math.Max(_Modulfeld.ListeEckpunkteVonLinksUnten_m(0).Y, _Modulfeld.ListeEckpunkteVonLinksUnten_m(3).Y) AndAlso _Haken.ListeEckpunkteVonLinksUnten_m(0).Y < Math.Min(_Modulfeld.ListeEckpunkteVonLinksUnten_m(1).Y, _Modulfeld.ListeEckpunkteVonLinksUnten_m(2).Y) Then
                                        If _Haken.Selected Then
                                            ' Hooks are grouped by their exact Y coordinate, so
                                            ' each distinct Y value forms one row and its entry
                                            ' counts the selected hooks in it.
                                            If _AnzahlHaken.ContainsKey(_Haken.ListeEckpunkteVonLinksUnten_m(0).Y) Then
                                                _AnzahlHaken(_Haken.ListeEckpunkteVonLinksUnten_m(0).Y) += 1
                                            Else
                                                _AnzahlHaken.Add(_Haken.ListeEckpunkteVonLinksUnten_m(0).Y, 1) 'Pro Reihe einen Holzschrauben hinzufügen
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                            ' The row with the most hooks sets the count used for this field.
                            Dim _maxHaken = 0
                            For Each Wert As DictionaryEntry In _AnzahlHaken 'Die größte Reihe auslesen 
                                If _maxHaken < Wert.Value Then _maxHaken = Wert.Value
                            Next
                            ' This variable is overwritten for each field, so after the loop it
                            ' holds the value of the last field processed.
                            _AnzahlHakenProSchiene = _maxHaken
                            ' Adds one rail of field depth plus 0.5 m overhang per hook in the
                            ' largest row; with 2 hooks and a 6 m deep field this adds 2*6 + 2*0.5
                            ' = 13 m.
                            _Anzahl_m += _maxHaken * _Modulfeld.Tiefe_m + (_maxHaken * (0.5)) ' 50cm auskragung von Querschiene pro Reihe
                        Next

                        ' When no selected hook lies inside any field the total stays 0 and no
                        ' substructure items are added.
                        If _Anzahl_m > 0 Then
                            Dim _Artikel As Galnelio.Artikel.Artikel
                            _Artikel = LANDANEX.Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion("247518")
                            If _Artikel IsNot Nothing Then
                                ' Bedarf in 5er Pakete aufrunden. Zusätzlich 5% für versehentliches Kaputtschneiden oder Verschnitt
                                _Result.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Math.Ceiling(_Anzahl_m * 1.05 / 5), 1, _Artikel, _Dachzeichnung.ID))
                            End If
                            Dim _ArtikelUB As Galnelio.Artikel.Artikel
                            _ArtikelUB = LANDANEX.Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion("247528")
                            If _ArtikelUB IsNot Nothing Then
                                ' Bedarf in Stück pro Meter (entspricht 5 Meter pro Paket)
                                _Result.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Math.Ceiling(_Anzahl_m * 1.05 / 5), 1, _ArtikelUB, _Dachzeichnung.ID))
                            End If

                            'Holzschrauben: 2 pro Riegel
                            Dim _FlaecheSchraube As Galnelio.Artikel.Artikel
                            _FlaecheSchraube = LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchrauben("247508")
                            If _FlaecheSchraube IsNot Nothing Then
                                ' One screw per 0.3 m of the padded length; 13 m gives 13.65 / 0.3
                                ' = 45.5, rounded up to 46.
                                _Result.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Math.Ceiling(_Anzahl_m * 1.05 / 0.3), 1, _FlaecheSchraube, _Dachzeichnung.ID))
                            End If

                            Dim _HaekenSchraube As Galnelio.Artikel.Artikel
                            _HaekenSchraube = LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchrauben("247514")
                            If _HaekenSchraube IsNot Nothing Then
                                ' Two screws per hook of the largest row, taken from the last
                                ' field's count.
                                _Result.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, _AnzahlHakenProSchiene * 2, 1, _HaekenSchraube, _Dachzeichnung.ID))
                            End If
                        End If
                    End If
                End If
            ElseIf _Dachzeichnung.Dacheindeckung = Dacheindeckung.TRAPEZBLECH Then
                'Bei Montage auf 2-Lagig muss genügend lang gewählt werden. (z.B. 6,5 x 55)
                If _BedarfsListe.ListeQuerMontageSchienen IsNot Nothing Then
                    Dim _AnzahlSchienenPackungen As Double = 0
                    For Each _Item In _BedarfsListe.ListeQuerMontageSchienen
                        _AnzahlSchienenPackungen += _Item.Verpackungseinheit / 1000 * _Item.Anzahl
                    Next
                    ' Converts the fastener count to a quantity at 130 per thousand; 40 fasteners
                    ' give 5.2, which is rounded up to 6 when the item is added.
                    Dim _AnzahlMontageschrauben_m2 As Double = _BedarfsListe.AnzahlBefestigungsmittel_St * 130 / 1000


                    Dim _Artikel As Galnelio.Artikel.Artikel
                    _Artikel = LANDANEX.Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion("247502")
                    If _Artikel IsNot Nothing Then
                        _Result.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Math.Ceiling(_AnzahlMontageschrauben_m2), 1, _Artikel, _Dachzeichnung.ID))
                    End If
                End If
            ElseIf _Dachzeichnung.Dacheindeckung = Dacheindeckung.WELLETERNIT Then
                ' On corrugated fibre cement, the parts below are added only when the chosen
                ' fastener is a hanger bolt type.
                If Befestigungsmittel.istStockSchraube Then
                    Dim _Artikel As Galnelio.Artikel.Artikel
                    _Artikel = LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchrauben("247400")
                    ' One article per fastener, the same quantity as the companion part added
                    ' next.
                    If _Artikel IsNot Nothing Then _Result.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, _BedarfsListe.AnzahlBefestigungsmittel_St, 1, _Artikel, _Dachzeichnung.ID))

                    Dim _Artikel1 As Galnelio.Artikel.Artikel
                    _Artikel1 = LANDANEX.Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion("247440")
                    If _Artikel1 IsNot Nothing Then _Result.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, _BedarfsListe.AnzahlBefestigungsmittel_St, 1, _Artikel1, _Dachzeichnung.ID))
                End If
            End If

            ' Two screws for each point where rails of the two layers cross; without crossings
            ' nothing is added.
            If _BedarfsListe.AnzahlDerSchnittpunkteDerSchienen > 0 Then
                Dim _Schraube As Galnelio.Artikel.Artikel
                _Schraube = LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchrauben("247290")
                If _Schraube IsNot Nothing Then
                    _Result.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, _BedarfsListe.AnzahlDerSchnittpunkteDerSchienen * 2, 1, _Schraube, _Dachzeichnung.ID))
                End If
            End If

            Return _Result
        End Function

        Public Overrides Sub WriteXml(writer As System.Xml.XmlWriter)
            ' Base data is written first so the rail type elements follow it within the same
            ' element.
            MyBase.WriteXml(writer)

            ' A missing rail type writes no element, so on reading the property keeps whatever
            ' value it already had.
            If Not ModulTraegerschienentyp Is Nothing Then
                writer.WriteStartElement("ModultraegerschienentypXML")
                ' Stores the assembly-qualified type name so ReadXmlSelect can recreate the exact
                ' rail subclass, not just the base rail type.
                writer.WriteAttributeString("Type", ModulTraegerschienentyp.GetType().AssemblyQualifiedName)
                ModulTraegerschienentyp.WriteXml(writer)
                writer.WriteEndElement()
            End If

            If Not GrundTraegerschienentyp Is Nothing Then
                writer.WriteStartElement("GrundtraegerschienentypXML")
                writer.WriteAttributeString("Type", GrundTraegerschienentyp.GetType().AssemblyQualifiedName)
                GrundTraegerschienentyp.WriteXml(writer)
                writer.WriteEndElement()
            End If
        End Sub

        Public Overrides Function ReadXmlSelect(p_reader As System.Xml.XmlReader) As Boolean
            ' Called per child element; the two rail type elements are handled here and all others
            ' go to the base class.
            Select Case p_reader.LocalName
                Case "ModultraegerschienentypXML"
                    Dim _Type As Type
                    Dim _TypeName As String = p_reader.GetAttribute("Type")
                    _Type = Type.GetType(_TypeName)
                    ' Rejects a type name that cannot be resolved or that does not derive from the
                    ' rail type, naming it in the exception.
                    If _Type Is Nothing OrElse Not GetType(LANDANEX.Typ.Schienentyp).IsAssignableFrom(_Type) Then
                        Throw New InvalidCastException(_TypeName)
                    End If
                    Dim _Schiene As LANDANEX.Typ.Schienentyp
                    ' Creates the rail object through its parameterless constructor by reflection,
                    ' so every stored rail subclass needs one.
                    _Schiene = _Type.InvokeMember(Nothing,
                                   Reflection.BindingFlags.CreateInstance,
                                   Nothing, Nothing, Nothing)
                    ' The new instance is assigned before ReadXml so the property's own object
                    ' reads the element content.
                    ModulTraegerschienentyp = _Schiene
                    ModulTraegerschienentyp.ReadXml(p_reader)

                Case "GrundtraegerschienentypXML"
                    Dim _Type As Type
                    Dim _TypeName As String = p_reader.GetAttribute("Type")
                    _Type = Type.GetType(_TypeName)
                    If _Type Is Nothing OrElse Not GetType(LANDANEX.Typ.Schienentyp).IsAssignableFrom(_Type) Then
                        Throw New InvalidCastException(_TypeName)
                    End If
                    Dim _Schiene As LANDANEX.Typ.Schienentyp
                    _Schiene = _Type.InvokeMember(Nothing,
                                   Reflection.BindingFlags.CreateInstance,
                                   Nothing, Nothing, Nothing)
                    GrundTraegerschienentyp = _Schiene
                    GrundTraegerschienentyp.ReadXml(p_reader)

                Case Else
                    ' Elements not known here are passed to the base class, which supplies the
                    ' return value for them.
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select

            ' True tells the caller that the element was handled by this class.
            Return True
        End Function

    End Class

End Namespace
