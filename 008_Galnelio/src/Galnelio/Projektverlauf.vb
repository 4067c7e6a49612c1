' Holds one project history entry, made of a name, a date and a user, and moves it to and from XML
' by hand through IXmlSerializable. WriteXml writes a wrapper element with three child elements,
' and ReadXml walks the children of whatever element the reader is positioned on, matching them by
' local name against the same CnXmlAttributeName constants, so both sides must stay in step. Copy
' and CopyTo hand the field copying to ModPVscout helpers. Both constructors run InitializeMe
' before any field is set.
Imports System.Xml.Serialization

Namespace Galnelio

    ''' --------------------------------------------------------
    ''' <summary>
    ''' Represents project history Eintrag.
    '''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ''' Aufstellung der vorgenommenen Änderungen am Projekt.
    '''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' --------------------------------------------------------
    Public Class Projektverlauf
        Implements IXmlSerializable

        Private m_Name As String
        Private m_From As Date
        Private m_User As String


#Region "IXmlSerializable Members"

        Public Overridable Function GetSchema() As System.Xml.Schema.XmlSchema _
                Implements System.Xml.Serialization.IXmlSerializable.GetSchema

            ' No schema is supplied; returning Nothing is what IXmlSerializable expects here.
            Return Nothing

        End Function

        Public Overridable Sub ReadXml(ByVal reader As System.Xml.XmlReader) _
                Implements System.Xml.Serialization.IXmlSerializable.ReadXml

            ' READ 'Projektverlauf'
            ' -------------------------------------------------------------------
            Try
                Dim xmlNodeRoot As String

                ' An empty element such as <Projektverlauf/> has no end tag, so the
                ' ReadStartElement/ReadEndElement pairing below cannot be used; ReadElementString
                ' consumes it and leaves all fields unchanged.
                If reader.IsEmptyElement Then
                    ' Dieser Knoten 'Projektverlauf' ist leer
                    ' => Read zum nächsten Knoten
                    reader.ReadElementString()
                Else

                    ' The root name comes from the reader, not from CnXmlNode.Projektverlauf, so
                    ' the loop stops at the end tag of whatever element the caller positioned on.
                    xmlNodeRoot = reader.LocalName

                    reader.ReadStartElement(xmlNodeRoot)
                    ' Runs until the reader sits on an EndElement whose local name equals the
                    ' root's; every branch below must advance the reader, or this would never end.
                    Do While (reader.LocalName = xmlNodeRoot And reader.NodeType = Xml.XmlNodeType.EndElement) = False

                        ' Welchen Typ hat der [current Node]?
                        select case reader.NodeType

                            ' Only start elements are dispatched by name; whitespace, comments and
                            ' other node kinds fall to the outer Case Else.
                            case Xml.XmlNodeType.Element                       ' Element ist ein StartElement

                                dim xmlAttributeName as String
                                                                
                                ' Welches Element ist es denn??
                                xmlAttributeName = CType(reader.LocalName, String)

                                ' Abhängig vom gefundenen Elementnamen muss nun der Inhalt ausgelesen
                                '  und zugewiesen werden
                                select case xmlAttributeName
                                    
                                case CnXmlAttributeName.ProjektverlaufName
                                    m_Name = reader.ReadElementString()

                                case CnXmlAttributeName.ProjektverlaufFrom
                                    ' The text is converted with the current culture, as is CStr
                                    ' in WriteXml, so a date round-trips only when it is written
                                    ' and read under matching culture settings; text that does not
                                    ' convert throws and ends reading in the Catch.
                                    m_From = CType(reader.ReadElementString(), Date)

                                case CnXmlAttributeName.ProjektverlaufUser
                                    m_User = reader.ReadElementString()

                                case else
                                    ' Unknown child elements are consumed so the reader moves past
                                    ' them instead of looping on the same node.
                                    reader.ReadElementString()

                                end select


                            case else
                                ' Non-element nodes are stepped over one at a time; if Read
                                ' returns False the input has ended and the sub leaves without
                                ' reading the end tag.
                                if reader.Read() then continue do               ' Es geht weiter im Text...
                                exit sub

                        End Select  ' reader.NodeType()

                    Loop

                    ' Consumes the root end tag so the caller's reader is left on the node after
                    ' this entry.
                    reader.ReadEndElement()

                End If


            Catch ex As Exception
                ' Every exception is printed and swallowed; fields already read keep their new
                ' values and the reader stays wherever the failure happened.
                Console.WriteLine("XmlException in 'Projektverlauf'" & vbLf & _
                                  ex.Message & vbLf & ex.StackTrace)
            End Try

        End Sub

        Public Overridable Sub WriteXml(ByVal writer As System.Xml.XmlWriter) _
                Implements System.Xml.Serialization.IXmlSerializable.WriteXml

            ' WRITE 'Projektverlauf'
            ' -------------------------------------------------------------------
            writer.WriteStartElement(CnXmlNode.Projektverlauf)

            writer.WriteElementString(CnXmlAttributeName.ProjektverlaufName, m_Name)
            ' CStr formats the date with the current culture; see the matching conversion in
            ' ReadXml.
            writer.WriteElementString(CnXmlAttributeName.ProjektverlaufFrom, CStr(m_From))
            writer.WriteElementString(CnXmlAttributeName.ProjektverlaufUser, m_User)

            writer.WriteEndElement()    ' CnXmlNode.Projektverlauf

        End Sub

#End Region


#Region "Properties"

        Public Property Name As String
            Get
                Name = m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        Public Property From As Date
            Get
                From = m_From
            End Get
            Set(ByVal value As Date)
                m_From = value
            End Set
        End Property

        Public Property User As String
            Get
                User = m_User
            End Get
            Set(ByVal value As String)
                m_User = value
            End Set
        End Property

#End Region

#Region "Methods"

        ''' ------------------------------------------------------------------------
        ''' <summary>
        ''' Erzeugt eine tiefe(Deep) Kopie von der aktuellen Instanz.
        ''' </summary>
        ''' <returns>Objekt mit kpm. konstruiert, inlusive der EigenschaftsObjektWerte</returns>
        ''' <remarks>
        ''' </remarks>
        ''' ------------------------------------------------------------------------
        Public Overridable Function Copy() As Projektverlauf

            If Me Is Nothing Then
                Return Nothing
            Else
                Copy = New Projektverlauf
            End If

            ' Passing False selects the CopySpezial path in CopyTo; the new instance is returned
            ' through the function name Copy.
            Me.CopyTo(CObj(Copy), False)

        End Function

        ''' ------------------------------------------------------------------------
        ''' <summary>
        ''' Copiert alle Werte von Me nach p_projektverlauf. 
        ''' </summary>
        ''' <param name="p_projektverlauf">Ziel Objekt.</param>
        ''' <remarks>
        ''' </remarks>
        ''' ------------------------------------------------------------------------
        Public Overridable Sub CopyTo(ByRef p_projektverlauf As Object, ByVal onlyBaseClass As Boolean)

            ' The flag chooses which ModPVscout helper performs the copy and is also passed
            ' through to it.
            If onlyBaseClass Then
                ModPVscout.CopySpezial2(Me, p_projektverlauf, onlyBaseClass)
            Else
                ModPVscout.CopySpezial(Me, p_projektverlauf, onlyBaseClass, Nothing)
            End If

        End Sub

        ''' ------------------------------------------------------------------------
        ''' <summary>
        ''' Konstruktor.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' ------------------------------------------------------------------------
        Sub New()

            MyBase.New()

            ' Runs before any field assignment, including those in the three-argument constructor,
            ' which chains here through Me.New().
            InitializeMe(Me)

        End Sub

        Sub New(ByVal p_fileName As String, ByVal p_from As Date, ByVal p_user As String)

            Me.New()

            ' The file name parameter is stored as the entry's Name; these assignments override
            ' anything InitializeMe set.
            m_Name = p_fileName
            m_From = p_from
            m_User = p_user

        End Sub

        Overloads Function Equals(ByVal you As Projektverlauf) As Boolean

            ' All three values must match; And evaluates every comparison, and the argument must
            ' not be Nothing because its members are read directly.
            If Me.Name = you.Name _
                    And Me.From.Equals(you.From) _
                    And Me.User = you.User Then
                Return True
            Else
                Return False
            End If

        End Function

        Overloads Shared Function Equals(ByVal objA As Projektverlauf, ByVal objB As Projektverlauf) As Boolean

            ' Same rule as the instance overload; both arguments must be non-Nothing.
            If objA.Name = objB.Name _
                    And objA.From.Equals(objB.From) _
                    And objA.User = objB.User Then
                Return True
            Else
                Return False
            End If

        End Function

#End Region

    End Class

End Namespace
