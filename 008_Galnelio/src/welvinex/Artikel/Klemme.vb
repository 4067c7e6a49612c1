' Klemme models a clamp article for mounting PV modules. It adds to the base article a thickness
' range, a grounding flag, a gap between modules, an anodized flag and three nested type objects.
' ReadXml walks the child elements of the current element and passes each one to ReadXmlSelect,
' which handles this class's tags and hands any other tag to the base class. WriteXml writes the
' base properties first and then this class's fields, using the same tag strings that
' ReadXmlSelect matches, so both methods must change together. The shared Equals compares field by
' field, both operators depend on it, and Copy rebuilds an instance through the properties.
Imports System.Xml

Namespace welvinex.Artikel

    ''' <summary>
    ''' Repräsentiert eine Klemme für die Befestigung von PV-Modulen
    ''' </summary>
    <System.Diagnostics.DebuggerDisplay("{KlemmenArt.toString()} aus {KlemmSystem.toString()} für {RahmenArt.toString()} von {MinModulDicke_mm} bis {MaxModulDicke_mm} mm Rahmen")> _
    Public Class Klemme
        Inherits Galnelio.Artikel.Artikel

        ''' <summary>
        ''' Decimal fields start at 0 and Boolean fields start at False until an XML element or a
        ''' property setter changes them.
        ''' </summary>
        Private m_MinModulDicke_mm As Decimal
        Private m_MaxModulDicke_mm As Decimal
        Private m_MitErdung As Boolean
        Private m_AbstandPVModule_mm As Decimal

        ''' <summary>
        ''' The three object fields stay Nothing until their element is read or their property is
        ''' set, and WriteXml writes no element for a field that is Nothing.
        ''' </summary>
        Private m_RahmenArt As Galnelio.Typ.PVModulrahmen
        Private m_KlemmenArt As Galnelio.Typ.KlemmenArt

        Private m_Eloxiert As Boolean

        Private m_Befestigungsart As welvinex.Typ.Befestigungsart

        ''' <summary>
        ''' generiert die Object-Eigenschaften aus dem XML-Document
        ''' </summary>
        ''' <param name="p_reader">Der zu lesende XMLReader</param>
        Public Overrides Sub ReadXml(ByVal p_reader As XmlReader)
            ' Any exception ends reading, for example XmlConvert failing on a malformed number.
            ' Fields read before the failure keep their new values and all other fields keep their
            ' earlier ones.
            Try
                ' An empty element has no children, so ReadElementString only consumes it, leaving
                ' the reader after it and every field unchanged.
                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                    Return
                End If
                ' The loop below stops at the first end tag with this local name, so the name is
                ' saved before ReadStartElement moves past the start tag.
                Dim tagName As String = p_reader.LocalName

                p_reader.ReadStartElement(tagName)
                Do Until (p_reader.LocalName = tagName) And (p_reader.NodeType = XmlNodeType.EndElement)
                    ' Whitespace, text and comment nodes are stepped over with Read. If the stream
                    ' ends, the method returns without consuming an end tag.
                    If (p_reader.NodeType <> XmlNodeType.Element) Then
                        If Not p_reader.Read() Then
                            Return
                        End If
                        Continue Do
                    End If
                    ' Elements that no handler knows are skipped whole here so the loop always
                    ' moves on.
                    If Not Me.ReadXmlSelect(p_reader) Then
                        p_reader.Skip()
                    End If
                Loop
                ' This consumes the closing tag so the caller continues at the node after this
                ' element.
                p_reader.ReadEndElement()
            Catch ex As Exception
                'do nothing with exceptions (other than not getting an unhandled exception
                '-> try to load as much information as you can to let the customer continue with his work
                System.Diagnostics.Debug.Assert(False)
            End Try
        End Sub

        ''' <summary>
        ''' liest ein einzelnes Element aus dem XML-Document
        ''' </summary>
        ''' <param name="p_reader">Der zu lesende XMLReader</param>
        ''' <returns>True wenn das Element gelesen wurde</returns>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
            ' Every handled case must consume its whole element through ReadElementString or a
            ' nested ReadXml, because ReadXml does not advance the reader after a True result.
            ' Returning False makes ReadXml skip the element.
            Select Case p_reader.LocalName

                Case "UNBEKANNT"
                    ' The children of an "UNBEKANNT" element are read recursively into this same
                    ' object, as if they stood directly under the clamp element.
                    Me.ReadXml(p_reader)

                'Rahmen
                Case "Minimale_Modulstartke"
                    ' XmlConvert uses invariant formatting, so "4.5" parses while "4,5" throws and
                    ' ends the whole ReadXml call through its catch block.
                    m_MinModulDicke_mm = XmlConvert.ToDecimal(p_reader.ReadElementString())

                Case "Maximale_Modulstaerke"
                    m_MaxModulDicke_mm = XmlConvert.ToDecimal(p_reader.ReadElementString())

                Case "Erdung"
                    ' XmlConvert.ToBoolean accepts "true", "false", "1" and "0".
                    m_MitErdung = XmlConvert.ToBoolean(p_reader.ReadElementString())

                Case "Abstand_PV_Module"
                    m_AbstandPVModule_mm = XmlConvert.ToDecimal(p_reader.ReadElementString())

                Case "Rahmen"
                    ' Each occurrence creates a new instance, so a repeated element replaces the
                    ' earlier value. The nested ReadXml receives the reader positioned on the
                    ' wrapper element.
                    m_RahmenArt = New Galnelio.Typ.PVModulrahmen
                    m_RahmenArt.ReadXml(p_reader)

                Case "Klemme"
                    m_KlemmenArt = New Galnelio.Typ.KlemmenArt
                    m_KlemmenArt.ReadXml(p_reader)

                Case "Eloxiert"
                    m_Eloxiert = XmlConvert.ToBoolean(p_reader.ReadElementString())

                Case "Befestigungsart"
                    m_Befestigungsart = New welvinex.Typ.Befestigungsart
                    m_Befestigungsart.ReadXml(p_reader)

                Case Else
                    ' The base class's result is passed through unchanged, so tags unknown to both
                    ' classes come back False and are skipped.
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            Return True
        End Function

        ''' <summary>
        ''' generiert den XMLString aus dem Objekt
        ''' </summary>
        ''' <param name="writer">Für den XML-Output verwendeter XMLWriter</param>
        ''' <remarks>Der aktuelle Stand der Eigenschaft wird geschrieben</remarks>
        Public Overrides Sub WriteXml(ByVal writer As XmlWriter)
            'Die Eigenschaften der Elternklasse ausgeben
            MyBase.WriteXml(writer)

            ' XmlConvert.ToString writes invariant text that the matching XmlConvert calls in
            ' ReadXmlSelect parse back. Element order does not matter when reading, because
            ' ReadXmlSelect picks the case by name alone.
            writer.WriteElementString("Minimale_Modulstartke", XmlConvert.ToString(m_MinModulDicke_mm))
            writer.WriteElementString("Maximale_Modulstaerke", XmlConvert.ToString(m_MaxModulDicke_mm))
            writer.WriteElementString("Erdung", XmlConvert.ToString(m_MitErdung))
            writer.WriteElementString("Abstand_PV_Module", XmlConvert.ToString(m_AbstandPVModule_mm))
            writer.WriteElementString("Eloxiert", XmlConvert.ToString(m_Eloxiert))

            If Not m_RahmenArt Is Nothing Then
                ' The wrapper element is written here, and the nested WriteXml call supplies only
                ' the content inside it.
                writer.WriteStartElement("Rahmen")
                m_RahmenArt.WriteXml(writer)
                writer.WriteEndElement()
            End If

            If Not m_KlemmenArt Is Nothing Then
                writer.WriteStartElement("Klemme")
                m_KlemmenArt.WriteXml(writer)
                writer.WriteEndElement()
            End If

            If Not m_Befestigungsart Is Nothing Then
                writer.WriteStartElement("Befestigungsart")
                m_Befestigungsart.WriteXml(writer)
                writer.WriteEndElement()
            End If

        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

#Region "Properties"
        ''' <summary>
        ''' Because of Shadows, this method is chosen only when the arguments are typed as Klemme.
        ''' The chain returns True only if the base comparison and all eight field checks hold, and
        ''' the nested objects are compared by their own shared Equals, which decides how Nothing is
        ''' treated.
        ''' </summary>
        Public Shared Shadows Function Equals(ByVal objA As Klemme, ByVal objB As Klemme) As Boolean
            If Galnelio.Artikel.Artikel.Equals(objA, objB) Then
                If objA.m_MinModulDicke_mm = objB.m_MinModulDicke_mm Then


                    If objA.m_MaxModulDicke_mm = objB.m_MaxModulDicke_mm Then
                        If objA.m_MitErdung = objB.m_MitErdung Then
                            If objA.m_AbstandPVModule_mm = objB.m_AbstandPVModule_mm Then
                                If Galnelio.Typ.PVModulrahmen.Equals(objA.m_RahmenArt, objB.m_RahmenArt) Then
                                    If Galnelio.Typ.KlemmenArt.Equals(objA.m_KlemmenArt, objB.m_KlemmenArt) Then
                                        If (objA.m_Eloxiert = objB.m_Eloxiert) Then
                                            If welvinex.Typ.Befestigungsart.Equals(objA.m_Befestigungsart, objB.m_Befestigungsart) Then
                                                Return True
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            Return False

        End Function

        ''' <summary>
        ''' Value fields are copied, but RahmenArt, KlemmenArt and Befestigungsart are reference
        ''' types, so the copy shares those objects with the original. Changing one of them later
        ''' therefore affects both instances.
        ''' </summary>
        Public Shadows Function Copy() As Klemme
            Dim c As New Klemme
            c.UpdateDatum = Me.UpdateDatum
            c.Artikelnummer = Me.Artikelnummer
            c.Hersteller = Me.Hersteller
            c.Einheit = Me.Einheit
            c.Image = Me.Image
            c.HerstellerID = Me.HerstellerID
            c.HerstellerWeb = Me.HerstellerWeb
            c.VersionsNummer = Me.VersionsNummer
            c.BestellNummer = Me.BestellNummer
            c.VersionsZusatzNummer = Me.VersionsZusatzNummer
            c.Preis = Me.Preis
            c.Beschreibung1 = Me.Beschreibung1
            c.Beschreibung2 = Me.Beschreibung2
            c.Verpackungseinheit = Me.Verpackungseinheit
            c.IstEigenerArtikel = Me.IstEigenerArtikel
            c.MinModulDicke_mm = Me.MinModulDicke_mm
            c.MaxModulDicke_mm = Me.MaxModulDicke_mm
            c.MitErdung = Me.MitErdung
            c.AbstandPVModule_mm = Me.AbstandPVModule_mm
            ' Only the reference is assigned here; no new PVModulrahmen is created.
            c.RahmenArt = Me.RahmenArt
            c.KlemmenArt = Me.KlemmenArt
            c.Eloxiert = Me.Eloxiert
            c.Befestigungsart = Me.Befestigungsart
            Return c
        End Function

        ''' <summary>
        ''' True wenn die Objekte gleich sind
        ''' </summary>
        ''' <param name="objA">Objekt A</param>
        ''' <param name="objB">Objekt B</param>
        ''' <returns>wenn A=B dann True; sonst False</returns>
        Public Shared Shadows Operator =(ByVal objA As Klemme, ByVal objB As Klemme) As Boolean
            ' Operators are resolved from the static type, so comparing through base-typed
            ' variables uses the base operator rather than this one.
            If Equals(objA, objB) Then
                Return True
            End If
            Return False
        End Operator

        ''' <summary>
        ''' True wenn die Objekte ungleich sind
        ''' </summary>
        ''' <param name="objA">Objekt A</param>
        ''' <param name="objB">Objekt B</param>
        ''' <returns>wenn A&lt;&gt;B dann True; sonst False</returns>
        Public Shared Shadows Operator <>(ByVal objA As Klemme, ByVal objB As Klemme) As Boolean
            ' This always returns the negation of Equals, so = and <> cannot disagree for
            ' Klemme-typed operands.
            If Equals(objA, objB) Then
                Return False
            End If
            Return True
        End Operator

        ''' <summary>
        ''' Liefert die minimale Moduldicke
        ''' </summary>
        Public Property MinModulDicke_mm() As Decimal
            Get
                Return m_MinModulDicke_mm
            End Get
            Set(ByVal value As Decimal)
                ' The setter does no range check, so a minimum larger than the maximum is stored
                ' as given.
                m_MinModulDicke_mm = value
            End Set
        End Property

        ''' <summary>
        ''' Liefert die maximale Moduldicke
        ''' </summary>
        Public Property MaxModulDicke_mm() As Decimal
            Get
                Return m_MaxModulDicke_mm
            End Get
            Set(ByVal value As Decimal)
                m_MaxModulDicke_mm = value
            End Set
        End Property

        ''' <summary>
        ''' Liefert true wenn es eine Klemme mit Erdung ist
        ''' </summary>
        Public Property MitErdung() As Boolean
            Get
                Return m_MitErdung
            End Get
            Set(ByVal value As Boolean)
                m_MitErdung = value
            End Set
        End Property

        ''' <summary>
        ''' Der Abstand zwischen mehreren Modulen in mm
        ''' </summary>
        Public Property AbstandPVModule_mm() As Decimal
            Get
                Return m_AbstandPVModule_mm
            End Get
            Set(ByVal value As Decimal)
                m_AbstandPVModule_mm = value
            End Set
        End Property

        ''' <summary>
        ''' Die Rahmenart der die Klemme passt
        ''' </summary>
        Public Property RahmenArt() As Galnelio.Typ.PVModulrahmen
            Get
                Return m_RahmenArt
            End Get
            Set(ByVal value As Galnelio.Typ.PVModulrahmen)
                ' The property stores the caller's reference, so later changes the caller makes to
                ' that object show up in this clamp and in its serialized output.
                m_RahmenArt = value
            End Set
        End Property

        ''' <summary>
        ''' Die Klemmenart
        ''' </summary>
        Public Property KlemmenArt() As Galnelio.Typ.KlemmenArt
            Get
                Return m_KlemmenArt
            End Get
            Set(ByVal value As Galnelio.Typ.KlemmenArt)
                m_KlemmenArt = value
            End Set
        End Property

        ''' <summary>
        ''' Liefert true wenn es eine eloxierte Klemme ist
        ''' </summary>
        Public Property Eloxiert() As Boolean
            Get
                Return m_Eloxiert
            End Get
            Set(ByVal value As Boolean)
                m_Eloxiert = value
            End Set
        End Property

        Public Property Befestigungsart() As welvinex.Typ.Befestigungsart
            Get
                Return m_Befestigungsart
            End Get
            Set(value As welvinex.Typ.Befestigungsart)
                m_Befestigungsart = value
            End Set
        End Property

#End Region

#Region "Add-In Eigenschaften"

        Public Overrides Function ToString() As String
            ' The text comes from the base class's getBeschreibung1. The DebuggerDisplay attribute
            ' does not use it and instead calls toString on the nested fields.
            Return getBeschreibung1()
        End Function

#End Region

    End Class

End Namespace
