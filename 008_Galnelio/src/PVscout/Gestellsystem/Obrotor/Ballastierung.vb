' Holds one ballast entry for a roof drawing: a category, a marking colour, a central mass in kg,
' a label text and four masses spread to the left, top, right and bottom. The first group of
' read-only properties only forwards to the stored properties, so both views always read the same
' fields. Values come in through the constructor, the setters or ReadXml, which steps through
' child elements and passes each one to ReadXmlSelect. WriteXml writes the same element names that
' ReadXmlSelect reads, so written output can be read back into an instance. Clone copies all eight
' stored values, including the four spread masses the constructor does not take.
Imports System.Xml

Namespace PVscout.Gestellsystem.Obrotor

Public Class Ballastierung : Implements Galnelio.Interface.Statik.IBallastierung

    #Region "Die Werte unter den Namen der Dachzeichnung"
    ''' <summary>Kategorie: 0 zeichnet keinen Rahmen.</summary>
    Public ReadOnly Property Anzahl As Integer Implements Galnelio.Interface.Statik.IBallastierung.Anzahl
        Get
            ' No separate count is stored, so any change to Kategorie through its setter or
            ' ReadXml shows up here at once.
            Return Me.Kategorie
        End Get
    End Property

    Public ReadOnly Property Beschriftung As String Implements Galnelio.Interface.Statik.IBallastierung.Beschriftung
        Get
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
            Return Me.Ballast_kg
        End Get
    End Property

    ''' <summary>Der Ballast links.</summary>
    Public ReadOnly Property Rauch As Double Implements Galnelio.Interface.Statik.IBallastierung.Rauch
        Get
            ' Rauch, Blau, Orange and Gelb return the spread fields unchanged, so an entry built
            ' only through the constructor reports Double.MinValue for each of them.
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


    ''' <summary>
    ''' These four fields are the ones set by the constructor; the spread masses are declared
    ''' further down with their own initialisers.
    ''' </summary>
    Private m_Ballast_kg As Double
    Private m_Kategorie As Integer
    Private m_Kennzeichnungsfarbe As System.Drawing.Color
    Private m_Zusatz As String

    ''' <summary>
    ''' There is no parameter for the four spread masses, so they keep their Double.MinValue
    ''' initialisers until a setter, ReadXml or Clone assigns them.
    ''' </summary>
    Public Sub New(ByVal p_Kategorie As Integer, ByVal p_Kennzeichnungsfarbe As System.Drawing.Color, ByVal p_Ballast_kg As Double, ByVal p_Zusatz As String)

        m_Kategorie = p_Kategorie
        m_Kennzeichnungsfarbe = p_Kennzeichnungsfarbe
        m_Ballast_kg = p_Ballast_kg

        m_Zusatz = p_Zusatz

    End Sub

    Public Property Ballast_kg() As Double Implements Galnelio.Interface.Statik.IBallastierung.Ballast_kg
        Get
            Return m_Ballast_kg
        End Get
        Set(ByVal value As Double)
            m_Ballast_kg = value
        End Set
    End Property

    Public Property Kategorie() As Integer Implements Galnelio.Interface.Statik.IBallastierung.Kategorie
        Get
            Return m_Kategorie
        End Get
        Set(ByVal value As Integer)
            m_Kategorie = value
        End Set
    End Property

    Public Property KennzeichnungsFarbe() As System.Drawing.Color Implements Galnelio.Interface.Statik.IBallastierung.KennzeichnungsFarbe
        Get
            Return m_Kennzeichnungsfarbe
        End Get
        Set(ByVal value As System.Drawing.Color)
            m_Kennzeichnungsfarbe = value
        End Set
    End Property

    Public Property Zusatz() As String Implements Galnelio.Interface.Statik.IBallastierung.Zusatz
        Get
            Return m_Zusatz
        End Get
        Set(ByVal value As String)
            m_Zusatz = value
        End Set
    End Property

    ''' <summary>
    ''' Always False, and there is no setter.
    ''' </summary>
    Public ReadOnly Property ContextmenuAnzeigen() As Boolean Implements Galnelio.Interface.Statik.IBallastierung.ContextmenuAnzeigen
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The constructor covers only four values, so the four spread fields are copied directly
    ''' afterwards; without those lines the copy would report Double.MinValue for every side.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone

        Dim c As New Ballastierung(m_Kategorie, m_Kennzeichnungsfarbe, m_Ballast_kg, m_Zusatz)
        c.m_Ballast_Verteilt_Links_kg = m_Ballast_Verteilt_Links_kg
        c.m_Ballast_Verteilt_Oben_kg = m_Ballast_Verteilt_Oben_kg
        c.m_Ballast_Verteilt_Rechts_kg = m_Ballast_Verteilt_Rechts_kg
        c.m_Ballast_Verteilt_Unten_kg = m_Ballast_Verteilt_Unten_kg
        Return c

    End Function

#Region "pesudo zum erstellen"

    Public Overloads Function Equals(ByVal other As Galnelio.Interface.Statik.IBallastierung) As Boolean Implements System.IEquatable(Of Galnelio.Interface.Statik.IBallastierung).Equals

    End Function

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema

    End Function

    ''' <summary>
    ''' Expects the reader to be on the wrapper element. An empty wrapper is consumed and every
    ''' value stays as it was.
    ''' </summary>
    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml

        Dim localName As String

        Try
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Return
            Else
                ' The wrapper's own name is kept so the loop below can recognise its matching end
                ' tag.
                localName = reader.LocalName
                reader.ReadStartElement(localName)
            End If
            ' Child elements go to ReadXmlSelect, which consumes each one by reading its text or
            ' skipping it, so every pass moves the reader forward. Other nodes such as whitespace
            ' are stepped over with Read; if input ends first, the method returns without reading
            ' an end tag.
            While Not (reader.LocalName = localName And reader.NodeType = System.Xml.XmlNodeType.EndElement)
                If reader.NodeType = System.Xml.XmlNodeType.Element Then
                    If ReadXmlSelect(reader) Then
                        Continue While
                    Else
                        reader.Skip()
                    End If
                Else
                    If Not reader.Read() Then
                        Return
                    End If
                End If
            End While
            ' Consumes the closing wrapper tag, leaving the reader on whatever follows it.
            reader.ReadEndElement()
        Catch ex As Exception
            ' Any exception is only written to the console, and the object keeps the values read
            ' before the failure.
            Console.WriteLine(ex.Message & "" & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Chooses the target by the element's local name. Each known case uses ReadElementString,
    ''' which returns the text and moves past the end tag. For example,
    ''' &lt;Ballast_kg&gt;12.5&lt;/Ballast_kg&gt; sets Ballast_kg to 12.5 through XmlConvert's
    ''' culture-independent format, and text that does not parse throws up to ReadXml's catch.
    ''' </summary>
    Public Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean

        Dim vstrName As String

        Dim intI As Integer = 0

        With p_reader

            vstrName = .LocalName

            Select Case vstrName

                Case "Ballast_kg"
                    Me.Ballast_kg = XmlConvert.ToDouble(p_reader.ReadElementString)
                Case "Kategorie"
                    Me.Kategorie = XmlConvert.ToInt32(p_reader.ReadElementString)
                Case "KennzeichnungsFarbe"
                    ' The colour is stored as one signed ARGB integer: opaque red (alpha 255, red
                    ' 255) is 0xFFFF0000, which is written as -65536, and FromArgb(-65536) gives
                    ' the same colour back.
                    Me.KennzeichnungsFarbe = Color.FromArgb(XmlConvert.ToInt32(p_reader.ReadElementString))
                Case "Zusatz"
                    Me.Zusatz = (p_reader.ReadElementString())
                Case "Ballast_Verteilt_Links_kg"
                    Me.Ballast_Verteilt_Links_kg = XmlConvert.ToDouble(p_reader.ReadElementString)
                Case "Ballast_Verteilt_Oben_kg"
                    Me.Ballast_Verteilt_Oben_kg = XmlConvert.ToDouble(p_reader.ReadElementString)
                Case "Ballast_Verteilt_Rechts_kg"
                    Me.Ballast_Verteilt_Rechts_kg = XmlConvert.ToDouble(p_reader.ReadElementString)
                Case "Ballast_Verteilt_Unten_kg"
                    Me.Ballast_Verteilt_Unten_kg = XmlConvert.ToDouble(p_reader.ReadElementString)
                ' Elements with unknown names are skipped together with everything inside them.
                Case Else
                    p_reader.Skip()

            End Select

        End With

        ' Returns True in every branch, because each case has already moved the reader past the
        ' element.
        Return True

    End Function

    ''' <summary>
    ''' Writes only the eight child elements. The enclosing start and end tags are left to the
    ''' caller, which matches ReadXml consuming them itself.
    ''' </summary>
    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

        With writer

            .WriteElementString("Ballast_kg", XmlConvert.ToString(Me.Ballast_kg))
            .WriteElementString("Kategorie", XmlConvert.ToString(Me.Kategorie))
            ' Written as the ToArgb integer, the form that ReadXmlSelect passes to FromArgb.
            .WriteElementString("KennzeichnungsFarbe", XmlConvert.ToString(Me.KennzeichnungsFarbe.ToArgb))
            .WriteElementString("Zusatz", Me.Zusatz)
            ' A side that was never set is written as the text form of Double.MinValue.
            .WriteElementString("Ballast_Verteilt_Links_kg", XmlConvert.ToString(Me.Ballast_Verteilt_Links_kg))
            .WriteElementString("Ballast_Verteilt_Oben_kg", XmlConvert.ToString(Me.Ballast_Verteilt_Oben_kg))
            .WriteElementString("Ballast_Verteilt_Rechts_kg", XmlConvert.ToString(Me.Ballast_Verteilt_Rechts_kg))
            .WriteElementString("Ballast_Verteilt_Unten_kg", XmlConvert.ToString(Me.Ballast_Verteilt_Unten_kg))

        End With

    End Sub

    ''' <summary>
    ''' The four spread-mass properties assign and return their fields with no range check, so
    ''' negative values or Double.MinValue pass through unchanged.
    ''' </summary>
    Public Property Ballast_Verteilt_Links_kg() As Double Implements Galnelio.Interface.Statik.IBallastierung.Ballast_Verteilt_Links_kg
        Get
            Return m_Ballast_Verteilt_Links_kg
        End Get
        Set(ByVal value As Double)
            m_Ballast_Verteilt_Links_kg = value
        End Set
    End Property
    ''' <summary>
    ''' Starts at Double.MinValue. The same holds for the other three spread fields below.
    ''' </summary>
    Dim m_Ballast_Verteilt_Links_kg As Double = Double.MinValue
    Public Property Ballast_Verteilt_Oben_kg() As Double Implements Galnelio.Interface.Statik.IBallastierung.Ballast_Verteilt_Oben_kg
        Get
            Return m_Ballast_Verteilt_Oben_kg
        End Get
        Set(ByVal value As Double)
            m_Ballast_Verteilt_Oben_kg = value
        End Set
    End Property
    Dim m_Ballast_Verteilt_Oben_kg As Double = Double.MinValue
    Public Property Ballast_Verteilt_Rechts_kg() As Double Implements Galnelio.Interface.Statik.IBallastierung.Ballast_Verteilt_Rechts_kg
        Get
            Return m_Ballast_Verteilt_Rechts_kg
        End Get
        Set(ByVal value As Double)
            m_Ballast_Verteilt_Rechts_kg = value
        End Set
    End Property
    Dim m_Ballast_Verteilt_Rechts_kg As Double = Double.MinValue
    Public Property Ballast_Verteilt_Unten_kg() As Double Implements Galnelio.Interface.Statik.IBallastierung.Ballast_Verteilt_Unten_kg
        Get
            Return m_Ballast_Verteilt_Unten_kg
        End Get
        Set(ByVal value As Double)
            m_Ballast_Verteilt_Unten_kg = value
        End Set
    End Property
    Dim m_Ballast_Verteilt_Unten_kg As Double = Double.MinValue

#End Region

End Class

End Namespace
