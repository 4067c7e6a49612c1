' Models one photovoltaic module in a roof drawing, adding to Item its layout (portrait flag, gap,
' tilt), its string wiring (inverter, string numbers, colour) and two ballast objects. ReadXml
' walks the child elements and hands each one to ReadXmlSelect, which sets a field by element name
' and passes unknown names to the base class. WriteXml writes the base part first and then the
' same names, tagging each polymorphic child with its runtime type name so that ReadXmlSelect can
' rebuild it. The wiring methods share one rule: -1 marks an unset number or colour. The geometry
' properties derive bounds and total angles from the base's corner points and orientation.
Imports Galnelio.Interface
Imports Galnelio.Interface.Strangverschaltung
Imports Galnelio.Typ

Imports System.Drawing
Imports System.Xml

Namespace Data

    Public Class PVModul
        Inherits Item

#Region "Delegates"

#End Region

#Region "Events"

#End Region

#Region "Felder"
        ''' <summary>
        ''' Element names used by WriteXml and matched by ReadXmlSelect, so changing one breaks
        ''' loading of saved files. "Typ" has two uses: it is the type attribute on the inverter and
        ''' ballast elements, and a plain element that holds IDAnschlussDose.
        ''' </summary>
        Protected Const c_XML_ELEMENT_WECHSELRICHTER As String = "Wechselrichter"
        Protected Const c_XML_ATTRIBUT_TYP As String = "Typ"
        Protected Const c_XML_HOCHKANT As String = "Hochkant"
        Protected Const c_XML_MODULABSTAND_WIDTH_MM As String = "Modulabstand_Width_mm"
        Protected Const c_XML_MODULABSTAND_HEIGHT_MM As String = "Modulabstand_Height_mm"
        Protected Const c_XML_ISTVERSCHALTET As String = "IstVerschaltet"
        Protected Const c_XML_STRANGNUMMERFORTLAUFEND As String = "StrangNummerFortlaufend"
        Protected Const c_XML_STRANGCOLOR As String = "StrangColor"
        Protected Const c_XML_STRANGNUMMERWR As String = "StrangNummerWR"
        Protected Const c_XML_WRNUMMER As String = "WRNummer"
        Protected Const c_XML_ERROR As String = "Error"
        Protected Const c_XML_VERLAENGERNMOEGLICH As String = "VerlaengernMoeglich"
        Protected Const c_XML_PVGENERATOREINHEIT As String = "PvGeneratorEinheit"
        Protected Const c_XML_NEIGUNG_GRAD As String = "Neigung_Grad"

        ''' <summary>
        ''' Gap to the neighbouring module in millimetres; Width and Height are stored as two
        ''' separate elements.
        ''' </summary>
        Private m_Modulabstand_mm As Size
        Private m_Hochkant As Boolean
        Private m_IstVerschaltet As Boolean
        Private m_StrangNummerFortlaufend As Integer
        Private m_StrangNummerWR As Integer
        ''' <summary>
        ''' Written as a nested element whose Typ attribute carries the assembly-qualified runtime
        ''' type name.
        ''' </summary>
        Private m_Wechselrichter As IWechselrichter
        Private m_WRNummer As Integer
        ''' <summary>
        ''' ARGB value from Color.ToArgb in the Color overload of setStrangverschaltung; -1 counts
        ''' as "no colour" in isStrangverschaltungGueltig.
        ''' </summary>
        Private m_StrangColor As Integer

        ''' <summary>
        ''' Kept in memory only: WriteXml writes neither this field nor the next, while Clone copies
        ''' both and resetStrangverschaltung clears them.
        ''' </summary>
        Private m_StrangVerschaltungFortlaufendeModulnummer As Integer
        Private m_StrangVerschaltungAuslegungsRichtung As Richtung

        Private m_IDAnschlussDose As Integer
        Private m_HasError As Boolean

        Private m_VerlaengernMoeglich As VerlaengerungsMoeglichkeiten

        ''' <summary>
        ''' Mirrors PvGeneratorEinheit.ID and is -1 when the unit is Nothing; after loading, only
        ''' this ID is known and the object reference stays unset.
        ''' </summary>
        Private m_ID_PvGeneratorEinheit As Integer
        Private m_PvGeneratorEinheit As IGeneratoreinheit

        Private m_Neigung_Grad As Double

        ''' <summary>
        ''' Two independent ballast values, each saved under its own element name with its runtime
        ''' type.
        ''' </summary>
        Private m_Ballastierungstierung As Galnelio.Interface.Statik.IBallastierung
        Private m_BallastierungstierungZweiterWert As Galnelio.Interface.Statik.IBallastierung

#End Region

#Region "Funktionen/Sub"

#Region "Serialisierung"

        Public Overrides Function GetSchema() As System.Xml.Schema.XmlSchema
            Return Nothing
        End Function

        ''' <summary>
        ''' A self-closing element is consumed and leaves every field unchanged. Otherwise the
        ''' method reads until the end tag whose name matches the start tag. Any exception, such as
        ''' a malformed number thrown by XmlConvert, ends reading silently, so later fields keep
        ''' their current values.
        ''' </summary>
        Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)

            Dim l_Start As String

            Try

                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                    Exit Sub
                End If

                ' The start tag's name is kept so the loop can recognise its matching end tag,
                ' whatever name the caller used.
                l_Start = p_reader.LocalName
                p_reader.ReadStartElement(l_Start)

                Do
                    ' Bis Ende Bedingung
                    If ((p_reader.LocalName = l_Start) And (p_reader.NodeType = Xml.XmlNodeType.EndElement)) Then
                        p_reader.ReadEndElement() ' Ende
                        Exit Do
                    End If
                    'Einzelne Elemente
                    If p_reader.NodeType = Xml.XmlNodeType.Element Then
                        ' Elements that neither this class nor the base recognises are skipped as
                        ' a whole, so unknown content does not stop the loop.
                        If Not ReadXmlSelect(p_reader) Then p_reader.ReadElementString()
                    Else
                        ' Text, whitespace and other non-element nodes are stepped over; the end
                        ' of the stream also ends the loop.
                        If Not p_reader.Read() Then Exit Do
                    End If
                Loop
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Returns True when the current element was consumed here or by the base class. The While
        ''' block runs only once, because Exit While follows the Select. Element order does not
        ''' matter, since fields are matched by name.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(p_reader As System.Xml.XmlReader) As Boolean
            Dim l_SubClass As Type
            Dim l_Name As String
            Dim l_SubClass2 As Type
            Dim l_SubClass3 As Type


            While True

                l_Name = p_reader.LocalName

                Select Case l_Name
                    Case c_XML_HOCHKANT
                        Me.m_Hochkant = Helper.XML.XMLStringToBoolean(p_reader.ReadElementString, False)
                    Case c_XML_ISTVERSCHALTET
                        Me.m_IstVerschaltet = Helper.XML.XMLStringToBoolean(p_reader.ReadElementString, False)
                    Case c_XML_STRANGNUMMERFORTLAUFEND
                        ' The Helper conversions take a fallback value (False or 0), whereas the
                        ' XmlConvert calls used for PvGeneratorEinheit, Neigung_Grad and Typ throw
                        ' on bad text.
                        Me.m_StrangNummerFortlaufend = Helper.XML.XMLStringToInt32(p_reader.ReadElementString, 0)
                    Case c_XML_PVGENERATOREINHEIT
                        ' Only the ID is restored; the PvGeneratorEinheit object has to be
                        ' assigned later by whoever owns the units.
                        Me.m_ID_PvGeneratorEinheit = XmlConvert.ToInt32(p_reader.ReadElementString)

                    Case c_XML_WRNUMMER
                        Me.m_WRNummer = Helper.XML.XMLStringToInt32(p_reader.ReadElementString, 0)

                    Case c_XML_NEIGUNG_GRAD
                        Me.m_Neigung_Grad = XmlConvert.ToDouble(p_reader.ReadElementString)

                    Case c_XML_MODULABSTAND_HEIGHT_MM
                        Me.m_Modulabstand_mm.Height = Helper.XML.XMLStringToInt32(p_reader.ReadElementString, 0)

                    Case c_XML_MODULABSTAND_WIDTH_MM
                        Me.m_Modulabstand_mm.Width = Helper.XML.XMLStringToInt32(p_reader.ReadElementString, 0)

                    Case c_XML_ERROR
                        Me.m_HasError = Helper.XML.XMLStringToBoolean(p_reader.ReadElementString, False)

                    Case c_XML_STRANGCOLOR
                        Me.m_StrangColor = Helper.XML.XMLStringToInt32(p_reader.ReadElementString, 0)

                    Case c_XML_STRANGNUMMERWR
                        Me.m_StrangNummerWR = Helper.XML.XMLStringToInt32(p_reader.ReadElementString, 0)

                    Case c_XML_VERLAENGERNMOEGLICH
                        Try
                            ' An unknown or unreadable enum name falls back to Beide instead of
                            ' stopping the load.
                            Me.m_VerlaengernMoeglich = Helper.Enum.getEnumFromName(GetType(VerlaengerungsMoeglichkeiten), p_reader.ReadElementString)
                        Catch ex As Exception
                            Me.m_VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Beide
                        End Try


                    Case c_XML_ATTRIBUT_TYP
                        ' This is the element form of "Typ" that WriteXml writes last; it is not
                        ' the type attribute of the nested objects.
                        Me.m_IDAnschlussDose = XmlConvert.ToInt32(p_reader.ReadElementString)

                    Case c_XML_ELEMENT_WECHSELRICHTER
                        ' The Typ attribute holds the assembly-qualified name written by WriteXml;
                        ' Type.GetType returns Nothing if the type cannot be resolved.
                        l_SubClass = Type.GetType(p_reader.GetAttribute(c_XML_ATTRIBUT_TYP))

                        If Not IstZulaessigerTyp(l_SubClass, GetType(IWechselrichter)) Then
                            ' When the type is rejected, ReadInnerXml moves the reader past the
                            ' whole element so the outer loop continues with the next sibling.
                            p_reader.ReadInnerXml()
                        Else
                            ' CreateInstance needs a public parameterless constructor. The new
                            ' object then reads its own element, wrapper tag included, through
                            ' IXmlSerializable.
                            Me.Wechselrichter = CType(l_SubClass.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), IWechselrichter)
                            CType(Me.Wechselrichter, Xml.Serialization.IXmlSerializable).ReadXml(p_reader)
                        End If

                    Case c_XML_ELEMENT_BALLASTIERUNG
                        l_SubClass2 = Type.GetType(p_reader.GetAttribute(c_XML_ATTRIBUT_TYP))

                        If Not IstZulaessigerTyp(l_SubClass2, GetType(Galnelio.Interface.Statik.IBallastierung)) Then
                            p_reader.ReadInnerXml()
                        Else
                            Me.Ballastierung = CType(l_SubClass2.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Galnelio.Interface.Statik.IBallastierung)
                            CType(Me.Ballastierung, Xml.Serialization.IXmlSerializable).ReadXml(p_reader)
                        End If


                    Case c_XML_ELEMENT_BALLASTIERUNG_ZWEITERWERT
                        l_SubClass3 = Type.GetType(p_reader.GetAttribute(c_XML_ATTRIBUT_TYP))

                        If Not IstZulaessigerTyp(l_SubClass3, GetType(Galnelio.Interface.Statik.IBallastierung)) Then
                            p_reader.ReadInnerXml()
                        Else
                            Me.BallastierungZweiterWert = CType(l_SubClass3.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Galnelio.Interface.Statik.IBallastierung)
                            CType(Me.BallastierungZweiterWert, Xml.Serialization.IXmlSerializable).ReadXml(p_reader)
                        End If

                    Case Else
                        Return MyBase.ReadXmlSelect(p_reader) 'Falls es nicht dabei ist
                End Select

                Exit While 'Abbruchbedingung Case Else
            End While

            Return True

        End Function

        ''' <summary>
        ''' Accepts a type only if it resolved, can be instantiated, implements the expected
        ''' interface and is IXmlSerializable, because ReadXmlSelect casts to both. For example, an
        ''' abstract IWechselrichter class or one without IXmlSerializable returns False.
        ''' </summary>
        Private Shared Function IstZulaessigerTyp(ByVal p_Typ As Type, ByVal p_Basistyp As Type) As Boolean
            Return p_Typ IsNot Nothing _
                AndAlso Not p_Typ.IsAbstract _
                AndAlso p_Basistyp.IsAssignableFrom(p_Typ) _
                AndAlso GetType(Xml.Serialization.IXmlSerializable).IsAssignableFrom(p_Typ)
        End Function

        ''' <summary>
        ''' Writes elements in a fixed order, but ReadXmlSelect matches by name, so reordering is
        ''' harmless. Nested objects are written only when they are not Nothing, so a reload leaves
        ''' the matching properties at their defaults.
        ''' </summary>
        Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
            Dim l_Type As Type
            Dim l_Type2 As Type
            Dim l_Type3 As Type

            MyBase.WriteXml(p_writer) 'Muss zuerst abgearbeitet werden, damit in "Item" die neue "ID" erzeugt wird

            With p_writer

                .WriteElementString(c_XML_HOCHKANT, XmlConvert.ToString(Me.m_Hochkant))
                .WriteElementString(c_XML_MODULABSTAND_WIDTH_MM, XmlConvert.ToString(Me.m_Modulabstand_mm.Width))
                .WriteElementString(c_XML_MODULABSTAND_HEIGHT_MM, XmlConvert.ToString(Me.m_Modulabstand_mm.Height))
                .WriteElementString(c_XML_ISTVERSCHALTET, XmlConvert.ToString(Me.m_IstVerschaltet))
                .WriteElementString(c_XML_STRANGNUMMERFORTLAUFEND, XmlConvert.ToString(Me.m_StrangNummerFortlaufend))
                .WriteElementString(c_XML_STRANGCOLOR, XmlConvert.ToString(Me.m_StrangColor))
                .WriteElementString(c_XML_STRANGNUMMERWR, XmlConvert.ToString(Me.m_StrangNummerWR))
                .WriteElementString(c_XML_WRNUMMER, XmlConvert.ToString(Me.m_WRNummer))
                .WriteElementString(c_XML_ERROR, XmlConvert.ToString(Me.m_HasError))

                .WriteElementString(c_XML_VERLAENGERNMOEGLICH, Galnelio.Helper.Enum.getEnumName(GetType(VerlaengerungsMoeglichkeiten), Me.VerlaengernMoeglich))

                If Not Me.Wechselrichter Is Nothing Then
                    p_writer.WriteStartElement(c_XML_ELEMENT_WECHSELRICHTER)
                    ' This yields the object's runtime class rather than the declared interface,
                    ' which is what ReadXmlSelect needs to create the same class again.
                    l_Type = Type.GetTypeFromHandle(Type.GetTypeHandle(Me.Wechselrichter))
                    p_writer.WriteAttributeString(c_XML_ATTRIBUT_TYP, l_Type.AssemblyQualifiedName)
                    CType(Me.Wechselrichter, Xml.Serialization.IXmlSerializable).WriteXml(p_writer)
                    p_writer.WriteEndElement() 'WR
                End If

                .WriteElementString(c_XML_PVGENERATOREINHEIT, XmlConvert.ToString(Me.m_ID_PvGeneratorEinheit))
                .WriteElementString(c_XML_NEIGUNG_GRAD, XmlConvert.ToString(Me.m_Neigung_Grad))

                If Not Me.Ballastierung Is Nothing Then
                    p_writer.WriteStartElement(c_XML_ELEMENT_BALLASTIERUNG)
                    l_Type3 = Type.GetTypeFromHandle(Type.GetTypeHandle(Me.Ballastierung))
                    p_writer.WriteAttributeString(c_XML_ATTRIBUT_TYP, l_Type3.AssemblyQualifiedName)
                    CType(Me.Ballastierung, Xml.Serialization.IXmlSerializable).WriteXml(p_writer)
                    p_writer.WriteEndElement()
                End If

                If Not Me.BallastierungZweiterWert Is Nothing Then
                    p_writer.WriteStartElement(c_XML_ELEMENT_BALLASTIERUNG_ZWEITERWERT)
                    l_Type2 = Type.GetTypeFromHandle(Type.GetTypeHandle(Me.BallastierungZweiterWert))
                    p_writer.WriteAttributeString(c_XML_ATTRIBUT_TYP, l_Type2.AssemblyQualifiedName)
                    CType(Me.BallastierungZweiterWert, Xml.Serialization.IXmlSerializable).WriteXml(p_writer)
                    p_writer.WriteEndElement()
                End If

                ''Verlängerung
                .WriteElementString(c_XML_ATTRIBUT_TYP, XmlConvert.ToString(Me.m_IDAnschlussDose))

            End With

        End Sub

#End Region

#Region "Properties"

#Region "Funktionell"
        ''' <summary>
        ''' Gap in millimetres, copied by value because Size is a structure.
        ''' </summary>
        Public Property ModulAbstand_mm As Size
            Get
                Return Me.m_Modulabstand_mm
            End Get
            Set(ByVal value As Size)
                Me.m_Modulabstand_mm = value
            End Set
        End Property

        Public Property Hochkant As Boolean
            Get
                Return Me.m_Hochkant
            End Get
            Set(ByVal value As Boolean)
                Me.m_Hochkant = value
            End Set
        End Property

        Public Property IstVerschaltet As Boolean
            Get
                Return Me.m_IstVerschaltet
            End Get
            Set(ByVal value As Boolean)
                Me.m_IstVerschaltet = value
            End Set
        End Property

        Public Property StrangNummerFortlaufend As Integer
            Get
                Return Me.m_StrangNummerFortlaufend
            End Get
            Set(ByVal value As Integer)
                Me.m_StrangNummerFortlaufend = value
            End Set
        End Property

        Public Property StrangNummerWR As Integer
            Get
                Return Me.m_StrangNummerWR
            End Get
            Set(ByVal value As Integer)
                Me.m_StrangNummerWR = value
            End Set
        End Property

        Public Property Wechselrichter As IWechselrichter
            Get
                Return Me.m_Wechselrichter
            End Get
            Set(ByVal value As IWechselrichter)
                Me.m_Wechselrichter = value
            End Set
        End Property

        Public Property WRNummer As Integer
            Get
                Return Me.m_WRNummer
            End Get
            Set(ByVal value As Integer)
                Me.m_WRNummer = value
            End Set
        End Property

        Public Property StrangColor As Integer
            Get
                Return Me.m_StrangColor
            End Get
            Set(ByVal value As Integer)
                Me.m_StrangColor = value
            End Set
        End Property

        Public Property StrangVerschaltungFortlaufendeModulnummer As Integer
            Get
                Return Me.m_StrangVerschaltungFortlaufendeModulnummer
            End Get
            Set(ByVal value As Integer)
                Me.m_StrangVerschaltungFortlaufendeModulnummer = value
            End Set
        End Property

        Public Property StrangVerschaltungAuslegungsRichtung As Richtung
            Get
                Return Me.m_StrangVerschaltungAuslegungsRichtung
            End Get
            Set(ByVal value As Richtung)
                Me.m_StrangVerschaltungAuslegungsRichtung = value
            End Set
        End Property

        Public Property IDAnschlussDose As Integer
            Get
                Return Me.m_IDAnschlussDose
            End Get
            Set(ByVal value As Integer)
                Me.m_IDAnschlussDose = value
            End Set
        End Property

        Public Property HasError As Boolean
            Get
                Return Me.m_HasError
            End Get
            Set(ByVal value As Boolean)
                Me.m_HasError = value
            End Set
        End Property

        Public Property VerlaengernMoeglich As VerlaengerungsMoeglichkeiten
            Get
                Return Me.m_VerlaengernMoeglich
            End Get
            Set(ByVal value As VerlaengerungsMoeglichkeiten)
                Me.m_VerlaengernMoeglich = value
            End Set
        End Property

        Public ReadOnly Property ID_PvGeneratorEinheit As Integer
            Get
                Return Me.m_ID_PvGeneratorEinheit
            End Get
        End Property

        ''' <summary>
        ''' The setter keeps ID_PvGeneratorEinheit in step: it takes value.ID, or -1 when value is
        ''' Nothing.
        ''' </summary>
        Public Property PvGeneratorEinheit As IGeneratoreinheit
            Get
                Return Me.m_PvGeneratorEinheit
            End Get
            Set(ByVal value As IGeneratoreinheit)
                Me.m_PvGeneratorEinheit = value
                If Not value Is Nothing Then
                    Me.m_ID_PvGeneratorEinheit = value.ID
                Else
                    Me.m_ID_PvGeneratorEinheit = -1
                End If
            End Set
        End Property

        Public Property Neigung_Grad() As Double
            Get
                Return m_Neigung_Grad
            End Get
            Set(ByVal value As Double)
                m_Neigung_Grad = value
            End Set
        End Property

        ''' <summary>
        ''' The module tilt adds to the roof pitch when both face the same direction and is reduced
        ''' by it when they differ by exactly 180 degrees; any other direction returns the module
        ''' tilt unchanged. Example: module tilt 10, orientation 180, roof orientation 0, roof pitch
        ''' 30 gives 10 - 30 = -20. The comparisons use exact Double equality.
        ''' </summary>
        Public ReadOnly Property GesamtNeigung_Grad(ByVal p_Dachausrichtung_Grad As Double, ByVal p_Dachneigung_Grad As Double) As Double
            Get
                Dim l_GesamtNeigung_Grad As Double

                'Berechnung für "Ausrichtung_Grad"
                l_GesamtNeigung_Grad = Me.Neigung_Grad

                If Me.Ausrichtung_Grad = p_Dachausrichtung_Grad Then
                    l_GesamtNeigung_Grad = Me.Neigung_Grad + p_Dachneigung_Grad
                ElseIf Me.Ausrichtung_Grad - 180 = p_Dachausrichtung_Grad OrElse p_Dachausrichtung_Grad - 180 = Me.Ausrichtung_Grad Then
                    l_GesamtNeigung_Grad = Me.Neigung_Grad - p_Dachneigung_Grad
                End If

                Return l_GesamtNeigung_Grad

            End Get
        End Property

        ''' <summary>
        ''' Adds the module orientation to the roof orientation and folds the sum into 0..360. For
        ''' example, roof 300 plus module 90 gives 390, returned as 30.
        ''' </summary>
        Public ReadOnly Property GesamtAusrichtung_Grad(ByVal p_Dachausrichtung_Grad As Double) As Double
            Get
                Dim l_GesamtAusrichtung_Grad As Double

                l_GesamtAusrichtung_Grad = 0

                l_GesamtAusrichtung_Grad = p_Dachausrichtung_Grad + Me.Ausrichtung_Grad

                l_GesamtAusrichtung_Grad = rechneAuf360Grad(l_GesamtAusrichtung_Grad)

                Return l_GesamtAusrichtung_Grad

            End Get
        End Property

        ''' <summary>
        ''' Smallest X among the base's corner points in metres; with an empty list it returns
        ''' Single.MaxValue. Rechts_m, Oben_m and Unten_m work the same way, with MinValue as the
        ''' empty result for the maximum searches.
        ''' </summary>
        Public ReadOnly Property Links_m As Double
            Get
                Dim l_max As Single = Single.MaxValue

                For Each pkt In Me.ListeEckpunkteVonLinksUnten_m
                    l_max = Math.Min(l_max, pkt.X)
                Next

                Return l_max
            End Get
        End Property

        Public ReadOnly Property Rechts_m As Double
            Get
                Dim l_max As Single = Single.MinValue

                For Each pkt In Me.ListeEckpunkteVonLinksUnten_m
                    l_max = Math.Max(l_max, pkt.X)
                Next

                Return l_max
            End Get
        End Property

        Public ReadOnly Property Oben_m As Double
            Get
                Dim l_max As Single = Single.MinValue

                For Each pkt In Me.ListeEckpunkteVonLinksUnten_m
                    l_max = Math.Max(l_max, pkt.Y)
                Next

                Return l_max
            End Get
        End Property

        Public ReadOnly Property Unten_m As Double
            Get
                Dim l_max As Single = Single.MaxValue

                For Each pkt In Me.ListeEckpunkteVonLinksUnten_m
                    l_max = Math.Min(l_max, pkt.Y)
                Next

                Return l_max
            End Get
        End Property

        ''' <summary>
        ''' Adds or subtracts 360 until the value lies in 0..360, with both ends included. For
        ''' example, -30 becomes 330, 370 becomes 10 and 720 stops at 360, because only values above
        ''' 360 are reduced.
        ''' </summary>
        Private Function rechneAuf360Grad(ByVal ret As Double) As Double

            Do While 1 = 1

                If ret > 360 Then
                    ret -= 360
                Else
                    If ret < 0 Then
                        ret += 360
                    Else
                        Exit Do
                    End If
                End If

            Loop

            Return ret

        End Function

#End Region


#Region "Strangverschaltung"

        ''' <summary>
        ''' Returns False only when both the running string number and the inverter string number
        ''' are -1; if either is set, the module counts as wired.
        ''' </summary>
        Public Function IstStrangverschaltet() As Boolean
            If Me.m_StrangNummerFortlaufend = -1 And Me.m_StrangNummerWR = -1 Then
                Return False
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' Converts the colour with ToArgb and forwards to the Integer overload, so both overloads
        ''' store wiring the same way.
        ''' </summary>
        Public Sub setStrangverschaltung(ByVal p_color As System.Drawing.Color, ByVal p_StrangNummerVortlaufend As Integer, ByVal p_Wechselrichter As IWechselrichter, ByVal p_StrangNummerWR As Integer, ByVal p_WRNummer As Integer, ByVal p_StrangVerschaltungFortlaufendeModulnummer As Integer, ByVal p_StrangVerschaltungAuslegungsRichtung As Richtung)
            setStrangverschaltung(p_color.ToArgb, p_StrangNummerVortlaufend, p_Wechselrichter, p_StrangNummerWR, p_WRNummer, p_StrangVerschaltungFortlaufendeModulnummer, p_StrangVerschaltungAuslegungsRichtung)
        End Sub

        ''' <summary>
        ''' Overwrites every wiring value at once. The string numbers are 0-based, as
        ''' toStringStrangverschaltung adds 1 for display.
        ''' </summary>
        Public Sub setStrangverschaltung(ByVal p_StrangColor As Integer, ByVal p_StrangNummerVortlaufend As Integer, ByVal p_Wechselrichter As IWechselrichter, ByVal p_StrangNummerWR As Integer, ByVal p_WRNummer As Integer, ByVal p_StrangVerschaltungFortlaufendeModulnummer As Integer, ByVal p_StrangVerschaltungAuslegungsRichtung As Richtung)
            Me.m_StrangColor = p_StrangColor
            Me.m_StrangNummerFortlaufend = p_StrangNummerVortlaufend

            Me.Wechselrichter = p_Wechselrichter

            Me.StrangNummerWR = p_StrangNummerWR
            Me.WRNummer = p_WRNummer
            Me.StrangVerschaltungFortlaufendeModulnummer = p_StrangVerschaltungFortlaufendeModulnummer
            Me.StrangVerschaltungAuslegungsRichtung = p_StrangVerschaltungAuslegungsRichtung
            ' a module in a string is wired (getAnzahlModuleVerschaltet, the parts list, counts it)
            Me.m_IstVerschaltet = p_StrangNummerVortlaufend > -1
        End Sub

        ''' <summary>
        ''' Valid only when the running string number, colour, inverter string number and inverter
        ''' number are not -1 and an inverter is assigned. The running module number and the layout
        ''' direction are not checked.
        ''' </summary>
        Public Function isStrangverschaltungGueltig() As Boolean
            If Me.m_StrangNummerFortlaufend = -1 Then
                Return False
            End If

            If Me.m_StrangColor = -1 Then
                Return False
            End If

            If Me.m_StrangNummerWR = -1 Then
                Return False
            End If

            If Me.Wechselrichter Is Nothing Then
                Return False
            End If

            If Not Me.m_WRNummer = -1 Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Sets every wiring value back to -1, Nothing or UNBEKANNT, so IstStrangverschaltet and
        ''' isStrangverschaltungGueltig both return False afterwards.
        ''' </summary>
        Public Sub resetStrangverschaltung()
            Me.m_StrangNummerFortlaufend = -1
            Me.m_StrangColor = -1
            Me.m_StrangNummerWR = -1
            Me.m_Wechselrichter = Nothing
            Me.m_WRNummer = -1
            Me.m_StrangVerschaltungFortlaufendeModulnummer = -1
            Me.m_StrangVerschaltungAuslegungsRichtung = Richtung.UNBEKANNT
        End Sub

#End Region

        Public Property Ballastierung As Galnelio.Interface.Statik.IBallastierung
            Get
                Return Me.m_Ballastierungstierung
            End Get
            Set(ByVal value As Galnelio.Interface.Statik.IBallastierung)
                Me.m_Ballastierungstierung = value
            End Set
        End Property

        Public Property BallastierungZweiterWert As Galnelio.Interface.Statik.IBallastierung
            Get
                Return Me.m_BallastierungstierungZweiterWert
            End Get
            Set(ByVal value As Galnelio.Interface.Statik.IBallastierung)
                Me.m_BallastierungstierungZweiterWert = value
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Delegates to the shared Equals, which is also used by the = and &lt;&gt; operators.
        ''' </summary>
        Public Overloads Overrides Function Equals(ByVal p_Obj As Object) As Boolean
            Return PVModul.Equals(Me, p_Obj)
        End Function

        ''' <summary>
        ''' The base Item comparison must pass first. Between two modules, only the fields checked
        ''' below are compared, with inverters matched by article number, name and maker rather than
        ''' by reference. Tilt, ballast, junction-box ID and generator unit do not affect equality.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
            Dim l_p1 As PVModul
            Dim l_p2 As PVModul

            If Not Item.Equals(p1, p2) Then
                Return False
            End If

            If TypeOf p1 Is PVModul Then
                l_p1 = CType(p1, PVModul)
                l_p2 = CType(p2, PVModul)

                If l_p1.ModulAbstand_mm <> l_p2.ModulAbstand_mm Then
                    Return False
                End If

                If Not l_p1.Hochkant = l_p2.Hochkant Then
                    Return False
                End If

                If Not l_p1.WRNummer = l_p2.WRNummer Then
                    Return False
                End If

                ' Exactly one inverter being Nothing makes the modules unequal; both being Nothing
                ' counts as a match.
                If l_p1.Wechselrichter Is Nothing AndAlso Not l_p2.Wechselrichter Is Nothing Then
                    Return False
                End If

                If Not l_p1.Wechselrichter Is Nothing AndAlso l_p2.Wechselrichter Is Nothing Then
                    Return False
                End If

                If Not l_p1.Wechselrichter Is Nothing AndAlso Not l_p2.Wechselrichter Is Nothing Then
                    If Not l_p1.Wechselrichter.Artikelnummer = l_p2.Wechselrichter.Artikelnummer Then
                        Return False
                    End If

                    If Not l_p1.Wechselrichter.Bezeichnung = l_p2.Wechselrichter.Bezeichnung Then
                        Return False
                    End If

                    If Not l_p1.Wechselrichter.Hersteller = l_p2.Wechselrichter.Hersteller Then
                        Return False
                    End If
                End If

                If Not l_p1.StrangNummerWR = l_p2.StrangNummerWR Then
                    Return False
                End If

                If Not l_p1.StrangNummerFortlaufend = l_p2.StrangNummerFortlaufend Then
                    Return False
                End If

                If Not l_p1.HasError = l_p2.HasError Then
                    Return False
                End If

                If Not l_p1.StrangColor = l_p2.StrangColor Then
                    Return False
                End If

                If Not l_p1.VerlaengernMoeglich = l_p2.VerlaengernMoeglich Then
                    Return False
                End If

                Return True
            End If

            Return True

        End Function

        Public Overloads Shared Operator =(ByVal p_objA As PVModul, ByVal p_objB As PVModul) As Boolean
            Return PVModul.Equals(p_objA, p_objB)
        End Operator

        Public Overloads Shared Operator <>(ByVal p_objA As PVModul, ByVal p_objB As PVModul) As Boolean
            Return Not PVModul.Equals(p_objA, p_objB)
        End Operator


#Region "Clone"
        ''' <summary>
        ''' Copies the corner points into new PointF values, but the inverter, ballast and
        ''' generator-unit objects are shared with the original rather than copied.
        ''' </summary>
        Public Overrides Function Clone() As Object

            Dim l_PVModul As New PVModul()

            l_PVModul.ID = Me.ID
            l_PVModul.Name = Me.Name
            If Not Me.ListeEckpunkteVonLinksUnten_m Is Nothing Then
                l_PVModul.ListeEckpunkteVonLinksUnten_m = New List(Of PointF)()

                For Each l_Point In Me.ListeEckpunkteVonLinksUnten_m
                    l_PVModul.ListeEckpunkteVonLinksUnten_m.Add(New PointF(l_Point.X, l_Point.Y))
                Next

            Else
                l_PVModul.ListeEckpunkteVonLinksUnten_m = Nothing
            End If
            l_PVModul.ModulAbstand_mm = Me.m_Modulabstand_mm
            l_PVModul.Hochkant = Me.m_Hochkant
            l_PVModul.WRNummer = Me.m_WRNummer
            l_PVModul.Wechselrichter = Me.m_Wechselrichter
            l_PVModul.StrangNummerWR = Me.m_StrangNummerWR
            l_PVModul.StrangNummerFortlaufend = Me.m_StrangNummerFortlaufend
            l_PVModul.StrangVerschaltungAuslegungsRichtung = Me.m_StrangVerschaltungAuslegungsRichtung
            l_PVModul.StrangVerschaltungFortlaufendeModulnummer = Me.m_StrangVerschaltungFortlaufendeModulnummer
            l_PVModul.HasError = Me.HasError
            l_PVModul.StrangColor = Me.m_StrangColor
            l_PVModul.VerlaengernMoeglich = Me.VerlaengernMoeglich
            l_PVModul.Ballastierung = Me.Ballastierung
            l_PVModul.BallastierungZweiterWert = Me.BallastierungZweiterWert
            l_PVModul.Neigung_Grad = Me.m_Neigung_Grad
            l_PVModul.IDAnschlussDose = Me.m_IDAnschlussDose
            ' The setter sets the ID to -1 when the unit is Nothing, so the next line copies the
            ' stored ID afterwards; this keeps an ID that was loaded from XML but not yet resolved
            ' to an object.
            l_PVModul.PvGeneratorEinheit = Me.m_PvGeneratorEinheit
            l_PVModul.m_ID_PvGeneratorEinheit = Me.m_ID_PvGeneratorEinheit
            l_PVModul.IstVerschaltet = Me.m_IstVerschaltet

            Return l_PVModul

        End Function

        Public Function toStringStrangverschaltung() As String
            ' The stored numbers are 0-based and are shown 1-based: for example, WRNummer 0 and
            ' StrangNummerWR 2 fill the text's placeholders with 1 and 3.
            Return String.Format(Galnelio.Sprache.Sprache.getText("CL_PVMODUL_STRANGVERSCHALTUNG_TO_STRING"), m_WRNummer + 1, m_StrangNummerWR + 1)
        End Function

#End Region

#End Region

    End Class

End Namespace
