' Models a single-layer clamp mounting system on top of the MiveTro base class. It holds a rail
' type, roof construction, clamp system and trapez flag, and uses them to answer the
' one-dimensional mounting interface: allowed orientations, module gaps, field size and maximum
' fastener spacing. Gaps and clamp articles come from the base class's clamp lookups for the
' current module, with fixed fallbacks when no clamp is found, and fastener spacing comes from the
' rail type's statics table. The bill of materials is built from a roof drawing's demand list. The
' copy constructor, Equals, ReadXmlSelect and WriteXml each handle the same four fields, so a new
' field must be added to all of them.
Imports System.Xml

Imports MiveTro.Artikel
Imports MiveTro.Typ
Imports Galnelio.Typ

Namespace PVscout.Gestellsystem.MiveTro

    Partial Public Class EinlagigesKlemmsystem
        Inherits BasisGestellMiveTro
        Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem
        ' The attribute that carries the rail type's assembly-qualified name.
        Private Const XML_ASSEMBLY As String = "Typ"

        ''' <summary>
        ''' Parameterless constructor, leaving the four local fields at Nothing/False until they are
        ''' set through properties or read from XML.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes the shared load and fastening data to the base constructor with Nothing as its
        ''' last argument, then stores the four values only this class owns. Only a Haken is
        ''' accepted as fastener, which the orientation properties rely on when they cast
        ''' Befestigungsmittel back to Haken.
        ''' </summary>
        Public Sub New(ByVal p_Befestigungsmittel As Global.MiveTro.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_Schienentyp As Global.MiveTro.Typ.Schienentyp, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, ByVal p_EloxierteKlemmenVerwenden As Boolean, ByVal p_Klemmsystem As Global.MiveTro.Typ.Klemmsystem, ByVal p_Holzschraube As Global.MiveTro.Artikel.Schraube, ByVal p_HolzschraubeAktiv As Boolean, ByVal p_TrapezAktiv As Boolean, ByVal p_jedeXteDk As Integer)
            MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_EloxierteKlemmenVerwenden, p_Holzschraube, p_HolzschraubeAktiv, p_jedeXteDk, Nothing)
            m_Schienentyp = p_Schienentyp
            m_Dachkonstruktion = p_Dachkonstruktion
            m_Klemmsystem = p_Klemmsystem
            m_TrapezAktiv = p_TrapezAktiv
        End Sub

        ''' <summary>
        ''' Copy constructor used by Copy; the base copies its own state and the four fields are
        ''' then assigned, so the copy refers to the same rail type, roof construction and clamp
        ''' system objects as the template.
        ''' </summary>
        Public Sub New(ByVal p_Vorlage As EinlagigesKlemmsystem)
            MyBase.New(p_Vorlage)
            m_Schienentyp = p_Vorlage.m_Schienentyp
            m_Dachkonstruktion = p_Vorlage.m_Dachkonstruktion
            m_Klemmsystem = p_Vorlage.m_Klemmsystem
            m_TrapezAktiv = p_Vorlage.m_TrapezAktiv
        End Sub


#Region "Eigenschaften"

        ''' <summary>
        ''' Backing fields for the properties below; they are written to XML, read back in
        ''' ReadXmlSelect and compared in Equals.
        ''' </summary>
        Private m_Schienentyp As Global.MiveTro.Typ.Schienentyp
        Private m_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion
        Private m_Klemmsystem As Global.MiveTro.Typ.Klemmsystem
        Private m_TrapezAktiv As Boolean

        ''' <summary>
        ''' Schienentyp zu berechnender Gestellung
        ''' </summary>
        ''' <remarks></remarks>
        Public Property Schienentyp As Global.MiveTro.Typ.Schienentyp
            Get
                Return m_Schienentyp
            End Get
            Set(ByVal value As Global.MiveTro.Typ.Schienentyp)
                m_Schienentyp = value
            End Set
        End Property

        ''' <summary>
        ''' Dachkonstruktion zum zu berechnender Gestellung
        ''' </summary>
        ''' <remarks></remarks>
        Public Property Dachkonstruktion As Galnelio.Typ.Dachkonstruktion
            Get
                Return m_Dachkonstruktion
            End Get
            Set(ByVal value As Galnelio.Typ.Dachkonstruktion)
                m_Dachkonstruktion = value
            End Set
        End Property

        ''' <summary>
        ''' Klemmsystem für die Gestellung
        ''' </summary>
        ''' <remarks></remarks>
        Public Property Klemmsystem As Global.MiveTro.Typ.Klemmsystem
            Get
                Return m_Klemmsystem
            End Get
            Set(ByVal value As Global.MiveTro.Typ.Klemmsystem)
                m_Klemmsystem = value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Gibt an, ob Trapez bzw. Hochsicken aktiviert wurde und als Schienentyp verwendet werden soll
        ''' </summary>
        ''' <remarks></remarks>
        Public Property TrapezAktiv As Boolean
            Get
                Return m_TrapezAktiv
            End Get
            Set(ByVal value As Boolean)
                m_TrapezAktiv = value
            End Set
        End Property

        Default Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                ' With trapez active and a hook that fastens directly on the roof covering,
                ' upright mounting is allowed on every roof type. AndAlso keeps the cast to Haken
                ' from running when TrapezAktiv is False.
                If TrapezAktiv AndAlso CType(Befestigungsmittel, Global.MiveTro.Artikel.Haken).istBefestigungDirektAufDacheindeckung() Then
                    Return True
                End If
                ' Otherwise upright mounting is only offered on a SPARRENDACH roof.
                Return (p_Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
            End Get
        End Property

        Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                ' Without a middle clamp for the current module the gap falls back to 0.03 m; the
                ' orientation argument has no effect on the result.
                If getMittelKlemme(Modul) Is Nothing Then Return 0.03D
                If Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    ' On a SPARRENDACH roof the horizontal gap is the clamp's module distance
                    ' converted from mm to m, e.g. 20 mm gives 0.02 m. Any other roof gets the
                    ' fixed 0.01 m on the next branch.
                    Return CType(getMittelKlemme(Modul), Global.MiveTro.Artikel.Klemme).AbstandPVModule_mm / 1000
                End If
                Return 0.01D
            End Get
        End Property

        Public Overloads Overrides ReadOnly Property MaximaleFelddimension_m As System.Drawing.SizeF
            Get
                ' The field limit is a square whose sides equal the maximum rail length, i.e. 20 m
                ' x 20 m, converted from Decimal to Single.
                Dim dimension As New System.Drawing.SizeF(MaximaleSchienenlaenge_m, MaximaleSchienenlaenge_m)
                Return dimension
            End Get
        End Property

        Public Overloads Overrides ReadOnly Property MinimaleFelddimension_m As System.Drawing.SizeF
            Get
                ' A zero minimum means this system sets no lower limit on the field size.
                Dim dimension As New System.Drawing.SizeF(0.0F, 0.0F)
                Return dimension
            End Get
        End Property

        Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                ' Mirror of HochkantmontageMoeglich: with trapez active and direct fastening on
                ' the covering, cross mounting is never offered.
                If TrapezAktiv AndAlso CType(Befestigungsmittel, Global.MiveTro.Artikel.Haken).istBefestigungDirektAufDacheindeckung() Then
                    Return False
                End If
                ' Otherwise cross mounting is only offered on a PFETTENDACH roof.
                Return (p_Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH)
            End Get
        End Property

        Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                ' The vertical gap swaps the roof cases of HorizontalAbstand_m: SPARRENDACH gets a
                ' fixed 0.01 m, every other roof gets the clamp gap plus 2 mm, e.g. (20 + 2) *
                ' 0.001 = 0.022 m. The 0.03 m fallback without a middle clamp is the same.
                If getMittelKlemme(Modul) Is Nothing Then Return 0.03D
                If Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then Return 0.01D
                Return CDec((CType(getMittelKlemme(Modul), Global.MiveTro.Artikel.Klemme).AbstandPVModule_mm + 2) * 0.001)
            End Get
        End Property

        Public ReadOnly Property EndklemmAbstand_m() As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.EndklemmAbstand_m
            Get
                ' The end clamp gap uses the end clamp article of the current module, converted
                ' from mm to m, with a 0.03 m fallback when no end clamp is found.
                If getEndKlemme(Modul) Is Nothing Then Return 0.03D
                Return CType(getEndKlemme(Modul), Global.MiveTro.Artikel.Klemme).AbstandPVModule_mm / 1000
            End Get
        End Property

        Public ReadOnly Property HakenProQm() As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.HakenProQm
            Get
                ' Delegates to the base class calculation.
                Return getHakenProQm()
            End Get
        End Property

        Public ReadOnly Property KragarmEindimensional_m() As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
            Get
                ' Fixed cantilever length of 0.3 m, independent of module and loads.
                Return 0.3D
            End Get
        End Property

        ''' <summary>
        ''' Gets the maximaler befestigungs mittelabstand erste dimension m.
        ''' </summary>
        ''' <value>The maximaler befestigungs mittelabstand erste dimension m.</value>
        Public Overloads ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                ' Looks up the rail type's statics table by roof slope, module height in the
                ' requested orientation, wind pressure and snow load on the ground. Schienentyp
                ' must be set before this is read.
                Dim statikWert As Decimal = Schienentyp.StatikWerteTabelle.getTabellenwert(Dachneigung_Grad, getModulHoehe_m(p_Hochkant), Winddruck_kN_pro_m2, SchneelastAmBoden_kN_pro_m2)
                ' Any negative table value is reported as 0, so callers only ever see a
                ' non-negative spacing.
                Return System.Math.Max(statikWert, 0D)
            End Get
        End Property

        Public Overloads ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                ' The extra spacing and direction arguments are ignored; the result is the same as
                ' for the orientation-only overload.
                Return MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
            End Get
        End Property

        Public ReadOnly Property MaximaleSchienenlaenge_m() As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
            Get
                ' Fixed 20 m rail length, which also bounds MaximaleFelddimension_m.
                Return 20D
            End Get
        End Property

        Public ReadOnly Property SchienenbreiteEindimensional_m() As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
            Get
                ' Fixed rail width of 0.1 m.
                Return 0.1D
            End Get
        End Property

        Public ReadOnly Property Toleranz_m() As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.Toleranz_m
            Get
                ' No tolerance is applied for this system.
                Return 0D
            End Get
        End Property


        ''' <summary>
        ''' Mittelklemmen Abstand in m
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared c_MITTELKLEMMASTAND_M As Decimal = 0.03D

        ''' <summary>
        ''' Enklemmen Abstand in m
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared c_ENDKLEMMABSTAND_M As Decimal = 0.03D

        ''' <summary>
        ''' Die Maximale Schienenlänge
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared c_MAX_SCHIENENLAENGE_M As Decimal = 20D

        ''' <summary>
        ''' Minimale Schienenlänge 
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared c_MIN_SCHIENENLAENGE_M As Decimal = 0.3D

        ''' <summary>
        ''' breite der Schiene ist 10cm
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared c_SCHIENENBREITEEINDIMENSIONAL As Decimal = 0.1D

        ''' <summary>
        ''' Toleranz erstmal 0cm
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared c_TOLERANZ_M As Decimal = 0D

        Public Overrides ReadOnly Property IModulfeld() As Galnelio.[Interface].Gestellsystem.IModulfeld
            Get
                ' Each access returns a new module field instance, so callers do not share state
                ' through this property.
                Return New Global.MiveTro.Modulfeld.KlemmsystemEinlagig()
            End Get
        End Property

        ''' <summary>
        ''' Extends the base bill of materials with rails and clamps. The drawing is passed to the
        ''' base first and then cast to Dachzeichnung, so anything else makes the cast throw.
        ''' </summary>
        Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.[Interface].BillOfMaterials.IBillOfMaterialsItem)
            Dim stueckliste As List(Of Galnelio.[Interface].BillOfMaterials.IBillOfMaterialsItem) = MyBase.getStueckliste(p_Dachzeichung)
            Dim dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)
            Dim dzBedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = dachzeichnung.BedarfsListe

            ' Without a demand list the base items are returned unchanged, with no rails or clamps
            ' added.
            If dzBedarfsListe Is Nothing Then Return stueckliste


            'Schienen auslesen
            Me.getSchienen(stueckliste, dzBedarfsListe.ListeQuerMontageSchienen, Me.Schienentyp, dachzeichnung.ID)

            ' The clamp counts come straight from the demand list; this method does not derive
            ' them from the layout.
            Dim anzahlEndklemmen As Integer = dzBedarfsListe.AnzahlEndklemmen_St
            Dim anzahlMittelklemmen As Integer = dzBedarfsListe.AnzahlMittelklemmen_St

            'Endklemmen
            If anzahlEndklemmen > 0 Then
                Dim artikelEndklemme As Galnelio.Artikel.Artikel = Me.getEndKlemme(Modul)
                If Not artikelEndklemme Is Nothing Then
                    ' One item per clamp kind with the full count, tagged with the drawing ID.
                    stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, anzahlEndklemmen, 1, artikelEndklemme, dachzeichnung.ID))
                End If
            End If

            'Mittelklemmen
            If anzahlMittelklemmen > 0 Then
                Dim artikelMittelklemme As Galnelio.Artikel.Artikel = Me.getMittelKlemme(Modul)

                If Not artikelMittelklemme Is Nothing Then
                    stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, anzahlMittelklemmen, 1, artikelMittelklemme, dachzeichnung.ID))
                End If
            End If
            Return stueckliste
        End Function

        Private Function getAuskragung_m(ByVal p_Hochkant As Boolean) As Double
            Return getModulBreite_m(p_Hochkant) * 0.3
        End Function

#Region "Schreibschutz"

        Public Overrides Function Copy() As Object Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.Copy
            ' Copy goes through the copy constructor, so base state and the four local fields are
            ' both carried over.
            Return New EinlagigesKlemmsystem(Me)
        End Function

#Region "Xml-Datei lesen"

        ''' <summary>
        ''' Liest das Objekt aus einer XML-Datei ein
        ''' </summary>
        ''' <param name="p_reader">Die Input-Datei, aus der gelesen werden soll</param>
        ''' <remarks></remarks>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
            Dim tmpSchienentyp As Global.MiveTro.Typ.Schienentyp
            Dim schienenTypTyp As Type
            Dim tmpWert As String
            Dim tmpName As String
            ' Dispatches on the current element name; anything not handled here goes to the base
            ' class, whose return value is passed on.
            tmpName = p_reader.LocalName
            Select Case tmpName
                Case Global.MiveTro.Typ.Schienentyp.Gruppe
                    ' The attribute holds the assembly-qualified type name written by WriteXml, so
                    ' the concrete rail type subclass can be recreated.
                    tmpWert = p_reader.GetAttribute(XML_ASSEMBLY)
                    schienenTypTyp = System.Type.GetType(tmpWert)
                    ' An unknown type is logged and its whole element skipped, and reading
                    ' continues with the previous Schienentyp left in place.
                    If schienenTypTyp Is Nothing Then
                        System.Diagnostics.Trace.TraceError("<" & tmpWert & "> Schlüsselwort in Datei nicht gefunden")
                        p_reader.Skip()
                        Return True
                    ElseIf Not GetType(Global.MiveTro.Typ.Schienentyp).IsAssignableFrom(schienenTypTyp) Then
                        Throw New InvalidCastException("<" & tmpWert & "> ist kein Schienentyp")
                    End If
                    ' Creates the rail type through its parameterless constructor; the new
                    ' instance then reads its own content from the same element.
                    tmpSchienentyp = CType(schienenTypTyp.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Global.MiveTro.Typ.Schienentyp)
                    Schienentyp = tmpSchienentyp
                    Schienentyp.ReadXml(p_reader)
                Case Galnelio.Typ.Dachkonstruktion.Gruppe
                    ' A fresh roof construction is created before reading, so no values from an
                    ' earlier instance carry over; the clamp system below is handled the same way.
                    Dachkonstruktion = New Galnelio.Typ.Dachkonstruktion
                    Dachkonstruktion.ReadXml(p_reader)
                Case Global.MiveTro.Typ.Klemmsystem.Gruppe
                    Klemmsystem = New Global.MiveTro.Typ.Klemmsystem
                    Klemmsystem.ReadXml(p_reader)
                Case "TrapezAktiv"
                    ' Reads the element text and converts it with XML boolean rules, which accept
                    ' "true", "false", "1" and "0".
                    m_TrapezAktiv = System.Xml.XmlConvert.ToBoolean(p_reader.ReadElementString())
                Case Else
                    ' Wechsel in Basisklasse 
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            ' True tells the caller the element was handled by this class.
            Return True
        End Function

#End Region

#Region "Xml-Datei schreiben"

        ''' <summary>
        ''' Schreibt das Objekt in eine XML-Datei
        ''' </summary>
        ''' <param name="writer">Output-Datei, in die geschrieben werden soll</param>
        ''' <remarks></remarks>
        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
            ''Basisklasse schreiben
            MyBase.WriteXml(writer)
            ''Schienentyp schreiben
            If Not Schienentyp Is Nothing Then
                ' The rail type is written only when set, together with its assembly-qualified
                ' type name so ReadXmlSelect can restore the same subclass.
                writer.WriteStartElement(Global.MiveTro.Typ.Schienentyp.Gruppe)
                writer.WriteAttributeString(XML_ASSEMBLY, Schienentyp.GetType().AssemblyQualifiedName)
                Schienentyp.WriteXml(writer)
                writer.WriteEndElement()
            End If
            ''Dachkonstruktion schreiben
            If Not Dachkonstruktion Is Nothing Then
                ' Roof construction and clamp system are also written only when set; on reading, a
                ' missing element leaves the property as it was.
                writer.WriteStartElement(Galnelio.Typ.Dachkonstruktion.Gruppe)
                Dachkonstruktion.WriteXml(writer)
                writer.WriteEndElement()
            End If
            ''Klemmsystem schreiben
            If Not Klemmsystem Is Nothing Then
                writer.WriteStartElement(Global.MiveTro.Typ.Klemmsystem.Gruppe)
                Klemmsystem.WriteXml(writer)
                writer.WriteEndElement()
            End If
            ''TrapezAktiv
            writer.WriteElementString("TrapezAktiv", XmlConvert.ToString(m_TrapezAktiv))
        End Sub

#End Region

#Region "Equals"

        Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
            Dim basis As EinlagigesKlemmsystem
            Dim vgl As EinlagigesKlemmsystem
            'BasisKlasse vergleichen
            If Not BasisGestellMiveTro.Equals(p1, p2) Then Return False
            ' When p1 is not this type, base equality alone decides and True is returned.
            If TypeOf p1 Is EinlagigesKlemmsystem Then
                basis = CType(p1, EinlagigesKlemmsystem)
            Else
                Return True
            End If
            ' p2 is cast without a type check, so the comparison relies on the base check having
            ' matched the two objects.
            vgl = CType(p2, EinlagigesKlemmsystem)

            ' Rail type, roof construction, clamp system and trapez flag must all match; the first
            ' difference returns False.
            If Not Global.MiveTro.Typ.Schienentyp.Equals(basis.Schienentyp, vgl.Schienentyp) Then Return False
            If Not Galnelio.Typ.Base.Equals(basis.Dachkonstruktion, vgl.Dachkonstruktion) Then Return False
            'Klemmsystem vergleichen
            If Not Global.MiveTro.Typ.Klemmsystem.Equals(basis.Klemmsystem, vgl.Klemmsystem) Then Return False
            If basis.TrapezAktiv <> vgl.TrapezAktiv Then Return False
            Return True
        End Function

        Public Overrides Function Equals(obj As Object) As Boolean
            ' Routes instance equality through the shared overload with this object as the first
            ' argument.
            Return Equals(Me, obj)
        End Function

#End Region

#End Region

    End Class

End Namespace
