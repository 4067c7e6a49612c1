' Holds one module's ballast setting: a category, a marker colour, a central weight in kg, a
' free-text note and four spread weights for left, top, right and bottom. Read-only aliases under
' the drawing's names forward to the editable properties, so each value is reachable under two
' names. Values come either from the four-argument constructor or from ReadXml, which fills only
' the child elements it finds. WriteXml writes each field as a child element whose name must match
' a ReadXmlSelect case, so the two lists have to be changed together.
Imports Galnelio.Interface

Imports System.Xml.Serialization
Imports Microsoft.VisualBasic

Namespace PVscout.Gestellsystem.Renvotro
    Public Class Ballastierung
        Implements Galnelio.Interface.Statik.IBallastierung

        ''' <summary>Leere Ballastierung; die Werte setzt der Aufrufer oder das Einlesen aus XML.</summary>
        Public Sub New()
        End Sub


        #Region "Die Werte unter den Namen der Dachzeichnung"
        ''' <summary>Kategorie: 0 zeichnet keinen Rahmen.</summary>
        Public ReadOnly Property Anzahl As Integer Implements Galnelio.Interface.Statik.IBallastierung.Anzahl
            Get
                ' Anzahl holds no value of its own: it reads Kategorie, so setting Kategorie
                ' changes what Anzahl reports.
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
        ''' Backing fields. After the parameterless constructor every number is 0, the colour is
        ''' Color.Empty and the note is Nothing, because VB gives fields their default values.
        ''' </summary>
        Private m_Ballast_kg As Double
        Private m_Kategorie As Integer
        Private m_Kennzeichnungsfarbe As Drawing.Color
        Private m_Zusatz As String

        ''' <summary>
        ''' The four spread weights have no other source of values. The roof-drawing aliases Rauch,
        ''' Blau, Orange and Gelb read these fields through their properties.
        ''' </summary>
        Private m_Ballast_Verteilt_Links_kg As Double
        Private m_Ballast_Verteilt_Oben_kg As Double
        Private m_Ballast_Verteilt_Rechts_kg As Double
        Private m_Ballast_Verteilt_Unten_kg As Double

        ''' <summary>
        ''' Sets the four base values. Unlike the parameterless constructor, it also marks all four
        ''' spread weights with Double.MinValue rather than leaving them at 0.
        ''' </summary>
        Public Sub New(ByVal p_Kategorie As Integer, _
                       ByVal p_Kennzeichnungsfarbe As Drawing.Color, _
                       ByVal p_Ballast_kg As Double, _
                       ByVal p_Zusatz As String)

            Me.Kategorie = p_Kategorie

            Me.KennzeichnungsFarbe = p_Kennzeichnungsfarbe

            Me.Ballast_kg = p_Ballast_kg

            Me.Zusatz = p_Zusatz

            ' Double.MinValue stays in place until a setter, ReadXml or Clone replaces it.
            ' WriteXml writes it out unchanged, and ReadXml reads it back unchanged.
            Me.Ballast_Verteilt_Links_kg = Double.MinValue

            Me.Ballast_Verteilt_Oben_kg = Double.MinValue

            Me.Ballast_Verteilt_Rechts_kg = Double.MinValue

            Me.Ballast_Verteilt_Unten_kg = Double.MinValue

        End Sub


        Public Property Ballast_kg() As Double Implements Galnelio.Interface.Statik.IBallastierung.Ballast_kg
            Get
                Return m_Ballast_kg
            End Get
            Set(value As Double)
                m_Ballast_kg = value
            End Set
        End Property

        Public Property Kategorie() As Integer Implements Galnelio.Interface.Statik.IBallastierung.Kategorie
            Get
                Return m_Kategorie
            End Get
            Set(value As Integer)
                m_Kategorie = value
            End Set
        End Property

        Public Property KennzeichnungsFarbe() As System.Drawing.Color Implements Galnelio.Interface.Statik.IBallastierung.KennzeichnungsFarbe
            Get
                Return m_Kennzeichnungsfarbe
            End Get
            Set(value As System.Drawing.Color)
                m_Kennzeichnungsfarbe = value
            End Set
        End Property

        Public Property Zusatz() As String Implements Galnelio.Interface.Statik.IBallastierung.Zusatz
            Get
                Return m_Zusatz
            End Get
            Set(value As String)
                m_Zusatz = value
            End Set
        End Property
        ''' <summary>
        ''' Always False, so this object never asks for a context menu.
        ''' </summary>
        Public ReadOnly Property ContextmenuAnzeigen As Boolean Implements Statik.IBallastierung.ContextmenuAnzeigen
            Get
                Return False
            End Get
        End Property
        Public Property Ballast_Verteilt_Links_kg() As Double Implements Galnelio.Interface.Statik.IBallastierung.Ballast_Verteilt_Links_kg
            Get
                Return m_Ballast_Verteilt_Links_kg
            End Get
            Set(value As Double)
                m_Ballast_Verteilt_Links_kg = value
            End Set
        End Property
        Public Property Ballast_Verteilt_Oben_kg() As Double Implements Galnelio.Interface.Statik.IBallastierung.Ballast_Verteilt_Oben_kg
            Get
                Return m_Ballast_Verteilt_Oben_kg
            End Get
            Set(value As Double)
                m_Ballast_Verteilt_Oben_kg = value
            End Set
        End Property
        Public Property Ballast_Verteilt_Rechts_kg() As Double Implements Galnelio.Interface.Statik.IBallastierung.Ballast_Verteilt_Rechts_kg
            Get
                Return m_Ballast_Verteilt_Rechts_kg
            End Get
            Set(value As Double)
                m_Ballast_Verteilt_Rechts_kg = value
            End Set
        End Property
        Public Property Ballast_Verteilt_Unten_kg() As Double Implements Galnelio.Interface.Statik.IBallastierung.Ballast_Verteilt_Unten_kg
            Get
                Return m_Ballast_Verteilt_Unten_kg
            End Get
            Set(value As Double)
                m_Ballast_Verteilt_Unten_kg = value
            End Set
        End Property


        ''' <summary>
        ''' The copy takes category, colour, weight and note, and the four spread values.
        ''' </summary>
        Public Function Clone() As Object Implements Galnelio.Interface.Statik.IBallastierung.Clone
            ' The constructor first sets the spread weights to Double.MinValue. The next four
            ' lines must run afterwards to overwrite them with this object's values. Color is a
            ' structure, so it is copied; the note string is shared, which is harmless because
            ' strings are immutable.
            Dim c As New Ballastierung(Me.m_Kategorie, Me.m_Kennzeichnungsfarbe, Me.m_Ballast_kg, Me.m_Zusatz)
            c.m_Ballast_Verteilt_Links_kg = m_Ballast_Verteilt_Links_kg
            c.m_Ballast_Verteilt_Oben_kg = m_Ballast_Verteilt_Oben_kg
            c.m_Ballast_Verteilt_Rechts_kg = m_Ballast_Verteilt_Rechts_kg
            c.m_Ballast_Verteilt_Unten_kg = m_Ballast_Verteilt_Unten_kg
            Return c
        End Function
        Public Overloads Function Equals(ByVal other As Galnelio.Interface.Statik.IBallastierung) As Boolean Implements Statik.IBallastierung.Equals

        End Function

#Region "Dateieinlesen und-speichern"

        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            ' Returning Nothing is the usual IXmlSerializable answer when no schema is supplied.
            Return Nothing


        End Function

        ' Aus der XML-Datei einlesen
        Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Dim elementname As String ' Variable wird benötigt, um zu schauen, welches Element der Reader gerade liest


            Try
                ' For a self-closing element such as <Ballastierung />, the reader only moves past
                ' it and no field is changed.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Return
                End If
                ' Remembers the wrapper's own name, so the loop stops at the matching end tag and
                ' not at the end of a nested child.
                elementname = reader.LocalName

                ' Beginne das erste Startelement der eigenen Klasse
                reader.ReadStartElement(elementname)

                ' Solange die Enddefinition (also Ende der eigenen Klasse) nicht erreicht ist
                While Not (reader.LocalName = elementname And reader.NodeType = System.Xml.XmlNodeType.EndElement)
                    ' Each child element is either consumed by ReadXmlSelect or skipped whole.
                    ' Either way the reader ends up after it, so the loop always advances. Element
                    ' order does not matter, and if a name appears twice, the last value wins.
                    If reader.NodeType = System.Xml.XmlNodeType.Element Then
                        If Not Me.ReadXmlSelect(reader) Then reader.Skip()
                    ElseIf Not reader.Read() Then
                        Return
                    End If
                End While
                ' Consumes the wrapper's end tag, so the caller's reader continues after this
                ' object.
                reader.ReadEndElement()
            Catch ex As Exception
                ' Any read or conversion error only goes to the console. Fields set before the
                ' failure keep their new values, the rest keep their old ones, and the reader
                ' stays wherever the error occurred.
                System.Console.WriteLine(ex.Message & ex.StackTrace)
            End Try
        End Sub

        ''' <summary>
        ''' Returns True only if it recognised the current element. In that case ReadElementString
        ''' has already moved the reader past the element's end tag. On False, nothing has been
        ''' read, and the caller must skip the element.
        ''' </summary>
        Public Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Dim elementname As String

            ' Lese den elementname
            elementname = p_reader.LocalName


            Select Case elementname


                ' XmlConvert parses with invariant formatting, independent of the machine's
                ' culture. Text that is not a number throws, and ReadXml catches the exception.
                Case "Ballast_kg" : Me.Ballast_kg = System.Xml.XmlConvert.ToDouble(p_reader.ReadElementString)
                Case "Kategorie" : Me.Kategorie = System.Xml.XmlConvert.ToInt32(p_reader.ReadElementString)
                ' The stored Int32 is the full ARGB value, alpha in the top byte; opaque red is
                ' stored as -65536. A named colour comes back as an unnamed Color with the same
                ' ARGB value.
                Case "KennzeichnungsFarbe" : Me.KennzeichnungsFarbe = Drawing.Color.FromArgb(System.Xml.XmlConvert.ToInt32(p_reader.ReadElementString))
                ' A note written from Nothing appears as an empty element and is read back as an
                ' empty string, not as Nothing.
                Case "Zusatz" : Me.Zusatz = p_reader.ReadElementString
                Case "Ballast_Verteilt_Links_kg" : Me.Ballast_Verteilt_Links_kg = System.Xml.XmlConvert.ToDouble(p_reader.ReadElementString)
                Case "Ballast_Verteilt_Oben_kg" : Me.Ballast_Verteilt_Oben_kg = System.Xml.XmlConvert.ToDouble(p_reader.ReadElementString)
                Case "Ballast_Verteilt_Rechts_kg" : Me.Ballast_Verteilt_Rechts_kg = System.Xml.XmlConvert.ToDouble(p_reader.ReadElementString)
                Case "Ballast_Verteilt_Unten_kg" : Me.Ballast_Verteilt_Unten_kg = System.Xml.XmlConvert.ToDouble(p_reader.ReadElementString)
                ' Unknown names, for example an element written by a newer WriteXml, are left for
                ' the caller to skip rather than treated as errors.
                Case Else : Return False
            End Select
            Return True

        End Function


        ' In die XML-Datei rausschreiben
        Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

            ' Only child elements are written here. The surrounding element comes from the caller,
            ' which matches ReadXml reading its own start and end tags.
            writer.WriteElementString("Ballast_kg", System.Xml.XmlConvert.ToString(Me.Ballast_kg))
            writer.WriteElementString("Kategorie", System.Xml.XmlConvert.ToString(Me.Kategorie))
            ' ToArgb packs alpha, red, green and blue into one Int32, the form that FromArgb in
            ' ReadXmlSelect expects.
            writer.WriteElementString("KennzeichnungsFarbe", System.Xml.XmlConvert.ToString(Me.KennzeichnungsFarbe.ToArgb))
            writer.WriteElementString("Zusatz", CStr(Me.Zusatz))

            ' The spread weights are written even when they still hold Double.MinValue, so that
            ' marker survives a save and load.
            writer.WriteElementString("Ballast_Verteilt_Links_kg", System.Xml.XmlConvert.ToString(Me.Ballast_Verteilt_Links_kg))
            writer.WriteElementString("Ballast_Verteilt_Oben_kg", System.Xml.XmlConvert.ToString(Me.Ballast_Verteilt_Oben_kg))
            writer.WriteElementString("Ballast_Verteilt_Rechts_kg", System.Xml.XmlConvert.ToString(Me.Ballast_Verteilt_Rechts_kg))
            writer.WriteElementString("Ballast_Verteilt_Unten_kg", System.Xml.XmlConvert.ToString(Me.Ballast_Verteilt_Unten_kg))

        End Sub

#End Region

    End Class


End Namespace
