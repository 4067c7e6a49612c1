' Describes a single-layer mounting rack, built on BasisGestellelmenia and exposed through the
' one-dimensional rack interface. It holds the rail type, roof construction, trapezoid flag, roof
' covering, rack occupancy and material kind. It answers layout queries: which module orientations
' are allowed, the clamp gaps taken from the module's middle and end clamp articles, and fixed
' rail, cantilever and spacing limits. getStueckliste adds rails, end clamps, middle clamps and
' one per-rail article to the base bill of materials, using the drawing's demand list.
' ReadXmlSelect and WriteXml handle the same element names, so data written by one can be read
' back by the other, and the Equals overloads compare the same fields.
Imports System.Xml.Serialization
Imports System.Xml
Imports Galnelio.Typ
Imports Galnelio.Interface
Imports Galnelio.Interface.ArtikelDatenbank
Imports Galnelio.Interface.Dachzeichnung

Namespace PVscout.Gestellsystem.elmenia
Partial Public Class Einlagig
    Inherits BasisGestellelmenia
    Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem
    ' The attribute that carries the rail type's assembly-qualified name.
    Private Const NAME_TYPE As String = "Type"

    ''' <summary>
    ''' Leaves every field of this class at its default value, so they must be set later through the
    ''' properties or by ReadXmlSelect.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Passes Nothing to the four base parameters after the snow load. The rail type, roof
    ''' construction, trapezoid flag, covering and occupancy are stored here, while MaterialArt
    ''' keeps its default.
    ''' </summary>
    Public Sub New(ByVal p_Befestigungsmittel As Global.elmenia.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_Schienentyp As Global.elmenia.Typ.Schienentyp, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, ByVal p_Klemmsystem As Global.elmenia.Typ.Klemmsystem, ByVal p_TrapezAktiv As Boolean, ByVal p_Schienenlaenge_mm As Double, ByVal p_Dacheindeckung As Galnelio.Typ.Dacheindeckung, ByVal p_gestellBelegung As Galnelio.Typ.GestellBelegung, ByVal p_Dehnungsfuge As Galnelio.Dachzeichnung.Data.Dehnungsfuge)
        MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, Nothing, Nothing, Nothing, Nothing, p_Dachneigung_Grad, p_Klemmsystem, p_Schienenlaenge_mm, p_Dehnungsfuge)
        m_Schienentyp = p_Schienentyp
        m_Dachkonstruktion = p_Dachkonstruktion
        m_TrapezAktiv = p_TrapezAktiv
        m_Dacheindeckung = p_Dacheindeckung
        m_gestellBelegung = p_gestellBelegung
    End Sub

    ''' <summary>
    ''' Takes over every field of this class from the template, including MaterialArt, which the
    ''' parameterised constructor does not set.
    ''' </summary>
    Public Sub New(ByVal p_Vorlage As Einlagig)
        MyBase.New(p_Vorlage)
        m_Schienentyp = p_Vorlage.m_Schienentyp
        m_Dachkonstruktion = p_Vorlage.m_Dachkonstruktion
        m_TrapezAktiv = p_Vorlage.m_TrapezAktiv
        m_Dacheindeckung = p_Vorlage.m_Dacheindeckung
        m_gestellBelegung = p_Vorlage.m_gestellBelegung
        m_MaterialArt = p_Vorlage.m_MaterialArt
    End Sub


    ''' <summary>
    ''' Lengths are in metres, and the rail length limits span 0.3 m to 20 m.
    ''' </summary>
    Private Const c_ENDKLEMMABSTAND_M As Decimal = 0.03D
    Private Const c_MAX_SCHIENENLAENGE_M As Decimal = 20D
    Private Const c_MIN_SCHIENENLAENGE_M As Decimal = 0.3D
    Private Const c_TOLERANZ_M As Decimal = 0D
    Private Const c_SCHIENENBREITEEINDIMENSIONAL As Decimal = 0.1D
    Private Const c_MITTELKLEMMASTAND_M As Decimal = 0.03D

#Region " Properties"
    Private m_Schienentyp As Global.elmenia.Typ.Schienentyp
    ''' <summary>
    ''' Der Schienentyp
    ''' </summary>
    ''' <returns>der Schienentyp</returns>
    Public Property Schienentyp() As Global.elmenia.Typ.Schienentyp
        Get
            Return m_Schienentyp
        End Get
        Set(ByVal value As Global.elmenia.Typ.Schienentyp)
            m_Schienentyp = value
        End Set
    End Property
    Private m_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion
    Public Property Dachkonstruktion() As Galnelio.Typ.Dachkonstruktion
        Get
            Return m_Dachkonstruktion
        End Get
        Set(ByVal value As Galnelio.Typ.Dachkonstruktion)
            m_Dachkonstruktion = value
        End Set
    End Property
    Private m_TrapezAktiv As Boolean
    Public Property TrapezAktiv() As Boolean
        Get
            Return m_TrapezAktiv
        End Get
        Set(ByVal value As Boolean)
            m_TrapezAktiv = value
        End Set
    End Property
    Private m_Dacheindeckung As Galnelio.Typ.Dacheindeckung
    ''' <summary>
    ''' Die Dacheindeckung eingeben
    ''' </summary>
    Public Property Dacheindeckung() As Galnelio.Typ.Dacheindeckung
        Get
            Return m_Dacheindeckung
        End Get
        Set(ByVal value As Galnelio.Typ.Dacheindeckung)
            m_Dacheindeckung = value
        End Set
    End Property
    Private m_gestellBelegung As Galnelio.Typ.GestellBelegung
    ''' <summary>
    ''' Der Schlüssel für alle Sonderfälle
    ''' </summary>
    ''' <value>Welche Klemmen müssen auch am GKAbschluss eingesetzt werden</value>
    ''' <remarks>Einsatz wenn zu den Standardmontagearten noch sonderfälle auftreten, 
    ''' bspw. mehr Mittelklemmen nötig, wenn kein Endabschluss ist</remarks>
    Public Property GestellBelegung() As Galnelio.Typ.GestellBelegung
        Get
            Return m_gestellBelegung
        End Get
        Set(ByVal value As Galnelio.Typ.GestellBelegung)
            m_gestellBelegung = value
        End Set
    End Property
#End Region

#Region " Module Property ReadOnly "

    ''' <summary>
    ''' Ist die Montagerichtung zulässig
    ''' </summary>
    ''' <param name="p_Dachkonstruktion"></param>
    Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            ' Upright mounting depends only on the stored covering for KALZIPDACH and BLECHFALZ
            ' roofs; the passed construction matters only otherwise. The covering comes from this
            ' object, but the construction comes from the argument, not from the Dachkonstruktion
            ' property.
            Dim status As Boolean = False
            '==elmenia== Hochkantmontage erlaubt
            If Dacheindeckung = Galnelio.Typ.Dacheindeckung.KALZIPDACH Then
                status = True
            ElseIf Dacheindeckung = Galnelio.Typ.Dacheindeckung.BLECHFALZ Then
                status = True
            Else
                status = p_Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
            End If
            Return status
        End Get
    End Property

    ''' <summary>
    ''' Der minimale Klemmenabstand
    ''' </summary>
    Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get
            ' Without a middle clamp article the gap falls back to 0.03 m. Each getMittelKlemme
            ' call repeats the lookup for the current module.
            If getMittelKlemme(Modul) Is Nothing Then Return 0.03
            ' On a SPARRENDACH the clamp's own module gap is converted from mm to m, e.g. 20 mm
            ' gives 0.02 m. Every other construction gets a fixed 0.01 m.
            If Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                If Not getMittelKlemme(Modul) Is Nothing Then
                    Return getMittelKlemme(Modul).AbstandPVModule_mm / 1000
                End If
                Return 0.03
            End If
            Return 0.01
        End Get
    End Property

    ''' <summary>
    ''' A square field whose sides both equal the maximum rail length, i.e. 20 m by 20 m, converted
    ''' to Single for SizeF.
    ''' </summary>
    Public Overrides ReadOnly Property MaximaleFelddimension_m() As System.Drawing.SizeF
        Get
            Return New System.Drawing.SizeF(MaximaleSchienenlaenge_m, MaximaleSchienenlaenge_m)
        End Get
    End Property

    Public Overrides ReadOnly Property MinimaleFelddimension_m() As System.Drawing.SizeF
        Get
            ' Any field size down to zero is accepted.
            Return New System.Drawing.SizeF(0, 0)
        End Get
    End Property


    ''' <summary>
    ''' Ist die Querrichtung zulässig?
    ''' </summary>
    ''' <param name="p_Dachkonstruktion"></param>
    Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            ' Cross mounting is never allowed on a KALZIPDACH. Otherwise it is allowed only for a
            ' PFETTENDACH, so on a BLECHFALZ purlin roof both orientations pass.
            Dim status As Boolean = False
            If Dacheindeckung = Galnelio.Typ.Dacheindeckung.KALZIPDACH Then
                status = False
            Else
                status = p_Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH
            End If
            Return status
        End Get
    End Property
    ''' <summary>
    ''' Der minimale Klemmenabstand
    ''' </summary>
    Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get
            ' Mirrors HorizontalAbstand_m with the cases swapped: SPARRENDACH gets a fixed 0.01 m,
            ' and other constructions use the middle clamp's module gap in metres. The 0.03 m
            ' fallback for a missing clamp is the same.
            If getMittelKlemme(Modul) Is Nothing Then Return 0.03
            If Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then Return 0.01
            If Not getMittelKlemme(Modul) Is Nothing Then
                Return getMittelKlemme(Modul).AbstandPVModule_mm / 1000
            End If
            Return 0.01
        End Get
    End Property
    ''' <summary>
    ''' Der Klemmenabstand
    ''' </summary>
    Public ReadOnly Property EndklemmAbstand_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.EndklemmAbstand_m
        Get
            ' Uses the end clamp article's module gap converted from mm to m, e.g. 25 mm gives
            ' 0.025 m. Without an end clamp article it returns 0.03 m.
            If getEndKlemme(Modul) Is Nothing Then
                Return 0.03
            Else
                If Not getEndKlemme(Modul) Is Nothing Then
                    Return getEndKlemme(Modul).AbstandPVModule_mm / 1000
                End If
            End If
            Return 0.03
        End Get
    End Property

    Public ReadOnly Property HakenProQm() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.HakenProQm
        Get
            ' A fixed value of one, independent of module, roof or load.
            Return 1
        End Get
    End Property

    Public Property MaterialArt() As Galnelio.Typ.Materialart
        Get
            Return m_MaterialArt
        End Get
        Set(ByVal value As Galnelio.Typ.Materialart)
            m_MaterialArt = value
        End Set
    End Property
    Private m_MaterialArt As Galnelio.Typ.Materialart

    ''' <summary>
    ''' Auskraglänge im Freifeld
    ''' </summary>
    Public ReadOnly Property KragarmEindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
        Get
            ' A fixed 0.5 m overhang, independent of orientation and module size.
            Return 0.5
        End Get
    End Property

    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal _
        Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsmittelAbstandErsteDimension_m
        Get
            ' A fixed 0.5 m for both orientations.
            Return 0.5
        End Get
    End Property

    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, _
                                                                                ByVal p_MaxDKAbstand_m As Decimal, _
                                                                                ByVal p_DK_Vertikal As Boolean) As Decimal _
        Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsmittelAbstandErsteDimension_m
        Get
            ' Ignores the maximum roof-batten distance and its direction, and returns the same
            ' value as the single-argument overload.
            Return MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
        End Get
    End Property
    ''' <summary>
    ''' Die maximale Schienenlänge
    ''' </summary>
    Public ReadOnly Property MaximaleSchienenlaenge_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
        Get
            ' Also used by MaximaleFelddimension_m for both field sides.
            Return 20
        End Get
    End Property
    ''' <summary>
    ''' Die Schienenbreite
    ''' </summary>
    Public ReadOnly Property SchienenbreiteEindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
        Get
            Return 0.1
        End Get
    End Property

    Public ReadOnly Property Toleranz_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.Toleranz_m
        Get
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Each access creates a new field object, so callers never share an instance through this
    ''' property.
    ''' </summary>
    Public Overrides ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld
        Get
            '== Einlagig ==
            Return New Global.elmenia.Modulfeld.Einlagig()
        End Get
    End Property
#End Region
    ''' <summary>
    ''' Die Materialtabelle ergänzen
    ''' </summary>
    ''' <param name="p_Dachzeichung">Zugriff auf die Daten der Dachzeichnung, hier Schienenlänge, Klemmen, Stützen; Dachlatten</param>
    Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
        ' Starts from the base class items and only appends to them. The argument is converted to
        ' a Dachzeichnung, and that conversion fails if another object type is passed.
        Dim listeStueckliste As Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem) = MyBase.getStueckliste(p_Dachzeichung)
        Dim dz As Galnelio.Dachzeichnung.Data.Dachzeichnung = p_Dachzeichung
        Dim bedarfsliste As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = dz.BedarfsListe
        ' Without a demand list, only the base items are returned and no rails or clamps are
        ' added.
        If bedarfsliste Is Nothing Then Return listeStueckliste

        ' Artikel is reused in turn for the end clamp, the middle clamp and the per-rail article.
        ' The rails for the cross-mounting rail list are added first, and the end clamp count is
        ' passed along to that step.
        Dim Artikel As Galnelio.Artikel.Artikel = Nothing

        'Passende Schienen zuordnen
        getSchienen(listeStueckliste, bedarfsliste.ListeQuerMontageSchienen, Me.Schienentyp, Me.Schienenlaenge_mm, dz.ID, True, bedarfsliste.AnzahlEndklemmen_St)

        'Klemmen setzen
        Artikel = Me.getEndKlemme(Me.Modul)

        ' Telescopic clamps are sold in packs, so the end clamps are ordered as whole packs. For
        ' example, 10 clamps with a pack size of 4 gives Ceiling(10 / 4) = 3 packs of 4, which is
        ' 12 clamps.
        If Me.Klemmsystem IsNot Nothing Then
            If Me.Klemmsystem = Global.elmenia.Typ.Klemmsystem.TELESKOPKLEMME OrElse _
                Me.Klemmsystem = Global.elmenia.Typ.Klemmsystem.TELESKOPKLEMME_ELOXIERT Then
                'da kommt es auch auf die Verpackungseinheit an
                If Not Artikel Is Nothing Then
                    listeStueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem( _
                        -1, _
                        Math.Ceiling(bedarfsliste.AnzahlEndklemmen_St / Artikel.Verpackungseinheit), _
                        Artikel.Verpackungseinheit, _
                        Artikel, _
                        dz.ID))
                End If
                ' Jumps past the per-piece end clamp line so that telescopic end clamps are never
                ' listed twice. The jump is taken even when no end clamp article was found.
                GoTo SIMPLE_CONTINUE
            End If
        End If

        ' For every other clamp system, or when no clamp system is set, end clamps are listed per
        ' piece with a pack size of 1.
        If Not Artikel Is Nothing Then _
           listeStueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem( _
                               -1, _
                               bedarfsliste.AnzahlEndklemmen_St, _
                               1, _
                               Artikel, _
                               dz.ID))
SIMPLE_CONTINUE:
        ' Middle clamps are always listed per piece, whatever the clamp system.
        Artikel = Me.getMittelKlemme(Me.Modul)
        If Not Artikel Is Nothing Then _
           listeStueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem( _
                               -1, _
                               bedarfsliste.AnzahlMittelklemmen_St, _
                               1, _
                               Artikel, _
                               dz.ID))

        'zu jeder Schiene 1 Dehnungsfuge
        Artikel = ModDatenbankElmenia.getDatabaseUnterkonstruktionelmenia("278214")
        ' Adds one database article for each rail in the drawing's rail list. The article is
        ' skipped when it cannot be found or when the drawing has no rails.
        If Not Artikel Is Nothing AndAlso Not dz Is Nothing AndAlso Not dz.ListeSchienen Is Nothing AndAlso _
           dz.ListeSchienen.Count > 0 Then _
           listeStueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem( _
                           -1, _
                           dz.ListeSchienen.Count, _
                           1, _
                           Artikel, _
                           dz.ID))

        Return listeStueckliste


    End Function
    Private Function getAuskragung_m(ByVal p_Hochkant As Boolean) As Double
        ' Returns 30 % of the module width for the given orientation, e.g. a 1.0 m width gives 0.3
        ' m.
        Return getModulBreite_m(p_Hochkant) * 0.3
    End Function
    ''' <summary>
    ''' Eine ByVal-Kopie des Objektes erzeugen, keine by-reference Kopie!
    ''' </summary>
    Public Overrides Function Copy() As Object
        'return a deep copy of the object
        Return New Einlagig(Me)
    End Function
    ''' <summary>
    ''' Called for each child element while reading. It returns True when the element was handled
    ''' here and passes unknown element names to the base class. Each branch must consume its
    ''' element so the reader is positioned at the next element.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Dim localName As String = p_reader.LocalName

        If localName = "Schienentyp" Then
            ' The attribute holds the assembly-qualified name that WriteXml stores, so the
            ' concrete rail subclass can be rebuilt.
            Dim typName As String = p_reader.GetAttribute(NAME_TYPE)
            Dim localtype As Type = Type.GetType(typName)
            ' An unknown type is logged and its element skipped, and reading goes on with the
            ' previous rail type unchanged.
            If localtype Is Nothing Then
                Trace.TraceError("Der Typ '" & typName & "' wurde nicht gefunden.")
                p_reader.Skip()
                Return True
            ElseIf Not GetType(Global.elmenia.Typ.Schienentyp).IsAssignableFrom(localtype) Then
                Trace.TraceError("Der Typ '" & typName & "' ist kein Schienentyp.")
                Throw New InvalidCastException("Der Typ '" & typName & "' ist kein Schienentyp.")
            End If
            ' CreateInstance with no arguments calls the type's public parameterless constructor.
            ' The new object then reads its own element content.
            Dim schiene As Global.elmenia.Typ.Schienentyp = CType(localtype.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Global.elmenia.Typ.Schienentyp)
            Me.Schienentyp = schiene
            Me.Schienentyp.ReadXml(p_reader)
        ElseIf localName = "Dachkonstruktion" Then
            Me.Dachkonstruktion = New Galnelio.Typ.Dachkonstruktion
            Me.Dachkonstruktion.ReadXml(p_reader)
        ElseIf localName = "TrapezAktiv" Then
            ' ReadElementString consumes the whole element and expects the XML Schema boolean text
            ' that WriteXml produces.
            m_TrapezAktiv = System.Xml.XmlConvert.ToBoolean(p_reader.ReadElementString)
        ElseIf localName = "Dacheindeckung" Then
            Me.Dacheindeckung = New Galnelio.Typ.Dacheindeckung
            Me.Dacheindeckung.ReadXml(p_reader)
        ElseIf localName = "GestellBelegung" Then
            Me.GestellBelegung = New Galnelio.Typ.GestellBelegung
            Me.GestellBelegung.ReadXml(p_reader)
        Else
            Return MyBase.ReadXmlSelect(p_reader)
        End If

        Return True

    End Function

    ''' <summary>
    ''' The base fields are written first, and then this class's elements in the same names that
    ''' ReadXmlSelect expects.
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal writer As XmlWriter)
        'wird an das Kind vererbt
        MyBase.WriteXml(writer)

        ' Empty references are left out entirely, so reading such data leaves those properties at
        ' whatever value the object already had.
        If Not Me.Schienentyp Is Nothing Then
            writer.WriteStartElement("Schienentyp")
            writer.WriteAttributeString(NAME_TYPE, Me.Schienentyp.GetType().AssemblyQualifiedName)
            Me.Schienentyp.WriteXml(writer)
            writer.WriteEndElement()
        End If

        If Not Me.Dachkonstruktion Is Nothing Then
            writer.WriteStartElement("Dachkonstruktion")
            Me.Dachkonstruktion.WriteXml(writer)
            writer.WriteEndElement()
        End If

        ' The trapezoid flag is always written, as "true" or "false".
        writer.WriteElementString("TrapezAktiv", System.Xml.XmlConvert.ToString(m_TrapezAktiv))

        If Not Me.Dacheindeckung Is Nothing Then
            writer.WriteStartElement("Dacheindeckung")
            Me.Dacheindeckung.WriteXml(writer)
            writer.WriteEndElement()
        End If

        If Not Me.GestellBelegung Is Nothing Then
            writer.WriteStartElement("GestellBelegung")
            Me.GestellBelegung.WriteXml(writer)
            writer.WriteEndElement()
        End If

    End Sub
    ''' <summary>
    ''' Sind die beiden Objecte hinsichtlich des Typs gleich?
    ''' </summary>
    ''' <param name="p1"></param>
    ''' <param name="p2"></param>
    Overloads Shared Function Equals(ByVal p1 As Object, _
                                     ByVal p2 As Object) As Boolean
        ' The base comparison runs first, so a mismatch there decides the result before any field
        ' of this class is looked at.
        If Not BasisGestellelmenia.Equals(p1, p2) Then Return False

        Dim g1 As Einlagig
        Dim g2 As Einlagig

        ' When p1 is not an Einlagig, including when it is Nothing, the result of the base
        ' comparison stands.
        If Not TypeOf (p1) Is Einlagig Then Return True

        g1 = p1
        ' p2 is converted to Einlagig without a type test of its own.
        g2 = p2

        ' The rail type and the roof construction are compared with their own shared Equals. The
        ' remaining three fields use the <> operators of their types, and TrapezAktiv is compared
        ' as a plain Boolean.
        If Not Global.elmenia.Typ.Schienentyp.Equals(g1.Schienentyp, g2.Schienentyp) Then
            Return False
        End If

        If Not Galnelio.Typ.Base.Equals(g1.Dachkonstruktion, g2.Dachkonstruktion) Then
            Return False
        End If

        If g1.TrapezAktiv <> g2.TrapezAktiv Then
            Return False
        End If

        If g1.Dacheindeckung <> g2.Dacheindeckung Then
            Return False
        End If

        If g1.GestellBelegung <> g2.GestellBelegung Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Sind die beiden Objecte hinsichtlich des Typs gleich?
    ''' </summary>
    Public Overrides Overloads Function Equals(ByVal obj As Object) As Boolean
        ' Delegates to the shared overload with this instance as the first argument, so both forms
        ' give the same result.
        Return Einlagig.Equals(Me, obj)
    End Function


End Class

End Namespace
