' Models a rail article that adds a bar flag, a length in millimetres and an optional rail type to
' the base article, and reads and writes them as XML. ReadXml walks the child elements of the
' current element and hands each one to ReadXmlSelect. ReadXmlSelect consumes the names it knows
' and passes the rest to the base class. Elements that nobody claims are skipped. WriteXml writes
' the base content before the rail values. The copy constructor and the shared Equals carry and
' compare these same three values on top of the base article data.
#Region "Imports"

Imports System.Xml

Imports PVscout.Interfaces
Imports Galnelio.Helper.XML

#End Region ' Imports

Namespace elmenia.Artikel

    Partial Public Class Schiene
        Inherits Galnelio.Artikel.Artikel
        Implements ITraegerprofil

        Public Const c_ArtNrStandardProEprDeckKlemme As String = "GPV-02-0001-52"
        Public Const c_ArtNrStandardProEprDeckSchiene As String = "GPV-02-0001-44"
        Public Const c_ArtNrStandardPlusProEprDeckKlemme As String = "GPV-02-0001-45"
        Public Const c_ArtNrStandardPlusProEprDeckSchiene As String = "GPV-02-0001-46"
        Public Const c_ArtNrBigEprDeckKlemme As String = "GPV-02-0001-47"
        Public Const c_ArtNrBigEprDeckSchiene As String = "GPV-02-0001-48"

#Region "Konstanten"
        ''' <summary>
        ''' Local element names that both ReadXmlSelect and WriteXml use, so renaming one affects
        ''' reading and writing together.
        ''' </summary>
        Protected Const c_XML_ELEMENT_SCHIENENTYP As String = "Schienentyp"
        Protected Const c_XML_ELEMENT_SET As String = "istEinSet"
        Protected Const c_XML_ELEMENT_STANGE As String = "IstStange"
        Protected Const c_XML_ELEMENT_LAENGE As String = "SchienenLaenge_mm"

#End Region

#Region "Member"
        Private m_IstStange As Boolean
        Private m_SchienenLaenge_mm As Double = 0
        Private m_Schienentyp As elmenia.Typ.Schienentyp
#End Region ' Member

        Public Function getTraegerprofillName() As String Implements ITraegerprofil.getTraegerprofillName
            Return CType(Me, Galnelio.Artikel.Artikel).getBeschreibung1()
        End Function

        Public Overrides Sub ReadXml(ByVal p_reader As XmlReader)
            Try
                ' A self-closing element has no children, so it is consumed and every field keeps
                ' its current value.
                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                    Exit Sub
                End If

                Dim name As String = p_reader.LocalName

                p_reader.ReadStartElement(name)
                ' Loops until the end tag with the starting element's name is reached. Element
                ' nodes are dispatched, and any other node is stepped over with Read.
                Do While Not (p_reader.LocalName = name And p_reader.NodeType = XmlNodeType.EndElement)
                    If p_reader.NodeType = XmlNodeType.Element Then
                        If Not Me.ReadXmlSelect(p_reader) Then
                            ' Skip consumes the whole unknown element, subtree included, so the
                            ' loop can continue at the next sibling.
                            p_reader.Skip()
                        End If
                    ElseIf Not p_reader.Read() Then
                        ' If the reader runs out of input before the closing tag, the method
                        ' returns without calling ReadEndElement.
                        Exit Sub
                    End If
                Loop

                p_reader.ReadEndElement()
            Catch ex As Exception
                Throw
            End Try
        End Sub

        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Dim name As String = p_reader.LocalName

#Region "Schiene"

            Select Case name
                ' This element is read by recursing into ReadXml, so its child elements are
                ' dispatched through this same method and their values land on this object.
                Case Galnelio.Artikel.Artikel.c_XML_ELEMENT_BRANDOBERFLAECHE
                    Me.ReadXml(p_reader)
                    Return True
                Case c_XML_ELEMENT_STANGE
                    m_IstStange = XMLStringToBoolean(p_reader.ReadElementString, False)
                    Return True
                Case c_XML_ELEMENT_LAENGE
                    m_SchienenLaenge_mm = XMLStringToDouble(p_reader.ReadElementString, 0)
                    Return True
                Case c_XML_ELEMENT_SCHIENENTYP
                    ' A fresh instance replaces any earlier rail type before it reads its own
                    ' element.
                    m_Schienentyp = New elmenia.Typ.Schienentyp()
                    m_Schienentyp.ReadXml(p_reader)
                    Return True
                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select

#End Region ' Schiene

        End Function

        Public Overrides Sub WriteXml(writer As XmlWriter)
            ' Base content comes first. Order does not matter to the reader, because ReadXmlSelect
            ' matches children by name.
            Call MyBase.WriteXml(writer)

            writer.WriteElementString(c_XML_ELEMENT_STANGE, XmlConvert.ToString(Me.m_IstStange))
            writer.WriteElementString(c_XML_ELEMENT_LAENGE, XmlConvert.ToString(Me.m_SchienenLaenge_mm))
            ' When there is no rail type, the element is left out entirely, and a later read
            ' leaves m_Schienentyp unset.
            If Me.Schienentyp IsNot Nothing Then
                writer.WriteStartElement(c_XML_ELEMENT_SCHIENENTYP)
                Me.m_Schienentyp.WriteXml(writer)
                writer.WriteEndElement()
            End If
        End Sub

        Public Sub New()
        End Sub

        Public Sub New(ByVal p_Base As Galnelio.Artikel.Artikel,
                       ByVal p_IstStange As Boolean,
                       ByVal p_SchienenLaenge_mm As Double,
                       ByVal p_Schienentyp As elmenia.Typ.Schienentyp)
            Call MyBase.New(p_Base)
            Me.IstStange = p_IstStange
            Me.SchienenLaenge_mm = p_SchienenLaenge_mm
            Me.Schienentyp = p_Schienentyp
        End Sub

        ''' <summary>
        ''' Kopierkonstruktor (Copy): die Artikeldaten und die Schienenwerte von p_Schiene
        ''' </summary>
        Public Sub New(ByVal p_Schiene As Schiene)
            ' The source object is passed as the base article too. The same Schienentyp reference
            ' is stored, so the original and the copy share one rail-type instance.
            Me.New(p_Schiene, p_Schiene.m_IstStange, p_Schiene.m_SchienenLaenge_mm, p_Schiene.m_Schienentyp)
        End Sub

        ''' <summary>
        ''' Returns True only if the base article data, the flag, the length and the rail type all
        ''' match. Lengths are compared exactly, so 1000.0 and 1000.0000001 count as different.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal objA As Schiene, ByVal objB As Schiene) As Boolean
            If Galnelio.Artikel.Artikel.Equals(objA, objB) Then
                If (objA.IstStange = objB.IstStange) Then
                    If (objA.SchienenLaenge_mm = objB.SchienenLaenge_mm) Then
                        If elmenia.Typ.Schienentyp.Equals(objA.Schienentyp, objB.Schienentyp) Then
                            Return True
                        End If
                    End If
                End If
            End If
            Return False
        End Function

        Public Function Copy() As Schiene
            Return New Schiene(Me)
        End Function

        Public Property IstStange As Boolean
            Get
                Return m_IstStange
            End Get
            Set(value As Boolean)
                m_IstStange = value
            End Set
        End Property

        Public Property SchienenLaenge_mm As Double
            Get
                Return m_SchienenLaenge_mm
            End Get
            Set(value As Double)
                m_SchienenLaenge_mm = value
            End Set
        End Property

        Public Property Schienentyp As elmenia.Typ.Schienentyp
            Get
                Return m_Schienentyp
            End Get
            Set(value As elmenia.Typ.Schienentyp)
                m_Schienentyp = value
            End Set
        End Property

        Public Overrides Function ToString() As String
            ' Uses the same text as getTraegerprofillName, so the profile name and the display
            ' string stay identical.
            Return CType(Me, Galnelio.Artikel.Artikel).getBeschreibung1()
        End Function

    End Class

End Namespace
