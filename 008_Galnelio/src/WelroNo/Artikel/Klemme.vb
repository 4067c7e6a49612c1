' Extends the base article type with four values: a set flag, a mounting-system kind, a fitting
' module-frame thickness in millimetres and a clamp kind. Instances can be cloned through Copy,
' compared field by field through Equals and the = and <> operators, and round-tripped through
' XML. WriteXml emits the inherited content and then the own fields. ReadXml walks the child
' elements of the current element and hands each to ReadXmlSelect, which either fills a field or
' defers to the base class. The interface member reports the name by delegating to
' getBeschreibung1.
Imports System.Xml
Imports Galnelio.Typ

Namespace PVscout.Artikel

    Public Class Klemme
        Inherits Galnelio.Artikel.Artikel
        Implements WelroNo.Interfaces.IBefestigungsmittel

        ''' <summary>
        ''' Written to and read from XML but not checked in Equals, so two instances that differ
        ''' only in this flag compare equal.
        ''' </summary>
        Private m_istEinSet As Boolean
        Private m_GestellsystemArt As GestellsystemArt
        ''' <summary>
        ''' Equals compares this value with exact Double equality, so 40.0 and 40.0000001 count as
        ''' different.
        ''' </summary>
        Private m_PassendeModulrahmenDicke_mm As Double
        Private m_KlemmenArt As KlemmenArt

#Region " Constructors/Destructors "
        Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Copies the inherited state through the base copy constructor, then all four own values
        ''' through the properties; Copy relies on this.
        ''' </summary>
        Sub New(ByVal p_Klemme As Klemme)
            MyBase.New(p_Klemme)
            Me.istEinSet = p_Klemme.istEinSet
            Me.GestellsystemArt = p_Klemme.GestellsystemArt
            Me.PassendeModulrahmenDicke_mm = p_Klemme.PassendeModulrahmenDicke_mm
            Me.KlemmenArt = p_Klemme.KlemmenArt
        End Sub

        ''' <summary>
        ''' istEinSet is not a parameter here and stays at its Boolean default of False.
        ''' </summary>
        Sub New(p_Base As Galnelio.Artikel.Artikel, ByVal p_GestellsystemArt As GestellsystemArt, ByVal p_PassendeModulrahmenDicke_mm As Double, ByVal p_KlemmenArt As KlemmenArt)
            MyBase.New(p_Base)
            Me.GestellsystemArt = p_GestellsystemArt
            Me.PassendeModulrahmenDicke_mm = p_PassendeModulrahmenDicke_mm
            Me.KlemmenArt = p_KlemmenArt
        End Sub

#End Region

#Region " Methods & Functions "
        Public Overrides Function Copy() As Object
            Return New Klemme(Me)
        End Function

        Overloads Function Equals(ByVal p_obj As Klemme) As Boolean
            ' Calls the shared overload with Me as the first operand.
            Return Equals(Me, p_obj)
        End Function
        Overloads Shared Function Equals(ByVal p_objA As Klemme, ByVal p_objB As Klemme) As Boolean
            ' Casting both operands to the base type makes the base class inequality operator
            ' judge the inherited state first. Only when it reports them equal are the own fields
            ' checked, in order.
            If DirectCast(p_objA, Galnelio.Artikel.Artikel) <> DirectCast(p_objB, Galnelio.Artikel.Artikel) Then
                Return False
            ElseIf p_objA.GestellsystemArt <> p_objB.GestellsystemArt Then
                Return False
            ElseIf p_objA.PassendeModulrahmenDicke_mm <> p_objB.PassendeModulrahmenDicke_mm Then
                Return False
            ElseIf p_objA.KlemmenArt <> p_objB.KlemmenArt Then
                Return False
            Else
                Return True
            End If
        End Function
        Public Shared Operator =(ByVal p_objA As Klemme, ByVal p_objB As Klemme) As Boolean
            Return Equals(p_objA, p_objB)
        End Operator
        Public Shared Operator <>(ByVal p_objA As Klemme, ByVal p_objB As Klemme) As Boolean
            Return Not Equals(p_objA, p_objB)
        End Operator
#End Region

#Region " Properties "
        Public Property istEinSet() As Boolean
            Get
                Return m_istEinSet
            End Get
            Set(ByVal value As Boolean)
                m_istEinSet = value
            End Set
        End Property

        Public Property GestellsystemArt() As GestellsystemArt
            Get
                Return m_GestellsystemArt
            End Get
            Set(ByVal value As GestellsystemArt)
                m_GestellsystemArt = value
            End Set
        End Property

        Public Property PassendeModulrahmenDicke_mm() As Double
            Get
                Return m_PassendeModulrahmenDicke_mm
            End Get
            Set(ByVal value As Double)
                m_PassendeModulrahmenDicke_mm = value
            End Set
        End Property

        Public Property KlemmenArt() As KlemmenArt
            Get
                Return m_KlemmenArt
            End Get
            Set(ByVal value As KlemmenArt)
                m_KlemmenArt = value
            End Set
        End Property

#End Region

#Region " Serialization "
        Public Overrides Sub WriteXml(p_writer As XmlWriter)
            MyBase.WriteXml(p_writer)
            ' XmlConvert writes the Boolean as "true" or "false", which XmlConvert.ToBoolean reads
            ' back.
            p_writer.WriteElementString("unreadable_5046", XmlConvert.ToString(m_istEinSet))
            ' A Nothing value writes no element at all, so when the XML is read back this field
            ' keeps whatever value it had.
            If m_GestellsystemArt IsNot Nothing Then
                p_writer.WriteStartElement("GestellsystemArt")
                m_GestellsystemArt.WriteXml(p_writer)
                p_writer.WriteEndElement()
            End If
            ' XmlConvert formats culture-invariantly, so 42.5 is written as "42.5" whatever the
            ' current locale.
            p_writer.WriteElementString("PassendeModulrahmenDicke_mm", XmlConvert.ToString(m_PassendeModulrahmenDicke_mm))
            If m_KlemmenArt IsNot Nothing Then
                p_writer.WriteStartElement("KlemmenArt")
                m_KlemmenArt.WriteXml(p_writer)
                p_writer.WriteEndElement()
            End If
        End Sub

        Public Overrides Sub ReadXml(p_reader As XmlReader)
            Dim str As String
            ' Any exception ends reading and is passed on to the caller. Fields that were read before
            ' it keep their new values.
            Try
                ' An empty element such as <Klemme/> is consumed whole, and no field changes.
                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                Else
                    str = p_reader.LocalName
                    p_reader.ReadStartElement(str)
                    Do Until p_reader.LocalName = str And p_reader.NodeType = XmlNodeType.EndElement
                        If p_reader.NodeType = XmlNodeType.Element Then
                            If Not ReadXmlSelect(p_reader) Then
                                ' Unrecognised elements are skipped together with their whole
                                ' subtree, so foreign content does not stop reading.
                                p_reader.Skip()
                            End If
                        ElseIf Not p_reader.Read() Then
                            Exit Sub
                        End If
                    Loop
                    p_reader.ReadEndElement()
                End If
            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Returns True when the current element was consumed here or by the base class. It returns
        ''' False when neither recognised it, and ReadXml then skips that element.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(p_reader As XmlReader) As Boolean
            Select Case p_reader.LocalName
                Case "unreadable_190"
                    ' This element is handed whole to the base reader, which restores the
                    ' inherited state.
                    MyBase.ReadXml(p_reader)
                Case "unreadable_5046"
                    m_istEinSet = XmlConvert.ToBoolean(p_reader.ReadElementString())
                Case "GestellsystemArt"
                    ' A fresh instance replaces any previous one before it reads its own content.
                    m_GestellsystemArt = New GestellsystemArt()
                    m_GestellsystemArt.ReadXml(p_reader)
                Case "PassendeModulrahmenDicke_mm"
                    ' Throws a FormatException for text that is not a valid XML double, and
                    ' ReadXml passes that exception on.
                    m_PassendeModulrahmenDicke_mm = XmlConvert.ToDouble(p_reader.ReadElementString())
                Case "KlemmenArt"
                    m_KlemmenArt = New KlemmenArt()
                    m_KlemmenArt.ReadXml(p_reader)
                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            Return True
        End Function

#End Region

#Region " IBefestigungselemt Implementierung "
        Public Function getBefestigungsmittelName() As String Implements WelroNo.Interfaces.IBefestigungsmittel.getBefestigungsmittelName
            ' The name comes from the first description, so changing that description also changes
            ' the name reported.
            Return Me.getBeschreibung1()
        End Function ' getBefestigungsmittelName
#End Region

    End Class

End Namespace
