' A single-layer mounting configuration that extends BasisGestellZenlalio with its own rail type,
' roof construction, trapezoid flag, roof covering and material kind. It answers the
' IEindimensionalesGestellsystem geometry queries (clamp gaps, field size limits, permitted module
' orientations, fixing spacing) mostly from constants and the module's end and middle clamp
' articles. getStueckliste extends the base bill of materials with rails, clamps and one part per
' rail, all taken from a roof drawing's demand list. The extra settings are written after the base
' XML and read back element by element through ReadXmlSelect, and Copy and Equals both take them
' into account.
Imports System.Xml
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Stueckliste

Namespace PVscout.Gestellsystem.Zenlalio
    Partial Public Class Einlagig
        Inherits BasisGestellZenlalio
        Implements IEindimensionalesGestellsystem

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_Befestigungsmittel As Global.Zenlalio.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_Schienentyp As Global.Zenlalio.Typ.Schienentyp, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, ByVal p_Klemmsystem As Global.Zenlalio.Typ.Klemmsystem, ByVal p_TrapezAktiv As Boolean, ByVal p_Schienenlaenge_mm As Double, ByVal p_Dacheindeckung As Galnelio.Typ.Dacheindeckung, ByVal p_Dehnungsfuge As Galnelio.Dachzeichnung.Data.Dehnungsfuge)
            ' The base receives Nothing for four of its parameters; rail type, roof construction,
            ' trapezoid flag and covering are kept only in this class's fields. MaterialArt is not
            ' set here and keeps its default value.
            MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, Nothing, Nothing, Nothing, Nothing, p_Dachneigung_Grad, p_Klemmsystem, p_Schienenlaenge_mm, p_Dehnungsfuge)
            m_Schienentyp = p_Schienentyp
            m_Dachkonstruktion = p_Dachkonstruktion
            m_TrapezAktiv = p_TrapezAktiv
            m_Dacheindeckung = p_Dacheindeckung
        End Sub

        ''' <summary>
        ''' Unlike the parameter constructor, this one also carries over MaterialArt. The rail type,
        ''' construction and covering are reference types, so the new object refers to the same
        ''' instances as the template.
        ''' </summary>
        Public Sub New(ByVal p_Vorlage As Einlagig)
            MyBase.New(p_Vorlage)
            m_Schienentyp = p_Vorlage.m_Schienentyp
            m_Dachkonstruktion = p_Vorlage.m_Dachkonstruktion
            m_TrapezAktiv = p_Vorlage.m_TrapezAktiv
            m_Dacheindeckung = p_Vorlage.m_Dacheindeckung
            m_MaterialArt = p_Vorlage.m_MaterialArt
        End Sub


#Region "Konstanten"
        ''' <summary>
        ''' Fallback gap in metres, used whenever the module has no matching clamp article.
        ''' </summary>
        Private Const c_ENDKLEMMABSTAND_M As Decimal = 0.03D
        ''' <summary>
        ''' Returned by MaximaleSchienenlaenge_m, which also sets both sides of
        ''' MaximaleFelddimension_m.
        ''' </summary>
        Private Const c_MAX_SCHIENENLAENGE_M As Decimal = 20D
        Private Const c_MIN_SCHIENENLAENGE_M As Decimal = 0.3D
        ''' <summary>
        ''' A zero tolerance, returned unchanged by Toleranz_m.
        ''' </summary>
        Private Const c_TOLERANZ_M As Decimal = 0D
        Private Const c_SCHIENENBREITEEINDIMENSIONAL As Decimal = 0.1D
        Private Const c_MITTELKLEMMASTAND_M As Decimal = 0.03D

        Private m_Schienentyp As Global.Zenlalio.Typ.Schienentyp
        Private m_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion
        Private m_TrapezAktiv As Boolean
        Private m_Dacheindeckung As Galnelio.Typ.Dacheindeckung
        Private m_MaterialArt As Galnelio.Typ.Materialart
#End Region

#Region "Eigenschaften"
        Public Property Schienentyp As Global.Zenlalio.Typ.Schienentyp
            Get
                Return m_Schienentyp
            End Get
            Set(value As Global.Zenlalio.Typ.Schienentyp)
                m_Schienentyp = value
            End Set
        End Property

        Public Property Dachkonstruktion As Galnelio.Typ.Dachkonstruktion
            Get
                Return m_Dachkonstruktion
            End Get
            Set(value As Galnelio.Typ.Dachkonstruktion)
                m_Dachkonstruktion = value
            End Set
        End Property

        Public Property TrapezAktiv As Boolean
            Get
                Return m_TrapezAktiv
            End Get
            Set(value As Boolean)
                m_TrapezAktiv = value
            End Set
        End Property

        Public Property Dacheindeckung As Galnelio.Typ.Dacheindeckung
            Get
                Return m_Dacheindeckung
            End Get
            Set(value As Galnelio.Typ.Dacheindeckung)
                m_Dacheindeckung = value
            End Set
        End Property

#End Region

#Region "Interface Implementation"


        ''' <summary>
        ''' Upright mounting is allowed for any construction when this system's covering is
        ''' KALZIPDACH or BLECHFALZ. For other coverings it depends on the construction passed in,
        ''' not on the stored Dachkonstruktion, and is allowed only for SPARRENDACH.
        ''' </summary>
        Default Public Overrides ReadOnly Property HochkantmontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                Dim hochkant As Boolean = False
                If Dacheindeckung = Galnelio.Typ.Dacheindeckung.KALZIPDACH OrElse Dacheindeckung = Galnelio.Typ.Dacheindeckung.BLECHFALZ OrElse p_Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    hochkant = True
                End If
                Return hochkant
            End Get
        End Property

        ''' <summary>
        ''' The orientation argument is ignored. Without a middle clamp the result is 0.03 m. With
        ''' one, SPARRENDACH uses the clamp's module gap converted from mm, so 20 mm gives 0.02 m,
        ''' and any other construction gives 0.01 m.
        ''' </summary>
        Public Overrides ReadOnly Property HorizontalAbstand_m(p_Hochkant As Boolean) As Decimal
            Get
                If getMittelKlemme(Modul) Is Nothing Then Return c_ENDKLEMMABSTAND_M
                If Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    If getMittelKlemme(Modul) IsNot Nothing Then
                        Return getMittelKlemme(Modul).AbstandPVModule_mm / 1000
                    End If
                    Return c_ENDKLEMMABSTAND_M
                End If
                Return 0.01D
            End Get
        End Property

        ''' <summary>
        ''' A square field whose two sides both equal the maximum rail length, 20 m by 20 m,
        ''' converted from Decimal to Single.
        ''' </summary>
        Public Overrides ReadOnly Property MaximaleFelddimension_m As System.Drawing.SizeF
            Get
                Dim dimension As New Drawing.SizeF(MaximaleSchienenlaenge_m, MaximaleSchienenlaenge_m)
                Return dimension
            End Get
        End Property

        ''' <summary>
        ''' A zero size, so no minimum field dimension applies.
        ''' </summary>
        Public Overrides ReadOnly Property MinimaleFelddimension_m As System.Drawing.SizeF
            Get
                Dim dimension As New Drawing.SizeF(0, 0)
                Return dimension
            End Get
        End Property

        ''' <summary>
        ''' Cross mounting is never offered on a KALZIPDACH covering. For any other covering it is
        ''' allowed only when the construction passed in is PFETTENDACH.
        ''' </summary>
        Public Overrides ReadOnly Property QuermontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                Dim quermontage As Boolean = False
                If Dacheindeckung = Galnelio.Typ.Dacheindeckung.KALZIPDACH Then
                    quermontage = False
                Else
                    quermontage = p_Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH
                End If
                Return quermontage
            End Get
        End Property

        ''' <summary>
        ''' This mirrors HorizontalAbstand_m with the roles swapped. Without a middle clamp the
        ''' result is 0.03 m, SPARRENDACH gives 0.01 m, and any other construction takes the clamp's
        ''' module gap in mm divided by 1000.
        ''' </summary>
        Public Overrides ReadOnly Property VertikalAbstand_m(p_Hochkant As Boolean) As Decimal
            Get
                If getMittelKlemme(Modul) Is Nothing Then Return c_ENDKLEMMABSTAND_M
                If Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    Return 0.01D
                Else
                    If getMittelKlemme(Modul) IsNot Nothing Then
                        Return getMittelKlemme(Modul).AbstandPVModule_mm / 1000
                    End If
                End If
                Return 0.01D
            End Get
        End Property

        ''' <summary>
        ''' The end clamp article's module gap is given in mm and returned in metres, for example 25
        ''' mm gives 0.025 m. The 0.03 m constant is used only when the module has no end clamp.
        ''' </summary>
        Public ReadOnly Property EndklemmAbstand_m() As Decimal Implements IEindimensionalesGestellsystem.EndklemmAbstand_m
            Get
                Dim ekAbstand As Decimal = c_ENDKLEMMABSTAND_M
                If getEndKlemme(Modul) IsNot Nothing Then
                    ekAbstand = getEndKlemme(Modul).AbstandPVModule_mm / 1000
                End If
                Return ekAbstand
            End Get
        End Property

        ''' <summary>
        ''' Delegates to the base calculation using the current MaterialArt. In this class that
        ''' value comes only from the property setter or the copy constructor.
        ''' </summary>
        Public ReadOnly Property HakenProQm() As [Decimal] Implements IEindimensionalesGestellsystem.HakenProQm
            Get
                Return Me.getHakenProQm(MaterialArt)
            End Get
        End Property

        Public Property MaterialArt As Galnelio.Typ.Materialart
            Get
                Return m_MaterialArt
            End Get
            Set(value As Galnelio.Typ.Materialart)
                m_MaterialArt = value
            End Set
        End Property

        Public ReadOnly Property KragarmEindimensional_m As Decimal Implements IEindimensionalesGestellsystem.KragarmEindimensional_m
            Get
                Return 0.3D
            End Get
        End Property

        ''' <summary>
        ''' Reads the rail type's statics table using roof pitch, the module height for the chosen
        ''' orientation, wind pressure and snow load. A negative table value is clamped to zero, so
        ''' -0.5 gives 0. Schienentyp must be set, or the call fails.
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                Dim h As Decimal = Me.Schienentyp.StatikWerteTabelle.getTabellenwert(Me.Dachneigung_Grad, _
                                                                                       Me.getModulHoehe_m(p_Hochkant), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2)
                Return Math.Max(h, 0)
            End Get
        End Property

        ''' <summary>
        ''' The extra maximum distance and vertical-orientation arguments are ignored, so the result
        ''' always equals the single-argument overload.
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean, p_MaxDKAbstand_m As Decimal, p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                Return Me.MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
            End Get
        End Property


        Public ReadOnly Property MaximaleSchienenlaenge_m As [Decimal] Implements IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
            Get
                Return c_MAX_SCHIENENLAENGE_M
            End Get
        End Property

        Public ReadOnly Property SchienenbreiteEindimensional_m As Decimal Implements IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
            Get
                Return c_SCHIENENBREITEEINDIMENSIONAL
            End Get
        End Property

        Public ReadOnly Property Toleranz_m As Decimal Implements IEindimensionalesGestellsystem.Toleranz_m
            Get
                Return c_TOLERANZ_M
            End Get
        End Property

        ''' <summary>
        ''' Each read creates a fresh Modulfeld.Einlagig, so callers never share one field object.
        ''' </summary>
        Public Overrides ReadOnly Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld
            Get
                Return New Global.Zenlalio.Modulfeld.Einlagig()
            End Get
        End Property

#End Region

#Region "Eigene Properties"


        ''' <summary>
        ''' Decides the flag handed to getSchienen. It is True only for ZIEGEL_DACHPFANNE,
        ''' BIBERSCHWANZ or SCHIEFER coverings, and then only when the clamp system is missing or is
        ''' not one of the two telescopic variants.
        ''' </summary>
        Private ReadOnly Property EndklemmeInStueckliste As Boolean
            Get
                Dim DIN As Galnelio.Typ.Dacheindeckung = Me.Dacheindeckung
                If DIN = Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE OrElse DIN = Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ OrElse DIN = Galnelio.Typ.Dacheindeckung.SCHIEFER Then
                    If Me.Klemmsystem Is Nothing Then Return True
                    If Me.Klemmsystem = Global.Zenlalio.Typ.Klemmsystem.TELESKOPKLEMME OrElse Me.Klemmsystem = Global.Zenlalio.Typ.Klemmsystem.TELESKOPKLEMME_ELOXIERT Then Return False
                    Return True
                End If
                Return False
            End Get
        End Property

#End Region

#Region " Stückliste "

        ''' <summary>
        ''' The base list is built first and then extended. The argument must be a Dachzeichnung,
        ''' because CType fails on any other type. If the drawing has no demand list, only the base
        ''' items are returned.
        ''' </summary>
        Public Overrides Function getStueckliste(p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
            Dim liste As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
            liste = MyBase.getStueckliste(p_Dachzeichung)

            Dim dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung
            dachzeichnung = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)

            Dim bedarfsliste As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = dachzeichnung.BedarfsListe
            If bedarfsliste Is Nothing Then Return liste
            Dim Artikel As Galnelio.Artikel.Artikel = Nothing

            'Befestigungsschienen
            getSchienen(liste, bedarfsliste.ListeQuerMontageSchienen, Schienentyp, Schienenlaenge_mm, Klemmsystem, dachzeichnung.ID, True, EndklemmeInStueckliste, bedarfsliste.AnzahlEndklemmen_St)

            'Endklemmen
            Artikel = getEndKlemme(Modul)
            ' Telescopic clamps, plain or anodised, are ordered in whole packs. Every other clamp
            ' system, and a missing one, adds the plain piece count with a unit of 1.
            If Klemmsystem Is Nothing = False Then
                If Klemmsystem = Global.Zenlalio.Typ.Klemmsystem.TELESKOPKLEMME OrElse Klemmsystem = Global.Zenlalio.Typ.Klemmsystem.TELESKOPKLEMME_ELOXIERT Then
                    ' Packs are rounded up. For example, 10 end clamps with a packaging unit of 4
                    ' give Ceiling(2.5) = 3 packs.
                    If Artikel IsNot Nothing Then liste.Add(New BillOfMaterialsItem(-1, Math.Ceiling(bedarfsliste.AnzahlEndklemmen_St / Artikel.Verpackungseinheit), Artikel.Verpackungseinheit, Artikel, dachzeichnung.ID))
                Else
                    If Artikel IsNot Nothing Then liste.Add(New BillOfMaterialsItem(-1, bedarfsliste.AnzahlEndklemmen_St, 1, Artikel, dachzeichnung.ID))
                End If
            Else
                If Artikel IsNot Nothing Then liste.Add(New BillOfMaterialsItem(-1, bedarfsliste.AnzahlEndklemmen_St, 1, Artikel, dachzeichnung.ID))
            End If

            'Mittelklemmen
            Artikel = getMittelKlemme(Modul)
            ' Middle clamps are added piece by piece from the demand list, and only when the
            ' module has a middle clamp article.
            If Artikel IsNot Nothing Then liste.Add(New BillOfMaterialsItem(-1, bedarfsliste.AnzahlMittelklemmen_St, 1, Artikel, dachzeichnung.ID))


            'Unterkonstruktion je Schiene
            Artikel = ModDatenbankZenlalio.getDatabaseUnterkonstruktionZenlalio("S018063")
            If Artikel IsNot Nothing Then
                If dachzeichnung IsNot Nothing AndAlso dachzeichnung.ListeSchienen IsNot Nothing AndAlso dachzeichnung.ListeSchienen.Count > 0 Then
                    liste.Add(New BillOfMaterialsItem(-1, dachzeichnung.ListeSchienen.Count, 1, Artikel, dachzeichnung.ID))
                End If
            End If


            Return liste
        End Function


        ''' <summary>
        ''' The overhang is 30 % of the module width for the given orientation. For example, a 1.0 m
        ''' wide module gives 0.3 m.
        ''' </summary>
        Private Function getAuskragung_m(ByVal p_Hochkant As Boolean) As Double
            Dim ausk = CDbl(Me.getModulBreite_m(p_Hochkant))
            Dim auskragung As Double = ausk * 0.3
            Return auskragung
        End Function

#End Region


#Region "System.Object"

        ''' <summary>
        ''' Goes through the copy constructor so that both the base state and this class's fields,
        ''' including MaterialArt, are carried over.
        ''' </summary>
        Public Overrides Function Copy() As Object
            Dim l_gestellsystem As New Einlagig(Me)
            Return l_gestellsystem
        End Function

#End Region

#Region " XML "

        ''' <summary>
        ''' Handles one element per call, chosen by its local name, and returns True once this class
        ''' has consumed it. Any other name goes to the base class, which decides the return value.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Dim local As String = p_reader.LocalName
            Dim t As Type
            Select Case local

                Case "Schienentyp"
                    Dim schienentypname As String = CStr(p_reader.GetAttribute("Typ"))

                    ' The attribute holds the assembly-qualified name that WriteXml stores, so
                    ' Type.GetType can resolve it across assemblies.
                    t = Type.GetType(schienentypname)
                    ' An unknown rail type is only traced and the element is skipped, so loading
                    ' continues and the previous Schienentyp stays in place.
                    If t Is Nothing Then
                        Diagnostics.Trace.TraceError("Den Schienentyp " & schienentypname & " gibt es in dieser Version leider nicht.")
                        p_reader.Skip()
                        Return True
                    ElseIf Not GetType(Global.Zenlalio.Typ.Schienentyp).IsAssignableFrom(t) Then
                        Throw New InvalidCastException("Der Typ " & schienentypname & " ist kein Schienentyp.")
                    End If
                    ' The instance is created through its public parameterless constructor and
                    ' must exist before it can read its own content from the element.
                    Me.Schienentyp = CType(t.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Global.Zenlalio.Typ.Schienentyp)
                    Me.Schienentyp.ReadXml(p_reader)

                Case "Dachkonstruktion"
                    Me.Dachkonstruktion = New Galnelio.Typ.Dachkonstruktion()
                    Me.Dachkonstruktion.ReadXml(p_reader)

                Case "TrapezAktiv"
                    ' ReadElementString consumes the whole element and expects XML boolean text
                    ' such as "true", "false", "1" or "0".
                    Me.m_TrapezAktiv = XmlConvert.ToBoolean(p_reader.ReadElementString)

                Case "Dacheindeckung"
                    ' A new, empty covering object is assigned before it fills itself from the
                    ' reader, replacing any earlier value.
                    Me.Dacheindeckung = New Galnelio.Typ.Dacheindeckung()
                    Me.Dacheindeckung.ReadXml(p_reader)

                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            Return True
        End Function

        ''' <summary>
        ''' The base content is written first, then this class's elements under the same names that
        ''' ReadXmlSelect expects. Rail type, construction and covering are omitted when they are
        ''' Nothing, while TrapezAktiv is always written.
        ''' </summary>
        Public Overrides Sub WriteXml(writer As System.Xml.XmlWriter)

            MyBase.WriteXml(writer)
            If Me.Schienentyp IsNot Nothing Then
                writer.WriteStartElement("Schienentyp")
                ' The runtime type's assembly-qualified name is stored so that reading can
                ' recreate the exact subclass.
                writer.WriteAttributeString("Typ", Me.Schienentyp.GetType.AssemblyQualifiedName)
                Me.Schienentyp.WriteXml(writer)
                writer.WriteEndElement()
            End If
            If Me.Dachkonstruktion IsNot Nothing Then
                writer.WriteStartElement("Dachkonstruktion")
                Me.Dachkonstruktion.WriteXml(writer)
                writer.WriteEndElement()
            End If
            writer.WriteElementString("TrapezAktiv", XmlConvert.ToString(m_TrapezAktiv))
            If Me.Dacheindeckung IsNot Nothing Then
                writer.WriteStartElement("Dacheindeckung")
                Me.Dacheindeckung.WriteXml(writer)
                writer.WriteEndElement()
            End If

        End Sub

#End Region

#Region "Object"

        ''' <summary>
        ''' The base comparison runs first. If p1 is not an Einlagig, the base result alone decides.
        ''' Otherwise rail type, construction, trapezoid flag and covering must all match, with the
        ''' covering compared by its own inequality operator.
        ''' </summary>
        Public Overloads Shared Function Equals(p1 As Object, p2 As Object) As Boolean
            If Not BasisGestellZenlalio.Equals(p1, p2) Then Return False
            If Not TypeOf p1 Is Einlagig Then Return True
            Dim g As Einlagig = CType(p1, Einlagig)
            Dim h As Einlagig = CType(p2, Einlagig)
            If Not Global.Zenlalio.Typ.Schienentyp.Equals(g.Schienentyp, h.Schienentyp) Then Return False
            If Not Galnelio.Typ.Base.Equals(g.Dachkonstruktion, h.Dachkonstruktion) Then Return False
            If g.TrapezAktiv <> h.TrapezAktiv Then Return False
            If g.Dacheindeckung <> h.Dacheindeckung Then Return False

            Return True
        End Function

        ''' <summary>
        ''' Delegates to the shared overload with this instance as the first argument, so the
        ''' subclass check is applied to Me.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean
            Return Equals(Me, obj)
        End Function

#End Region

    End Class
End Namespace
