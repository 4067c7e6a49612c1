' Models a rail article that adds a bar flag, a length in millimetres and an optional rail type to
' the base article data, and reads and writes them as XML. ReadXml walks the children of the
' current element and hands each one to ReadXmlSelect. ReadXmlSelect fills this class's fields,
' passes other names to the base class, and skips names that neither handles. WriteXml emits the
' base elements first, then the flag and length, then the rail type only when one is set.
Imports System
Imports System.Xml
Imports System.Xml.Serialization

Imports Galnelio
Imports Galnelio.Artikel
Imports Galnelio.Helper
Imports Galnelio.Helper.XML
Imports Galnelio.BasisKlasse
Imports PVscout.Interfaces

Namespace Renvotro.Artikel
    Partial Public Class Schiene
        Inherits Galnelio.Artikel.Artikel
        Implements ITraegerprofil

#Region "Member"
        ''' <summary>
        ''' These names are used both for writing and for recognising elements on reading, so
        ''' renaming one changes the stored format and what older XML still loads.
        ''' </summary>
        Protected Const c_XML_ELEMENT_SCHIENENTYP As String = "Schienentyp"
        Protected Const c_XML_ELEMENT_SET As String = "istEinSet"
        Protected Const c_XML_ELEMENT_STANGE As String = "IstStange"
        Protected Const c_XML_ELEMENT_LAENGE As String = "SchienenLaenge_mm"

        Private m_IstStange As Boolean
        Private m_SchienenLaenge_mm As Double

        Private m_Schienentyp As Renvotro.Typ.Schienentyp
#End Region

#Region "XML"
        ''' <summary>
        ''' Consumes the whole current element: an empty element is read and the fields keep their
        ''' values; otherwise the loop runs until the matching end tag or the end of input.
        ''' </summary>
        Public Overrides Sub ReadXml(ByVal p_Reader As XmlReader)
            Try
                If p_Reader.IsEmptyElement Then
                    p_Reader.ReadElementString()
                    Return
                End If
                Dim ort As String = p_Reader.LocalName
                p_Reader.ReadStartElement(ort)
                Do
                    ' Children are consumed whole by ReadXmlSelect or Skip, so the only end tag
                    ' seen here with this name is the element's own.
                    If p_Reader.LocalName = ort And p_Reader.NodeType() = XmlNodeType.EndElement Then
                        p_Reader.ReadEndElement()
                        Exit Do
                    End If
                    ' Text, whitespace and other non-element nodes are passed over with Read; a
                    ' False from Read means the input ended.
                    If p_Reader.NodeType() = XmlNodeType.Element Then
                        If Not Me.ReadXmlSelect(p_Reader) Then
                            p_Reader.Skip()
                        End If
                    ElseIf Not p_Reader.Read() Then
                        Exit Do
                    End If
                Loop
            Catch ex As Exception
                Throw

            End Try
        End Sub

        ''' <summary>
        ''' Returns True when this class or the base class consumed the element; False makes ReadXml
        ''' skip it.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_Reader As XmlReader) As Boolean
            Dim element As String = p_Reader.LocalName
            If element = c_XML_ELEMENT_SCHIENENTYP Then
                m_Schienentyp = New Renvotro.Typ.Schienentyp
                m_Schienentyp.ReadXml(p_Reader)
            ElseIf element = c_XML_ELEMENT_SET Then
                ' The istEinSet element is read with ReadXml itself, so its children are applied
                ' to this object as if they were direct children.
                Me.ReadXml(p_Reader)
            ElseIf element = c_XML_ELEMENT_STANGE Then
                m_IstStange = XMLStringToBoolean(p_Reader.ReadElementString, False)
            ElseIf element = c_XML_ELEMENT_LAENGE Then
                m_SchienenLaenge_mm = XMLStringToDouble(p_Reader.ReadElementString, 0.0#)
            ElseIf Not MyBase.ReadXmlSelect(p_Reader) Then
                Return False
            End If
            Return True
        End Function

        Public Overrides Sub WriteXml(ByVal p_Writer As XmlWriter)
            MyBase.WriteXml(p_Writer)
            ' XmlConvert writes the flag as "true" or "false" and the length in culture-invariant
            ' form, so the output does not depend on the machine's locale.
            p_Writer.WriteElementString(c_XML_ELEMENT_STANGE, XmlConvert.ToString(m_IstStange))
            p_Writer.WriteElementString(c_XML_ELEMENT_LAENGE, XmlConvert.ToString(m_SchienenLaenge_mm))
            ' Without a rail type the element is left out; a Schiene created with New() and read
            ' from such XML keeps Nothing there.
            If m_Schienentyp IsNot Nothing Then
                p_Writer.WriteStartElement(c_XML_ELEMENT_SCHIENENTYP)
                m_Schienentyp.WriteXml(p_Writer)
                p_Writer.WriteEndElement()
            End If
        End Sub
#End Region

#Region "Konstruktoren"
        Public Sub New()
            MyBase.New()
            m_SchienenLaenge_mm = 0.0#
        End Sub

        Public Sub New(ByVal p_Base As Galnelio.Artikel.Artikel, ByVal p_IstStange As Boolean, ByVal p_SchienenLaenge_mm As Double, ByVal p_Schienentyp As Renvotro.Typ.Schienentyp)
            MyBase.New(p_Base)
            m_SchienenLaenge_mm = 0.0#
            m_IstStange = p_IstStange
            m_SchienenLaenge_mm = p_SchienenLaenge_mm
            m_Schienentyp = p_Schienentyp
        End Sub

        ''' <summary>
        ''' Kopierkonstruktor (Copy): die Artikeldaten und die Schienenwerte von p_Schiene
        ''' </summary>
        Public Sub New(ByVal p_Schiene As Schiene)
            ' The rail type reference is passed on unchanged, so the copy and its source share one
            ' Schienentyp instance.
            Me.New(p_Schiene, p_Schiene.m_IstStange, p_Schiene.m_SchienenLaenge_mm, p_Schiene.m_Schienentyp)
        End Sub
#End Region

#Region "Methoden"
        ''' <summary>
        ''' Uses the first description as the profile name, the same text ToString returns.
        ''' </summary>
        Public Function getTraegerprofillName() As String Implements ITraegerprofil.getTraegerprofillName
            Return Me.getBeschreibung1()
        End Function

        Public Shared Overloads Function Equals(ByVal p_ObjA As Schiene, ByVal p_ObjB As Schiene) As Boolean
            If Not Galnelio.Artikel.Artikel.Equals(p_ObjA, p_ObjB) Then
                Return False
            End If
            If Not (p_ObjA.IstStange = p_ObjB.IstStange) Then
                Return False
            End If
            ' Lengths match within 0.01 mm: 1000.0 and 1000.005 count as equal, while 1000.0 and
            ' 1000.02 do not.
            If (System.Math.Abs(p_ObjA.SchienenLaenge_mm - p_ObjB.SchienenLaenge_mm) > 0.01) Then
                Return False
            End If
            'auf neues Profiltyp checken
            If Not Renvotro.Typ.Schienentyp.Equals(p_ObjA.Schienentyp, p_ObjB.Schienentyp) Then
                Return False
            End If
            Return True
        End Function

        Public Overrides Function ToString() As String
            Return Me.getBeschreibung1()
        End Function

        ''' <summary>
        ''' Uses the copy constructor, so the new object shares the rail type with this one.
        ''' </summary>
        Public Function Copy() As Schiene
            Return New Schiene(Me)
        End Function

#End Region

#Region "Properties"

        Public Property IstStange() As Boolean
            Get
                Return m_IstStange
            End Get
            Set(ByVal value As Boolean)
                m_IstStange = value
            End Set
        End Property

        Public Property SchienenLaenge_mm() As Double
            Get
                Return Me.m_SchienenLaenge_mm
            End Get
            Set(ByVal value As Double)
                Me.m_SchienenLaenge_mm = value
            End Set
        End Property

        Public Property Schienentyp() As Renvotro.Typ.Schienentyp
            Get
                Return m_Schienentyp
            End Get
            Set(ByVal value As Renvotro.Typ.Schienentyp)
                m_Schienentyp = value
            End Set
        End Property
#End Region
    End Class
End Namespace
