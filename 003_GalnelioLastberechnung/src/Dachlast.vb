' Computes and holds the snow and wind loads on a roof carrying PV modules, derived from general
' load settings, a roof and a module. The full constructor stores the three inputs and runs
' bestimmeWerte once. That method takes snow values from SchneelastBerechnung and wind values from
' WindlastBerechnung, then derives the governing wind pressures and the vertical loads per area
' for the edge and middle zones. The values and the three nested objects round-trip through
' IXmlSerializable as attributes plus child elements. Equals and Copy walk the same field set, so
' a new field must be added to both, and to ReadXml/WriteXml.
#Region "Imports"

Imports System.Xml.Serialization
Imports Galnelio.Statik
Imports System.Xml

#End Region

''' <summary>
''' Equality is value-based over every field, including the nested objects. Ordering through
''' CompareTo and the operators is only a partial order: one instance counts as larger only if it is
''' larger in every compared load.
''' </summary>
<Serializable()>
<System.Diagnostics.DebuggerDisplay("FormFaktor = {m_Formfaktor}, Schneelast = {m_Schneelast}, Windlast = {m_Windlast}, CultureInfo = {m_CultureInfo}")>
Public Class Dachlast
    Implements IXmlSerializable
    Implements IComparable
    Implements IEquatable(Of Dachlast)
    Implements ICloneable

#Region "Membervariables"

    ''' <summary>
    ''' Source of the base snow and wind values. It is set by the full constructor or rebuilt by
    ''' ReadXml, and Equals, Copy and ToString dereference it without a null check.
    ''' </summary>
    Private m_LastberechnungAllgemein As LastberechnungAllgemein
    Private m_Schneelast_Y_kN_m As Decimal
    Private m_Schneelast_Z_kN_m As Decimal
    Private m_WindLastRandbereichMaximum_kN_pro_m2 As Decimal
    Private m_WindLastRandbereichMinimum_kN_pro_m2 As Decimal
    Private m_WindLastMittelbereichMaximum_kN_pro_m2 As Decimal
    Private m_WindLastMittelbereichMinimum_kN_pro_m2 As Decimal
    Private m_Dach As Dach
    Private m_PVModul As PVModul
    ''' <summary>
    ''' Taken from WindlastBerechnung.e. WriteXml, Copy and Equals handle only the first two
    ''' entries, and the comparison operators read only index 0.
    ''' </summary>
    Private m_e() As Decimal


    ''' <summary>
    ''' Derived values stored as Double, unlike the Decimal base loads. bestimmeWerte fills them,
    ''' and the public setters further down can overwrite them.
    ''' </summary>
    Private m_WinddruckMassgebendRandbereich_kN_pro_m2 As Double
    Private m_WinddruckMassgebendMittelbereich_kN_pro_m2 As Double
    Private m_SenkrechteBelastungJeMeterRandBereich_kN_pro_m2 As Double
    Private m_SenkrechteBelastungJeMeterMittelBereich_kN_pro_m2 As Double

#End Region 'Membervariables

#Region "Konstruktor"
    ''' <summary>
    ''' Leaves every load at zero and every reference at Nothing without running bestimmeWerte.
    ''' ReadXml and Copy populate the instance afterwards.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' The inputs are stored before bestimmeWerte runs because it reads all three, so none may be
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal p_LastberechnungAllgemein As LastberechnungAllgemein,
                   ByVal p_Dach As [Interface].Statik.IDach,
                   ByVal p_PVModul As [Interface].Statik.IPVModul)

        m_Dach = p_Dach
        m_PVModul = p_PVModul
        m_LastberechnungAllgemein = p_LastberechnungAllgemein
        bestimmeWerte()
    End Sub
#End Region   'Konstruktor

#Region "Methoden"

    ''' <summary>
    ''' Order matters here: the wind fields must be set before the governing pressures, and both
    ''' must exist before the vertical sums, because each getter reads fields assigned earlier in
    ''' this method.
    ''' </summary>
    Private Sub bestimmeWerte()

        Dim objSchneelast As SchneelastBerechnung = New SchneelastBerechnung(m_PVModul, m_Dach, m_LastberechnungAllgemein.SchneelastWert_kN_pro_m2)
        m_Schneelast_Y_kN_m = objSchneelast.Schneelast_Y_kN_m
        m_Schneelast_Z_kN_m = objSchneelast.Schneelast_Z_kN_m

        Dim objWindlast As WindlastBerechnung = New WindlastBerechnung(m_LastberechnungAllgemein.WindlastWert_kN_pro_m2, m_Dach, -1)
        m_WindLastRandbereichMaximum_kN_pro_m2 = objWindlast.WindLastRandbereichMaximum_kN_pro_m2
        m_WindLastRandbereichMinimum_kN_pro_m2 = objWindlast.WindLastRandbereichMinimum_kN_pro_m2
        m_WindLastMittelbereichMaximum_kN_pro_m2 = objWindlast.WindLastMittelbereichMaximum_kN_pro_m2
        m_WindLastMittelbereichMinimum_kN_pro_m2 = objWindlast.WindLastMittelbereichMinimum_kN_pro_m2

        m_e = objWindlast.e

        ' Both getters read the maximum wind fields assigned just above, so moving these lines
        ' earlier would clip zeros instead of the real loads.
        m_WinddruckMassgebendRandbereich_kN_pro_m2 = getWinddruckMassgebendRandbereich_kN_pro_m2()
        m_WinddruckMassgebendMittelbereich_kN_pro_m2 = getWinddruckMassgebendMittelbereich_kN_pro_m2()

        ' Each sum recomputes the snow share and the governing wind pressure. For example, snow
        ' 0.85 at 30° gives 0.85·cos 30° ≈ 0.736; adding edge wind 0.5 gives ≈ 1.236.
        m_SenkrechteBelastungJeMeterMittelBereich_kN_pro_m2 = getSenkrechteBelastungJeMeterMittelBereich_kN_pro_m2()
        m_SenkrechteBelastungJeMeterRandBereich_kN_pro_m2 = getSenkrechteBelastungJeMeterRandBereich_kN_pro_m2()

    End Sub

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' Restores the state WriteXml produced without recomputing anything. The derived values are
    ''' taken as stored, not rebuilt from the nested objects.
    ''' </summary>
    Public Sub ReadXml(ByVal p_reader As XmlReader) Implements IXmlSerializable.ReadXml
        Try
            ' An empty element is consumed and the instance keeps its default zeros and Nothing
            ' references.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Return
            End If

            ' Attributes are read in the sequence WriteXml writes them. A missing or malformed
            ' value makes XmlConvert throw; the outer Catch then ends the method, keeping the
            ' fields read up to that point.
            m_Schneelast_Y_kN_m = XmlConvert.ToDecimal(p_reader.GetAttribute(""))
            m_Schneelast_Z_kN_m = XmlConvert.ToDecimal(p_reader.GetAttribute(""))
            m_WindLastRandbereichMaximum_kN_pro_m2 = XmlConvert.ToDecimal(p_reader.GetAttribute(""))
            m_WindLastRandbereichMinimum_kN_pro_m2 = XmlConvert.ToDecimal(p_reader.GetAttribute(""))
            m_WindLastMittelbereichMaximum_kN_pro_m2 = XmlConvert.ToDecimal(p_reader.GetAttribute(""))
            m_WindLastMittelbereichMinimum_kN_pro_m2 = XmlConvert.ToDecimal(p_reader.GetAttribute(""))

            ' This inner Try mirrors WriteXml, which omits the two e values when m_e is absent. A
            ' failed read here resets m_e to Nothing and parsing continues instead of aborting.
            Try
                If m_e Is Nothing Then
                    ' ReDim m_e(1) allocates two elements, indices 0 and 1.
                    ReDim m_e(1)
                End If
                m_e(0) = XmlConvert.ToDecimal(p_reader.GetAttribute(""))
                m_e(1) = XmlConvert.ToDecimal(p_reader.GetAttribute(""))
            Catch ex As Exception
                m_e = Nothing
            End Try

            m_WinddruckMassgebendRandbereich_kN_pro_m2 = XmlConvert.ToDouble(p_reader.GetAttribute(""))
            m_WinddruckMassgebendMittelbereich_kN_pro_m2 = XmlConvert.ToDouble(p_reader.GetAttribute(""))
            m_SenkrechteBelastungJeMeterMittelBereich_kN_pro_m2 = XmlConvert.ToDouble(p_reader.GetAttribute(""))
            m_SenkrechteBelastungJeMeterRandBereich_kN_pro_m2 = XmlConvert.ToDouble(p_reader.GetAttribute(""))

            ' The name is captured before ReadStartElement moves past the start tag, so the loop
            ' can recognise the matching end tag.
            Dim strElementName As String = p_reader.LocalName
            p_reader.ReadStartElement(strElementName)

            ' Loops over child nodes until the end tag of this element. Each child element is
            ' either delegated to a nested ReadXml or skipped whole.
            While Not (p_reader.LocalName = strElementName And p_reader.NodeType = XmlNodeType.EndElement)
                If p_reader.NodeType = XmlNodeType.Element Then
                    Select Case p_reader.LocalName
                        Case ""
                            ' A fresh object is created per child, replacing any earlier
                            ' reference. The following Read steps past the position the nested
                            ' ReadXml leaves the reader on.
                            m_Dach = New Dach()
                            If m_Dach IsNot Nothing Then
                                m_Dach.ReadXml(p_reader)
                            End If
                            p_reader.Read()
                        Case ""
                            m_PVModul = New PVModul()
                            If m_PVModul IsNot Nothing Then
                                m_PVModul.ReadXml(p_reader)
                            End If
                            p_reader.Read()
                        Case ""
                            m_LastberechnungAllgemein = New LastberechnungAllgemein()
                            If m_LastberechnungAllgemein IsNot Nothing Then
                                m_LastberechnungAllgemein.ReadXml(p_reader)
                            End If
                            p_reader.Read()
                        Case Else
                            ' Unknown elements are consumed whole, so the loop does not stall on
                            ' them.
                            p_reader.ReadElementString()
                    End Select
                ElseIf Not p_reader.Read() Then
                    ' At end of input the method returns without ReadEndElement, leaving whatever
                    ' was parsed so far.
                    Return
                End If
            End While

            p_reader.ReadEndElement()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' All attributes are written before any child element, because XmlWriter accepts attributes
    ''' only before element content. Their order must match ReadXml exactly.
    ''' </summary>
    Public Sub WriteXml(ByVal p_writer As XmlWriter) Implements IXmlSerializable.WriteXml
        p_writer.WriteAttributeString("", XmlConvert.ToString(m_Schneelast_Y_kN_m))
        p_writer.WriteAttributeString("", XmlConvert.ToString(m_Schneelast_Z_kN_m))
        p_writer.WriteAttributeString("", XmlConvert.ToString(m_WindLastRandbereichMaximum_kN_pro_m2))
        p_writer.WriteAttributeString("", XmlConvert.ToString(m_WindLastRandbereichMinimum_kN_pro_m2))
        p_writer.WriteAttributeString("", XmlConvert.ToString(m_WindLastMittelbereichMaximum_kN_pro_m2))
        p_writer.WriteAttributeString("", XmlConvert.ToString(m_WindLastMittelbereichMinimum_kN_pro_m2))

        ' The e values are written only when both entries exist; otherwise ReadXml sees them
        ' missing and sets m_e to Nothing.
        If m_e IsNot Nothing AndAlso m_e.Length > 1 Then
            p_writer.WriteAttributeString("", XmlConvert.ToString(m_e(0)))
            p_writer.WriteAttributeString("", XmlConvert.ToString(m_e(1)))
        End If

        p_writer.WriteAttributeString("", XmlConvert.ToString(m_WinddruckMassgebendRandbereich_kN_pro_m2))
        p_writer.WriteAttributeString("", XmlConvert.ToString(m_WinddruckMassgebendMittelbereich_kN_pro_m2))
        p_writer.WriteAttributeString("", XmlConvert.ToString(m_SenkrechteBelastungJeMeterMittelBereich_kN_pro_m2))
        p_writer.WriteAttributeString("", XmlConvert.ToString(m_SenkrechteBelastungJeMeterRandBereich_kN_pro_m2))

        ' Nested objects are written only when present; ReadXml leaves a reference at Nothing when
        ' its element is absent.
        If m_Dach IsNot Nothing Then
            p_writer.WriteStartElement("")
            m_Dach.WriteXml(p_writer)
            p_writer.WriteEndElement()
        End If

        If m_PVModul IsNot Nothing Then
            p_writer.WriteStartElement("")
            m_PVModul.WriteXml(p_writer)
            p_writer.WriteEndElement()
        End If

        If m_LastberechnungAllgemein IsNot Nothing Then
            p_writer.WriteStartElement("")
            m_LastberechnungAllgemein.WriteXml(p_writer)
            p_writer.WriteEndElement()
        End If
    End Sub

    ''' <summary>
    ''' Nothing and objects of another type sort before any Dachlast by returning 1.
    ''' </summary>
    Public Function CompareTo(ByVal p_obj As Object) As Integer Implements IComparable.CompareTo
        If p_obj Is Nothing Then
            Return 1
        End If
        If Not TypeOf p_obj Is Dachlast Then
            Return 1
        End If

        Dim objDachlast As Dachlast = TryCast(p_obj, Dachlast)

        ' Equal instances give 0. Mixed cases, where some loads are larger and others smaller,
        ' match no branch, so the function ends and VB returns the Integer default 0. Both
        ' instances' m_e must be non-null for the operators.
        If Me = objDachlast Then
            Return 0
        ElseIf Me < objDachlast Then
            Return -1
        ElseIf Me > objDachlast Then
            Return 1
        End If
    End Function

    Public Overloads Function Equals(ByVal p_other As Dachlast) As Boolean Implements IEquatable(Of Dachlast).Equals
        ' Delegates to the shared Equals, so a Nothing argument yields False rather than an
        ' exception.
        Return Equals(Me, p_other)
    End Function

    Public Function Clone() As Object Implements ICloneable.Clone
        ' Deep copy through Copy; the nested objects are cloned, not shared.
        Return Copy(Me)
    End Function

#End Region 'Methoden

    Friend ReadOnly Property LastberechnungAllgemein As LastberechnungAllgemein
        Get
            Return m_LastberechnungAllgemein
        End Get
    End Property


    Public ReadOnly Property Schneelast_Y_kN_m() As Decimal
        Get
            Return m_Schneelast_Y_kN_m
        End Get
    End Property

    Public ReadOnly Property Schneelast_Z_kN_m() As Decimal
        Get
            Return m_Schneelast_Z_kN_m
        End Get
    End Property

    Public ReadOnly Property WindLastRandbereichMaximum_kN_pro_m2() As Decimal
        Get
            Return m_WindLastRandbereichMaximum_kN_pro_m2
        End Get
    End Property
    Public ReadOnly Property WindLastRandbereichMinimum_kN_pro_m2() As Decimal
        Get
            Return m_WindLastRandbereichMinimum_kN_pro_m2
        End Get
    End Property
    Public ReadOnly Property WindLastMittelbereichMaximum_kN_pro_m2() As Decimal
        Get
            Return m_WindLastMittelbereichMaximum_kN_pro_m2
        End Get
    End Property
    Public ReadOnly Property WindLastMittelbereichMinimum_kN_pro_m2() As Decimal
        Get
            Return m_WindLastMittelbereichMinimum_kN_pro_m2
        End Get
    End Property

    Friend ReadOnly Property Dach() As Dach
        Get
            Return m_Dach
        End Get
    End Property

    Friend ReadOnly Property PVModul() As PVModul
        Get
            Return m_PVModul
        End Get
    End Property

    ''' <summary>
    ''' Returns the array itself, so changing its entries changes this instance.
    ''' </summary>
    Public ReadOnly Property e() As Decimal()
        Get
            Return m_e
        End Get
    End Property

    ''' <summary>
    ''' Setting this value does not recompute the matching vertical load property; callers must keep
    ''' them consistent.
    ''' </summary>
    Public Property WinddruckMassgebendRandbereich_kN_pro_m2() As Double
        Get
            Return m_WinddruckMassgebendRandbereich_kN_pro_m2
        End Get
        Set(ByVal value As Double)
            m_WinddruckMassgebendRandbereich_kN_pro_m2 = value
        End Set
    End Property

    Public Property WinddruckMassgebendMittelbereich_kN_pro_m2() As Double
        Get
            Return m_WinddruckMassgebendMittelbereich_kN_pro_m2
        End Get
        Set(ByVal value As Double)
            m_WinddruckMassgebendMittelbereich_kN_pro_m2 = value
        End Set
    End Property

    ''' <summary>
    ''' This is the sum computed in bestimmeWerte; a setter call replaces it without touching its
    ''' inputs.
    ''' </summary>
    Public Property SenkrechteBelastungJeMeterRandBereich_kN_pro_m2() As Double
        Get
            Return m_SenkrechteBelastungJeMeterRandBereich_kN_pro_m2
        End Get
        Set(ByVal value As Double)
            m_SenkrechteBelastungJeMeterRandBereich_kN_pro_m2 = value
        End Set
    End Property


    Public Property SenkrechteBelastungJeMeterMittelBereich_kN_pro_m2() As Double
        Get
            Return m_SenkrechteBelastungJeMeterMittelBereich_kN_pro_m2
        End Get
        Set(ByVal value As Double)
            m_SenkrechteBelastungJeMeterMittelBereich_kN_pro_m2 = value
        End Set
    End Property

    ''' <summary>
    ''' True only if all eleven loads of A are strictly greater, ties included as failures. For
    ''' example, A with a higher snow Y but an equal snow Z gives False here and in &lt;. Nested
    ''' objects and m_e(1) are not compared.
    ''' </summary>
    Public Shared Operator >(ByVal p_objA As Dachlast, ByVal p_objB As Dachlast) As Boolean
        If p_objA.m_Schneelast_Y_kN_m > p_objB.m_Schneelast_Y_kN_m AndAlso
           p_objA.m_Schneelast_Z_kN_m > p_objB.m_Schneelast_Z_kN_m AndAlso
           p_objA.m_WindLastMittelbereichMaximum_kN_pro_m2 > p_objB.m_WindLastMittelbereichMaximum_kN_pro_m2 AndAlso
           p_objA.m_WindLastMittelbereichMinimum_kN_pro_m2 > p_objB.m_WindLastMittelbereichMinimum_kN_pro_m2 AndAlso
           p_objA.m_WindLastRandbereichMaximum_kN_pro_m2 > p_objB.m_WindLastRandbereichMaximum_kN_pro_m2 AndAlso
           p_objA.m_WindLastRandbereichMinimum_kN_pro_m2 > p_objB.m_WindLastRandbereichMinimum_kN_pro_m2 AndAlso
           p_objA.m_e(0) > p_objB.m_e(0) AndAlso
           p_objA.m_WinddruckMassgebendRandbereich_kN_pro_m2 > p_objB.m_WinddruckMassgebendRandbereich_kN_pro_m2 AndAlso
           p_objA.m_WinddruckMassgebendMittelbereich_kN_pro_m2 > p_objB.m_WinddruckMassgebendMittelbereich_kN_pro_m2 AndAlso
           p_objA.m_SenkrechteBelastungJeMeterMittelBereich_kN_pro_m2 > p_objB.m_SenkrechteBelastungJeMeterMittelBereich_kN_pro_m2 AndAlso
           p_objA.m_SenkrechteBelastungJeMeterRandBereich_kN_pro_m2 > p_objB.m_SenkrechteBelastungJeMeterRandBereich_kN_pro_m2 Then
            Return True
        Else
            Return False
        End If
    End Operator

    ''' <summary>
    ''' Mirror of &gt; with strict less-than over the same eleven values. Both operands and their
    ''' m_e arrays must be non-null.
    ''' </summary>
    Public Shared Operator <(ByVal p_objA As Dachlast, ByVal p_objB As Dachlast) As Boolean
        If p_objA.m_Schneelast_Y_kN_m < p_objB.m_Schneelast_Y_kN_m AndAlso
           p_objA.m_Schneelast_Z_kN_m < p_objB.m_Schneelast_Z_kN_m AndAlso
           p_objA.m_WindLastMittelbereichMaximum_kN_pro_m2 < p_objB.m_WindLastMittelbereichMaximum_kN_pro_m2 AndAlso
           p_objA.m_WindLastMittelbereichMinimum_kN_pro_m2 < p_objB.m_WindLastMittelbereichMinimum_kN_pro_m2 AndAlso
           p_objA.m_WindLastRandbereichMaximum_kN_pro_m2 < p_objB.m_WindLastRandbereichMaximum_kN_pro_m2 AndAlso
           p_objA.m_WindLastRandbereichMinimum_kN_pro_m2 < p_objB.m_WindLastRandbereichMinimum_kN_pro_m2 AndAlso
           p_objA.m_e(0) < p_objB.m_e(0) AndAlso
           p_objA.m_WinddruckMassgebendRandbereich_kN_pro_m2 < p_objB.m_WinddruckMassgebendRandbereich_kN_pro_m2 AndAlso
           p_objA.m_WinddruckMassgebendMittelbereich_kN_pro_m2 < p_objB.m_WinddruckMassgebendMittelbereich_kN_pro_m2 AndAlso
           p_objA.m_SenkrechteBelastungJeMeterMittelBereich_kN_pro_m2 < p_objB.m_SenkrechteBelastungJeMeterMittelBereich_kN_pro_m2 AndAlso
           p_objA.m_SenkrechteBelastungJeMeterRandBereich_kN_pro_m2 < p_objB.m_SenkrechteBelastungJeMeterRandBereich_kN_pro_m2 Then
            Return True
        Else
            Return False
        End If
    End Operator

    Public Shared Operator <>(ByVal p_objA As Dachlast, ByVal p_objB As Dachlast) As Boolean
        ' Defined through = so that both operators stay consistent, including for Nothing
        ' operands.
        Return Not (p_objA = p_objB)
    End Operator

    Public Shared Operator =(ByVal p_objA As Dachlast, ByVal p_objB As Dachlast) As Boolean
        ' Routes to the shared Equals, which handles Nothing on either side before touching
        ' fields.
        Return Equals(p_objA, p_objB)
    End Operator

    ''' <summary>
    ''' Two Nothing values are equal; exactly one Nothing is unequal. Otherwise every field and
    ''' nested object is compared.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p_objA As Dachlast, ByVal p_objB As Dachlast) As Boolean
        If p_objA Is Nothing AndAlso p_objB Is Nothing Then
            Return True
        End If
        If p_objA Is Nothing AndAlso p_objB IsNot Nothing Then
            Return False
        End If
        If p_objA IsNot Nothing AndAlso p_objB Is Nothing Then
            Return False
        End If

        ' CObj makes the call go through Object.Equals, so the nested type's override is used.
        ' m_Dach and m_PVModul of p_objA must not be Nothing here.
        If Not CObj(p_objA.m_Dach).Equals(p_objB.m_Dach) Then Return False
        If Not CObj(p_objA.m_PVModul).Equals(p_objB.m_PVModul) Then Return False
        If Not p_objA.m_LastberechnungAllgemein.Equals(p_objB.m_LastberechnungAllgemein) Then Return False
        If p_objA.m_Schneelast_Y_kN_m <> p_objB.m_Schneelast_Y_kN_m Then Return False
        If p_objA.m_Schneelast_Z_kN_m <> p_objB.m_Schneelast_Z_kN_m Then Return False
        If p_objA.m_WindLastMittelbereichMaximum_kN_pro_m2 <> p_objB.m_WindLastMittelbereichMaximum_kN_pro_m2 Then Return False
        If p_objA.m_WindLastMittelbereichMinimum_kN_pro_m2 <> p_objB.m_WindLastMittelbereichMinimum_kN_pro_m2 Then Return False
        If p_objA.m_WindLastRandbereichMaximum_kN_pro_m2 <> p_objB.m_WindLastRandbereichMaximum_kN_pro_m2 Then Return False
        If p_objA.m_WindLastRandbereichMinimum_kN_pro_m2 <> p_objB.m_WindLastRandbereichMinimum_kN_pro_m2 Then Return False

        ' An m_e that is Nothing equals only another Nothing. Arrays of different lengths are
        ' unequal. Only indices 0 and 1 are compared, and arrays shorter than two match on length
        ' alone.
        If p_objA.m_e Is Nothing AndAlso p_objB.m_e IsNot Nothing Then
            Return False
        End If
        If p_objA.m_e IsNot Nothing AndAlso p_objB.m_e Is Nothing Then
            Return False
        End If
        If p_objA.m_e IsNot Nothing AndAlso p_objB.m_e IsNot Nothing Then
            If p_objA.m_e.Length <> p_objB.m_e.Length Then Return False
            If p_objA.m_e.Length > 1 AndAlso p_objB.m_e.Length > 1 Then
                If p_objA.m_e(0) <> p_objB.m_e(0) Then Return False
                If p_objA.m_e(1) <> p_objB.m_e(1) Then Return False
            End If
        End If

        If p_objA.m_WinddruckMassgebendRandbereich_kN_pro_m2 <> p_objB.m_WinddruckMassgebendRandbereich_kN_pro_m2 Then Return False
        If p_objA.m_WinddruckMassgebendMittelbereich_kN_pro_m2 <> p_objB.m_WinddruckMassgebendMittelbereich_kN_pro_m2 Then Return False
        If p_objA.m_SenkrechteBelastungJeMeterMittelBereich_kN_pro_m2 <> p_objB.m_SenkrechteBelastungJeMeterMittelBereich_kN_pro_m2 Then Return False
        If p_objA.m_SenkrechteBelastungJeMeterRandBereich_kN_pro_m2 <> p_objB.m_SenkrechteBelastungJeMeterRandBereich_kN_pro_m2 Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Builds a new instance field by field instead of rerunning bestimmeWerte, so derived values
    ''' overwritten through setters are kept. p_ObjA and its three nested references must be
    ''' non-null.
    ''' </summary>
    Public Shared Function Copy(ByVal p_ObjA As Dachlast) As Dachlast
        Dim objDachlast As Dachlast = New Dachlast()

        objDachlast.m_Dach = CType(p_ObjA.m_Dach.Clone(), [Interface].Statik.IDach)
        objDachlast.m_PVModul = CType(p_ObjA.m_PVModul.Clone(), PVModul)
        objDachlast.m_LastberechnungAllgemein = CType(p_ObjA.m_LastberechnungAllgemein.Clone(), LastberechnungAllgemein)
        objDachlast.m_Schneelast_Y_kN_m = p_ObjA.m_Schneelast_Y_kN_m
        objDachlast.m_Schneelast_Z_kN_m = p_ObjA.m_Schneelast_Z_kN_m
        objDachlast.m_WindLastMittelbereichMaximum_kN_pro_m2 = p_ObjA.m_WindLastMittelbereichMaximum_kN_pro_m2
        objDachlast.m_WindLastMittelbereichMinimum_kN_pro_m2 = p_ObjA.m_WindLastMittelbereichMinimum_kN_pro_m2
        objDachlast.m_WindLastRandbereichMaximum_kN_pro_m2 = p_ObjA.m_WindLastRandbereichMaximum_kN_pro_m2
        objDachlast.m_WindLastRandbereichMinimum_kN_pro_m2 = p_ObjA.m_WindLastRandbereichMinimum_kN_pro_m2

        ' A fresh two-element array keeps the copy independent of the source. An m_e that is
        ' Nothing or shorter than two stays Nothing in the copy.
        If p_ObjA.m_e IsNot Nothing AndAlso p_ObjA.m_e.Length > 1 Then
            objDachlast.m_e = New Decimal(1) {}
            objDachlast.m_e(0) = p_ObjA.m_e(0)
            objDachlast.m_e(1) = p_ObjA.m_e(1)
        End If

        objDachlast.m_WinddruckMassgebendRandbereich_kN_pro_m2 = p_ObjA.m_WinddruckMassgebendRandbereich_kN_pro_m2
        objDachlast.m_WinddruckMassgebendMittelbereich_kN_pro_m2 = p_ObjA.m_WinddruckMassgebendMittelbereich_kN_pro_m2
        objDachlast.m_SenkrechteBelastungJeMeterMittelBereich_kN_pro_m2 = p_ObjA.m_SenkrechteBelastungJeMeterMittelBereich_kN_pro_m2
        objDachlast.m_SenkrechteBelastungJeMeterRandBereich_kN_pro_m2 = p_ObjA.m_SenkrechteBelastungJeMeterRandBereich_kN_pro_m2

        Return objDachlast
    End Function

    Public Overrides Function ToString() As String
        ' Requires all three nested objects to be set. CStr formats the numbers with the current
        ' culture, unlike the culture-invariant XmlConvert used in WriteXml.
        Return "" & Environment.NewLine &
               "" & m_PVModul.ToString() &
               "" & m_Dach.ToString() & Environment.NewLine &
               "" & m_LastberechnungAllgemein.ToString() & Environment.NewLine &
               "" & CStr(m_Schneelast_Y_kN_m) & "" & Environment.NewLine &
               "" & CStr(m_Schneelast_Z_kN_m) & "" & Environment.NewLine &
               "" & CStr(m_WindLastMittelbereichMaximum_kN_pro_m2) & "" & Environment.NewLine &
               "" & CStr(m_WindLastMittelbereichMinimum_kN_pro_m2) & "" & Environment.NewLine &
               "" & CStr(m_WindLastRandbereichMaximum_kN_pro_m2) & "" & Environment.NewLine &
               "" & CStr(m_WindLastRandbereichMinimum_kN_pro_m2) & ""
    End Function

    ''' <summary>
    ''' Only positive pressure governs; suction is clipped. For example, a maximum of -0.3 gives 0,
    ''' and 0.5 gives 0.5.
    ''' </summary>
    Private Function getWinddruckMassgebendRandbereich_kN_pro_m2() As Double
        If (m_WindLastRandbereichMaximum_kN_pro_m2 < 0) Then
            Return 0
        Else
            Return CDbl(m_WindLastRandbereichMaximum_kN_pro_m2)
        End If
    End Function

    ''' <summary>
    ''' Same clipping for the middle zone, based on its own maximum.
    ''' </summary>
    Private Function getWinddruckMassgebendMittelbereich_kN_pro_m2() As Double
        If (m_WindLastMittelbereichMaximum_kN_pro_m2 < 0) Then
            Return 0
        Else
            Return CDbl(m_WindLastMittelbereichMaximum_kN_pro_m2)
        End If
    End Function


    ''' <summary>
    ''' Snow share plus the clipped edge wind, both per square metre, recomputed on each call from
    ''' the current fields.
    ''' </summary>
    Private Function getSenkrechteBelastungJeMeterRandBereich_kN_pro_m2() As Double
        Return getSchneelastInfolgeDachneigung_kN_pro_m2() + getWinddruckMassgebendRandbereich_kN_pro_m2()
    End Function


    ''' <summary>
    ''' Same sum with the clipped middle-zone wind; it shares the snow share with the edge zone.
    ''' </summary>
    Private Function getSenkrechteBelastungJeMeterMittelBereich_kN_pro_m2() As Double
        Return getSchneelastInfolgeDachneigung_kN_pro_m2() + getWinddruckMassgebendMittelbereich_kN_pro_m2()
    End Function

    ''' <summary>
    ''' Scales the general snow value by the cosine of the governing angle. For example, 0.85 at 30°
    ''' gives ≈ 0.736, and 0° leaves 0.85 unchanged.
    ''' </summary>
    Private Function getSchneelastInfolgeDachneigung_kN_pro_m2() As Double
        Dim m_Alpha_Grad As Decimal
        m_Alpha_Grad = m_Dach.Neigung_Grad
        ' On a flat roof the module's tilt replaces the roof pitch, so the snow share depends on
        ' the module angle; 15° gives a factor of ≈ 0.966.
        If (m_Dach.Dachtyp = Typ.Statik.Dachtyp.Flachdach) Then
            m_Alpha_Grad = m_PVModul.Neigung_Grad
            '' siehe Kommunikation Ingenieurbuero 18.11.2016
            '' Meine Überlegung folgende: Wir verwenden an den Teilbereichen, an welchen Solarmodule platziert sind, immer den Winkel des Solarmoduls für die Lastberechnung.
        End If

        ''Zunächst wird die Schneelastzone nachs DIN EN 1991-1-3 ermittelt https://www.beuth.de/en/standard/din-en-1991-1-3/99475029
        Return CDbl(m_LastberechnungAllgemein.SchneelastWert_kN_pro_m2) * System.Math.Cos(CDbl(m_Alpha_Grad) * Math.PI / 180.0)

    End Function
End Class
