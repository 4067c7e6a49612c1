' Models a sheet by its thickness in millimetres and its Blechart, with XML attribute reading and
' writing, value equality, copying and a table lookup for a permissible anchor load. ReadXml and
' WriteXml use the same resource tag names, so a written element can be read back into a new
' instance. Equality, the = and <> operators, Copy and Clone all rest on these two values, and
' equality first requires the Galnelio.Typ.Base comparison to pass. getZulaessigeAnkerbelastung_N
' reads only these two fields plus the fastener kind passed in.
Namespace Zaltanex.Typ
Partial Public Class Blech
    Inherits Galnelio.Typ.Base

#Region "Delegations"

#End Region

#Region "Fields"

    ''' <summary>
    ''' Backing field that ReadXml, WriteXml and the load lookup use directly instead of the
    ''' property.
    ''' </summary>
    Private _
       m_Blechdicke_mm As Double

    Private _
        m_Art As Blechart

    Private Enum Belastungsart
        Sog
        Druck
        Schub
    End Enum

#End Region

#Region "Constructors/Destructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_Blechdicke_mm As Double, ByVal p_Art As Blechart)
        MyBase.New()
        Me.Blechdicke_mm = p_Blechdicke_mm
        Art = p_Art
    End Sub

    ''' <summary>
    ''' Kopie eines Blechs (Copy/Clone): Dicke und Art.
    ''' </summary>
    Public Sub New(ByVal p_Blech As Blech)
        ' Delegates to the two-value constructor, so the copy holds only thickness and type, both
        ' value types; the source must not be Nothing.
        Me.New(p_Blech.Blechdicke_mm, p_Blech.Art)
    End Sub

#End Region

#Region "Properties"

    Public Property Blechdicke_mm() As Double
        Get
            Return m_Blechdicke_mm
        End Get
        Set(ByVal value As Double)
            m_Blechdicke_mm = value
        End Set
    End Property

    Public Property Art() As Blechart
        Get
            Return m_Art
        End Get
        Set(ByVal value As Blechart)
            m_Art = value
        End Set
    End Property

#End Region

#Region "Methods"

    Public Overrides Sub ReadXml(ByVal reader As System.Xml.XmlReader)
        ' Each attribute is optional: when GetAttribute returns Nothing the current value is kept,
        ' so an element without Art keeps the type set earlier.
        Dim vNode As String = reader.GetAttribute(My.Resources.Tags.Blechdicke_mm)
        If Not vNode Is Nothing Then
            ' XmlConvert parses with culture-independent rules, matching the format WriteXml
            ' produces.
            Me.m_Blechdicke_mm = Xml.XmlConvert.ToDouble(vNode)
        End If
        vNode = reader.GetAttribute(My.Resources.Tags.Art)
        If Not vNode Is Nothing Then
            ' Enum.Parse accepts the integer string WriteXml emits as well as a member name; a
            ' non-numeric string that names no member throws.
            Art = CType(CInt([Enum].Parse(GetType(Blechart), vNode)), Blechart)
        End If
        ' Advances the reader past the current node so the caller continues with the next one.
        reader.Read()
    End Sub

    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
        writer.WriteAttributeString(My.Resources.Tags.Blechdicke_mm, Xml.XmlConvert.ToString(Me.m_Blechdicke_mm))
        ' The type is written as its integer value, not as its name.
        writer.WriteAttributeString(My.Resources.Tags.Art, Xml.XmlConvert.ToString(CInt(Art)))
    End Sub


    Public Overrides Function Equals(ByVal p_obj As Object) As Boolean
        Return [Equals](Me, p_obj)
    End Function

    ''' <summary>
    ''' The base comparison decides alone unless the first object is a Blech; then thickness and
    ''' type must also match, with exact Double equality, so 0.75 and 0.7500001 differ.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean
        If Not Galnelio.Typ.Base.Equals(p_objA, p_objB) Then Return False
        If Not TypeOf p_objA Is Blech Then Return True
        Dim _objA As Blech = p_objA
        Dim _objB As Blech = p_objB
        If _objA.Blechdicke_mm <> _objB.Blechdicke_mm Then Return False
        If _objA.Art <> _objB.Art Then Return False
        Return True
    End Function

#Region "Copy/Clone"

    ''' <summary>
    ''' Same result as Clone, built through the copy constructor; the return type is Object, so
    ''' callers must cast.
    ''' </summary>
    Public Function Copy() As Object
        Return New Blech(Me)
    End Function

    Public Overrides Function Clone() As Object
        Return New Blech(Me)
    End Function

#End Region

#Region "Operators"

    Public Shared Operator =(ByVal p_objA As Blech, ByVal p_objB As Blech) As Boolean
        ' Casting to Object makes the call bind to the shared Equals(Object, Object) rather than
        ' re-entering this operator.
        Return [Equals](CType(p_objA, Object), CType(p_objB, Object))
    End Operator

    Public Shared Operator <>(ByVal p_objA As Blech, ByVal p_objB As Blech) As Boolean
        Return Not [Equals](CType(p_objA, Object), CType(p_objB, Object))
    End Operator

#End Region

    ''' <summary>
    ''' Looks up a value by fastener kind, then sheet type, then inclusive thickness range, and
    ''' returns it negated; for example, NIETE, Stahl and 0.7 mm fall in 0.63 To 0.74, giving 1450
    ''' and a result of -1450.
    ''' </summary>
    Function getZulaessigeAnkerbelastung_N(ByVal p_Befestiger As Obrotor.Typ.BefestigungselementBfmTrapez) As Double
        ' Stays 0 when no branch matches, such as a fastener kind or sheet type without a table, a
        ' thickness below 0.5 or above 9, or a value between two ranges such as 0.625 with Stahl
        ' and NIETE.
        Dim _zul_F_N As Double
        Select Case p_Befestiger
            Case Obrotor.Typ.BefestigungselementBfmTrapez.NIETE
                Select Case Me.Art
                    Case Blechart.Stahl
                        Select Case m_Blechdicke_mm
                            Case 0.5 To 0.62
                                _zul_F_N = 1290
                            Case 0.63 To 0.74
                                _zul_F_N = 1450
                            Case 0.75 To 0.87
                                _zul_F_N = 1710
                            Case 0.88 To 0.99
                                _zul_F_N = 1770
                            Case 1 To 9
                                _zul_F_N = 1800
                        End Select
                    Case Blechart.Aluminium165
                        ' Aluminium165 with rivets has one value, used only for thickness strictly
                        ' above 1, so exactly 1.0 mm leaves the result 0.
                        If m_Blechdicke_mm > 1 Then
                            _zul_F_N = 1290
                        End If
                End Select
            ' Aluminium215 has a table only under this fastener kind; with NIETE it matches no
            ' case.
            Case Obrotor.Typ.BefestigungselementBfmTrapez.SELBSTSCHNEIDENDESCHRAUBE
                Select Case Me.Art
                    Case Blechart.Stahl
                        Select Case m_Blechdicke_mm
                            Case 0.5 To 0.54
                                _zul_F_N = 870
                            Case 0.55 To 0.62
                                _zul_F_N = 990
                            Case 0.63 To 0.74
                                _zul_F_N = 1180
                            Case 0.75 To 0.87
                                _zul_F_N = 1470
                            Case 0.88 To 0.99
                                _zul_F_N = 1870
                            Case 1 To 1.12
                                _zul_F_N = 2230
                            Case 1.13 To 1.24
                                _zul_F_N = 2400
                            Case 1.25 To 9
                                _zul_F_N = 2550
                        End Select
                    Case Blechart.Aluminium165
                        Select Case m_Blechdicke_mm
                            Case 0.5 To 0.59
                                _zul_F_N = 510
                            Case 0.6 To 0.69
                                _zul_F_N = 670
                            Case 0.7 To 0.79
                                _zul_F_N = 830
                            Case 0.8 To 0.89
                                _zul_F_N = 930
                            Case 0.9 To 0.99
                                _zul_F_N = 1110
                            Case 1 To 1.19
                                _zul_F_N = 1220
                            Case 1.2 To 1.49
                                _zul_F_N = 1470
                            Case 1.5 To 9
                                _zul_F_N = 1950
                        End Select
                    Case Blechart.Aluminium215
                        Select Case m_Blechdicke_mm
                            Case 0.5 To 0.59
                                _zul_F_N = 390
                            Case 0.6 To 0.69
                                _zul_F_N = 510
                            Case 0.7 To 0.79
                                _zul_F_N = 640
                            Case 0.8 To 0.89
                                _zul_F_N = 760
                            Case 0.9 To 0.99
                                _zul_F_N = 850
                            Case 1 To 1.19
                                _zul_F_N = 940
                            Case 1.2 To 1.49
                                _zul_F_N = 1130
                            Case 1.5 To 9
                                _zul_F_N = 1490
                        End Select
                End Select
        End Select
        ' Negation makes every nonzero result negative; for SELBSTSCHNEIDENDESCHRAUBE,
        ' Aluminium215 and 1.3 mm the 1.2 To 1.49 range gives 1130, returned as -1130.
        Return _zul_F_N * -1
    End Function

#End Region

End Class
End Namespace
