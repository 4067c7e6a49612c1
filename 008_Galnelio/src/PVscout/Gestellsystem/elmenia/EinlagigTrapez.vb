' EinlagigTrapez is a single-layer rack system for trapezoidal roofs, built on
' BasisGestellelmenia. On top of the base it stores a rail type, a roof construction, a
' TrapezAktiv flag, and a material type and thickness. It answers the
' IEindimensionalesGestellsystem queries mostly with fixed numbers, or from the clamp spacing of
' the current module's clamps. getStueckliste turns a drawing's demand list into bill-of-materials
' items, and getHakenProQm reads a value from the fastener's table. XML reading and writing,
' copying and equality each handle the base part first and then this class's own fields.
Imports elmenia.Typ


Namespace PVscout.Gestellsystem.elmenia
Partial Public Class EinlagigTrapez
    Inherits BasisGestellelmenia
    Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem
    ' Element and attribute name of the rail type (its assembly-qualified name).
    Private Const XmlAttribute As String = "Schienentyp"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_Befestigungsmittel As Global.elmenia.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_Schienentyp As Global.elmenia.Typ.Schienentyp, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, ByVal p_Klemmsystem As Global.elmenia.Typ.Klemmsystem, ByVal p_TrapezAktiv As Boolean, ByVal p_MaterialArt As Galnelio.Typ.Materialart, ByVal p_MaterialDicke_mm As Double, ByVal p_Schienenlaenge_mm As Double, ByVal p_Dehnungsfuge As Galnelio.Dachzeichnung.Data.Dehnungsfuge)
        ' The four base arguments between the snow load and the roof pitch are passed as Nothing,
        ' while the rail length and expansion joint go on to the base; the remaining values are
        ' kept only in this class.
        MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, Nothing, Nothing, Nothing, Nothing, p_Dachneigung_Grad, p_Klemmsystem, p_Schienenlaenge_mm, p_Dehnungsfuge)
        m_Schienentyp = p_Schienentyp
        m_Dachkonstruktion = p_Dachkonstruktion
        m_TrapezAktiv = p_TrapezAktiv
        m_MaterialArt = p_MaterialArt
        m_MaterialDicke_mm = p_MaterialDicke_mm
    End Sub

    ''' <summary>
    ''' Copy constructor used by Copy. Schienentyp and Dachkonstruktion are assigned by reference,
    ''' so the copy and p_Vorlage share those two objects; changing one through either instance
    ''' affects both.
    ''' </summary>
    Public Sub New(ByVal p_Vorlage As EinlagigTrapez)
        MyBase.New(p_Vorlage)
        m_Schienentyp = p_Vorlage.m_Schienentyp
        m_Dachkonstruktion = p_Vorlage.m_Dachkonstruktion
        m_TrapezAktiv = p_Vorlage.m_TrapezAktiv
        m_MaterialArt = p_Vorlage.m_MaterialArt
        m_MaterialDicke_mm = p_Vorlage.m_MaterialDicke_mm
    End Sub



#Region "Felder"

    Private Const c_ENDKLEMMABSTAND_M As Decimal = 0.03D
    Private Const c_MAX_SCHIENENLAENGE_M As Decimal = 20D
    Private Const c_MIN_SCHIENENLAENGE_M As Decimal = 0.3D
    Private Const c_TOLERANZ_M As Decimal = 0D
    Private Const c_SCHIENENBREITEEINDIMENSIONAL As Decimal = 0.1D
    Private Const c_MITTELKLEMMASTAND_M As Decimal = 0.03D

    Private m_Schienentyp As Global.elmenia.Typ.Schienentyp
    Private m_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion
    Private m_TrapezAktiv As Boolean
    Private m_MaterialArt As Galnelio.Typ.Materialart
    Private m_MaterialDicke_mm As Double

#End Region

#Region "Properties"
    Public Property Schienentyp As Global.elmenia.Typ.Schienentyp
        Get
            Return m_Schienentyp
        End Get
        Set(ByVal value As Global.elmenia.Typ.Schienentyp)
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

    Public Property MaterialDicke_mm As Double
        Get
            Return m_MaterialDicke_mm
        End Get
        Set(ByVal value As Double)
            m_MaterialDicke_mm = value
        End Set
    End Property

    ''' <summary>
    ''' Upright mounting is reported as possible for every roof construction, because the argument
    ''' is not consulted.
    ''' </summary>
    Default Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Return True
        End Get
    End Property


    ''' <summary>
    ''' Without a middle clamp the result is 0.03 m. On a SPARRENDACH roof it is the middle clamp's
    ''' module gap converted from mm, so 20 mm gives 0.02 m. Any other roof construction that has a
    ''' middle clamp gets 0.01 m.
    ''' </summary>
    Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get
            'Sparrendach oder Trapezrundschraube
            If Me.getMittelKlemme(Me.Modul) Is Nothing Then
                Return 0.03
            End If
            If Me.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                If Me.getMittelKlemme(Me.Modul) IsNot Nothing Then
                    Return Me.getMittelKlemme(Me.Modul).AbstandPVModule_mm / 1000
                Else
                    Return 0.022
                End If
            End If

            Return 0.01
        End Get

    End Property

    ''' <summary>
    ''' The field is square, with each side equal to MaximaleSchienenlaenge_m, so it is 20 × 20 m as
    ''' a SizeF.
    ''' </summary>
    Public Overrides ReadOnly Property MaximaleFelddimension_m As System.Drawing.SizeF
        Get
            Return New Drawing.SizeF(CSng(Me.MaximaleSchienenlaenge_m), CSng(Me.MaximaleSchienenlaenge_m))
        End Get
    End Property

    Public Overrides ReadOnly Property MinimaleFelddimension_m As System.Drawing.SizeF
        Get
            Return New Drawing.SizeF(0, 0)
        End Get
    End Property

    ''' <summary>
    ''' Cross mounting is rejected for every roof construction.
    ''' </summary>
    Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' This uses the same clamp-gap rule as the horizontal spacing, but with no special case for
    ''' the roof type: with no middle clamp it is 0.03 m, otherwise AbstandPVModule_mm / 1000.
    ''' </summary>
    Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get
            If Me.getMittelKlemme(Me.Modul) Is Nothing Then
                Return 0.03
            Else
                Return Me.getMittelKlemme(Me.Modul).AbstandPVModule_mm / 1000
            End If

        End Get
    End Property

    ''' <summary>
    ''' This takes the end clamp's module gap in metres, or 0.03 m when the module has no end clamp.
    ''' </summary>
    Public ReadOnly Property EndklemmAbstand_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.EndklemmAbstand_m

        Get
            If Me.getEndKlemme(Me.Modul) Is Nothing Then
                Return 0.03
            Else
                Return Me.getEndKlemme(Me.Modul).AbstandPVModule_mm / 1000
            End If
        End Get
    End Property

    Public ReadOnly Property HakenProQm As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.HakenProQm
        Get
            Return 1
        End Get
    End Property

    Public ReadOnly Property KragarmEindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
        Get
            Return 0.5
        End Get
    End Property

    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return 0.5
        End Get
    End Property

    ''' <summary>
    ''' This overload ignores the maximum spacing and direction arguments and returns the same 0.5 m
    ''' as the single-argument form.
    ''' </summary>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return 0.5
        End Get
    End Property

    Public ReadOnly Property MaximaleSchienenlaenge_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
        Get
            Return 20
        End Get
    End Property

    Public ReadOnly Property SchienenbreiteEindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
        Get
            Return 0.1
        End Get
    End Property

    Public ReadOnly Property Toleranz_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.Toleranz_m
        Get
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Each read creates a new TRfixEinlagigTrapez, so callers never share a field instance through
    ''' this property.
    ''' </summary>
    Public Overrides ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld
        Get
            Return New Global.elmenia.Modulfeld.TRfixEinlagigTrapez
        End Get
    End Property

#End Region

#Region "Methoden"

    ''' <summary>
    ''' p_Dachzeichung is converted implicitly to Dachzeichnung, so any other object type fails here
    ''' at run time. The result only contains fasteners, rails and clamps; when the drawing has no
    ''' BedarfsListe, the result is an empty list.
    ''' </summary>
    Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
        Dim dachzeich As Galnelio.Dachzeichnung.Data.Dachzeichnung = p_Dachzeichung
        Dim liste As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = dachzeich.BedarfsListe

        Dim result As New List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
        If liste Is Nothing Then
            Return result
        End If
        Dim klemme As Galnelio.Artikel.Artikel = Nothing

        '--Befestigungsmittel
        If Me.Befestigungsmittel IsNot Nothing Then
            'is TRFixtec => 1 pro Haken
            If Me.Befestigungsmittel.istTRFixS Then
                ' A TRFixS fastener counts as one item per two fasteners in the list. Because "/"
                ' yields a Double, 12 gives 6 and an odd count such as 13 gives 6.5 without
                ' rounding.
                result.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, New Decimal(liste.AnzahlBefestigungsmittel_St / 2), 1, Me.Befestigungsmittel, dachzeich.ID))
            Else
                result.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, New Decimal(liste.AnzahlBefestigungsmittel_St), 1, Me.Befestigungsmittel, dachzeich.ID))

                ' For every other fastener the rails are added as well. Their rail type is looked
                ' up in the database under TrapezBLECHschraube rather than taken from the
                ' Schienentyp property.
                Me.getSchienen(result, liste.ListeQuerMontageSchienen, ModDatenbankElmenia.getDatabaseSchieneelmenia(Schienenzusammensetzungen.TrapezBLECHschraube).Schienentyp, Me.Schienenlaenge_mm, dachzeich.ID, True, 0)
            End If
        End If

        '--Endklemme
        klemme = Me.getEndKlemme(Me.Modul)
        If klemme IsNot Nothing Then
            result.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, liste.AnzahlEndklemmen_St, Decimal.One, klemme, dachzeich.ID))
        End If

        '--Mittelklemme
        klemme = Me.getMittelKlemme(Me.Modul)
        If klemme IsNot Nothing Then
            result.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, liste.AnzahlMittelklemmen_St, Decimal.One, klemme, dachzeich.ID))
        End If

        Return result
    End Function

    ''' <summary>
    ''' The result is 0 when there is no fastener, when there is no fastener entry for
    ''' p_MaterialArt, or when that entry's Werte is empty.
    ''' </summary>
    Public Overrides Function getHakenProQm(ByVal p_MaterialArt As Galnelio.Typ.Materialart) As Decimal
        Dim tabellenwert As Double 'R-Wert der Schiene

        If Me.Befestigungsmittel Is Nothing Then
            Return 0
        End If

        If Me.Befestigungsmittel(p_MaterialArt) IsNot Nothing AndAlso Me.Befestigungsmittel(p_MaterialArt).Werte IsNot Nothing AndAlso Me.Befestigungsmittel(p_MaterialArt).Werte.Count > 0 Then
            ' The table is queried with the roof pitch, the module height in upright orientation,
            ' the wind pressure and the material thickness converted to Decimal.
            tabellenwert = Me.Befestigungsmittel(p_MaterialArt).getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(True), Me.Winddruck_kN_pro_m2, CDec(Me.MaterialDicke_mm))

        Else
            tabellenwert = 0
        End If
        Return New Decimal(tabellenwert)
    End Function

    ''' <summary>
    ''' Gibt den Schienenübersand in vertikaler Richtung zurück
    ''' </summary>
    ''' <param name="p_Hochkant">Gibt an, ob das Gestellsystem hochkant montiert werden soll</param>
    ''' <returns>Schienenübersand in m</returns>
    ''' <remarks></remarks>
    Private Function getAuskragung_m(ByVal p_Hochkant As Boolean) As Double
        ' The overhang is 30 % of the module width for the given orientation, so a 1.0 m module
        ' width gives 0.3 m.
        Dim result As Double
        result = CDbl(Me.getModulBreite_m(p_Hochkant)) * 0.3
        Return result
    End Function

    ''' <summary>
    ''' Erzeugt eine Kopie der Klasse
    ''' </summary>
    ''' <returns>Kopie der Klasse</returns>
    ''' <remarks></remarks>
    Public Overrides Function Copy() As Object
        ' This goes through the copy constructor, so the copy shares Schienentyp and
        ' Dachkonstruktion with this instance.
        Return New EinlagigTrapez(Me)
    End Function

#Region "Serialisierung"

    ''' <summary>
    ''' Liest die XML-Node mit dem übergebenen XMLReader aus
    ''' </summary>
    ''' <param name="p_reader">XML-Reader</param>
    ''' <returns>TRUE, falls das einlesen erfolgreich war, sonst FALSE</returns>
    ''' <remarks></remarks>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        ' This dispatches on the current element's local name. Each element name must match the
        ' name WriteXml uses, and anything not handled here falls to the base class.
        Dim elementname As String

        elementname = p_reader.LocalName

        Select Case elementname
            Case XmlAttribute
                ' The element's attribute of the same name holds the assembly-qualified type name
                ' written by WriteXml, and Type.GetType resolves it.
                Dim classname As String = p_reader.GetAttribute(XmlAttribute)
                Dim classtype As Type = Type.GetType(classname)
                ' An unresolvable type is logged and its element skipped, and True is returned so
                ' that reading the rest of the document continues.
                If classtype Is Nothing Then
                    Trace.TraceError("Klasse " & classname & " wurde nicht gefunden.")
                    p_reader.Skip()
                    Return True
                ElseIf Not GetType(Global.elmenia.Typ.Schienentyp).IsAssignableFrom(classtype) Then
                    ' A type that resolves but does not derive from Schienentyp stops reading with
                    ' an exception instead of being skipped.
                    Throw New InvalidCastException("Klasse " & classname & " ist kein Schienentyp.")
                End If
                ' CreateInstance with no arguments calls the type's parameterless constructor; the
                ' new object then reads its own content from the same element.
                Me.Schienentyp = classtype.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing)
                Me.Schienentyp.ReadXml(p_reader)
            ' The element name comes from GetMerkmal on the Dachkonstruktion type, the same call
            ' WriteXml uses.
            Case GetType(Galnelio.Typ.Dachkonstruktion).GetMerkmal
                Me.Dachkonstruktion = New Galnelio.Typ.Dachkonstruktion()
                Me.Dachkonstruktion.ReadXml(p_reader)
            Case "TrapezAktiv"
                ' ReadElementString consumes the whole element. XmlConvert accepts only the XML
                ' boolean forms, such as "true", "false", "1" and "0".
                Me.m_TrapezAktiv = Xml.XmlConvert.ToBoolean(p_reader.ReadElementString())
            Case Else
                ' The base result is returned as is, so a False from the base reaches the caller.
                Return MyBase.ReadXmlSelect(p_reader)

        End Select

        Return True
    End Function

    ''' <summary>
    ''' Schreibt die notwendigen Eigenschaften aus diesem Typ in die XML-Datei
    ''' </summary>
    ''' <param name="writer">XmlWriter zum schreiben</param>
    ''' <remarks></remarks>
    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
        ' The base content is written first. The Schienentyp and Dachkonstruktion elements appear
        ' only when those fields are set, but TrapezAktiv is always written.
        MyBase.WriteXml(writer)

        If Me.Schienentyp IsNot Nothing Then
            writer.WriteStartElement(XmlAttribute)
            ' Writing the assembly-qualified name lets ReadXmlSelect recreate the exact subclass
            ' through reflection.
            writer.WriteAttributeString(XmlAttribute, Me.Schienentyp.GetType.AssemblyQualifiedName)
            Me.Schienentyp.WriteXml(writer)
            writer.WriteEndElement()

        End If
        If Me.Dachkonstruktion IsNot Nothing Then
            writer.WriteStartElement(GetType(Galnelio.Typ.Dachkonstruktion).GetMerkmal)
            Dachkonstruktion.WriteXml(writer)
            writer.WriteEndElement()
        End If
        writer.WriteElementString("TrapezAktiv", Xml.XmlConvert.ToString(Me.m_TrapezAktiv))

    End Sub
#End Region

#End Region

#Region "Shared Functions"

    ''' <summary>
    ''' The base comparison runs first and its False is final. The own fields are compared only when
    ''' p1 is an EinlagigTrapez, and p2 is then cast to the same type.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p1 As System.Object, ByVal p2 As System.Object) As Boolean
        If Not BasisGestellelmenia.Equals(p1, p2) Then
            Return False
        End If

        If TypeOf p1 Is EinlagigTrapez Then
            Dim trapez1 As EinlagigTrapez = CType(p1, EinlagigTrapez)
            Dim trapez2 As EinlagigTrapez = CType(p2, EinlagigTrapez)

            If Not Global.elmenia.Typ.Schienentyp.Equals(trapez1.Schienentyp, trapez2.Schienentyp) Then
                Return False
            End If
            ' MaterialArt and MaterialDicke_mm are not part of the comparison, so two instances
            ' that differ only in those fields compare equal.
            If Not Galnelio.Typ.Base.Equals(trapez1.Dachkonstruktion, trapez2.Dachkonstruktion) Then
                Return False
            End If
            If trapez1.TrapezAktiv <> trapez2.TrapezAktiv Then
                Return False
            End If
            Return True
        End If

        ' When p1 is not an EinlagigTrapez, the result is whatever the base comparison gave.
        Return True
    End Function

    Public Overrides Function Equals(ByVal obj As System.Object) As Boolean
        ' The instance form delegates to the shared overload with this instance as the first
        ' argument.
        Return EinlagigTrapez.Equals(Me, obj)
    End Function

#End Region

End Class
End Namespace
