' Holds one module's ballast assignment and exposes it through IBallastierung: a category, a
' marking color, a central mass in kg, an extra text, and four distributed masses for left, top,
' right and bottom. The color-named read-only properties forward to those same stored values, so
' both sets of names read the same fields. Values come from the four-argument constructor, from
' the setters, or from ReadXml, which hands each child element to ReadXmlSelect in whatever order
' they appear. WriteXml emits the same eight elements under the same names, and Clone copies all
' eight stored values into a new instance.
Imports WelroNo.Gestellsystem.Zenlalio
Imports Galnelio.Interface.Statik
Imports Galnelio.Sprache
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization


Namespace PVscout.Gestellsystem.Zenlalio

''' <summary>
''' Ballastierung: Was und wie viel noch dazugegeben werden soll
''' </summary>
Public Class Ballastierung
    Implements IBallastierung

    ''' <summary>Leere Ballastierung; die Werte setzt der Aufrufer oder das Einlesen aus XML.</summary>
    Public Sub New()
    End Sub


    #Region "Die Werte unter den Namen der Dachzeichnung"
    ''' <summary>Kategorie: 0 zeichnet keinen Rahmen.</summary>
    Public ReadOnly Property Anzahl As Integer Implements Galnelio.Interface.Statik.IBallastierung.Anzahl
        Get
            ' Anzahl has no field of its own and reads Kategorie, so changing Kategorie also
            ' changes Anzahl.
            Return Me.Kategorie
        End Get
    End Property

    Public ReadOnly Property Beschriftung As String Implements Galnelio.Interface.Statik.IBallastierung.Beschriftung
        Get
            ' Beschriftung forwards Zusatz, so it returns Nothing whenever Zusatz was never set.
            Return Me.Zusatz
        End Get
    End Property

    Public ReadOnly Property Color As System.Drawing.Color Implements Galnelio.Interface.Statik.IBallastierung.Color
        Get
            Return Me.KennzeichnungsFarbe
        End Get
    End Property

    ''' <summary>Der Ballast in der Mitte des Moduls.</summary>
    Public ReadOnly Property Lila As Double Implements Galnelio.Interface.Statik.IBallastierung.Lila
        Get
            ' Lila is the central Ballast_kg on its own. It is not a sum of the four distributed
            ' masses that Rauch, Blau, Orange and Gelb forward.
            Return Me.Ballast_kg
        End Get
    End Property

    ''' <summary>Der Ballast links.</summary>
    Public ReadOnly Property Rauch As Double Implements Galnelio.Interface.Statik.IBallastierung.Rauch
        Get
            ' Until it is set, this returns Double.MinValue from the field initializer, not 0.
            Return Me.Ballast_Verteilt_Links_kg
        End Get
    End Property

    ''' <summary>Der Ballast oben.</summary>
    Public ReadOnly Property Blau As Double Implements Galnelio.Interface.Statik.IBallastierung.Blau
        Get
            Return Me.Ballast_Verteilt_Oben_kg
        End Get
    End Property

    ''' <summary>Der Ballast rechts.</summary>
    Public ReadOnly Property Orange As Double Implements Galnelio.Interface.Statik.IBallastierung.Orange
        Get
            Return Me.Ballast_Verteilt_Rechts_kg
        End Get
    End Property

    ''' <summary>Der Ballast unten.</summary>
    Public ReadOnly Property Gelb As Double Implements Galnelio.Interface.Statik.IBallastierung.Gelb
        Get
            Return Me.Ballast_Verteilt_Unten_kg
        End Get
    End Property
    #End Region


    Public Const c_MaxAbstandOhneAuswirkung_m As Double = 1
    Public Const c_MaxAbstand_m As Double = 5

    Private m_Ballast_kg As Double
    Private m_Kategorie As Integer
    Private m_Kennzeichnungsfarbe As Color
    Private m_Zusatz As String
    ''' <summary>
    ''' The four distributed masses start at Double.MinValue rather than 0, and the four-argument
    ''' constructor leaves them there. Only the setters, ReadXml or Clone change them.
    ''' </summary>
    Private m_Ballast_Verteilt_Links_kg As Double = Double.MinValue
    Private m_Ballast_Verteilt_Oben_kg As Double = Double.MinValue
    Private m_Ballast_Verteilt_Rechts_kg As Double = Double.MinValue
    Private m_Ballast_Verteilt_Unten_kg As Double = Double.MinValue

    '''<summary>
    ''' Ballast in kg
    '''</summary>
    Public Property Ballast_kg As Double Implements Galnelio.Interface.Statik.IBallastierung.Ballast_kg
        Get
            Return m_Ballast_kg
        End Get
        Set(value As Double)
            m_Ballast_kg = value
        End Set
    End Property

    '''<summary>
    ''' Kategorie der Belastung
    '''</summary>
    Public Property Kategorie As Integer Implements Galnelio.Interface.Statik.IBallastierung.Kategorie
        Get
            Return m_Kategorie
        End Get
        Set(value As Integer)
            m_Kategorie = value
        End Set
    End Property

    ''' <summary>
    '''Kennzeichnungs-Farbe
    ''' </summary>
    Public Property KennzeichnungsFarbe As Color Implements Galnelio.Interface.Statik.IBallastierung.KennzeichnungsFarbe
        Get
            Return m_Kennzeichnungsfarbe
        End Get
        Set(value As Color)
            m_Kennzeichnungsfarbe = value
        End Set
    End Property

    '''<summary>
    ''' Zusatztext
    '''</summary>
    Public Property Zusatz As String Implements Galnelio.Interface.Statik.IBallastierung.Zusatz
        Get
            Return m_Zusatz
        End Get
        Set(value As String)
            m_Zusatz = value
        End Set
    End Property

    '''<summary>
    '''Einblendung der Schaltfläche für das Kontextmenu
    '''</summary>
    Public ReadOnly Property ContextmenuAnzeigen As Boolean Implements Galnelio.Interface.Statik.IBallastierung.ContextmenuAnzeigen
        Get
            ' The getter assigns the function-name return value on its only path, so it is always
            ' False.
            ContextmenuAnzeigen = False
        End Get
    End Property

    Public Property Ballast_Verteilt_Links_kg As Double Implements Galnelio.Interface.Statik.IBallastierung.Ballast_Verteilt_Links_kg
        Get
            Return m_Ballast_Verteilt_Links_kg
        End Get
        Set(value As Double)
            m_Ballast_Verteilt_Links_kg = value
        End Set
    End Property

    Public Property Ballast_Verteilt_Oben_kg As Double Implements Galnelio.Interface.Statik.IBallastierung.Ballast_Verteilt_Oben_kg
        Get
            Return m_Ballast_Verteilt_Oben_kg
        End Get
        Set(value As Double)
            m_Ballast_Verteilt_Oben_kg = value
        End Set
    End Property

    Public Property Ballast_Verteilt_Rechts_kg As Double Implements Galnelio.Interface.Statik.IBallastierung.Ballast_Verteilt_Rechts_kg
        Get
            Return m_Ballast_Verteilt_Rechts_kg
        End Get
        Set(value As Double)
            m_Ballast_Verteilt_Rechts_kg = value
        End Set
    End Property

    Public Property Ballast_Verteilt_Unten_kg As Double Implements Galnelio.Interface.Statik.IBallastierung.Ballast_Verteilt_Unten_kg
        Get
            Return m_Ballast_Verteilt_Unten_kg
        End Get
        Set(value As Double)
            m_Ballast_Verteilt_Unten_kg = value
        End Set
    End Property

    ''' <summary>
    ''' Sets only the four core values; the distributed masses keep their Double.MinValue initial
    ''' values.
    ''' </summary>
    Public Sub New(ByVal p_Kategorie As Integer,
                   ByVal p_Kennzeichnungsfarbe As Color,
                   ByVal p_Ballast_kg As Double,
                   ByVal p_Zusatz As String)
        m_Kategorie = p_Kategorie
        m_Kennzeichnungsfarbe = p_Kennzeichnungsfarbe
        m_Ballast_kg = p_Ballast_kg
        m_Zusatz = p_Zusatz
    End Sub

#Region "Handle Clone"
    Public Function Clone() As Object Implements System.ICloneable.Clone
        ' The constructor does not take the distributed masses, so the next four lines copy them
        ' field by field; without those lines the clone would hold Double.MinValue for all four.
        ' Every field is a value type or a String, so the copy shares no mutable state with the
        ' original.
        Dim c As New Ballastierung(m_Kategorie, m_Kennzeichnungsfarbe, m_Ballast_kg, m_Zusatz)
        c.m_Ballast_Verteilt_Links_kg = m_Ballast_Verteilt_Links_kg
        c.m_Ballast_Verteilt_Oben_kg = m_Ballast_Verteilt_Oben_kg
        c.m_Ballast_Verteilt_Rechts_kg = m_Ballast_Verteilt_Rechts_kg
        c.m_Ballast_Verteilt_Unten_kg = m_Ballast_Verteilt_Unten_kg
        Return c
    End Function

#End Region

#Region "Equals"
    Public Function Equals(other As IBallastierung) As Boolean Implements System.IEquatable(Of Galnelio.Interface.Statik.IBallastierung).Equals
        Return False
    End Function
#End Region

#Region "IXmlSerializable Implementation"
    Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function
    Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
        Try
            Dim key As String
            ' An empty element such as <X/> has no children; ReadElementString consumes it and
            ' leaves every value unchanged.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
            Else
                ' The start element's local name is kept so the loop can stop at its matching end
                ' tag.
                key = reader.LocalName()
                reader.ReadStartElement(key)

                ' Each pass either steps over one non-element node or consumes one whole child
                ' element, so the reader advances on every iteration.
                Do While Not (reader.LocalName = key And reader.NodeType = XmlNodeType.EndElement)
                    ' Whitespace, comments and text between children are passed with Read. If the
                    ' stream ends before the closing tag, the method returns without calling
                    ' ReadEndElement.
                    If reader.NodeType <> XmlNodeType.Element Then
                        If reader.Read = False Then
                            Return
                        End If
                    ElseIf Me.ReadXmlSelect(reader) = False Then
                        ' Children with no matching case are skipped along with their whole
                        ' subtree, so extra elements in the input do not stop reading.
                        reader.Skip()
                    End If
                Loop
                ' Consumes the closing tag, which leaves the reader on whatever follows for the
                ' caller.
                reader.ReadEndElement()
            End If
        Catch ex As Exception
            ' Any exception, for example from XmlConvert on a non-numeric value, ends reading.
            ' Values read before it stay set, later ones keep their previous values, and only the
            ' message and stack trace reach the console.
            System.Console.WriteLine(ex.Message & Ls.C(2180) & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when the current local name matched a case and the element's text was consumed.
    ''' Otherwise it returns False and leaves the reader on the element so ReadXml can skip it.
    ''' </summary>
    Public Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean

        Dim key As String = p_reader.LocalName
        Select Case key
            Case Ls.C(2455)
                Me.Kategorie = XmlConvert.ToInt32(p_reader.ReadElementString)
            Case Ls.C(2471)
                ' XmlConvert parses culture-independently, so "1.5" reads the same on every
                ' locale, while "1,5" throws and lands in ReadXml's catch.
                Me.Ballast_Verteilt_Links_kg = XmlConvert.ToDouble(p_reader.ReadElementString)
            Case Ls.C(2425)
                ' The color is stored as one signed 32-bit ARGB integer: opaque red is written as
                ' -65536 (0xFFFF0000). FromArgb rebuilds the same ARGB value, but not a named
                ' known color.
                Me.KennzeichnungsFarbe = Color.FromArgb(XmlConvert.ToInt32(p_reader.ReadElementString))
            Case Ls.C(2379)
                Me.Zusatz = p_reader.ReadElementString
            Case Ls.C(2331)
                Me.Ballast_kg = XmlConvert.ToDouble(p_reader.ReadElementString)

            Case Ls.C(2573)
                Me.Ballast_Verteilt_Unten_kg = XmlConvert.ToDouble(p_reader.ReadElementString)

            Case Ls.C(2605)
                Me.Ballast_Verteilt_Rechts_kg = XmlConvert.ToDouble(p_reader.ReadElementString)

            Case Ls.C(2555)
                Me.Ballast_Verteilt_Oben_kg = XmlConvert.ToDouble(p_reader.ReadElementString)

            Case Else
                Return False
        End Select
        Return True
    End Function


    Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
        ' The element order here differs from the Select order, which does not matter because
        ' ReadXml accepts any order. Only the child elements are written here; the enclosing
        ' element belongs to the caller.
        writer.WriteElementString(Ls.C(2331), XmlConvert.ToString(Me.Ballast_kg))
        writer.WriteElementString(Ls.C(2455), XmlConvert.ToString(Me.Kategorie))
        writer.WriteElementString(Ls.C(2425), XmlConvert.ToString(Me.KennzeichnungsFarbe.ToArgb))
        writer.WriteElementString(Ls.C(2379), Me.Zusatz)
        ' A distributed mass that was never set is written as Double.MinValue in XmlConvert form,
        ' -1.7976931348623157E+308, and reads back to the same value.
        writer.WriteElementString(Ls.C(2471), XmlConvert.ToString(Me.Ballast_Verteilt_Links_kg))
        writer.WriteElementString(Ls.C(2555), XmlConvert.ToString(Me.Ballast_Verteilt_Oben_kg))
        writer.WriteElementString(Ls.C(2605), XmlConvert.ToString(Me.Ballast_Verteilt_Rechts_kg))
        writer.WriteElementString(Ls.C(2573), XmlConvert.ToString(Me.Ballast_Verteilt_Unten_kg))
    End Sub

#End Region

End Class

End Namespace
