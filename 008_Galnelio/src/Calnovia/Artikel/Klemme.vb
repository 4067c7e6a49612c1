' Holds the data of one module clamp (thickness range, grounding, spacing, overlap, anodizing,
' frame type, clamp type, clamp system) on top of the base article, and moves it to and from XML.
' ReadXml walks the children of its own wrapper element and hands each one to ReadXmlSelect, which
' fills a field by element name or passes it on to the base class. WriteXml writes only the
' content, with the base article's fields first, so the caller supplies the wrapper element.
' Equals, the = and <> operators, and Copy all work on the same set of fields.
Option Strict On

Imports System.Xml

Namespace Calnovia.Artikel

    ''' <summary>
    ''' The debugger text calls toString on the three nested objects, so it shows an evaluation
    ''' error while any of them is still Nothing, for example right after New.
    ''' </summary>
    <DebuggerDisplay("{KlemmenArt.toString()} aus {KlemmSystem.toString()} für {RahmenArt.toString()} von {MinModulDicke_mm} bis {MaxModulDicke_mm} mm Rahmen")>
    Public Class Klemme
        Inherits Galnelio.Artikel.Artikel

        #Region "Die Werte unter den Namen der Datenbank und der Gestellsysteme"
        ''' <summary>Die Rahmenart der Module, für die die Klemme passt.</summary>
        Public Property Modulrahmen() As Galnelio.Typ.PVModulrahmen
            Get
                ' These German-named properties are aliases that read and write the same backing
                ' fields as RahmenArt, MinModulDicke_mm and MaxModulDicke_mm, so a value set
                ' through either name is visible through the other.
                Return Me.RahmenArt
            End Get
            Set(ByVal value As Galnelio.Typ.PVModulrahmen)
                Me.RahmenArt = value
            End Set
        End Property

        ''' <summary>Die kleinste Modulhöhe (Rahmendicke) in mm, die die Klemme fasst.</summary>
        Public Property Modulhöhe_min_mm() As Decimal
            Get
                Return Me.MinModulDicke_mm
            End Get
            Set(ByVal value As Decimal)
                Me.MinModulDicke_mm = value
            End Set
        End Property

        ''' <summary>Die größte Modulhöhe (Rahmendicke) in mm, die die Klemme fasst.</summary>
        Public Property Modulhöhe_max_mm() As Decimal
            Get
                Return Me.MaxModulDicke_mm
            End Get
            Set(ByVal value As Decimal)
                Me.MaxModulDicke_mm = value
            End Set
        End Property

        ''' <summary>
        ''' Read-only view of the same minimum value; it cannot be used to set it.
        ''' </summary>
        Public ReadOnly Property MinModulhoehe() As Decimal
            Get
                Return Me.MinModulDicke_mm
            End Get
        End Property

        Public ReadOnly Property MaxModulhoehe() As Decimal
            Get
                Return Me.MaxModulDicke_mm
            End Get
        End Property
        #End Region


        ''' <summary>
        ''' Thicknesses and distances are Decimal, so values such as 0.1 mm are stored exactly and
        ''' the equality checks in Equals compare them exactly.
        ''' </summary>
        Private m_MinModulDicke_mm As Decimal
        Private m_MaxModulDicke_mm As Decimal
        Private m_MitErdung As Boolean
        Private m_AbstandPVModule_mm As Decimal
        Private m_ModulUeberlapung_mm As Decimal

        ''' <summary>
        ''' The three nested values are objects created in ReadXmlSelect; they stay Nothing until
        ''' they are read or assigned, and WriteXml omits them while they are Nothing.
        ''' </summary>
        Private m_RahmenArt As Galnelio.Typ.PVModulrahmen
        Private m_KlemmenArt As Galnelio.Typ.KlemmenArt
        Private m_KlemmSystem As Calnovia.Typ.Klemmsystem

        Private m_Eloxiert As Boolean

        ''' <summary>
        ''' Konvertiert die Klemme aus einem XML Reader
        ''' </summary>
        Public Overrides Sub ReadXml(p_reader As System.Xml.XmlReader)
            ' The Catch only rethrows, so an exception from XmlConvert or from a nested reader
            ' reaches the caller unchanged with its original stack.
            Try
                ' A self-closing wrapper such as <Klemme/> has no children; ReadElementString
                ' consumes it so the caller's reader moves past it and the fields keep their
                ' current values.
                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                    Exit Sub
                End If

                Dim elementName As String

                ' The name is remembered so the loop below can find the matching end tag, whatever
                ' name the caller used for the wrapper.
                elementName = p_reader.LocalName()

                ' After this call the reader is on the first child node, which may also be
                ' whitespace or text rather than an element.
                p_reader.ReadStartElement(elementName)

                'bis wsh hier ist alles gut...

                Do Until p_reader.LocalName() = elementName And p_reader.NodeType = XmlNodeType.EndElement

                    ' Each element is handed to ReadXmlSelect, which must consume it completely;
                    ' otherwise the loop would see the same element again.
                    If p_reader.NodeType = XmlNodeType.Element Then

                        'wenn selbst erledigt dann weiter machen
                        If Me.ReadXmlSelect(p_reader) Then
                            'wsh bleiben wir hier!
                        Else
                            ' Elements unknown to this class and to the base class are skipped as
                            ' a whole, including their children, so unknown data in the file is
                            ' ignored.
                            p_reader.Skip()
                        End If

                    Else

                        'faul wie wir sind und in der hoffnung das man den crash nicht sieht,
                        'veruschen wir denn wieder auf spur zu kommen!
                        If Not p_reader.Read() Then
                            ' Read returns False at the end of the stream, so the method stops
                            ' here without reading the end tag.
                            Exit Sub
                        End If

                    End If

                Loop

                ' Consumes the wrapper's end tag so the caller's reader sits on the next sibling.
                p_reader.ReadEndElement()

            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Hilft ReadXml.
        ''' Diese Methode ist in der Lage Properties eines Elementes zu laden.
        ''' Diese Nummer nutzt scheitert wenn Elemente ungeordnet sind.
        ''' </summary>
        ''' <remarks>Child notes sind zu beachten und zu laden</remarks>
        Public Overrides Function ReadXmlSelect(p_reader As System.Xml.XmlReader) As Boolean

            'hier klappt es noch... wir sind immer im elementnach suchen modus
            Select Case p_reader.LocalName()
                ' An empty local name is passed back to ReadXml instead of being treated as a
                ' field.
                Case "" : Me.ReadXml(p_reader)

                ' XmlConvert uses the invariant XML format, so the text must be "12.5", not
                ' "12,5"; any other text raises a FormatException. ReadElementString also moves
                ' the reader past the end tag.
                Case "MinModulDicke_mm" : m_MinModulDicke_mm = System.Xml.XmlConvert.ToDecimal(p_reader.ReadElementString())

                Case "MaxModulDicke_mm" : m_MaxModulDicke_mm = System.Xml.XmlConvert.ToDecimal(p_reader.ReadElementString())

                ' XmlConvert.ToBoolean accepts "true", "false", "1" and "0"; any other text raises
                ' a FormatException.
                Case "MitErdung" : m_MitErdung = System.Xml.XmlConvert.ToBoolean(p_reader.ReadElementString())

                Case "AbstandPVModule_mm" : m_AbstandPVModule_mm = System.Xml.XmlConvert.ToDecimal(p_reader.ReadElementString())

                Case "ModulUeberlapung_mm" : m_ModulUeberlapung_mm = System.Xml.XmlConvert.ToDecimal(p_reader.ReadElementString())


                ' The reader is still on the start tag of the nested element, which matches how
                ' ReadXml in this file works: the nested object reads its own wrapper, while
                ' WriteXml below writes that wrapper for it.
                Case "RahmenArt"
                    ' A fresh instance is created on each read, so an object assigned earlier is
                    ' replaced rather than changed.
                    m_RahmenArt = New Galnelio.Typ.PVModulrahmen()
                    m_RahmenArt.ReadXml(p_reader)
                Case "KlemmenArt"
                    m_KlemmenArt = New Galnelio.Typ.KlemmenArt()
                    m_KlemmenArt.ReadXml(p_reader)
                Case "KlemmSystem"
                    m_KlemmSystem = New Calnovia.Typ.Klemmsystem()
                    m_KlemmSystem.ReadXml(p_reader)


                ' Element names are matched here without regard to their order in the file, so
                ' these children can appear in any order.
                Case "Eloxiert" : m_Eloxiert = System.Xml.XmlConvert.ToBoolean(p_reader.ReadElementString())

                    'lasen die elternklasse noch mal unseren reader hier durch um vllt erfoglreich zu sein
                Case Else : Return MyBase.ReadXmlSelect(p_reader)
            End Select

            'denke das wir immer hier landen bei erfolgreichem laden
            Return True
        End Function

        ''' <summary>
        ''' Erzeugt einen Xml-Datenstrom aus diesem Element
        ''' </summary>
        ''' <param name="writer"></param>
        Public Overrides Sub WriteXml(writer As System.Xml.XmlWriter)

            'Schreibe unseren Datensatz fertig in diesebene!
            MyBase.WriteXml(writer)

            ' Fields are written in a fixed order after the base fields; Decimal keeps its scale,
            ' so 1.50 is written as "1.50" and 1.5 as "1.5".
            writer.WriteElementString("MinModulDicke_mm", System.Xml.XmlConvert.ToString(m_MinModulDicke_mm))

            writer.WriteElementString("MaxModulDicke_mm", System.Xml.XmlConvert.ToString(m_MaxModulDicke_mm))

            writer.WriteElementString("MitErdung", System.Xml.XmlConvert.ToString(m_MitErdung))

            writer.WriteElementString("AbstandPVModule_mm", System.Xml.XmlConvert.ToString(m_AbstandPVModule_mm))

            writer.WriteElementString("ModulUeberlapung_mm", System.Xml.XmlConvert.ToString(m_ModulUeberlapung_mm))

            writer.WriteElementString("Eloxiert", System.Xml.XmlConvert.ToString(m_Eloxiert))

            ' Each nested object gets its own wrapper element and is written only when set, so a
            ' Klemme without a frame type reads back with RahmenArt still Nothing.
            If m_RahmenArt IsNot Nothing Then

                writer.WriteStartElement("RahmenArt")
                m_RahmenArt.WriteXml(writer)
                writer.WriteEndElement()
            End If

            If m_KlemmenArt IsNot Nothing Then

                writer.WriteStartElement("KlemmenArt")
                m_KlemmenArt.WriteXml(writer)
                writer.WriteEndElement()
            End If

            If m_KlemmSystem IsNot Nothing Then

                writer.WriteStartElement("KlemmSystem")
                m_KlemmSystem.WriteXml(writer)
                writer.WriteEndElement()
            End If

        End Sub


        ''' <summary>
        ''' All fields start at their defaults: zero for the decimals, False for the flags and
        ''' Nothing for the nested objects.
        ''' </summary>
        Public Sub New()
        End Sub


        ''' <summary>
        ''' The base article comparison runs first; after that, each clamp field is compared, and
        ''' the method returns False at the first difference.
        ''' </summary>
        Shared Function Equals(objA As Klemme, objB As Klemme) As Boolean

            ' If the base article fields differ, the method returns False here without looking at
            ' the clamp fields.
            If Not Galnelio.Artikel.Artikel.Equals(objA, objB) Then
                Return False
            End If

            ' Decimal comparison is by value, so 1.5 and 1.50 count as equal even though WriteXml
            ' writes them differently.
            If (objA.m_MinModulDicke_mm <> objB.m_MinModulDicke_mm) Then
                Return False
            End If

            If (objA.m_MaxModulDicke_mm <> objB.m_MaxModulDicke_mm) Then
                Return False
            End If

            If (objA.m_MitErdung <> objB.m_MitErdung) Then
                Return False
            End If

            If (objA.m_ModulUeberlapung_mm <> objB.m_ModulUeberlapung_mm) Then
                Return False
            End If

            If (objA.m_AbstandPVModule_mm <> objB.m_AbstandPVModule_mm) Then
                Return False
            End If

            ' Nested objects are compared through their own shared Equals, not by reference.
            If Not Galnelio.Typ.PVModulrahmen.Equals(objA.m_RahmenArt, objB.m_RahmenArt) Then
                Return False
            End If

            If Not Galnelio.Typ.KlemmenArt.Equals(objA.m_KlemmenArt, objB.m_KlemmenArt) Then
                Return False
            End If

            If Not Calnovia.Typ.Klemmsystem.Equals(objA.m_KlemmSystem, objB.m_KlemmSystem) Then
                Return False
            End If

            If (objA.m_Eloxiert <> objB.m_Eloxiert) Then
                Return False
            End If

            Return True
        End Function

        ''' <summary>
        ''' Gibt eine Kopie der Klemme zurück
        ''' </summary>
        Shadows Function Copy() As Klemme
            Dim ergebnis As Klemme

            ergebnis = New Klemme
            ' Copy is declared Shadows, so a Klemme held in a variable of the base article type
            ' gets the base Copy instead of this one.
            ergebnis.UpdateDatum = Me.UpdateDatum
            ergebnis.Artikelnummer = Me.Artikelnummer
            ergebnis.Hersteller = Me.Hersteller
            ergebnis.Einheit = Me.Einheit
            ergebnis.Image = Me.Image
            ergebnis.HerstellerID = Me.HerstellerID
            ergebnis.HerstellerWeb = Me.HerstellerWeb
            ergebnis.VersionsNummer = Me.VersionsNummer
            ergebnis.BestellNummer = Me.BestellNummer
            ergebnis.VersionsZusatzNummer = Me.VersionsZusatzNummer
            ergebnis.Preis = Me.Preis
            ergebnis.Beschreibung1 = Me.Beschreibung1
            ergebnis.Beschreibung2 = Me.Beschreibung2
            ergebnis.Verpackungseinheit = Me.Verpackungseinheit
            ergebnis.IstEigenerArtikel = Me.IstEigenerArtikel

            ergebnis.MinModulDicke_mm = Me.MinModulDicke_mm
            ergebnis.MaxModulDicke_mm = Me.MaxModulDicke_mm
            ergebnis.MitErdung = Me.MitErdung
            ergebnis.AbstandPVModule_mm = Me.AbstandPVModule_mm
            ergebnis.ModulUeberlapung_mm = Me.ModulUeberlapung_mm
            ' The nested objects are assigned by reference, so the copy and the original share the
            ' same RahmenArt, KlemmenArt and KlemmSystem instances; changing one of them changes
            ' both.
            ergebnis.RahmenArt = Me.RahmenArt
            ergebnis.KlemmenArt = Me.KlemmenArt
            ergebnis.KlemmSystem = Me.KlemmSystem
            ergebnis.Eloxiert = Me.Eloxiert


            ' Farbe is not among the copied values, so the copy holds Nothing there; it is also
            ' not written to XML or compared in Equals.
            Return ergebnis

        End Function

        ''' <summary>
        ''' Operators are resolved at compile time, so this comparison applies only when both
        ''' operands are typed as Klemme; otherwise the base operator is used.
        ''' </summary>
        Public Shared Shadows Operator =(objA As Klemme, objB As Klemme) As Boolean
            If (Equals(objA, objB)) Then
                Return True
            End If

            Return False
        End Operator

        ''' <summary>
        ''' Always returns the opposite of =, because both use the same Equals.
        ''' </summary>
        Public Shared Shadows Operator <>(objA As Klemme, objB As Klemme) As Boolean
            If (Equals(objA, objB)) Then
                Return False
            End If

            Return True
        End Operator


        ''' <summary>
        ''' These are the main accessors used by Copy and the XML code's callers; the setters do not
        ''' check values, so a minimum above the maximum is accepted.
        ''' </summary>
        Public Property MinModulDicke_mm() As Decimal
            Get
                Return m_MinModulDicke_mm
            End Get
            Set(Value As Decimal)
                m_MinModulDicke_mm = Value
            End Set
        End Property
        Public Property MaxModulDicke_mm() As Decimal
            Get
                Return m_MaxModulDicke_mm
            End Get
            Set(Value As Decimal)
                m_MaxModulDicke_mm = Value
            End Set
        End Property
        Public Property MitErdung() As Boolean
            Get
                Return m_MitErdung
            End Get
            Set(Value As Boolean)
                m_MitErdung = Value
            End Set
        End Property
        Public Property AbstandPVModule_mm() As Decimal
            Get
                Return m_AbstandPVModule_mm
            End Get
            Set(Value As Decimal)
                m_AbstandPVModule_mm = Value
            End Set
        End Property
        Public Property ModulUeberlapung_mm() As Decimal
            Get
                Return m_ModulUeberlapung_mm
            End Get
            Set(Value As Decimal)
                m_ModulUeberlapung_mm = Value
            End Set
        End Property
        Public Property RahmenArt() As Galnelio.Typ.PVModulrahmen
            Get
                Return m_RahmenArt
            End Get
            Set(Value As Galnelio.Typ.PVModulrahmen)
                m_RahmenArt = Value
            End Set
        End Property
        Public Property KlemmenArt() As Galnelio.Typ.KlemmenArt
            Get
                Return m_KlemmenArt
            End Get
            Set(Value As Galnelio.Typ.KlemmenArt)
                m_KlemmenArt = Value
            End Set
        End Property
        Public Property KlemmSystem() As Calnovia.Typ.Klemmsystem
            Get
                Return m_KlemmSystem
            End Get
            Set(Value As Calnovia.Typ.Klemmsystem)
                m_KlemmSystem = Value
            End Set
        End Property
        Public Property Eloxiert() As Boolean
            Get
                Return m_Eloxiert
            End Get
            Set(Value As Boolean)
                m_Eloxiert = Value
            End Set
        End Property

        ' Aus den Aufrufern: die Farbe der Klemme (passend zur Farbe des Gestellsystems gewählt).
        Public Property Farbe As String

    End Class

End Namespace
