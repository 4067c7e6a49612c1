' Holds five text values of a user record (serial, login, last name, first name, company) and
' converts them to and from XML through IXmlSerializable. WriteXml writes the five values as child
' elements inside the wrapper element the serializer opens. ReadXml reads those children back into
' the same backing fields by element name, in any order. The properties expose the fields
' directly, Copy builds a new instance through CopyTo, and the two Equals overloads compare all
' five values.
Imports System.Xml.Serialization

Namespace Galnelio.Kontakt
    ''' <summary>
    ''' Klasse zum Speichern und anzeigen von Objekt-Daten des Nutzers (für den Kundenteil)
    ''' </summary>
    Public Class SecurityUserdata
        Implements IXmlSerializable

        ''' <summary>
        ''' Backing fields start as Nothing; ReadXml overwrites only those whose element is present,
        ''' so a missing child leaves the previous value in place.
        ''' </summary>
        Private m_Serial As String

        Private m_Login As String

        Private m_Lastname As String

        Private m_Firstname As String


        Private m_Company As String

#Region "Konstruktoren"
        ''' <summary>
        ''' Leaves every field Nothing; the XML serializer needs this parameterless constructor to
        ''' create the instance before it calls ReadXml.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Overridable Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            ' No schema is supplied, so serialization relies on ReadXml and WriteXml alone.
            Return Nothing
        End Function

        Public Overridable Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml

            Try

                Dim objectname As String
                Dim localName As String
                ' An empty wrapper such as <SecurityUserdata /> has no end tag, so one call
                ' consumes it and all fields keep their current values.
                If reader.IsEmptyElement Then ' Wenn Objekt leer - also kein Inhalt (XML-Code: "<objectname />")
                    reader.ReadElementString()
                    Exit Sub
                Else
                    ' Anfang vom Objekt finden
                    objectname = CStr(reader.LocalName) 'Objektname speichern
                    ' The wrapper's local name is kept so the loop can recognize the matching end
                    ' tag.
                    reader.ReadStartElement(objectname) 'zum Anfang vom ersten Inhaltselement springen
                End If

                'Knoten für Knoten abarbeiten
                Do
                    ' Stops at the wrapper's closing tag and leaves it for ReadEndElement below.
                    If CStr(reader.LocalName) = objectname And reader.NodeType = System.Xml.XmlNodeType.EndElement Then
                        Exit Do
                    End If
                    If reader.NodeType = System.Xml.XmlNodeType.Element Then
                        localName = CStr(reader.LocalName)
                        ' Matching on the local name is case-sensitive. Each ReadElementString
                        ' consumes the whole child and moves the reader to the next node, so this
                        ' branch does not call Read itself.
                        Select Case localName
                            Case "Serial"
                                m_Serial = reader.ReadElementString
                                Exit Select
                            Case "Login"
                                m_Login = reader.ReadElementString
                                Exit Select
                            Case "Lastname"
                                m_Lastname = reader.ReadElementString
                                Exit Select
                            Case "Firstname"
                                m_Firstname = reader.ReadElementString
                                Exit Select
                            Case "Company"
                                m_Company = reader.ReadElementString
                                Exit Select
                            Case Else
                                ' An unknown element is skipped together with its subtree, so
                                ' extra data does not stop parsing.
                                reader.Skip()
                                Exit Select
                        End Select
                    ElseIf Not reader.Read() Then
                        Exit Sub
                    End If
                Loop
                reader.ReadEndElement() 'Ende des Objekts

            Catch ex As Exception
                ' The error is written to the console and then rethrown unchanged, so the calling
                ' serializer still sees the failure.
                Console.WriteLine("Ausnahme aufgetreten: " & ex.Message & " - " & ex.StackTrace)
                Throw
            End Try

        End Sub

        Public Overridable Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            ' Values are written in a fixed order, but ReadXml does not depend on that order.
            writer.WriteElementString("Serial", m_Serial)
            writer.WriteElementString("Login", m_Login)
            writer.WriteElementString("Lastname", m_Lastname)
            writer.WriteElementString("Firstname", m_Firstname)
            writer.WriteElementString("Company", m_Company)
        End Sub
#End Region


#Region "Readonly-Eigenschaften"
#Region " Funktions-Eigenschaften"
        Public Property Serial As String
            Get
                Return m_Serial
            End Get
            Set(Value As String)
                m_Serial = Value
            End Set
        End Property

        Public Property Login As String
            Get
                Return m_Login
            End Get
            Set(Value As String)
                m_Login = Value
            End Set
        End Property

        Public Property Lastname As String
            Get
                Return m_Lastname
            End Get
            Set(Value As String)
                m_Lastname = Value
            End Set
        End Property

        Public Property Firstname As String
            Get
                Return m_Firstname
            End Get
            Set(Value As String)
                m_Firstname = Value
            End Set
        End Property

        Public Property Company As String
            Get
                Return m_Company
            End Get
            Set(Value As String)
                m_Company = Value
            End Set
        End Property

#End Region
#End Region

#Region "Funktionen"

        ''' <summary>
        ''' copy-Methode
        ''' </summary>
        Public Overridable Function Copy() As SecurityUserdata
            If Me Is Nothing Then Return Nothing
            Dim savedObject As New SecurityUserdata()
            ' Copy always takes the onlyBaseClass = False path of CopyTo and passes the new
            ' instance as the target that CopyTo receives ByRef.
            Me.CopyTo(CObj(savedObject), False)

            Return savedObject
        End Function

        ''' <summary>
        ''' Kopieren der Werte in das Objekt, dass als Parameter übergeben wird.
        ''' </summary>
        ''' <param name="p_securityData"></param>
        ''' <param name="onlyBaseClass"></param>
        Public Overridable Sub CopyTo(ByRef p_securityData As Object, onlyBaseClass As Boolean)
            Dim objA As Object
            ' The flag decides which helper receives this instance and the target; only the False
            ' path passes an extra Nothing argument.
            If Not onlyBaseClass Then
                objA = CType(Me, SecurityUserdata)
                CopySpezial(objA, p_securityData, onlyBaseClass, Nothing)
            Else
                objA = Me
                CopySpezial2(objA, p_securityData, onlyBaseClass)
            End If
        End Sub

        ''' <summary>
        ''' Allgemeiner vergeleich, der die Basisklasse vergleicht
        ''' </summary>
        ''' <param name="you"></param>
        Public Overloads Function Equals(ByVal you As SecurityUserdata) As Boolean
            ' Both objects must be non-Nothing, since their properties are read directly. VB's =
            ' on strings treats Nothing and "" as equal, so a Serial of Nothing matches a Serial
            ' of "".
            If (Me.Serial = you.Serial) And (Me.Login = you.Login) And (Me.Lastname = you.Lastname) And (Me.Firstname = you.Firstname) And (Me.Company = you.Company) Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Statischer Eigenschaftsvergleich
        ''' </summary>
        ''' <param name="objA"></param>
        ''' <param name="objB"></param>
        Public Overloads Shared Function Equals(ByVal objA As SecurityUserdata, ByVal objB As SecurityUserdata) As Boolean
            ' Uses the same five-field comparison as the instance overload, so Equals(a, b) and
            ' a.Equals(b) give the same result; neither argument may be Nothing.
            If (objA.Serial = objB.Serial) And (objA.Login = objB.Login) And (objA.Lastname = objB.Lastname) And (objA.Firstname = objB.Firstname) And (objA.Company = objB.Company) Then
                Return True
            Else
                Return False
            End If
        End Function
#End Region
    End Class
End Namespace
