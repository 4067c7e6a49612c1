' Holds one terminal's wiring: how many strings, how many modules each string has, and the MPPT
' input they feed. The three counts are saved as XML attributes and restored from them, and two
' terminals compare equal when all three match. KonvertToData copies the counts into an Auslegung
' data record. Many properties are different names for the same two backing fields, so writing
' through any one of them changes all the others.
#Region "Imports"

Imports System.Drawing.Drawing2D
Imports System.Security.Permissions
Imports Galnelio.Helper
Imports System.Xml
Imports System.Xml.Serialization
Imports System
Imports PVscout.Sprache

#End Region

Namespace Datentypen

    Partial Public Class Anschlussklemme
        Implements IXmlSerializable
        Implements Galnelio.Interface.Strangverschaltung.Anschlussklemme.IData

        ''' <summary>
        ''' Returning Nothing here is the usual answer for IXmlSerializable; the layout is set
        ''' entirely by ReadXml and WriteXml.
        ''' </summary>
        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function

        Public Sub ReadXml(ByVal p_reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml

            Try

                ' Only the three known attribute names are read, and any other attribute is
                ' skipped. If an attribute is missing, its field keeps whatever value it had
                ' before the call.
                While p_reader.MoveToNextAttribute

                    Select Case p_reader.Name
                        ' XmlConvert.ToInt32 throws on text that is not an integer or that is out
                        ' of Int32 range. The Catch below logs that failure and passes it on.
                        Case "AnzahlStrings" : m_AnzStrings = XmlConvert.ToInt32(p_reader.Value)
                        Case "AnzahlModuleProString" : m_AnzModuleProString = XmlConvert.ToInt32(p_reader.Value)
                        Case "Mppt" : m_Mppt = XmlConvert.ToInt32(p_reader.Value)
                    End Select

                End While

                ' ReadElementString first moves from the last attribute back to the owning
                ' element, then moves past its end tag, leaving the reader on the next node for
                ' the caller. It throws if the element contains child elements.
                p_reader.ReadElementString()

            Catch ex As Exception
                Console.WriteLine("Deserialisierung fehlgeschlagen: " & ex.Message & " " & ex.StackTrace)
                ' A bare Throw rethrows the original exception with its stack trace intact, so the
                ' caller still sees the failure.
                Throw
            End Try

        End Sub

        Public Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

            ' Only attributes are written here; the serializer writes the element's start and end
            ' tags. InterneVerschaltungsIndex is not written, so after a save and load it is 0.
            p_writer.WriteAttributeString("AnzahlStrings", XmlConvert.ToString(m_AnzStrings))
            p_writer.WriteAttributeString("AnzahlModuleProString", XmlConvert.ToString(m_AnzModuleProString))
            p_writer.WriteAttributeString("Mppt", XmlConvert.ToString(m_Mppt))

        End Sub

#Region "Konstruktor"

        Public Sub New()
            Initialisiere()
        End Sub

        ''' <summary>
        ''' The parameter order is modules per string first, then strings, which is the reverse of
        ''' the order the attributes are written.
        ''' </summary>
        Public Sub New(ByVal p_AnzModuleProString As Integer, ByVal p_AnzStrings As Integer, ByVal p_Mppt As Integer)
            Initialisiere()
            Me.m_AnzModuleProString = p_AnzModuleProString
            Me.m_AnzStrings = p_AnzStrings
            Me.m_Mppt = p_Mppt
        End Sub

        Public Function Copy() As Anschlussklemme
            ' The copy has InterneVerschaltungsIndex 0, because the constructor does not take that
            ' value.
            Return New Anschlussklemme(Me.m_AnzModuleProString, Me.m_AnzStrings, Me.m_Mppt)
        End Function

#End Region

#Region "Public Overrides Functions"

        Public Overrides Function ToString() As String
            ' Singular and plural word forms are chosen separately for the two counts. For
            ' example, 1 string with 10 modules gives the singular form for the terminal and the
            ' plural form for the modules.
            Dim anschluss As String = Sprache.getText("IstAnschluesse")
            If Me.AnzahlStrings = 1 Then
                anschluss = Sprache.getText("IstAnschluss")
            End If
            Dim module_ As String = Sprache.getText("IstModule")
            If Me.AnzahlModuleProString = 1 Then
                module_ = Sprache.getText("IstModul")
            End If
            Return Me.AnzahlStrings & " " & anschluss & Sprache.getText("IstMppt") & Me.AnzahlModuleProString & " " & module_
        End Function

        Public Overloads Shared Function Equals(ByVal p_objA As Anschlussklemme, ByVal p_objB As Anschlussklemme) As Boolean

            ' After these three checks, both arguments are known to be non-null, so the property
            ' reads below are safe to make. InterneVerschaltungsIndex is not compared.
            If p_objA Is Nothing And p_objB Is Nothing Then Return True
            If Not p_objA Is Nothing And p_objB Is Nothing Then Return False
            If p_objA Is Nothing And Not p_objB Is Nothing Then Return False
            If p_objA.AnzahlModuleProString <> p_objB.AnzahlModuleProString Then Return False
            If p_objA.AnzahlStrings <> p_objB.AnzahlStrings Then Return False
            If p_objA.Mppt <> p_objB.Mppt Then Return False
            Return True

        End Function

        Public Overloads Function Equals(ByVal p_obj As Anschlussklemme) As Boolean
            ' Overload resolution picks the shared two-argument Equals, so null handling matches
            ' the = operator.
            Return Equals(Me, p_obj)
        End Function

        Public Overloads Shared Operator =(ByVal p_objA As Anschlussklemme, _
                                               ByVal p_objB As Anschlussklemme) As Boolean

            Return Equals(p_objA, p_objB)

        End Operator

        Public Overloads Shared Operator <>(ByVal p_objA As Anschlussklemme, _
                                                   ByVal p_objB As Anschlussklemme) As Boolean

            Return Not Equals(p_objA, p_objB)

        End Operator

#End Region

#Region "Public Properties"

        Public Property AnzahlStrings() As Integer Implements Galnelio.Interface.Strangverschaltung.Anschlussklemme.IData.AnzahlStrings
            Get
                Return m_AnzStrings
            End Get
            Set(ByVal value As Integer)
                m_AnzStrings = value
            End Set
        End Property

        Public Property AnzahlModuleProString() As Integer Implements Galnelio.Interface.Strangverschaltung.Anschlussklemme.IData.AnzahlModuleProString
            Get
                Return m_AnzModuleProString
            End Get
            Set(ByVal value As Integer)
                m_AnzModuleProString = value
            End Set
        End Property

        ' The roof whose modules hang at the terminal (0 with one roof); the design of several roofs sets it, and the
        ' string wiring of a combination files the terminal's strings under it.
        <System.Xml.Serialization.XmlIgnore()> Public Property InterneVerschaltungsIndex As Integer Implements Galnelio.Interface.Strangverschaltung.Anschlussklemme.IData.InterneVerschaltungsIndex

        ''' <summary>
        ''' Mppt is not part of the IData interface, so callers that see the object only through
        ''' IData cannot reach it.
        ''' </summary>
        Public Property Mppt() As Integer
            Get
                Return m_Mppt
            End Get
            Set(ByVal value As Integer)
                m_Mppt = value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Gibt die Anzahl der Module zurück, die durch diese Anschlussklemme verkabelt werden.
        ''' </summary>
        Public Function getAnzahlModule() As Integer
            ' Example: 3 strings of 12 modules give 36. With VB's default overflow checking, a
            ' product larger than Int32 throws.
            Return Me.AnzahlModuleProString * Me.AnzahlStrings
        End Function

        ''' <summary>
        ''' Only the counts, the MPPT and the wiring index are carried over. Ausrichtung and Neigung
        ''' are set to 0 and PVModul to Nothing.
        ''' </summary>
        Public Function KonvertToData() As Galnelio.Auslegung.Anschlussklemme.Data Implements Galnelio.Interface.Strangverschaltung.Anschlussklemme.IData.KonvertToData
            Dim data As New Galnelio.Auslegung.Anschlussklemme.Data
            With data
                .AnzModuleProString = Me.AnzahlModuleProString
                .AnzStrings = Me.AnzahlStrings
                .Ausrichtung = 0
                .InterneVerschaltungsIndex = Me.InterneVerschaltungsIndex
                .MPPT = Me.Mppt
                .Neigung = 0
                .PVModul = Nothing
            End With

            Return data
        End Function

        ' The same values under the names Galnelio.Verschaltung reads them by.
        Public Property AnzahlStraenge() As Integer
            Get
                Return m_AnzStrings
            End Get
            Set(ByVal value As Integer)
                m_AnzStrings = value
            End Set
        End Property

        Public Property AnzahlModuleProStrang() As Integer
            Get
                Return m_AnzModuleProString
            End Get
            Set(ByVal value As Integer)
                m_AnzModuleProString = value
            End Set
        End Property

        ''' <summary>
        ''' This read-only alias and the ones after it always reflect the current field values,
        ''' because nothing is cached.
        ''' </summary>
        Public ReadOnly Property Anzahl_Straenge() As Integer
            Get
                Return m_AnzStrings
            End Get
        End Property

        Public ReadOnly Property Anzahl_Module_im_Strang() As Integer
            Get
                Return m_AnzModuleProString
            End Get
        End Property

        ''' <summary>
        ''' Both AnzahlModule and AnzahlPVModule compute the product on each call, through
        ''' getAnzahlModule.
        ''' </summary>
        Public ReadOnly Property AnzahlModule() As Integer
            Get
                Return getAnzahlModule()
            End Get
        End Property

        Public ReadOnly Property AnzahlPVModule() As Integer
            Get
                Return getAnzahlModule()
            End Get
        End Property

        ''' <summary>
        ''' These three fields are the only serialized state. Every alias property reads or writes
        ''' one of them.
        ''' </summary>
        Private m_AnzStrings As Integer
        Private m_AnzModuleProString As Integer
        Private m_Mppt As Integer

        ' Die Strangzuordnung der Verschaltung liest Stränge und Module je Strang unter diesen Namen.
        Public ReadOnly Property Strangzahl() As Integer
            Get
                Return m_AnzStrings
            End Get
        End Property

        ''' <summary>
        ''' This is the same value as AnzahlModuleProString, under another name.
        ''' </summary>
        Public ReadOnly Property ModulanzahlJeStrang() As Integer
            Get
                Return m_AnzModuleProString
            End Get
        End Property

    End Class

End Namespace
