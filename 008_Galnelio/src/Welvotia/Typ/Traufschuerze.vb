' Defines a roof-eave apron type with a width, a length and a text key, together with a few shared
' preset instances. Equality compares all three values, while the hash code is constant so that it
' stays consistent with that equality. XML reading and writing handle the same three values in the
' order key, width, length. ToString turns the key into display text through a delegate on ModTyp
' when one is set.
Imports System.Xml.Serialization
Imports System.Xml
Imports Galnelio.Typ

Namespace Welvotia.Typ
''' <summary>
''' Klasse Traufschuerze für die Definition einer Traufschürze
''' </summary>
<DebuggerDisplay("{TextKey}") > _
Partial Public Class Traufschuerze
    Inherits Base
    Implements IEquatable(Of Traufschuerze)


#Region "Statische Objekte"

    Public Shared BLEIROLLE_300_75m As Traufschuerze
    Public Shared MAGEFLEX_280_75m As Traufschuerze
    Public Shared MAGEFLEX_280_5m As Traufschuerze
    Public Shared MAGEFLEX_450_5m As Traufschuerze

    ''' <summary>
    ''' The constructor arguments are key, width and length in that order, so the bleirolle preset
    ''' is 0.3 wide and 6.57 long.
    ''' </summary>
    Shared Sub New()
        BLEIROLLE_300_75m = New Traufschuerze("", 0.3, 6.57)
        MAGEFLEX_280_75m = New Traufschuerze("", 0.28, 7.5)
        MAGEFLEX_280_5m = New Traufschuerze("", 0.28, 5)
        MAGEFLEX_450_5m = New Traufschuerze("", 0.45, 5)
    End Sub

    ''' <summary>
    ''' Each call returns a new two-element array, but its elements are the shared preset objects.
    ''' Setting Breite or Laenge on a returned item therefore changes that preset for every other
    ''' user.
    ''' </summary>
    Public Shared Function getItems() As Traufschuerze()

        Dim daten(1) As Traufschuerze

        daten(0) = MAGEFLEX_450_5m
        daten(1) = BLEIROLLE_300_75m

        Return daten

    End Function

#End Region

#Region " Felder "

    Private m_Laenge As Double
    Private m_Breite As Double

#End Region

#Region " Konstruktoren "

    ''' <summary>
    ''' Parameterloser Standardkonstruktor
    ''' </summary>
    Public Sub New()
        ' Chains to the full constructor, so a default instance has width and length 0.0.
        Me.New("", 0.0, 0.0)
    End Sub

    ''' <summary>
    ''' Konstruktor mit Übergabeparamtern
    ''' </summary>
    Public Sub New(ByVal p_TextKey As String, ByVal p_Breite_m As Double, ByVal p_Laenge_m As Double)
        ' Assigns through the properties, so any logic added to the setters also runs on
        ' construction.
        Me.TextKey = p_TextKey
        Me.Breite = p_Breite_m
        Me.Laenge = p_Laenge_m
    End Sub

#End Region

#Region " XML "

    Public Function GetSchema() As Object
        Return Nothing
    End Function

    Public Overrides Sub ReadXml(ByVal reader As XmlReader)

        Dim sName As String, sElement As String

        Try
            ' An empty element is consumed and the method returns at once, leaving the current
            ' values untouched.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Return
            End If

            sName = reader.LocalName
            reader.ReadStartElement(sName)

            ' Scans child nodes until it reaches the end tag of the wrapper opened above. Nested
            ' elements with another name do not stop the loop.
            Do While Not (reader.LocalName = sName And reader.NodeType = XmlNodeType.EndElement)

                If reader.NodeType = XmlNodeType.Element Then

                    sElement = reader.LocalName

                    If sElement = "" Then
                        Me.TextKey = reader.ReadElementString()
                    ElseIf sElement = "" Then
                        m_Breite = Galnelio.Helper.XML.XMLStringToDouble(reader.ReadElementString(), 0.0)
                    ElseIf sElement = "" Then
                        m_Laenge = Galnelio.Helper.XML.XMLStringToDouble(reader.ReadElementString(), 0.0)
                    Else
                        reader.ReadElementString()
                    End If

                Else
                    ' Non-element nodes such as whitespace are stepped over. If the stream ends
                    ' before the closing tag, the method returns without reading an end element.
                    If Not reader.Read() Then
                        Return
                    End If
                End If

            Loop

            ' Any exception in the block is swallowed. Values already assigned stay set, and the
            ' remaining ones keep their earlier content.
            reader.ReadEndElement()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Writes only the child elements; the caller supplies the enclosing element. XmlConvert gives
    ''' culture-independent number text.
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal writer As XmlWriter)
        writer.WriteElementString("", Me.TextKey)
        writer.WriteElementString("", XmlConvert.ToString(Me.Breite))
        writer.WriteElementString("", XmlConvert.ToString(Me.Laenge))
    End Sub

#End Region

#Region " Copy "

    ''' <summary>
    ''' Erstellt eine Kopie des Objekts
    ''' </summary>
    Public Function Copy() As Traufschuerze
        Return New Traufschuerze(Me)
    End Function

#End Region

#Region "Vergleichfunktion (Equals)"

    ''' <summary>
    ''' Vergleichsfunktion für Objekt-gleichheit
    ''' </summary>
    Public Overloads Overrides Function Equals(ByVal p_obj As Object) As Boolean
        ' Delegates to the shared overload with this instance as the first argument.
        Return Equals(Me, p_obj)
    End Function

    ''' <summary>
    ''' Vergleichsfunktion für Objekt-gleichheit
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean

        Dim a As Traufschuerze, b As Traufschuerze

        ' The same reference, including two Nothing values, counts as equal before any field is
        ' read.
        If p_objA Is p_objB Then
            Return True
        ElseIf p_objA Is Nothing OrElse p_objB Is Nothing Then
            Return False
        ElseIf IsDBNull(p_objA) OrElse IsDBNull(p_objB) Then
            Return False
        ElseIf TypeOf (p_objA) Is Traufschuerze AndAlso TypeOf (p_objB) Is Traufschuerze Then

            a = DirectCast(p_objA, Traufschuerze)
            b = DirectCast(p_objB, Traufschuerze)


            ' Width, length and key must all match exactly. For example, 0.28 by 5 and 0.28 by 7.5
            ' differ because the lengths differ.
            If a.Breite = b.Breite Then
                If a.Laenge = b.Laenge Then
                    Return a.TextKey = b.TextKey
                Else
                    Return False
                End If
            Else
                Return False
            End If

        Else
            Return p_objA.GetType() Is p_objB.GetType()

        End If


    End Function

    ''' <summary>
    ''' Hash-Code
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        ' Every instance returns the same hash. Equal objects therefore always hash alike, even
        ' after their mutable values change.
        Return 54
    End Function

#End Region

#Region "ToString Methode"

    ''' <summary>
    ''' Überladene ToString-Funktion
    ''' </summary>
    Public Overrides Function ToString() As String

        ' Without a registered lookup delegate, the raw key is shown.
        If ModTyp.funcGetTextByKey Is Nothing Then
            Return Me.TextKey
        Else
            Return ModTyp.funcGetTextByKey.Invoke(Me.TextKey)
        End If

    End Function

#End Region

#Region "Properties"

    Public Property Laenge As Double
        Get
            Return m_Laenge
        End Get
        Set(ByVal value As Double)
            m_Laenge = value
        End Set
    End Property

    Public Property Breite As Double
        Get
            Return m_Breite
        End Get
        Set(ByVal value As Double)
            m_Breite = value
        End Set
    End Property

#End Region

    Public Overrides Function Clone() As Object
        Return New Traufschuerze(Me)
    End Function

    ''' <summary>
    ''' Routes through the shared comparison, so passing Nothing gives False.
    ''' </summary>
    Public Function Equals1(other As Traufschuerze) As Boolean Implements IEquatable(Of Traufschuerze).Equals
        Return Equals(Me, other)
    End Function
End Class
End Namespace
