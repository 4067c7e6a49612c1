' Holds the data of one module field on a roof: module counts and layout, size and position in
' metres, cantilever widths per side, rail extension flags, hook and support data, ballast per
' mounting, and drawing bounds in millimetres. Values are saved as XML. WriteXml writes the base
' data and then one element per value. ReadXml walks the child elements and passes each one to
' ReadXmlSelect, which hands any name it does not know to the base class. Equals, the = and <>
' operators and Clone cover the same set of fields, including the drawing bounds and DachID, which
' the XML leaves out. The module count, the field area and the modules lying inside the field are
' derived from the stored values.
Imports Galnelio.Interface
Imports Galnelio.Dachzeichnung.Math
Imports System.Xml
Imports System.Xml.Schema

Namespace Data
''' <summary>
''' 2012-11-16 DataSchienen für die Verankerung der Module
'''            eingefügt
''' </summary>
''' <remarks></remarks>
Public Class Modulfield
    Inherits Item

#Region "Member"

    'provisorisch
    Public Spannweite_m As Single

    ''' <summary>
    ''' Number of modules side by side; getAnzahlPVModuleGesamt multiplies it with
    ''' m_PVModuleUebereinander.
    ''' </summary>
    Private m_PVModuleNebeneinander As Integer
    Private m_PVModuleUebereinander As Integer
    ''' <summary>
    ''' Width and depth in metres; getFlaechePVModulfeld_qm multiplies them to get the field area.
    ''' </summary>
    Private m_Breite_m As Single
    Private m_Tiefe_m As Single
    Private m_PositionHorizontal_m As Single
    Private m_PositionVertikal_m As Single
    Private m_KragarmAusStatik_cm As Single
    ''' <summary>
    ''' The four stored cantilever widths in metres. Each property getter reports 0 while the rail
    ''' flag of the same side is set. XML writing, Equals and Clone use these fields directly, so a
    ''' hidden width is kept and comes back when the flag is cleared.
    ''' </summary>
    Private m_KragarmLinks_m As Single
    Private m_KragarmOben_m As Single
    Private m_KragarmRechts_m As Single
    Private m_KragarmUnten_m As Single
    Private m_anZahlDachhaken_St As Integer
    ''' <summary>
    ''' One rail extension flag per side; each flag masks the cantilever width of its own side in
    ''' the getters.
    ''' </summary>
    Private m_SchienenLinksVerlaengert As Boolean
    Private m_SchienenRechtsVerlaengert As Boolean
    Private m_SchienenObenVerlaengert As Boolean
    Private m_SchienenUntenVerlaengert As Boolean
    ''' <summary>
    ''' Width is the horizontal gap and Height the vertical gap between modules, matching the XML
    ''' elements AbstandHorizontalModule_mm and AbstandVertikalModule_mm.
    ''' </summary>
    Private m_AbstandDerModule_mm As Size
    Private m_AbstandDerStuetzwinkel_m As Decimal
    Private m_IstHochformat As Boolean
    ''' <summary>
    ''' Width and Height are stored as the two separate XML elements ModulAbmessungenBreite_mm and
    ''' ModulAbmessungenHoehe_mm.
    ''' </summary>
    Private m_ModulAbmessungen_mm As Size
    Private m_Hakenname As String
    ''' <summary>
    ''' These public fields are also wrapped by properties of the same name without the prefix, so
    ''' the field and the property share one storage.
    ''' </summary>
    Public m_IstHakenVerstaerkt As Boolean
    Public m_Stuetzenname As String 'wird zu Berechnung der Dachhaken u. Schienenabschnitte benötigt
    Public m_AnzahlDachhakenProM2 As Single 'wird zu Berechnung der Dachhaken u. Schienenabschnitte benötigt
    Public m_MaxAbstandZwischenHaken_m As Single 'wird zu Berechnung der Dachhaken u. Schienenabschnitte benötigt
    Public m_MitAufsitz As Boolean 'wird zu Berechnung der Dachhaken u. Schienenabschnitte benötigt

    ''' <summary>
    ''' Drawing bounds in millimetres. They are not written to XML, so after ReadXml they stay 0
    ''' until set again, yet Equals and Clone include them.
    ''' </summary>
    Private m_Left_mm As Single 'temporär werden diese Werte für das zeichnen gebraucht.
    Private m_Top_mm As Single
    Private m_Right_mm As Single
    Private m_Bottom_mm As Single

    ''' <summary>
    ''' Not written to XML, but compared in Equals and copied by Clone.
    ''' </summary>
    Private m_DachID As Single

    ''' <summary>
    ''' Decimal value, read through XmlConvert.ToDecimal, so its decimal digits are kept exactly.
    ''' </summary>
    Private m_BallastrierungProAufstaenderung_kG As Decimal

#End Region 'Member

    ''' <summary>
    ''' No schema is offered; the element layout is set by ReadXml and WriteXml alone.
    ''' </summary>
    Public Overrides Function GetSchema() As System.Xml.Schema.XmlSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' Expects the reader to stand on this object's own start element and leaves it just past the
    ''' matching end element.
    ''' </summary>
    Public Overrides Sub ReadXml(reader As System.Xml.XmlReader)

        ' Any exception while reading is caught below and ends the method. Fields already assigned
        ' keep their new values, and the reader stays where it stopped.
        Try
            ' An empty element such as <Modulfield/> carries no values. ReadElementString consumes
            ' it, and every field keeps its current value.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Exit Sub
            End If

            ' The outer name is remembered so the loop can tell its own closing tag apart from the
            ' end tag of a child.
            Dim name As String = reader.LocalName

            reader.ReadStartElement(name)

            ' Each pass sees one of three things: the outer end tag, which ends the read; a child
            ' element, which is consumed; or another node such as whitespace, which is skipped
            ' with Read.
            Do
                If reader.LocalName = name And reader.NodeType = XmlNodeType.EndElement Then
                    reader.ReadEndElement()
                    Exit Sub
                End If

                If reader.NodeType = XmlNodeType.Element Then
                    ' ReadXmlSelect consumes the elements it handles. Any element it does not
                    ' claim is consumed here with ReadElementString, so the loop always moves
                    ' forward.
                    If Not ReadXmlSelect(reader) Then reader.ReadElementString()
                Else
                    ' Read returns False when the stream ends before the closing tag; reading then
                    ' stops with the values read so far.
                    If Not reader.Read Then Exit Sub
                End If
            Loop

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Assigns one child element to its field and consumes it. Returns True when the name is
    ''' handled here; otherwise it returns the base class result. The order of elements in the input
    ''' does not matter.
    ''' </summary>
    Public Overloads Overrides Function ReadXmlSelect(reader As System.Xml.XmlReader) As Boolean

        Dim name As String = reader.LocalName

        Select Case name
            ' ID is handled here first, before the base class gets a chance at it.
            Case "ID" : ID = XmlConvert.ToInt32(reader.ReadElementString)
            Case "PVModuleNebeneinander" : m_PVModuleNebeneinander = XmlConvert.ToInt32(reader.ReadElementString)
            Case "PVModuleUebereinander" : m_PVModuleUebereinander = XmlConvert.ToInt32(reader.ReadElementString)
            Case "Breite_m" : m_Breite_m = XmlConvert.ToSingle(reader.ReadElementString)
            Case "KragarmLinks_m" : m_KragarmLinks_m = XmlConvert.ToSingle(reader.ReadElementString)
            Case "KragarmOben_m" : m_KragarmOben_m = XmlConvert.ToSingle(reader.ReadElementString)
            Case "KragarmAusStatik_cm" : m_KragarmAusStatik_cm = XmlConvert.ToSingle(reader.ReadElementString)
            Case "KragarmRechts_m" : m_KragarmRechts_m = XmlConvert.ToSingle(reader.ReadElementString)
            Case "KragarmUnten_m" : m_KragarmUnten_m = XmlConvert.ToSingle(reader.ReadElementString)
            Case "PositionHorizontal_m" : m_PositionHorizontal_m = XmlConvert.ToSingle(reader.ReadElementString)
            Case "PositionVertikal_m" : m_PositionVertikal_m = XmlConvert.ToSingle(reader.ReadElementString)
            Case "Tiefe_m" : m_Tiefe_m = XmlConvert.ToSingle(reader.ReadElementString)
            ' The XML name AnzahlHaken maps to the hook count field, not to a property of that
            ' name.
            Case "AnzahlHaken" : m_anZahlDachhaken_St = XmlConvert.ToInt32(reader.ReadElementString)
            ' The four flags are set through their properties, which store the value unchanged.
            Case "SchienenLinksVerlaengert" : SchienenLinksVerlaengert = XmlConvert.ToBoolean(reader.ReadElementString)
            Case "SchienenRechtsVerlaengert" : SchienenRechtsVerlaengert = XmlConvert.ToBoolean(reader.ReadElementString)
            Case "SchienenObenVerlaengert" : SchienenObenVerlaengert = XmlConvert.ToBoolean(reader.ReadElementString)
            Case "SchienenUntenVerlaengert" : SchienenUntenVerlaengert = XmlConvert.ToBoolean(reader.ReadElementString)
            Case "AbstandDerStuetzwinkel_m" : m_AbstandDerStuetzwinkel_m = XmlConvert.ToDecimal(reader.ReadElementString)
            ' Size is a structure, so the Width of the property's copy cannot be changed in place.
            ' A new Size is built that keeps the other half. Example: AbstandHorizontalModule_mm
            ' 20 and AbstandVertikalModule_mm 15 give Size(20, 15) in either order.
            Case "AbstandHorizontalModule_mm" : AbstandDerModule_mm = New Size(XmlConvert.ToInt32(reader.ReadElementString), AbstandDerModule_mm.Height)
            Case "AbstandVertikalModule_mm" : AbstandDerModule_mm = New Size(AbstandDerModule_mm.Width, XmlConvert.ToInt32(reader.ReadElementString))
            Case "IstHochformat" : IstHochformat = XmlConvert.ToBoolean(reader.ReadElementString)
            ' Same rebuild as for the gaps: each element replaces only its own half of
            ' ModulAbmessungen_mm.
            Case "ModulAbmessungenBreite_mm" : ModulAbmessungen_mm = New Size(XmlConvert.ToInt32(reader.ReadElementString), ModulAbmessungen_mm.Height)
            Case "ModulAbmessungenHoehe_mm" : ModulAbmessungen_mm = New Size(ModulAbmessungen_mm.Width, XmlConvert.ToInt32(reader.ReadElementString))
            Case "Hakenname" : m_Hakenname = reader.ReadElementString
            Case "Stuetzenname" : m_Stuetzenname = reader.ReadElementString
            Case "MitAufsitz" : m_MitAufsitz = XmlConvert.ToBoolean(reader.ReadElementString)
            Case "IstHakenVerstaerkt" : m_IstHakenVerstaerkt = XmlConvert.ToBoolean(reader.ReadElementString)
            Case "AnzahlDachhakenProM2" : m_AnzahlDachhakenProM2 = XmlConvert.ToSingle(reader.ReadElementString)
            Case "MaxAbstandZwischenHaken_m" : m_MaxAbstandZwischenHaken_m = XmlConvert.ToSingle(reader.ReadElementString)
            ' Parsed as Decimal and then narrowed to Single with CSng; for example "2.5" becomes
            ' 2.5.
            Case "Spannweite_m" : Spannweite_m = CSng(XmlConvert.ToDecimal(reader.ReadElementString))
            Case "BallastrierungProAufstaenderung_kG" : m_BallastrierungProAufstaenderung_kG = XmlConvert.ToDecimal(reader.ReadElementString)
            ' Names not listed above go to the base class, so base-class elements inside the same
            ' parent are read through this method too.
            Case Else
                Return MyBase.ReadXmlSelect(reader)
        End Select
        Return True

    End Function

    ''' <summary>
    ''' Writes the base data first, then one element per value. Each name must match a Case label in
    ''' ReadXmlSelect for the value to read back; the drawing bounds and DachID are not written.
    ''' </summary>
    Public Overrides Sub WriteXml(writer As System.Xml.XmlWriter)

        MyBase.WriteXml(writer)
        writer.WriteElementString("PVModuleNebeneinander", XmlConvert.ToString(m_PVModuleNebeneinander))
        writer.WriteElementString("PVModuleUebereinander", XmlConvert.ToString(m_PVModuleUebereinander))
        writer.WriteElementString("Breite_m", XmlConvert.ToString(m_Breite_m))
        writer.WriteElementString("KragarmAusStatik_cm", XmlConvert.ToString(m_KragarmAusStatik_cm))
        ' The raw fields are written, not the getters, so a cantilever width hidden by a set rail
        ' flag is still saved.
        writer.WriteElementString("KragarmLinks_m", XmlConvert.ToString(m_KragarmLinks_m))
        writer.WriteElementString("KragarmOben_m", XmlConvert.ToString(m_KragarmOben_m))
        writer.WriteElementString("KragarmRechts_m", XmlConvert.ToString(m_KragarmRechts_m))
        writer.WriteElementString("KragarmUnten_m", XmlConvert.ToString(m_KragarmUnten_m))
        writer.WriteElementString("PositionHorizontal_m", XmlConvert.ToString(m_PositionHorizontal_m))
        writer.WriteElementString("PositionVertikal_m", XmlConvert.ToString(m_PositionVertikal_m))
        writer.WriteElementString("Tiefe_m", XmlConvert.ToString(m_Tiefe_m))
        writer.WriteElementString("AnzahlHaken", XmlConvert.ToString(m_anZahlDachhaken_St))
        writer.WriteElementString("SchienenLinksVerlaengert", XmlConvert.ToString(SchienenLinksVerlaengert))
        writer.WriteElementString("SchienenRechtsVerlaengert", XmlConvert.ToString(SchienenRechtsVerlaengert))
        writer.WriteElementString("SchienenObenVerlaengert", XmlConvert.ToString(SchienenObenVerlaengert))
        writer.WriteElementString("SchienenUntenVerlaengert", XmlConvert.ToString(SchienenUntenVerlaengert))
        writer.WriteElementString("AbstandDerStuetzwinkel_m", XmlConvert.ToString(m_AbstandDerStuetzwinkel_m))
        ' The gap Size is split into two elements, Width first and then Height, mirroring the two
        ' Case labels that rebuild it.
        writer.WriteElementString("AbstandHorizontalModule_mm", XmlConvert.ToString(m_AbstandDerModule_mm.Width))
        writer.WriteElementString("AbstandVertikalModule_mm", XmlConvert.ToString(m_AbstandDerModule_mm.Height))
        writer.WriteElementString("IstHochformat", XmlConvert.ToString(IstHochformat))
        writer.WriteElementString("ModulAbmessungenBreite_mm", XmlConvert.ToString(ModulAbmessungen_mm.Width))
        writer.WriteElementString("ModulAbmessungenHoehe_mm", XmlConvert.ToString(ModulAbmessungen_mm.Height))
        ' If a name is Nothing, WriteElementString writes an empty element, which reads back as an
        ' empty string. VB string comparison treats the two as equal in Equals.
        writer.WriteElementString("Hakenname", m_Hakenname)
        writer.WriteElementString("Stuetzenname", m_Stuetzenname)
        writer.WriteElementString("MitAufsitz", XmlConvert.ToString(m_MitAufsitz))
        writer.WriteElementString("IstHakenVerstaerkt", XmlConvert.ToString(m_IstHakenVerstaerkt))
        writer.WriteElementString("AnzahlDachhakenProM2", XmlConvert.ToString(m_AnzahlDachhakenProM2))
        writer.WriteElementString("MaxAbstandZwischenHaken_m", XmlConvert.ToString(m_MaxAbstandZwischenHaken_m))
        ' The public field is written as a Single; ReadXmlSelect parses it back through Decimal.
        writer.WriteElementString("Spannweite_m", XmlConvert.ToString(Spannweite_m))
        writer.WriteElementString("BallastrierungProAufstaenderung_kG", XmlConvert.ToString(m_BallastrierungProAufstaenderung_kG))
    End Sub

#Region "Properties"

    ''' <summary>
    ''' 2014-04-29
    ''' Anzahl der PV-Module nebeneinander
    ''' </summary>
    ''' <remarks></remarks>
    Public Property PVModuleNebeneinander() As Integer
        Get
            Return m_PVModuleNebeneinander
        End Get
        Set(ByVal value As Integer)
            m_PVModuleNebeneinander = value
        End Set
    End Property

    ''' <summary>
    ''' 2014-04-29
    ''' Anzahl der PV-Module übereinander (hochkant)
    ''' </summary>
    ''' <remarks></remarks>
    Public Property PVModuleUebereinander() As Integer
        Get
            Return m_PVModuleUebereinander
        End Get
        Set(ByVal value As Integer)
            m_PVModuleUebereinander = value
        End Set
    End Property

    ''' <summary>
    ''' Breite (rechte Kante minus linke Kante) des Modulfeldes in m
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Breite_m() As Single
        Get
            Return m_Breite_m
        End Get
        Set(ByVal Value As Single)
            m_Breite_m = Value
        End Set
    End Property

    ''' <summary>
    ''' Tiefe (obere Kante minus untere Kante) des Modulfeldes in m
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Tiefe_m() As Single
        Get
            Return m_Tiefe_m
        End Get
        Set(ByVal Value As Single)
            m_Tiefe_m = Value
        End Set
    End Property

    ''' <summary>
    ''' die horizontale (waagerechte) Position des Modulfeldes in einem Dach in m.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PositionHorizontal_m() As Single
        Get
            Return m_PositionHorizontal_m
        End Get
        Set(ByVal Value As Single)
            m_PositionHorizontal_m = Value
        End Set
    End Property

    ''' <summary>
    ''' die vertikale (senkrechte) Position des Modulfeldes in einem Dach in m.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PositionVertikal_m() As Single
        Get
            Return m_PositionVertikal_m
        End Get
        Set(ByVal Value As Single)
            m_PositionVertikal_m = Value
        End Set
    End Property

    ''' <summary>
    ''' Kragarm aus Statikaufstellung in cm
    ''' </summary>
    ''' <remarks></remarks>
    Public Property KragarmAusStatik_cm() As Single
        Get
            Return m_KragarmAusStatik_cm
        End Get
        Set(ByVal Value As Single)
            m_KragarmAusStatik_cm = Value
        End Set
    End Property

    ''' <summary>
    ''' Breite des Kragarms auf der linken Seite in m.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property KragarmLinks_m() As Single
        Get
            ' Returning Nothing from a Single getter yields 0. With a stored 0.3 m, the getter
            ' returns 0 while SchienenLinksVerlaengert is True and 0.3 while it is False. The
            ' setter always stores the value.
            If m_SchienenLinksVerlaengert Then Return Nothing
            Return m_KragarmLinks_m
        End Get
        Set(ByVal Value As Single)
            m_KragarmLinks_m = Value
        End Set
    End Property

    ''' <summary>
    ''' Breite des Kragarms auf der oberen Seite in m.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property KragarmOben_m() As Single
        Get
            ' Same masking as the left side: 0 while the top rails are extended.
            If m_SchienenObenVerlaengert Then Return Nothing
            Return m_KragarmOben_m
        End Get
        Set(ByVal Value As Single)
            m_KragarmOben_m = Value
        End Set
    End Property

    ''' <summary>
    ''' Breite des Kragarms auf der rechten Seite in m.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property KragarmRechts_m() As Single
        Get
            ' Same masking: 0 while the right rails are extended.
            If m_SchienenRechtsVerlaengert Then Return Nothing
            Return m_KragarmRechts_m
        End Get
        Set(ByVal Value As Single)
            m_KragarmRechts_m = Value
        End Set
    End Property

    ''' <summary>
    ''' Breite des Kragarms auf der unteren Seite in m.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property KragarmUnten_m() As Single
        Get
            ' Same masking: 0 while the bottom rails are extended.
            If m_SchienenUntenVerlaengert Then Return Nothing
            Return m_KragarmUnten_m
        End Get
        Set(ByVal Value As Single)
            m_KragarmUnten_m = Value
        End Set
    End Property

    ''' <summary>
    ''' Anzahl der Dachhaken.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AnzahlDachhaken_St() As Integer
        Get
            Return m_anZahlDachhaken_St
        End Get
        Set(ByVal Value As Integer)
            m_anZahlDachhaken_St = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this flag changes what KragarmLinks_m returns without touching the stored width; the
    ''' other three side flags work the same way.
    ''' </summary>
    Public Property SchienenLinksVerlaengert() As Boolean
        Get
            Return m_SchienenLinksVerlaengert
        End Get
        Set(ByVal value As Boolean)
            m_SchienenLinksVerlaengert = value
        End Set
    End Property

    Public Property SchienenRechtsVerlaengert() As Boolean
        Get
            Return m_SchienenRechtsVerlaengert
        End Get
        Set(ByVal value As Boolean)
            m_SchienenRechtsVerlaengert = value
        End Set
    End Property

    Public Property SchienenObenVerlaengert() As Boolean
        Get
            Return m_SchienenObenVerlaengert
        End Get
        Set(ByVal value As Boolean)
            m_SchienenObenVerlaengert = value
        End Set
    End Property

    Public Property SchienenUntenVerlaengert() As Boolean
        Get
            Return m_SchienenUntenVerlaengert
        End Get
        Set(ByVal value As Boolean)
            m_SchienenUntenVerlaengert = value
        End Set
    End Property

    ''' <summary>
    ''' Abstand der PV-Module zueinander in mm.
    ''' </summary>
    ''' <remarks>Modulfield</remarks>
    Public Property AbstandDerModule_mm() As Size
        Get
            Return m_AbstandDerModule_mm
        End Get
        Set(ByVal Value As Size)
            m_AbstandDerModule_mm = Value
        End Set
    End Property

    ''' <summary>
    ''' Abstand der Stützwinkel zueinander in m.
    ''' </summary>
    ''' <remarks>Modulfield</remarks>
    Public Property AbstandDerStuetzwinkel_m() As Decimal
        Get
            Return m_AbstandDerStuetzwinkel_m
        End Get
        Set(ByVal Value As Decimal)
            m_AbstandDerStuetzwinkel_m = Value
        End Set
    End Property

    '''<summary>
    ''' Ist das Modul hoch? Sonst; es ist quer.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property IstHochformat() As Boolean
        Get
            Return m_IstHochformat
        End Get
        Set(ByVal value As Boolean)
            m_IstHochformat = value
        End Set
    End Property

    ''' <summary>
    ''' Abmessungen der PV-Module in mm.
    ''' </summary>
    ''' <remarks>Modulfield</remarks>
    Public Property ModulAbmessungen_mm() As System.Drawing.Size
        Get
            Return m_ModulAbmessungen_mm
        End Get
        Set(ByVal Value As System.Drawing.Size)
            m_ModulAbmessungen_mm = Value
        End Set
    End Property

    ''' <summary>
    ''' Gibt den Dachhakentypen zurück.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Hakenname() As String
        Get
            Return m_Hakenname
        End Get
        Set(ByVal Value As String)
            m_Hakenname = Value
        End Set
    End Property

    ''' <summary>
    ''' Wraps the public field m_IstHakenVerstaerkt, so code may use either one.
    ''' </summary>
    Public Property IstHakenVerstaerkt() As Boolean
        Get
            Return m_IstHakenVerstaerkt
        End Get
        Set(ByVal Value As Boolean)
            m_IstHakenVerstaerkt = Value
        End Set
    End Property

    Public Property Stuetzenname() As String
        Get
            Return m_Stuetzenname
        End Get
        Set(ByVal Value As String)
            m_Stuetzenname = Value
        End Set
    End Property

    ''' <summary>
    ''' Anzahl der Dachhaken pro Quadratmeter.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property AnzahlDachhakenProM2() As Single
        Get
            Return m_AnzahlDachhakenProM2
        End Get
        Set(ByVal Value As Single)
            m_AnzahlDachhakenProM2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Der max. Abstand zwischen den Dachhaken bezogen auf die Ausrichtung der Dachhaken.
    ''' Horizontal = Abstand horizontal; Vertikal = Abstand vertikal.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property MaxAbstandZwischenHaken_m() As Single
        Get
            Return m_MaxAbstandZwischenHaken_m
        End Get
        Set(ByVal Value As Single)
            m_MaxAbstandZwischenHaken_m = Value
        End Set
    End Property

    Public Property MitAufsitz() As Boolean
        Get
            Return m_MitAufsitz
        End Get
        Set(ByVal Value As Boolean)
            m_MitAufsitz = Value
        End Set
    End Property

    ''' <summary>
    ''' Drawing bound in millimetres, like Top_mm, Right_mm and Bottom_mm; none of the four is saved
    ''' to XML.
    ''' </summary>
    Public Property Left_mm() As Single
        Get
            Return m_Left_mm
        End Get
        Set(ByVal Value As Single)
            m_Left_mm = Value
        End Set
    End Property

    Public Property Top_mm() As Single
        Get
            Return m_Top_mm
        End Get
        Set(ByVal Value As Single)
            m_Top_mm = Value
        End Set
    End Property

    Public Property Right_mm() As Single
        Get
            Return m_Right_mm
        End Get
        Set(ByVal Value As Single)
            m_Right_mm = Value
        End Set
    End Property

    Public Property Bottom_mm() As Single
        Get
            Return m_Bottom_mm
        End Get
        Set(ByVal Value As Single)
            m_Bottom_mm = Value
        End Set
    End Property

    ''' <summary>
    ''' Not saved to XML, so it survives only through Clone or direct assignment.
    ''' </summary>
    Public Property DachID() As Single
        Get
            Return m_DachID
        End Get
        Set(ByVal Value As Single)
            m_DachID = Value
        End Set
    End Property

    ''' <summary>
    ''' Ballastrierung in kG pro 1 Aufständerungskonstruktion.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property BallastrierungProAufstaenderung_kG() As Decimal
        Get
            Return m_BallastrierungProAufstaenderung_kG
        End Get
        Set(ByVal value As Decimal)
            m_BallastrierungProAufstaenderung_kG = value
        End Set
    End Property

#End Region 'Properties
#Region "Constructor"

    ''' <summary>
    ''' All fields start at their type defaults: 0 for numbers, False for flags, empty Sizes and
    ''' Nothing for strings.
    ''' </summary>
    Public Sub New()
        MyBase.New()

    End Sub
#End Region 'Constructor

#Region "Functions"

    ''' <summary>
    ''' gibt die Gesamtzahl der in einem Modulfeld liegenden PV-Module zurück.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getAnzahlPVModuleGesamt() As Integer
        ' Product of the two counts: 5 side by side and 3 stacked give 15. If either count is 0,
        ' the result is 0.
        Return Me.PVModuleNebeneinander * Me.PVModuleUebereinander
    End Function

    ''' <summary>
    ''' Fläche des Modulfeldes berechnen.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getFlaechePVModulfeld_qm() As Single
        ' Uses only the stored width and depth, not the module counts or gaps: 10.5 m × 4.2 m
        ' gives 44.1 m².
        Return Me.Breite_m * Me.Tiefe_m
    End Function

    ''' <summary>
    ''' Ermittelt und liefert alle PV-Module zurück, die sich im Modulfeld befinden.
    ''' </summary>
    ''' <param name="p_listeModule"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getModuleImFeld(ByVal p_listeModule As List(Of PVModul)) As List(Of PVModul)
        ' Modules found inside the field are added here in the order of the input list.
        Dim listeModuleImFeld As New List(Of PVModul)

        ' A Nothing input returns an empty list rather than Nothing, so callers can loop over the
        ' result directly.
        If (p_listeModule Is Nothing) Then Return listeModuleImFeld

        'prüfen ob Fläche aller PV-Module in Fläche Modulfeld liegt.
        Dim modulfeldRect As RectangleF = Me.GetGraphicsPath_mm.GetBounds
        ' An invisible Control supplies a Graphics for the containment test and is disposed after
        ' the loop.
        Using c As New System.Windows.Forms.Control

            For Each pvModul As PVModul In p_listeModule
                ' A fresh Graphics, field path and module path are built for each module and
                ' disposed at the end of each pass.
                Using g As Graphics = c.CreateGraphics, feldPath As System.Drawing.Drawing2D.GraphicsPath = Me.GetGraphicsPath_mm, modulPath As System.Drawing.Drawing2D.GraphicsPath = pvModul.GetGraphicsPath_mm
                    ' A module is kept only when modDachzeichnung.IsGraphicsPathInGraphicsPath,
                    ' called with False as its last argument, reports its path inside the field
                    ' path.
                    If modDachzeichnung.IsGraphicsPathInGraphicsPath(g, feldPath, modulPath, False) Then
                        listeModuleImFeld.Add(pvModul)
                    End If
                End Using
            Next
        End Using
        Return listeModuleImFeld
    End Function

    ''' <summary>
    ''' Prüft auf Wertgleichheit
    ''' </summary>
    ''' <param name="p_Obj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Equals(ByVal p_Obj As Object) As Boolean
        ' Delegates to the shared overload, so instance and shared equality give the same answer.
        Return Modulfield.Equals(Me, p_Obj)
    End Function

    ''' <summary>
    ''' Testet auf Wertgleichheit
    ''' </summary>
    ''' <param name="p1"></param>
    ''' <param name="p2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        ' The base comparison comes first; if it fails, the fields below are not checked.
        If Not Item.Equals(p1, p2) Then Return False

        'typprüfung
        If Not TypeOf p1 Is Modulfield Then Return True

        Dim d1 As Modulfield = p1
        Dim d2 As Modulfield = p2

        If d1.m_PVModuleNebeneinander <> d2.m_PVModuleNebeneinander Then Return False
        If d1.m_PVModuleUebereinander <> d2.m_PVModuleUebereinander Then Return False
        If d1.m_Breite_m <> d2.m_Breite_m Then Return False
        If d1.m_Tiefe_m <> d2.m_Tiefe_m Then Return False
        If d1.m_PositionHorizontal_m <> d2.m_PositionHorizontal_m Then Return False
        If d1.m_PositionVertikal_m <> d2.m_PositionVertikal_m Then Return False
        ' The raw cantilever fields are compared, so two fields that show the same widths but hold
        ' different hidden widths are unequal.
        If d1.m_KragarmLinks_m <> d2.m_KragarmLinks_m Then Return False
        If d1.m_KragarmOben_m <> d2.m_KragarmOben_m Then Return False
        If d1.m_KragarmRechts_m <> d2.m_KragarmRechts_m Then Return False
        If d1.m_KragarmUnten_m <> d2.m_KragarmUnten_m Then Return False
        If d1.m_anZahlDachhaken_St <> d2.m_anZahlDachhaken_St Then Return False
        If d1.m_SchienenLinksVerlaengert <> d2.m_SchienenLinksVerlaengert Then Return False
        If d1.m_SchienenRechtsVerlaengert <> d2.m_SchienenRechtsVerlaengert Then Return False
        If d1.m_SchienenObenVerlaengert <> d2.m_SchienenObenVerlaengert Then Return False
        If d1.m_SchienenUntenVerlaengert <> d2.m_SchienenUntenVerlaengert Then Return False
        If d1.m_KragarmAusStatik_cm <> d2.m_KragarmAusStatik_cm Then Return False
        ' Size equality checks both Width and Height.
        If d1.m_AbstandDerModule_mm <> d2.m_AbstandDerModule_mm Then Return False
        If d1.m_AbstandDerStuetzwinkel_m <> d2.m_AbstandDerStuetzwinkel_m Then Return False
        If d1.m_BallastrierungProAufstaenderung_kG <> d2.m_BallastrierungProAufstaenderung_kG Then Return False
        ' VB string comparison treats Nothing and "" as equal, so a name that became empty through
        ' XML still matches.
        If d1.m_Hakenname <> d2.m_Hakenname Then Return False
        If d1.m_IstHakenVerstaerkt <> d2.m_IstHakenVerstaerkt Then Return False
        If d1.m_Stuetzenname <> d2.m_Stuetzenname Then Return False
        If d1.m_AnzahlDachhakenProM2 <> d2.m_AnzahlDachhakenProM2 Then Return False
        If d1.m_MaxAbstandZwischenHaken_m <> d2.m_MaxAbstandZwischenHaken_m Then Return False
        ' The drawing bounds and DachID are compared even though they are not saved. An object
        ' read from XML therefore differs from one that had them set.
        If d1.m_Left_mm <> d2.m_Left_mm Then Return False
        If d1.m_Top_mm <> d2.m_Top_mm Then Return False
        If d1.m_Right_mm <> d2.m_Right_mm Then Return False
        If d1.m_Bottom_mm <> d2.m_Bottom_mm Then Return False
        If d1.m_DachID <> d2.m_DachID Then Return False
        If d1.m_IstHochformat <> d2.m_IstHochformat Then Return False
        If d1.m_ModulAbmessungen_mm <> d2.m_ModulAbmessungen_mm Then Return False
        If d1.m_MitAufsitz <> d2.m_MitAufsitz Then Return False
        ' Single values are compared exactly, without tolerance.
        If d1.Spannweite_m <> d2.Spannweite_m Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Prüft auf Wertgleichheit
    ''' </summary>
    ''' <param name="p_objA"></param>
    ''' <param name="p_objB"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Operator =(ByVal p_objA As Modulfield, ByVal p_objB As Modulfield) As Boolean
        ' Routes to the shared Equals, so = agrees with Equals(Object).
        Return Modulfield.Equals(p_objA, p_objB)
    End Operator

    ''' <summary>
    ''' Prüft auf Wertungleichheit
    ''' </summary>
    ''' <param name="p_objA"></param>
    ''' <param name="p_objB"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Operator <>(ByVal p_objA As Modulfield, ByVal p_objB As Modulfield) As Boolean
        ' Plain negation of the shared Equals, so <> is always the opposite of =.
        Return Not Modulfield.Equals(p_objA, p_objB)
    End Operator

    ''' <summary>
    ''' klont Werte
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Clone() As Object

        ' Builds a new instance and copies each value; nothing is shared except immutable strings.
        Dim d As New Modulfield

        'members
        d.ID = Me.ID
        d.Name = Me.Name
        ' Each corner is copied into a new list, so editing the clone's corners leaves the
        ' original alone. A Nothing list stays Nothing.
        If Not Me.ListeEckpunkteVonLinksUnten_m Is Nothing Then
            d.ListeEckpunkteVonLinksUnten_m = New List(Of PointF)
            For Each ecke In Me.ListeEckpunkteVonLinksUnten_m
                d.ListeEckpunkteVonLinksUnten_m.Add(New PointF(ecke.X, ecke.Y))
            Next
        Else
            d.ListeEckpunkteVonLinksUnten_m = Nothing
        End If
        d.PVModuleNebeneinander = Me.m_PVModuleNebeneinander
        d.PVModuleUebereinander = Me.m_PVModuleUebereinander
        d.Breite_m = Me.m_Breite_m
        d.Tiefe_m = Me.m_Tiefe_m
        d.PositionHorizontal_m = Me.m_PositionHorizontal_m
        ' Read through the property, which returns the field unchanged, so the result is the same
        ' as copying the field.
        d.KragarmAusStatik_cm = Me.KragarmAusStatik_cm
        d.PositionVertikal_m = Me.m_PositionVertikal_m
        ' Values come from the m_ fields rather than the getters, so widths hidden by rail flags
        ' are copied too. The order relative to the flags does not matter because the setters
        ' store unconditionally.
        d.KragarmLinks_m = Me.m_KragarmLinks_m
        d.KragarmOben_m = Me.m_KragarmOben_m
        d.KragarmRechts_m = Me.m_KragarmRechts_m
        d.KragarmUnten_m = Me.m_KragarmUnten_m
        d.AnzahlDachhaken_St = Me.m_anZahlDachhaken_St
        d.SchienenLinksVerlaengert = Me.m_SchienenLinksVerlaengert
        d.SchienenObenVerlaengert = Me.m_SchienenObenVerlaengert
        d.SchienenRechtsVerlaengert = Me.m_SchienenRechtsVerlaengert
        d.SchienenUntenVerlaengert = Me.m_SchienenUntenVerlaengert
        d.MitAufsitz = Me.m_MitAufsitz
        d.ModulAbmessungen_mm = Me.m_ModulAbmessungen_mm
        d.AbstandDerModule_mm = Me.m_AbstandDerModule_mm
        d.AbstandDerStuetzwinkel_m = Me.m_AbstandDerStuetzwinkel_m
        d.IstHochformat = Me.IstHochformat
        ' The remaining values are assigned straight to the clone's private fields, which is
        ' allowed inside the same class.
        d.m_BallastrierungProAufstaenderung_kG = Me.m_BallastrierungProAufstaenderung_kG
        d.m_Hakenname = Me.m_Hakenname
        d.m_IstHakenVerstaerkt = Me.m_IstHakenVerstaerkt
        d.m_Stuetzenname = Me.m_Stuetzenname
        d.m_AnzahlDachhakenProM2 = Me.m_AnzahlDachhakenProM2
        d.m_MaxAbstandZwischenHaken_m = Me.m_MaxAbstandZwischenHaken_m
        d.m_Left_mm = Me.m_Left_mm
        d.m_Top_mm = Me.m_Top_mm
        d.m_Right_mm = Me.m_Right_mm
        d.m_Bottom_mm = Me.m_Bottom_mm
        d.m_DachID = Me.m_DachID
        d.Spannweite_m = Me.Spannweite_m

        ' Returned as Object, so callers cast it back to Modulfield.
        Return d
    End Function

#End Region 'Functions
End Class 'Modulfield
End Namespace
