' Describes a single-layer rack variant for one-dimensional rail layouts. It supplies module
' spacings, rail and anchor limits to the layout code and turns a finished roof drawing into a
' bill of materials. Most spacings come from the record that the clamp database lookup returns for
' the module's end or middle clamp, with fixed fallbacks when no clamp or record exists. The
' maximum anchor spacing is read from the rail type's statics table, so Schienentyp must be set
' before that property is used. Persistence goes through ReadXmlSelect and WriteXml, whose element
' names must match each other.
Option Strict Off
Option Explicit On

Imports System.Xml

Namespace PVscout.Gestellsystem.IXRATEC
Partial Public Class ReDuceEinlagigTrapez
    Inherits BasisGestellIXRATEC
    Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem

    ''' <summary>
    ''' Parameterless constructor that leaves the five own fields at their defaults (Nothing or
    ''' False) until they are set through the properties or filled by ReadXmlSelect.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_Befestigungsmittel As Global.IXRATEC.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_Schienentyp As Global.IXRATEC.Typ.Schienentyp, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, ByVal p_EloxierteKlemmenVerwenden As Boolean, ByVal p_Klemmsystem As Global.IXRATEC.Typ.Klemmsystem, ByVal p_Holzschraube As Global.IXRATEC.Artikel.Schraube, ByVal p_HolzschraubeAktiv As Boolean, ByVal p_TrapezAktiv As Boolean, ByVal p_MaterialArt As Galnelio.Typ.Materialart)
        ' The base class takes the fastener, module, loads, roof pitch, clamp finish and
        ' wood-screw settings; the five fields below are the only state this class adds.
        MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_EloxierteKlemmenVerwenden, p_Holzschraube, p_HolzschraubeAktiv)
        m_Schienentyp = p_Schienentyp
        m_Dachkonstruktion = p_Dachkonstruktion
        m_Klemmsystem = p_Klemmsystem
        m_TrapezAktiv = p_TrapezAktiv
        m_MaterialArt = p_MaterialArt
    End Sub

    Public Sub New(ByVal p_Vorlage As ReDuceEinlagigTrapez)
        ' Copy constructor behind Copy. It lets the base copy its own state, then takes over the
        ' five fields of this class from the template.
        MyBase.New(p_Vorlage)
        m_Schienentyp = p_Vorlage.m_Schienentyp
        m_Dachkonstruktion = p_Vorlage.m_Dachkonstruktion
        m_Klemmsystem = p_Vorlage.m_Klemmsystem
        m_TrapezAktiv = p_Vorlage.m_TrapezAktiv
        m_MaterialArt = p_Vorlage.m_MaterialArt
    End Sub


    ''' <summary>
    ''' Schiene
    ''' </summary>
    Private Const c_SCHIENENBREITEEINDIMENSIONAL As Decimal = 0.1D

    ''' <summary>
    ''' Maximaler Endklemmabstand bei der ReDuce Halterung
    ''' </summary>
    Public Shared ReadOnly c_ENDKLEMMABSTAND_M As Decimal = 0.03D
    ''' <summary>
    ''' Maximaler Mittelklemmenstand bei der ReDuce Halterung
    ''' </summary>
    Public Shared ReadOnly c_MITTELKLEMMASTAND_M As Decimal = 0.03D

    Public Shared ReadOnly c_MIN_SCHIENENLAENGE_M As Decimal = 0.3D
    ''' <summary>
    ''' maximale Schienenlänge der Standardschiene laut Hersteller
    ''' </summary>
    Public Shared ReadOnly c_MAX_SCHIENENLAENGE_M As Decimal = 20

    ''' <summary>
    ''' Toleranz durch die nicht senkrechte Montage der Haltebleche
    ''' </summary>
    Private Const c_TOLERANZ_M As Decimal = 0D

    ''' <summary>
    ''' Rail type whose statics table drives the maximum anchor spacing and whose value picks the
    ''' article set in getStueckliste.
    ''' </summary>
    Private m_Schienentyp As Global.IXRATEC.Typ.Schienentyp
    ''' <summary>
    ''' Roof construction that decides which of the horizontal and vertical spacings uses the clamp
    ''' gap and which uses the fixed 0.01 m.
    ''' </summary>
    Private m_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion
    Private m_Klemmsystem As Global.IXRATEC.Typ.Klemmsystem
    Private m_TrapezAktiv As Boolean
    ''' <summary>
    ''' Passed to getHakenProQm; it is copied by the copy constructor like the other four fields.
    ''' </summary>
    Private m_MaterialArt As Galnelio.Typ.Materialart

    ''' <summary>
    ''' Schienentyp der für dieses Gestell verwendet wird
    ''' </summary>
    Public Property Schienentyp As Global.IXRATEC.Typ.Schienentyp
        Get
            Return m_Schienentyp
        End Get
        Set(ByVal value As Global.IXRATEC.Typ.Schienentyp)
            m_Schienentyp = value
        End Set
    End Property

    ''' <summary>
    ''' Dachkonstruktion für die dieses Gestell gebaut wurde
    ''' </summary>
    Public Property Dachkonstruktion As Galnelio.Typ.Dachkonstruktion
        Get
            Return m_Dachkonstruktion
        End Get
        Set(ByVal value As Galnelio.Typ.Dachkonstruktion)
            m_Dachkonstruktion = value
        End Set
    End Property

    ''' <summary>
    ''' Klemmsystem mit dem das Gestell erstellt wurde
    ''' </summary>
    Public Property Klemmsystem As Global.IXRATEC.Typ.Klemmsystem
        Get
            Return m_Klemmsystem
        End Get
        Set(ByVal value As Global.IXRATEC.Typ.Klemmsystem)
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


    Public Property MaterialArt As Galnelio.Typ.Materialart
        Get
            Return m_MaterialArt
        End Get
        Set(ByVal value As Galnelio.Typ.Materialart)
            m_MaterialArt = value
        End Set
    End Property

    ''' <summary>
    ''' Hochkantmontage möglich
    ''' </summary>
    Default Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            'Hochkantmontage möglich
            Return True

        End Get

    End Property

    ''' <summary>
    ''' Horizontaler Montageabstand
    ''' </summary>
    ''' <param name="p_Hochkant">Modul wird Hochkant verbaut</param>
    Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get
            ' Without a middle clamp for the current module the gap falls back to 0.03 m.
            If Me.getMittelKlemme(Modul) Is Nothing Then Return 0.03D

            ' On a rafter roof the horizontal gap is the clamp's module gap. On other roofs it is
            ' fixed at 0.01 m, which is the reverse of VertikalAbstand_m.
            If Me.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                ' A clamp with no database record gives 17 mm, i.e. 0.017 m.
                If ModDatenbankIXRATEC.getDatabaseKlemmenIXRATEC(Me.getMittelKlemme(Modul)) Is Nothing Then Return 17D / 1000
                ' The record stores the gap in millimetres; dividing by 1000 converts it, so 20 mm
                ' becomes 0.02 m.
                Return CType(ModDatenbankIXRATEC.getDatabaseKlemmenIXRATEC(Me.getMittelKlemme(Modul)), Global.IXRATEC.Artikel.Klemme).AbstandPVModule_mm / 1000
            Else
                Return 0.01D
            End If
        End Get
    End Property

    ''' <summary>
    ''' Boolscher Wert ob Quermontage möglich ist
    ''' </summary>
    ''' <param name="p_Dachkonstruktion">Dachkonstruktion auf die die Quermontage möglich sein soll</param>
    Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property MaximaleFelddimension_m As SizeF
        Get
            ' Both sides use the rail length limit, so the field may be 20 m × 20 m; the Decimal
            ' is converted to Single for SizeF.
            Return New SizeF(Convert.ToSingle(MaximaleSchienenlaenge_m), Convert.ToSingle(MaximaleSchienenlaenge_m)) 'ReduceSpitze geht in beide Richtungen
        End Get
    End Property

    Public Overrides ReadOnly Property MinimaleFelddimension_m As SizeF
        Get
            Return New SizeF(0, 0)
        End Get
    End Property

    ''' <summary>
    ''' Vertikalmontageabstand
    ''' </summary>
    ''' <param name="p_Hochkant">Modul wir Hochkant verbaut</param>
    Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get
            ' Same fallback chain as HorizontalAbstand_m: 0.03 m without a middle clamp, 0.017 m
            ' without a record, otherwise the record's millimetre gap divided by 1000.
            If Me.getMittelKlemme(Modul) Is Nothing Then Return 0.03D

            ' On a rafter roof the vertical gap is fixed at 0.01 m; the clamp gap applies only to
            ' other roof constructions.
            If Me.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                Return 0.01D
            Else
                If ModDatenbankIXRATEC.getDatabaseKlemmenIXRATEC(Me.getMittelKlemme(Modul)) Is Nothing Then Return 17D / 1000
                Return CType(ModDatenbankIXRATEC.getDatabaseKlemmenIXRATEC(Me.getMittelKlemme(Modul)), Global.IXRATEC.Artikel.Klemme).AbstandPVModule_mm / 1000
            End If
        End Get
    End Property

    ''' <summary>
    ''' Endklemmenabstand
    ''' </summary>
    Public ReadOnly Property EndklemmAbstand_m() As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.EndklemmAbstand_m
        Get
            ' Without an end clamp for the module the distance is 0.03 m.
            If Me.getEndKlemme(Modul) Is Nothing Then
                Return 0.03D
            End If

            ' Uses the end clamp record's module gap in millimetres, converted to metres.
            If ModDatenbankIXRATEC.getDatabaseKlemmenIXRATEC(Me.getEndKlemme(Modul)) IsNot Nothing Then
                Return CType(ModDatenbankIXRATEC.getDatabaseKlemmenIXRATEC(Me.getEndKlemme(Modul)), Global.IXRATEC.Artikel.Klemme).AbstandPVModule_mm / 1000
            End If

            ' An end clamp with no database record gives 25 mm, i.e. 0.025 m.
            Return 25D / 1000
        End Get
    End Property

    ''' <summary>
    ''' benötigte Waage Haken skaliert mit der Fläche
    ''' </summary>
    Public ReadOnly Property HakenProQm() As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.HakenProQm
        Get
            ' Delegates to the base calculation, passing the material type so the hooks per square
            ' metre depend on it.
            Return Me.getHakenProQm(Me.MaterialArt)
        End Get
    End Property

    ''' <summary>
    ''' Kragarmlänge in Meter
    ''' </summary>
    Public ReadOnly Property KragarmEindimensional_m() As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
        Get
            ' Fixed cantilever length of 0.3 m regardless of module or orientation.
            Return 0.3D
        End Get
    End Property

    ''' <summary>
    ''' maximal möglicher Befestigungsmittelabstand
    ''' </summary>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            ' Looks up the statics table of the rail type using roof pitch, the module height for
            ' the chosen orientation, wind pressure and ground snow load. The outer casts only
            ' retype the table; a Nothing rail type fails here.
            Dim temp As Decimal = CType(CType(Me.Schienentyp, Global.IXRATEC.Typ.Schienentyp).StatikWerteTabelle, Galnelio.Statik.StatikWerteTabelle).getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(p_Hochkant), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2)
            ' Negative table values are clamped, so a result of −0.2 is returned as 0.
            Return Math.Max(temp, 0.0D)
        End Get
    End Property

    ''' <summary>
    ''' maximal möglicher Befestigungsmittelabstand mit Rückgabe der möglichen DK-Abstand
    ''' </summary>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            ' Returns the same value as the one-parameter overload; the maximum DK distance and
            ' direction arguments do not change the result.
            Return CType(Me, ReDuceEinlagigTrapez).MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
        End Get
    End Property

    ''' <summary>
    ''' maximal mögliche Schienenlänge
    ''' </summary>
    Public ReadOnly Property MaximaleSchienenlaenge_m() As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
        Get
            ' Literal 20 m, the same value as c_MAX_SCHIENENLAENGE_M; changing one does not change
            ' the other.
            Return 20
        End Get
    End Property

    ''' <summary>
    ''' Schienenbreite
    ''' </summary>
    Public ReadOnly Property SchienenbreiteEindimensional_m() As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
        Get
            Return c_SCHIENENBREITEEINDIMENSIONAL
        End Get
    End Property

    ''' <summary>
    ''' Toleranz
    ''' </summary>
    Public ReadOnly Property Toleranz_m() As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.Toleranz_m
        Get
            Return c_TOLERANZ_M
        End Get
    End Property

    ''' <summary>
    ''' gibtan der prüft ob eine Halterung zum dieser Gestell kompatible ist
    ''' </summary>
    Public Overrides ReadOnly Property IModulfeld() As Galnelio.[Interface].Gestellsystem.IModulfeld
        Get
            ' Each read creates a new field object of the same-named type from the other
            ' namespace.
            Return New Global.IXRATEC.Modulfeld.ReDuceEinlagigTrapez
        End Get
    End Property

    ''' <summary>
    ''' Stückliste herausgeben
    ''' </summary>    
    Public Overrides Function getStueckliste(p_Dachzeichung As Object) As List(Of Galnelio.[Interface].BillOfMaterials.IBillOfMaterialsItem)
        ' Collects bill-of-materials items; articles that the database does not find are left out
        ' rather than raising an error.
        Dim out As New List(Of Galnelio.[Interface].BillOfMaterials.IBillOfMaterialsItem)

        ' With Option Strict Off the Object argument is converted at run time, so anything other
        ' than a Dachzeichnung raises an InvalidCastException here.
        Dim dz As Galnelio.Dachzeichnung.Data.Dachzeichnung = p_Dachzeichung
        Dim bl As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = dz.BedarfsListe
        ' Without a requirement list an empty list is returned and no article lookup is done.
        If bl Is Nothing Then Return out

        Dim aArtikel As Galnelio.Artikel.Artikel = Nothing

        ' Equals compares the values, so this branch is taken when Schienentyp equals the rail
        ' type the database returns for that key. Any other rail type goes to the trapezoidal
        ' branch.
        If Global.IXRATEC.Typ.Schienentyp.Equals(Schienentyp, ModDatenbankIXRATEC.getDatabase_IXRATECSchienentyp("«U+38004»")) Then
            'keine Trapez Montage
            aArtikel = ModDatenbankIXRATEC.getDatabaseArtikelIXRATEC("«U+3837C»")
            If aArtikel IsNot Nothing Then
                ' The first article is counted once per fastener from the requirement list, so 12
                ' fasteners give 12 pieces.
                out.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, bl.AnzahlBefestigungsmittel_St, 1, aArtikel, dz.ID))
            End If

            aArtikel = ModDatenbankIXRATEC.getDatabaseArtikelIXRATEC("«U+3838A»")
            If aArtikel IsNot Nothing Then
                ' The second article is counted twice per fastener: 12 fasteners give 24 pieces.
                out.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, bl.AnzahlBefestigungsmittel_St * 2, 1, aArtikel, dz.ID))
            End If
        Else
            'Trapez Montage
            aArtikel = ModDatenbankIXRATEC.getDatabaseArtikelIXRATEC("«U+3839A»")
            If aArtikel IsNot Nothing Then
                ' In this branch both articles are counted from the hooks actually placed in the
                ' drawing rather than from the requirement list's fastener count.
                out.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, dz.getAnzahlGesetzterHaken(), 1, aArtikel, dz.ID))
            End If

            aArtikel = ModDatenbankIXRATEC.getDatabaseArtikelIXRATEC("«U+383A6»")
            If aArtikel IsNot Nothing Then
                out.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, dz.getAnzahlGesetzterHaken(), 1, aArtikel, dz.ID))
            End If

            ' Rails from the cross-mounting list are appended to the same output list; rails are
            ' only added in this branch.
            getSchienen(out, bl.ListeQuerMontageSchienen, Schienentyp, dz.ID)
        End If

        ' The end clamp article is looked up with the same key that EndklemmAbstand_m uses and is
        ' counted from the requirement list's end clamp total.
        aArtikel = ModDatenbankIXRATEC.getDatabaseArtikelIXRATEC(getEndKlemme(Modul))
        If aArtikel IsNot Nothing Then
            out.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, bl.AnzahlEndklemmen_St, 1, aArtikel, dz.ID))
        End If

        ' The middle clamp article is counted from the requirement list's middle clamp total and
        ' is added in both branches.
        aArtikel = ModDatenbankIXRATEC.getDatabaseArtikelIXRATEC(getMittelKlemme(Modul))
        If aArtikel IsNot Nothing Then
            out.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, bl.AnzahlMittelklemmen_St, 1, aArtikel, dz.ID))
        End If

        ' Only modules whose frame type is not RAHMEN get the extra article, counted from the
        ' support quantity.
        If Modul.ModulRahmen <> Galnelio.Typ.PVModulrahmen.RAHMEN Then
            aArtikel = ModDatenbankIXRATEC.getDatabaseArtikelIXRATEC("«U+38394»")
            If aArtikel IsNot Nothing Then
                out.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, bl.AnzahlAufstaenderungsStuetzen_St, 1, aArtikel, dz.ID))
            End If
        End If

        Return out
    End Function

    ''' <summary>
    ''' berechnet die Auskragungen des Montagesystems
    ''' </summary>
    ''' <param name="p_Hochkant">Aufsttändierung des Moduls?</param>
    Private Function getAuskragung_m(ByVal p_Hochkant As Boolean) As Double
        ' Overhang is 30 % of the module width for the given orientation, e.g. a 1.0 m module
        ' width gives 0.3 m.
        Return Me.getModulBreite_m(p_Hochkant) * 0.3
    End Function

    Public Overrides Function Copy() As Object
        ' Returns a new instance through the copy constructor, so the five own fields and the base
        ' state are taken over.
        Return New ReDuceEinlagigTrapez(Me)
    End Function

    ''' <summary>
    ''' Laden des Gestellsystems
    ''' </summary>
    ''' <param name="p_reader">Reader, an dem die Position x des Readers stehen muss, an der das Element gelesen werden soll</param>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        'es ist noch kein Element vom Reader gelesen worden
        Dim name As String = p_reader.LocalName

        ' Dispatches on the local name of the element the reader stands on; names not handled here
        ' go to the base class.
        Select Case name
            Case "«U+383B8»"
                ' The attribute holds the assembly-qualified type name that WriteXml stores, so
                ' Type.GetType can resolve types from other assemblies.
                Dim typeName As String = p_reader.GetAttribute("«U+388F6»")
                Dim personType As Type = Type.GetType(typeName)
                ' An unresolvable type is logged and the whole element is skipped; True is still
                ' returned so loading continues with the next element.
                If personType Is Nothing Then
                    Trace.TraceError("" & typeName & "")
                    p_reader.Skip()
                    Return True
                ElseIf Not GetType(Global.IXRATEC.Typ.Schienentyp).IsAssignableFrom(personType) Then
                    Throw New InvalidCastException(typeName)
                End If
                ' CreateInstance with no arguments needs a public parameterless constructor on the
                ' resolved type.
                Dim temp As Global.IXRATEC.Typ.Schienentyp = CType(personType.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Global.IXRATEC.Typ.Schienentyp)
                Me.Schienentyp = temp
                ' The new rail type reads the content of its own element from the reader.
                Me.Schienentyp.ReadXml(p_reader)
            Case "«U+383A6»"
                ' A fresh object replaces the current one before it reads its own element content.
                Me.Dachkonstruktion = New Galnelio.Typ.Dachkonstruktion
                Me.Dachkonstruktion.ReadXml(p_reader)
            Case "«U+383AA»"
                Me.Klemmsystem = New Global.IXRATEC.Typ.Klemmsystem
                Me.Klemmsystem.ReadXml(p_reader)
            Case "«U+384B4»"
                ' ReadElementString consumes the whole element; XmlConvert accepts "true",
                ' "false", "1" and "0" and throws on anything else.
                m_TrapezAktiv = System.Xml.XmlConvert.ToBoolean(p_reader.ReadElementString)
            Case Else
                ' Unknown element names go to the base class, and its result is returned
                ' unchanged.
                Return MyBase.ReadXmlSelect(p_reader)
        End Select

        ' True tells the caller that the element at the reader position was consumed.
        Return True 'Element wurde gelesen
    End Function

    ''' <summary>
    ''' Speichern des Gestellsystems
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
        ' Base state is written first, then the elements of this class, whose names must match the
        ' cases in ReadXmlSelect.
        MyBase.WriteXml(writer)

        ' A Nothing reference is written as no element at all, so on loading that field keeps the
        ' value it already had.
        If Me.Schienentyp IsNot Nothing Then
            writer.WriteStartElement("«U+383B8»")
            ' Stores the runtime type so ReadXmlSelect can create the same subclass again.
            writer.WriteAttributeString("«U+388F6»", Me.Schienentyp.GetType().AssemblyQualifiedName)
            Me.Schienentyp.WriteXml(writer)
            writer.WriteEndElement()
        End If
        If Me.Dachkonstruktion IsNot Nothing Then
            writer.WriteStartElement("«U+383A6»")
            Me.Dachkonstruktion.WriteXml(writer)
            writer.WriteEndElement()
        End If
        If Me.Klemmsystem IsNot Nothing Then
            writer.WriteStartElement("«U+383AA»")
            Me.Klemmsystem.WriteXml(writer)
            writer.WriteEndElement()
        End If
        ' The trapezoid flag is always written, as "true" or "false".
        writer.WriteElementString("«U+384B4»", System.Xml.XmlConvert.ToString(m_TrapezAktiv))
    End Sub

    ''' <summary>
    ''' equals Methode
    ''' </summary>
    ''' <param name="p1">Objekt 1 zum Vergleichen</param>
    ''' <param name="p2">Objekt 2 zum Vergleichen</param>
    ''' <returns>Boolischer Wert für die Gleichheitsprüfung</returns>
    Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        Dim t1 As ReDuceEinlagigTrapez
        Dim t2 As ReDuceEinlagigTrapez

        ' Base state is compared first; a mismatch there ends the check.
        If Not BasisGestellIXRATEC.Equals(p1, p2) Then Return False

        ' When p1 is not of this type, the result rests on the base comparison alone.
        If Not TypeOf (p1) Is ReDuceEinlagigTrapez Then Return True

        t1 = CType(p1, ReDuceEinlagigTrapez)
        t2 = CType(p2, ReDuceEinlagigTrapez)

        ' Rail type, roof construction, clamp system and trapezoid flag are compared in this
        ' order, and the first difference returns False.
        If Not Global.IXRATEC.Typ.Schienentyp.Equals(t1.Schienentyp, t2.Schienentyp) Then Return False

        If Not Galnelio.Typ.Base.Equals(t1.Dachkonstruktion, t2.Dachkonstruktion) Then Return False

        If Not Global.IXRATEC.Typ.Klemmsystem.Equals(t1.Klemmsystem, t2.Klemmsystem) Then Return False

        If t1.TrapezAktiv <> t2.TrapezAktiv Then Return False

        Return True
    End Function

    ''' <summary>
    ''' equals Methode
    ''' </summary>
    ''' <param name="obj">Objekt zum vergleichen</param>
    ''' <returns>Boolischer Wert für die Gleichheitsprüfung</returns>
    Public Overrides Function Equals(obj As Object) As Boolean

        ' The instance overload delegates to the shared comparison with Me as the first argument.
        Return ReDuceEinlagigTrapez.Equals(Me, obj)

    End Function


End Class
End Namespace
