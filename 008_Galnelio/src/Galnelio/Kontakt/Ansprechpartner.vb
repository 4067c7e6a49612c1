' Holds one contact person's first name, last name, phone, mobile and email as five strings, and
' reads and writes them as attributes of a single XML element through IXmlSerializable. The shared
' Equals compares all five fields, and the IEquatable overload and the = and <> operators all call
' it. Sorting through CompareTo and the address text both build on getName, the trimmed
' first-plus-last name. Copy, CopyTo and Clone each build a new instance from the five fields, and
' Referee is carried over by none of them nor by the XML.
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace Galnelio.Kontakt
    Public Class Ansprechpartner
        Implements IXmlSerializable
        Implements IComparable
        Implements IEquatable(Of Ansprechpartner)

#Region "Fields"


        Private m_VorName As String
        Private m_NachName As String
        Private m_Telefon As String
        Private m_Mobil As String
        Private m_Email As String


#End Region

#Region "Xml-Serialization"

        Public Overridable Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema

            ' Returning Nothing is the usual answer for IXmlSerializable, whose serializer does
            ' not consult this schema.
            Return Nothing

        End Function

        Public Overridable Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
            Try

                Dim name As String = reader.LocalName

                ' The attributes must be read while the reader still sits on the start tag.
                ' GetAttribute returns Nothing for a missing attribute, so an absent attribute
                ' leaves its property Nothing rather than empty.
                VorName = reader.GetAttribute("VorName")
                NachName = reader.GetAttribute("NachName")
                Telefon = reader.GetAttribute("Telefon")
                Mobil = reader.GetAttribute("Mobil")
                Email = reader.GetAttribute("Email")
                ' ReadElementString consumes the whole element and moves the reader past its end
                ' tag. It accepts text content only, so an element with child elements throws here
                ' and lands in the Catch.
                reader.ReadElementString()

            Catch ex As Exception
                ' The exception is printed and not rethrown, so the properties set before the
                ' failure keep their values and the caller sees no error.
                Console.WriteLine("Fehler beim Lesen der Datei." & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
            End Try
        End Sub

        Public Overridable Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
            ' Only attributes are written here, because the serializer opens and closes the
            ' element itself. A Nothing value is written as an empty attribute, which ReadXml then
            ' reads back as an empty string rather than Nothing.
            writer.WriteAttributeString("VorName", Me.VorName)
            writer.WriteAttributeString("NachName", Me.NachName)
            writer.WriteAttributeString("Telefon", Me.Telefon)
            writer.WriteAttributeString("Mobil", Me.Mobil)
            writer.WriteAttributeString("Email", Me.Email)

        End Sub

#End Region

#Region "Sortierung"

        ''' <summary>
        ''' A Nothing argument, or one of another type, counts as equal (0) instead of raising an
        ''' error. Otherwise the order is the culture-sensitive String.Compare of both getName
        ''' values, so "Anna Berg" sorts before "Bernd Adler" because the first name leads.
        ''' </summary>
        Public Function CompareTo(p_obj As Object) As Integer Implements IComparable.CompareTo
            If p_obj Is Nothing Then Return 0
            If TypeOf (p_obj) Is Ansprechpartner Then
                Return String.Compare(Me.getName(), DirectCast(p_obj, Ansprechpartner).getName())
            End If

            Return 0
        End Function

#End Region

#Region "Properties"

        <XmlAttribute()> _
        Public Property VorName() As String
            Get
                Return m_VorName
            End Get
            Set(value As String)
                m_VorName = value
            End Set
        End Property


        <XmlAttribute()> _
        Public Overridable Property NachName() As String
            Get
                Return m_NachName
            End Get
            Set(value As String)
                m_NachName = value
            End Set
        End Property


        <XmlAttribute()> _
        Public Property Telefon() As String
            Get
                Return m_Telefon
            End Get
            Set(value As String)
                m_Telefon = value
            End Set
        End Property


        <XmlAttribute()> _
        Public Property Mobil() As String
            Get
                Return m_Mobil
            End Get
            Set(value As String)
                m_Mobil = value
            End Set
        End Property


        <XmlAttribute()> _
        Public Property Email() As String
            Get
                Return m_Email
            End Get
            Set(value As String)
                m_Email = value
            End Set
        End Property


#End Region

#Region "Methods"

        Public Overridable Function Copy() As Ansprechpartner

            ' Strings are immutable, so sharing the field references still yields an independent
            ' copy.
            Return New Ansprechpartner(m_VorName, m_NachName, m_Telefon, m_Mobil, m_Email)

        End Function
        ''' <summary>
        ''' ByRef lets the caller's variable be replaced by the new copy, and the object it held
        ''' before is left unchanged.
        ''' </summary>
        Public Overridable Sub CopyTo(ByRef p_kontakt As Object)

            p_kontakt = Me.Copy()

        End Sub


        Overloads Function Equals(p_obj As Ansprechpartner) As Boolean Implements IEquatable(Of Ansprechpartner).Equals
            ' Delegating to the shared overload makes both entry points apply the same null and
            ' field rules.
            Return Ansprechpartner.Equals(Me, p_obj)
        End Function

        Overloads Shared Function Equals(p_objA As Ansprechpartner, p_objB As Ansprechpartner) As Boolean

            ' After these three checks both arguments are non-null, so the field reads below
            ' cannot fail.
            If p_objA Is Nothing And p_objB Is Nothing Then Return True

            If Not p_objA Is Nothing And p_objB Is Nothing Then Return False

            If p_objA Is Nothing And Not p_objB Is Nothing Then Return False

            ' String.Equals compares ordinally and case-sensitively, and Nothing equals only
            ' Nothing, so Nothing and an empty string count as different.
            If Not String.Equals(p_objA.VorName, p_objB.VorName) Then Return False

            If Not String.Equals(p_objA.NachName, p_objB.NachName) Then Return False

            If Not String.Equals(p_objA.Telefon, p_objB.Telefon) Then Return False

            If Not String.Equals(p_objA.Mobil, p_objB.Mobil) Then Return False

            If Not String.Equals(p_objA.Email, p_objB.Email) Then Return False

            Return True
        End Function
        ''' <summary>
        ''' Both operators use value equality, so two Nothing references compare as equal.
        ''' </summary>
        Public Shared Operator =(p_objA As Ansprechpartner, p_objB As Ansprechpartner) As Boolean

            Return Ansprechpartner.Equals(p_objA, p_objB)

        End Operator

        Public Shared Operator <>(p_objA As Ansprechpartner, p_objB As Ansprechpartner) As Boolean

            Return Not Ansprechpartner.Equals(p_objA, p_objB)

        End Operator
#End Region

#Region "Constructors"

        Sub New()
            MyBase.New()

        End Sub

        Sub New(p_VorName As String, p_NachName As String, p_Telefon As String, p_Mobil As String, p_Email As String)
            MyBase.New()


            m_VorName = p_VorName
            m_NachName = p_NachName
            m_Telefon = p_Telefon
            m_Mobil = p_Mobil
            m_Email = p_Email

        End Sub

#End Region

#Region "abgeleitete Properties"
        Function getName() As String
            ' Trim removes the joining space when either part is empty or Nothing, so a missing
            ' first name with last name "Berg" gives "Berg".
            Return Trim(Me.VorName & " " & Me.NachName)
        End Function
        Function getKuerzel() As String
            Try
                ' Both names must be set. The result is two letters of the first name and one of
                ' the last, so "Anna" and "Berg" give "AnB". A first name shorter than two
                ' characters or an empty last name makes Substring throw, and the Catch then
                ' returns an empty string.
                If Not Me.VorName Is Nothing Then
                    If Not Me.NachName Is Nothing Then
                        Return Me.VorName.Substring(0, 2) & Me.NachName.Substring(0, 1)
                    End If
                End If
                Return String.Empty
            Catch ex As Exception
                Return String.Empty
            End Try
        End Function
        Function getAdresse() As String
            Dim adresse As String
            adresse = String.Empty
            ' Each of the four parts ends with CR LF, the last one included, and a Nothing part
            ' still gives an empty line, so the result always has four lines.
            adresse = adresse & Me.getName() & vbCrLf
            adresse = adresse & Me.Telefon & vbCrLf
            adresse = adresse & Me.Mobil & vbCrLf
            adresse = adresse & Me.Email & vbCrLf

            Return adresse

        End Function
#End Region



        ''' <summary>Der Name des Ansprechpartners, wie die Projektdatenmaske ihn zeigt und setzt: sein Nachname.</summary>
        <XmlIgnore()> _
        Public ReadOnly Property Name() As String
            Get
                Return m_NachName
            End Get
        End Property

        ''' <summary>Die Bezeichnung der Liste: Nachname, Vorname.</summary>
        <XmlIgnore()> _
        Public ReadOnly Property NachnameVorname() As String
            Get
                ' A missing or empty first name drops the comma, so "Berg" alone gives "Berg", and
                ' "Berg" with "Anna" gives "Berg, Anna".
                If String.IsNullOrEmpty(m_VorName) Then Return m_NachName
                Return m_NachName & ", " & m_VorName
            End Get
        End Property

        <XmlIgnore()> _
        Public ReadOnly Property Tel() As String
            Get
                ' Read-only view of the same field that Telefon reads and writes.
                Return m_Telefon
            End Get
        End Property

        ''' <summary>Der Vermittler des Auftrags, wie die ERP-Übernahme ihn setzt (gehalten).</summary>
        <XmlIgnore()> _
        Public Property Referee As Object

        ''' <summary>
        ''' Gives the same result as Copy but is typed as Object and not overridable, so a derived
        ''' class that overrides Copy still gets a plain Ansprechpartner here.
        ''' </summary>
        Public Function Clone() As Object
            Return New Ansprechpartner(m_VorName, m_NachName, m_Telefon, m_Mobil, m_Email)
        End Function

    End Class
End Namespace
