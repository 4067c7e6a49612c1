' Describes a two-layer clamp mounting system that uses two rail types: a module carrier rail and
' a base carrier rail. Each rail type's statics table gives the maximum fastener spacing in one of
' the two directions. Fixed spacing and cantilever values, together with those table lookups, feed
' a hooks-per-square-metre estimate for a notional 100 × 100 portrait field. getStueckliste adds
' rails, connectors and clamps to the base bill of materials, using the counts in the drawing's
' demand list. Both rail types are compared in Equals and written to and read from XML, so both
' must be set before any table-based property is read.
Option Strict On
Imports Galnelio.Interface.BillOfMaterials
Imports Lanvotra.Typ

Namespace Renvotro.Gestellsystem
    Partial Public Class ZweilagigesKlemmsystemChronos
        Inherits Basis
        Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell

#Region "statischer Konstruktor"

        ''' <summary>
        ''' Runs once before the type is first used and assigns the shared limits: rail length from
        ''' 0.3 to 20 m, middle and end clamp distances in metres, and a tolerance of zero.
        ''' </summary>
        Shared Sub New()
            c_MIN_SCHIENENLAENGE_M = 0.3D
            c_MAX_SCHIENENLAENGE_M = 20
            c_MITTELKLEMMASTAND_M = 0.02D
            c_ENDKLEMMABSTAND_M = 0.033D
            c_TOLERANZ_M = 0
        End Sub

#End Region

#Region "Instanzvariablen"

        ''' <summary>
        ''' Its statics table drives the first-dimension fastener spacing, and getStueckliste uses
        ''' it for the cross mounting rails; reading the spacing while this is Nothing throws a
        ''' NullReferenceException.
        ''' </summary>
        Public Property ModulTraegerschienentyp As Renvotro.Typ.Schienentyp

        ''' <summary>
        ''' Its statics table drives the second-dimension fastener spacing, and getStueckliste uses
        ''' it for the base mounting rails.
        ''' </summary>
        Public Property GrundTraegerschienentyp As Renvotro.Typ.Schienentyp

#End Region

#Region "Immer gleiche Behandlung"

#Region "Eindimensionales Gestell "

#Region "Modulklemmen"

        Public ReadOnly Property EndklemmAbstand_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.EndklemmAbstand_m
            Get
                ' Falls back to 0.033 m when no end clamp article is found for the module, the
                ' same value the shared constructor gives the end clamp distance.
                If (getEndKlemme(Modul, True) Is Nothing) Then Return CDec(0.033)
                ' The clamp stores its module gap in millimetres, so 33 mm becomes 0.033 m.
                Return CDec(CType(getEndKlemme(Modul, True), Renvotro.Artikel.Klemme).AbstandPVModule_mm / 1000)
            End Get
        End Property

#End Region

#End Region

#Region "Zweidimensionales Gestell "

        Public ReadOnly Property HakenProQm As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.HakenProQm
            Get
                ' The estimate models a square field of 100 modules per side in portrait
                ' orientation, so the result is a density that does not depend on any real roof
                ' layout.
                Dim anzahlModule As Integer = 100
                Dim anzahlSpalten As Integer = anzahlModule
                Dim anzahlZeilen As Integer = anzahlModule
                Dim hochkant As Boolean = True
                ' Rows stack module lengths with one vertical gap fewer than rows: for a 1700 mm
                ' module, 100 × 1.7 + 99 × 0.01 gives 170.99 m.
                Dim feldhoehe_m As Double = CDbl(anzahlZeilen * MyBase.Modul.Laenge_mm / 1000 + (anzahlZeilen - 1) * Me.VertikalAbstand_m(hochkant))
                Dim feldbreite_m As Double = CDbl(anzahlSpalten * MyBase.Modul.Breite_mm / 1000 + (anzahlSpalten - 1) * Me.HorizontalAbstand_m(hochkant))
                ' Subtracts both cantilevers from the span and divides by the table spacing,
                ' rounding up with at least two. For example, a height of 170.99 m with a 0.51 m
                ' cantilever and a spacing of 1.2 gives ceil(169.97 / 1.2) = 142 rows.
                Dim hakenZeilen As Integer = CInt(Math.Max(Math.Ceiling((feldhoehe_m - CDbl(2 * Me.KragarmZweidimensional_m)) / CDbl(Me.MaximalerBefestigungsMittelabstandErsteDimension_m(hochkant))), 2))
                ' The width direction uses the first-dimension cantilever with the
                ' second-dimension spacing, again with a minimum of two.
                Dim hakenSpalten As Integer = CInt(Math.Max(Math.Ceiling((feldbreite_m - CDbl(2 * Me.KragarmEindimensional_m)) / CDbl(Me.MaximalerBefestigungsMittelabstandZweiteDimension_m(hochkant))), 2))
                Dim hakenAnzahl As Integer = hakenSpalten * hakenZeilen
                ' The division runs in Double: the hook count divided by the field area in m²
                ' gives hooks per square metre.
                Return CDec(hakenAnzahl / (feldhoehe_m * feldbreite_m))
            End Get
        End Property

#End Region

#Region "Eindimensionales Gestell "

#Region "Schienen"

        Public ReadOnly Property KragarmEindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
            Get
                ' Always uses the portrait cantilever, which is 30 % of the module width reported
                ' for that orientation.
                Return CDec(getAuskragungKragarmEindimensional_m(True))
            End Get
        End Property

#Region "Maximaler Befestigungsmittelabstand"

        ''' <summary>
        ''' Liefert den maximalen Befestigungsmittelabstand unter Bezugnahme des Tabellenwertes für den Profiltyp {EindimensionalesGestell}.SchienenParameter.Profiltyp und Schienenlast 
        ''' im Bezug auf den Tabellenwert.
        ''' </summary>
        ''' <value>Maximalen Befestigungsmittelabstand in Metern.</value>
        ''' <returns>maximalerBefestigungsmittelabstand_m</returns>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                ' The table is looked up by roof pitch, module height for the given orientation,
                ' wind pressure and ground snow load, and its value is returned unchanged.
                Dim result As Decimal = Me.ModulTraegerschienentyp.StatikWerteTabelle.getTabellenwert(MyBase.Dachneigung_Grad,
                                                                                                       MyBase.getModulHoehe_m(p_Hochkant),
                                                                                                       MyBase.Winddruck_kN_pro_m2,
                                                                                                       MyBase.SchneelastAmBoden_kN_pro_m2)
                Return result
            End Get
        End Property

        ''' <summary>
        ''' Liefert den maximalen Befestigungsmittelabstand in Richtung Schienenlaenge.
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean,
                                                                                    ByVal p_MaxDKAbstand_m As Decimal,
                                                                                    ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                ' The DK distance and DK orientation arguments are ignored, so this overload
                ' always equals the single-argument form.
                Return Me.MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
            End Get
        End Property

#End Region

#Region "Maximale Schienenlänge"

        ''' <summary>
        ''' Maximale Schienenlänge in Metern 
        ''' </summary>
        ''' <value>Maximale Schienenlänge in Metern</value>
        Public ReadOnly Property MaximaleSchienenlaenge_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
            Get
                ' Also sets the edge length of MaximaleFelddimension_m.
                Return CDec(20)
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Schienenbreite in Metern
        ''' </summary>
        ''' <value>Schienenbreite in Metern</value>
        Public ReadOnly Property SchienenbreiteEindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
            Get
                Return CDec(0.1)
            End Get
        End Property

        Public ReadOnly Property Toleranz_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.Toleranz_m
            Get
                Return CDec(0)
            End Get
        End Property

#End Region

#End Region

#Region "Zweidimensionales Gestell "

        Public ReadOnly Property KragarmZweidimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.KragarmZweidimensional_m
            Get
                ' Always 30 % of the module length, whatever the orientation.
                Return CDec(getAuskragungKragarmZweidimensional_m(True))
            End Get
        End Property

#Region "Maximaler Befestigungsmittelabstand"

        ''' <summary>
        ''' Liefert den maximalen Befestigungsmittelabstand unter Bezugnahme des Tabellenwertes für den Profiltyp {ZweidimensionaleGestell.SchienenParameter.Profiltyp und Schienenlast 
        ''' im Bezug auf den Tabellenwert.
        ''' </summary>
        ''' <value>Maximalen Befestigungsmittelabstand in Metern.</value>
        ''' <returns>maximalerBefestigungsmittelabstand_m</returns>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
            Get
                ' Uses the same lookup keys as the first dimension but reads the base carrier
                ' rail's table.
                Dim result As Decimal = Me.GrundTraegerschienentyp.StatikWerteTabelle.getTabellenwert(MyBase.Dachneigung_Grad, _
                                                                                                       MyBase.getModulHoehe_m(p_Hochkant), _
                                                                                                       MyBase.Winddruck_kN_pro_m2, _
                                                                                                       MyBase.SchneelastAmBoden_kN_pro_m2)
                Return result
            End Get
        End Property

        Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(ByVal p_Hochkant As Boolean,
                                                                                     ByVal p_MaxDKAbstand_m As Decimal,
                                                                                     ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
            Get
                ' As in the first dimension, the extra arguments are ignored.
                Return Me.MaximalerBefestigungsMittelabstandZweiteDimension_m(p_Hochkant)
            End Get
        End Property

#End Region

#Region "Schienen"

        Public ReadOnly Property SchienenbreiteZweindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.SchienenbreiteZweindimensional_m
            Get
                Return CDec(0.1)
            End Get
        End Property

        ''' <summary>
        ''' Both orientations are allowed on every roof construction.
        ''' </summary>
        Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' Gap between module columns: 20 mm in portrait and 1 mm in landscape. HakenProQm uses it
        ''' for the field width.
        ''' </summary>
        Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                If p_Hochkant Then Return CDec(0.02) Else Return CDec(0.001)
            End Get
        End Property

        Public Overrides ReadOnly Property MaximaleFelddimension_m As System.Drawing.SizeF
            Get
                ' A square field whose side equals the maximum rail length, 20 × 20 m, converted
                ' from Decimal to Single.
                Dim result As New System.Drawing.SizeF(CSng(Me.MaximaleSchienenlaenge_m), CSng(Me.MaximaleSchienenlaenge_m))
                Return result
            End Get
        End Property

        Public Overrides ReadOnly Property MinimaleFelddimension_m As System.Drawing.SizeF
            Get
                ' A zero size sets no lower bound on the field.
                Dim result As New System.Drawing.SizeF(0.0F, 0.0F)
                Return result
            End Get
        End Property

        Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                ' Gap between module rows: 10 mm in portrait and 20 mm in landscape.
                If p_Hochkant Then Return CDec(0.01) Else Return CDec(0.02)
            End Get
        End Property

#End Region

#End Region

#Region "Modulfeldklasse"

        Public Overrides ReadOnly Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld
            Get
                ' Each read returns a new instance, so callers do not share one module field
                ' object.
                Return New Renvotro.Modulfeld.KlemmsystemZweilagigChronos
            End Get
        End Property

#End Region

#End Region

#Region "Methoden"

#Region "Methode zur Überprüfung auf Gleichheit zweier Objekte."

        ''' <summary>
        ''' Folgende Eigenschaften werden mit ede andere auf Gleichheit überprüft:
        ''' <list type= "bullet">
        '''   <item>MontageSystem</item>
        '''   <item>ModulTraegerschienentyp</item>
        '''   <item>GrundTraegerschienentyp</item> 
        ''' </list>
        ''' </summary>
        ''' <returns>False oder True</returns>
        Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean

            Dim Montagesystem1 As ZweilagigesKlemmsystemChronos
            Dim Montagesystem2 As ZweilagigesKlemmsystemChronos
            ' The base comparison decides first, and any mismatch there ends the check.
            If Not Basis.Equals(p1, p2) Then Return False
            ' When p1 is not this type, the base result alone decides, so True is returned.
            If Not TypeOf p1 Is ZweilagigesKlemmsystemChronos Then Return True
            Montagesystem1 = CType(p1, ZweilagigesKlemmsystemChronos)
            ' p2 is cast without a type test of its own, so this cast succeeds only when p2 is
            ' also a ZweilagigesKlemmsystemChronos.
            Montagesystem2 = CType(p2, ZweilagigesKlemmsystemChronos)
            If Not Lanvotra.Typ.Schienentyp.Equals(Montagesystem1.ModulTraegerschienentyp, Montagesystem2.ModulTraegerschienentyp) Then Return False
            If Not Lanvotra.Typ.Schienentyp.Equals(Montagesystem1.GrundTraegerschienentyp, Montagesystem2.GrundTraegerschienentyp) Then Return False
            Return True
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Resolves to the shared two-argument overload, so instance comparison follows the
            ' same three-step rule.
            Return Equals(Me, obj)
        End Function

#End Region

        Public Overrides Function Copy() As Object
            ' Delegates to the constructor that takes an existing instance and returns the result
            ' typed as Object.
            Return CType(New ZweilagigesKlemmsystemChronos(Me), Object)
        End Function

#Region "Kragung"

        Private Function getAuskragungKragarmEindimensional_m(ByVal p_Hochkant As Boolean) As Double
            ' 30 % of the module width for the requested orientation; for a module 1.0 m wide this
            ' gives 0.3 m.
            Return CDbl(MyBase.getModulBreite_m(p_Hochkant)) * 0.3
        End Function

        Private Function getAuskragungKragarmZweidimensional_m(ByVal p_Hochkant As Boolean) As Double
            ' p_Hochkant is not used, and Laenge_mm is converted from mm to m: 1700 mm gives 0.51
            ' m.
            Return CDbl(MyBase.Modul.Laenge_mm) * 0.3 * 0.001
        End Function

#End Region

#Region "Stückliste"

        Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of IBillOfMaterialsItem)
            ' The base class's items come first, and this system's rails, connectors and clamps
            ' are appended to that same list.
            Dim result = MyBase.getStueckliste(p_Dachzeichung)
            ' The argument must be a Dachzeichnung, or the cast throws.
            Dim zeichnung = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)
            Dim bedarfsliste = zeichnung.BedarfsListe
            ' Without a demand list, only the base items are returned.
            If (bedarfsliste Is Nothing) Then Return result
            ' Cross mounting rails take the module carrier rail type, and base mounting rails take
            ' the base carrier rail type.
            getSchienen(result, bedarfsliste.ListeQuerMontageSchienen, Me.ModulTraegerschienentyp, zeichnung.ID)
            getSchienen(result, bedarfsliste.ListeGrundMontageSchienen, Me.GrundTraegerschienentyp, zeichnung.ID)
            Dim verbinder = getVerbinder()
            ' One connector is needed per rail crossing, so 12 crossings give a quantity of 12.
            ' The item is skipped when there are no crossings or the article lookup returns
            ' Nothing.
            If (bedarfsliste.AnzahlDerSchnittpunkteDerSchienen > 0 AndAlso Not verbinder Is Nothing) Then _
                result.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(bedarfsliste.AnzahlDerSchnittpunkteDerSchienen), Decimal.One, verbinder, zeichnung.ID))

            ' Clamp quantities come straight from the demand list, and a clamp item is added only
            ' when its count is positive and its article is found.
            Dim endklemmanzahl = bedarfsliste.AnzahlEndklemmen_St
            Dim mittelklemmanzahl = bedarfsliste.AnzahlMittelklemmen_St
            If (endklemmanzahl > 0) Then
                ' Uses the same end clamp lookup as EndklemmAbstand_m.
                Dim artikelEndklemme = getEndKlemme(Me.Modul, True)
                If Not artikelEndklemme Is Nothing Then
                    result.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(endklemmanzahl), Decimal.One, artikelEndklemme, zeichnung.ID))
                End If
            End If
            If (mittelklemmanzahl > 0) Then
                Dim ArtikelMittelklemme = getMittelKlemme(Me.Modul, False, True)
                If Not ArtikelMittelklemme Is Nothing Then
                    result.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(mittelklemmanzahl), Decimal.One, ArtikelMittelklemme, zeichnung.ID))
                End If
            End If

            Return result
        End Function

        Private Function getVerbinder() As Renvotro.Artikel.Unterkonstruktion
            Dim result As Renvotro.Artikel.Unterkonstruktion = Nothing
            ' The article is fetched from the database by a fixed number on every call, and the
            ' caller handles a result of Nothing.
            result = CType(Renvotro.Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion("485734"), Renvotro.Artikel.Unterkonstruktion)
            Return result
        End Function

#End Region

#Region "XML-Im und Export"

        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
            ' The base elements are written first; ReadXmlSelect hands any names it does not
            ' recognise to the base class.
            MyBase.WriteXml(writer)

            ' The element is omitted when the rail type is Nothing. Its "typ" attribute records
            ' the runtime type's assembly-qualified name so that reading can recreate the exact
            ' subtype.
            If (Me.ModulTraegerschienentyp IsNot Nothing) Then
                writer.WriteStartElement("ModulTraegerschienentyp")
                writer.WriteAttributeString("typ", Me.ModulTraegerschienentyp.GetType.AssemblyQualifiedName)
                Me.ModulTraegerschienentyp.WriteXml(writer)
                writer.WriteEndElement()
            End If

            If (Me.GrundTraegerschienentyp IsNot Nothing) Then
                writer.WriteStartElement("GrundTraegerschienentyp")
                writer.WriteAttributeString("typ", Me.GrundTraegerschienentyp.GetType.AssemblyQualifiedName)
                Me.GrundTraegerschienentyp.WriteXml(writer)
                writer.WriteEndElement()
            End If
        End Sub

        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            ' Dispatches on the element name: the two rail type names are handled here and every
            ' other name goes to the base class.
            Select Case p_reader.LocalName
                Case "ModulTraegerschienentyp"
                    Dim typName As String = p_reader.GetAttribute("typ")
                    ' Resolves the name written by WriteXml; a null or unresolvable name yields
                    ' Nothing, which the check then rejects.
                    Dim schienentypTyp As Type = Type.GetType(typName)
                    pruefeSchienentypTyp(schienentypTyp)
                    ' Creates the instance through its parameterless constructor and only then
                    ' lets it read its own content from the reader.
                    Me.ModulTraegerschienentyp = CType(schienentypTyp.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Renvotro.Typ.Schienentyp)
                    Me.ModulTraegerschienentyp.ReadXml(p_reader)
                Case "GrundTraegerschienentyp"
                    Dim typName As String = p_reader.GetAttribute("typ")
                    Dim schienentypTyp As Type = Type.GetType(typName)
                    pruefeSchienentypTyp(schienentypTyp)
                    Me.GrundTraegerschienentyp = CType(schienentypTyp.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Renvotro.Typ.Schienentyp)
                    Me.GrundTraegerschienentyp.ReadXml(p_reader)
                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            ' Returning True tells the caller that this element was handled.
            Return True
        End Function

        Private Shared Sub pruefeSchienentypTyp(ByVal p_Typ As Type)
            ' Throws for an unresolved type and for a type that does not derive from Schienentyp,
            ' before any instance of it is created.
            If p_Typ Is Nothing Then Throw New TypeLoadException()
            ' IsAssignableFrom accepts Schienentyp itself and every type derived from it.
            If Not GetType(Renvotro.Typ.Schienentyp).IsAssignableFrom(p_Typ) Then
                Throw New InvalidCastException(p_Typ.AssemblyQualifiedName)
            End If
        End Sub

#End Region

#End Region

    End Class

End Namespace
