' Models the AC side of an inverter installation. It keeps a list of inverter items and a list of
' sub-distribution items, assigns each inverter to one, two or three phases by current load, and
' derives per-phase power, currents, fuse steps, cable cross-sections and a bill of materials from
' that assignment. Items enter through the add methods, which give each one the lowest free ID.
' addWechselrichterZuUnterverteilung then sets an inverter's Unterverteilung value, and
' erstelleAnschlussplan sets its AnPhase flags. Every calculation method reads only those flags,
' the Unterverteilung values and the item data, so the assignment must run before results are
' meaningful. ReadXml and WriteXml persist the whole state.
Imports System.Math
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports Galnelio.Helper
Imports Galnelio.Elektrotechnik
Namespace Galnelio.ACAnschlussPlan
''' <summary>
''' Implementing IXmlSerializable gives WriteXml and ReadXml control of the layout. WriteXml emits
''' only child elements, so the caller writes the enclosing element, which ReadXml consumes from its
''' start tag to its end tag.
''' </summary>
Public Class ACAnschlussPlan
    Implements IXmlSerializable

    ''' <summary>
    ''' Shared and public, so a change affects every instance. erstelleAnschlussplan compares this
    ''' limit first with the total inverter power and then with the combined power of the one- and
    ''' two-phase inverters to choose how inverters are spread over the phases.
    ''' </summary>
    Public Shared c_Maximaleschieflast_VA As Decimal = 4600
    ''' <summary>
    ''' Divisor that turns the worst-phase power in VA into a current in A, and the reference
    ''' voltage for the allowed voltage drop in the cross-section searches; for example, 4600 VA /
    ''' 230 V = 20 A.
    ''' </summary>
    Public Shared c_AusenleitungsSpannung_V As Decimal = 230 ' Entnommen aus dem KL 

    ''' <summary>
    ''' Converts the percentage returned by NormVorgaben into a fraction, for example 3 % / 100 =
    ''' 0.03.
    ''' </summary>
    Private Const c_prozent As Decimal = 100

    ''' <summary>
    ''' Set from outside and never derived from the lists. A value of 0 sends
    ''' getHauptACSicherungVorZaeler into its branches without sub-distributions, whatever
    ''' Unterverteilung values the inverters carry.
    ''' </summary>
    Private m_maxAnzahlUnterverteilungen As Integer
    ''' <summary>
    ''' Only stored, serialized, compared and copied here; no method in this class computes it.
    ''' </summary>
    Private m_GesamtSpannungsabfall As Decimal ' Für den Ausdruck!
    Private m_Hauptleitung As ItemHauptleitung
    Private m_Zaehlerleitung As ItemZaehlerleitung
    Private m_NASchutz As Boolean

    ''' <summary>
    ''' Public and Nothing until the first add or read. The methods that read it treat Nothing as an
    ''' empty plan and return 0 or Nothing.
    ''' </summary>
    Public m_arrACAnschlussplanWechselrichterItem As List(Of ItemWechselrichter)
    ''' <summary>
    ''' Same lifecycle as the inverter list: Nothing until an item is added. The cable lookups by
    ''' sub-distribution ID search this list.
    ''' </summary>
    Public m_arrACAnschlussplanUnterverteilungItem As List(Of ItemUnterverteilung)

#Region "XML-Serialisierung"


    Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
        ' Returning Nothing is the usual IXmlSerializable pattern; no schema is supplied.
        Return Nothing
    End Function

    Public Sub ReadXml(reader As XmlReader) Implements IXmlSerializable.ReadXml
        '<xsd:complexType name="ACAnschlussPlan">
        '<xsd:element name="Hauptleitung" type="ItemHauptleitung" minOccurs="1" maxOccurs="1"  nillable="true"/>
        '<xsd:element name="Zaehlerleitung" type="ItemCAnschlussPlanItem" minOccurs="1" maxOccurs="1"  nillable="true"/>
        '<xsd:element name="ACAnschlussPlanWechselrichterItem" type="ACAnschlussPlanWechselrichterItem "
        '             minOccurs="1" maxOccurs="Unbounded" nillable="true">
        '<xsd:element name="ACAnschlussPlanUnterverteilungItem" type="ACAnschlussPlanUnterverteilungItem "
        '             minOccurs="1" maxOccurs="Unbounded" nillable="true">
        '</xsd:complexType>

        If reader.IsEmptyElement Then
            ' A self-closing element carries no data, so it is consumed and every field keeps its
            ' current value.
            reader.ReadElementString()
            Exit Sub
        End If

        ' The element name is remembered so the loop can stop at the matching end tag, whatever
        ' name the caller used.
        Dim startElement As String = reader.LocalName
        reader.ReadStartElement(startElement)

        ' Child elements may appear in any order. Nodes that are not elements, such as whitespace,
        ' are stepped over with Read. Unknown elements are skipped whole with ReadElementString.
        While Not (reader.LocalName = startElement And reader.NodeType = XmlNodeType.EndElement)
            If reader.NodeType = XmlNodeType.Element Then
                Select Case reader.LocalName
                    Case "maxAnzahlUnterverteilungen"
                        ' ReadElementString already advances past the element, so the loop
                        ' continues at the next sibling without an extra Read.
                        m_maxAnzahlUnterverteilungen = CInt(XmlConvert.ToInt32(reader.ReadElementString))
                    Case "GesamtSpannungsabfall"
                        m_GesamtSpannungsabfall = CDec(XmlConvert.ToDecimal(reader.ReadElementString))
                    Case "Hauptleitung"
                        ' A new item is created only when its element is present; if the element
                        ' is absent, the field keeps its earlier value, which is Nothing on a
                        ' fresh instance.
                        m_Hauptleitung = New ItemHauptleitung
                        m_Hauptleitung.ReadXml(reader)
                    Case "Zaehlerleitung"
                        m_Zaehlerleitung = New ItemZaehlerleitung
                        m_Zaehlerleitung.ReadXml(reader)
                    ' Lists are accepted under two element names each. The
                    ' ArrayOfItemWechselrichter variant below is the default root name
                    ' XmlSerializer gives a List(Of ItemWechselrichter), which is how WriteXml
                    ' stores it.
                    Case "ArrayOfACAnschlussPlanWechselrichterItem"
                        Dim wrListe As String = reader.LocalName
                        reader.ReadStartElement(wrListe)
                        While Not (reader.LocalName = wrListe And reader.NodeType = XmlNodeType.EndElement)
                            If reader.NodeType = XmlNodeType.Element Then
                                Select Case reader.LocalName
                                    Case "ACAnschlussPlanWechselrichterItem"
                                        Dim tmp As New ItemWechselrichter
                                        tmp.ReadXml(reader)
                                        ' Adding through addACAnschlussPlanWechselrichterItem
                                        ' assigns the next free ID, replacing any ID the item read
                                        ' from the XML. It also creates the list on the first
                                        ' item, and items are appended to whatever list already
                                        ' exists.
                                        addACAnschlussPlanWechselrichterItem(tmp)
                                    Case Else
                                        reader.ReadElementString()
                                End Select
                            ElseIf Not reader.Read Then
                                ' The end of the input was reached inside the list, so the method
                                ' returns without reading any end tags.
                                Exit Sub
                            End If
                        End While
                        ' Consumes the list's end tag so that the outer loop sees the next sibling
                        ' element.
                        reader.ReadEndElement()
                    Case "ArrayOfItemWechselrichter"
                        Dim wrItemListe As String = reader.LocalName
                        reader.ReadStartElement(wrItemListe)
                        While Not (reader.LocalName = wrItemListe And reader.NodeType = XmlNodeType.EndElement)
                            If reader.NodeType = XmlNodeType.Element Then
                                Select Case reader.LocalName
                                    Case "ItemWechselrichter"
                                        Dim tmp As New ItemWechselrichter
                                        tmp.ReadXml(reader)
                                        addACAnschlussPlanWechselrichterItem(tmp)
                                    Case Else
                                        reader.ReadElementString()
                                End Select
                            ElseIf Not reader.Read Then
                                Exit Sub
                            End If
                        End While
                        reader.ReadEndElement()
                    Case "ArrayOfACAnschlussPlanUnterverteilungItem"
                        Dim uvListe As String = reader.LocalName
                        reader.ReadStartElement(uvListe)
                        While Not (reader.LocalName = uvListe And reader.NodeType = XmlNodeType.EndElement)
                            If reader.NodeType = XmlNodeType.Element Then
                                Select Case reader.LocalName
                                    Case "ACAnschlussPlanUnterverteilungItem"
                                        Dim tmp As New ItemUnterverteilung
                                        tmp.ReadXml(reader)
                                        ' As with inverters, sub-distributions get a fresh lowest
                                        ' free ID on reading rather than keeping a stored one.
                                        addACAnschlussPlanUnterverteilungItem(tmp)
                                    Case Else
                                        reader.ReadElementString()
                                End Select
                            ElseIf Not reader.Read Then
                                Exit Sub
                            End If
                        End While
                        reader.ReadEndElement()
                    Case "ArrayOfItemUnterverteilung"
                        Dim uvItemListe As String = reader.LocalName
                        reader.ReadStartElement(uvItemListe)
                        While Not (reader.LocalName = uvItemListe And reader.NodeType = XmlNodeType.EndElement)
                            If reader.NodeType = XmlNodeType.Element Then
                                Select Case reader.LocalName
                                    Case "ItemUnterverteilung"
                                        Dim tmp As New ItemUnterverteilung
                                        tmp.ReadXml(reader)
                                        addACAnschlussPlanUnterverteilungItem(tmp)
                                    Case Else
                                        reader.ReadElementString()
                                End Select
                            ElseIf Not reader.Read Then
                                Exit Sub
                            End If
                        End While
                        reader.ReadEndElement()
                    Case "NASchutz"
                        ' Goes through the property, which only sets m_NASchutz.
                        NASchutz = XmlConvert.ToBoolean(reader.ReadElementString)
                    Case Else
                        reader.ReadElementString()
                End Select
            ElseIf Not reader.Read Then
                Exit Sub
            End If
        End While

        ' Consumes the end tag of the plan element itself, which leaves the reader on the node
        ' after the plan.
        reader.ReadEndElement()
    End Sub

    Public Sub WriteXml(writer As XmlWriter) Implements IXmlSerializable.WriteXml

        ' Elements are written in a different order than the XSD comment in ReadXml lists. ReadXml
        ' accepts any order, so this is harmless for round trips.
        writer.WriteElementString("maxAnzahlUnterverteilungen", XmlConvert.ToString(m_maxAnzahlUnterverteilungen))

        If m_arrACAnschlussplanWechselrichterItem IsNot Nothing Then
            ' The lists are written with a separate XmlSerializer and are skipped entirely when
            ' Nothing, so a missing list element on reading leaves the list Nothing.
            Dim x = New XmlSerializer(m_arrACAnschlussplanWechselrichterItem.GetType)
            x.Serialize(writer, m_arrACAnschlussplanWechselrichterItem)
        End If

        If m_arrACAnschlussplanUnterverteilungItem IsNot Nothing Then
            Dim y = New XmlSerializer(m_arrACAnschlussplanUnterverteilungItem.GetType)
            y.Serialize(writer, m_arrACAnschlussplanUnterverteilungItem)
        End If

        ' The lines are wrapped in named elements here because the item's WriteXml writes only its
        ' children; ReadXml dispatches on these names.
        If m_Hauptleitung IsNot Nothing Then
            writer.WriteStartElement("Hauptleitung")
            m_Hauptleitung.WriteXml(writer)
            writer.WriteEndElement()
        End If

        If m_Zaehlerleitung IsNot Nothing Then
            writer.WriteStartElement("Zaehlerleitung")
            m_Zaehlerleitung.WriteXml(writer)
            writer.WriteEndElement()
        End If

        ' XmlConvert gives culture-independent text, matching the XmlConvert.ToDecimal and
        ' ToBoolean calls used when reading.
        writer.WriteElementString("GesamtSpannungsabfall", XmlConvert.ToString(m_GesamtSpannungsabfall))
        writer.WriteElementString("NASchutz", XmlConvert.ToString(NASchutz))
    End Sub
#End Region

    Public Sub New()
        ' All references start as Nothing. The numeric fields and NASchutz keep their default
        ' values of 0 and False.
        m_Hauptleitung = Nothing
        m_Zaehlerleitung = Nothing
        m_arrACAnschlussplanWechselrichterItem = Nothing
        m_arrACAnschlussplanUnterverteilungItem = Nothing
    End Sub

    Public Overloads Function Equals(obj As ACAnschlussPlan) As Boolean
        ' Delegates to the shared overload with Me as the first argument, so both overloads share
        ' one set of rules.
        Return Equals(Me, obj)
    End Function

    Public Overloads Shared Function Equals(ByVal objA As ACAnschlussPlan, ByVal objB As ACAnschlussPlan) As Boolean
        ' Two Nothing references count as equal, and exactly one Nothing counts as unequal. After
        ' these checks both objects are known to be non-Nothing.
        If objA Is Nothing And objB Is Nothing Then
            Return True
        ElseIf objA IsNot Nothing And objB Is Nothing Then
            Return False
        End If
        If objA Is Nothing And objB IsNot Nothing Then
            Return False
        End If
        ' Scalar fields are compared first because they are cheap. The first difference ends the
        ' comparison with False.
        If objA.m_maxAnzahlUnterverteilungen <> objB.m_maxAnzahlUnterverteilungen Then
            Return False
        End If
        If objA.m_GesamtSpannungsabfall <> objB.m_GesamtSpannungsabfall Then
            Return False
        End If
        If objA.m_NASchutz <> objB.m_NASchutz Then
            Return False
        End If
        ' The element-wise list comparison is delegated to Compare.Equals; how it treats Nothing
        ' lists and order is decided there.
        If Not Compare.Equals(Of ItemWechselrichter)(objA.m_arrACAnschlussplanWechselrichterItem, objB.m_arrACAnschlussplanWechselrichterItem) Then
            Return False
        End If
        If Not Compare.Equals(Of ItemUnterverteilung)(objA.m_arrACAnschlussplanUnterverteilungItem, objB.m_arrACAnschlussplanUnterverteilungItem) Then
            Return False
        End If
        ' The lines are compared through the items' own shared Equals, so Nothing handling for
        ' them is decided by those classes.
        If Not ItemHauptleitung.Equals(objA.m_Hauptleitung, objB.m_Hauptleitung) Then
            Return False
        End If
        If Not ItemZaehlerleitung.Equals(objA.m_Zaehlerleitung, objB.m_Zaehlerleitung) Then
            Return False
        End If

        Return True
    End Function

    Public Function Copy() As ACAnschlussPlan
        ' Builds an independent plan: each list item and both lines are copied through their own
        ' Copy methods, so changes to the copy's items do not reach this plan's items.
        Dim result = New ACAnschlussPlan
        result.maxAnzahlUnterverteilungen = maxAnzahlUnterverteilungen
        result.GesamtSpannungsabfall = GesamtSpannungsabfall
        result.NASchutz = NASchutz
        If m_arrACAnschlussplanWechselrichterItem IsNot Nothing Then
            ' Items are appended directly rather than through
            ' addACAnschlussPlanWechselrichterItem, so no new IDs are assigned and the copy keeps
            ' whatever IDs the item copies carry.
            result.m_arrACAnschlussplanWechselrichterItem = New List(Of ItemWechselrichter)
            For Each elem As ItemWechselrichter In m_arrACAnschlussplanWechselrichterItem
                result.m_arrACAnschlussplanWechselrichterItem.Add(CType(elem.Copy, ItemWechselrichter))
            Next
        End If
        If m_arrACAnschlussplanUnterverteilungItem IsNot Nothing Then
            result.m_arrACAnschlussplanUnterverteilungItem = New List(Of ItemUnterverteilung)
            For Each elem As ItemUnterverteilung In m_arrACAnschlussplanUnterverteilungItem
                result.m_arrACAnschlussplanUnterverteilungItem.Add(CType(elem.Copy, ItemUnterverteilung))
            Next
        End If
        ' A Nothing line stays Nothing in the copy because the constructor already set it so.
        If Hauptleitung IsNot Nothing Then
            result.Hauptleitung = CType(Hauptleitung.Copy, ItemHauptleitung)
        End If
        If Zaehlerleitung IsNot Nothing Then
            result.Zaehlerleitung = CType(Zaehlerleitung.Copy, ItemZaehlerleitung)
        End If

        Return result
    End Function

    Public Property maxAnzahlUnterverteilungen As Integer
        Get
            Return m_maxAnzahlUnterverteilungen
        End Get
        Set(value As Integer)
            m_maxAnzahlUnterverteilungen = value
        End Set
    End Property

    Public Property GesamtSpannungsabfall As Decimal
        Get
            Return m_GesamtSpannungsabfall
        End Get
        Set(value As Decimal)
            m_GesamtSpannungsabfall = value
        End Set
    End Property
    Public Property Hauptleitung As ItemHauptleitung
        Get
            Return m_Hauptleitung
        End Get
        Set(value As ItemHauptleitung)
            m_Hauptleitung = value
        End Set
    End Property


    Public Property Zaehlerleitung As ItemZaehlerleitung
        Get
            Return m_Zaehlerleitung
        End Get
        Set(value As ItemZaehlerleitung)
            m_Zaehlerleitung = value
        End Set
    End Property
    Public Property NASchutz As Boolean
        Get
            Return m_NASchutz
        End Get
        Set(value As Boolean)
            m_NASchutz = value
        End Set
    End Property


#Region "Stückliste"
    ''' <summary>
    ''' The bill is empty unless NASchutz is True. The ByRef parameters are only passed on here,
    ''' never reassigned.
    ''' </summary>
    Public Function calcBillOfMaterials(ByRef p_DachID As Integer, ByRef p_FeldID As Integer) As Galnelio.Stueckliste.BillOfMaterials
        Dim result As Galnelio.Stueckliste.BillOfMaterials = New Galnelio.Stueckliste.BillOfMaterials
        Dim Z As Galnelio.Artikel.Artikel

        'NASchutz
        If NASchutz Then
            ' If no article is found for NASchutz, nothing is added and the empty bill is
            ' returned.
            Z = getArtikelZuNASchutz()
            If Z IsNot Nothing Then
                addArtikelZuStueckliste(result, Global.Projekt.StuecklistenNameACAnschlussplan, p_DachID, p_FeldID, New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Decimal.One, Z.Verpackungseinheit, Z, p_DachID), True)
            End If
        End If

        Return result
    End Function
#End Region

    '*******************************************************************************
    '* Berechnet die verfügbare Maximale Dauerstrombelastbarkeit der an einer WR-
    '* Unterverteilung angeschlossenen Leitungen
    '*******************************************************************************
    Public Function getMaximalenACStromProUV(ByVal p_UV_Key As Integer) As Decimal
        ' The current comes from the most heavily loaded phase among inverters whose
        ' Unterverteilung equals p_UV_Key. For example, phases of 2300, 1500 and 0 VA give 2300 /
        ' 230 = 10 A. A key of -1 selects the inverters that are not assigned to a
        ' sub-distribution.
        Return Max(Max(getLeistungPhaseEinsPro_UV(p_UV_Key), getLeistungPhaseZweiPro_UV(p_UV_Key)), getLeistungPhaseDreiPro_UV(p_UV_Key)) / c_AusenleitungsSpannung_V
    End Function

    '*******************************************************************************
    '* Berechnet die verfügbare Maximale Dauerstrombelastbarkeit der in der
    '* Hauptleitung geführten Leitungen
    '*******************************************************************************
    Public Function getMaximalenACStrom() As Decimal

        ' Uses the worst phase over all inverters, regardless of sub-distribution, so it matches
        ' getMaximalenACStromHauptleitung.
        Return getMaximalenACLeistung() / c_AusenleitungsSpannung_V
    End Function

    '*******************************************************************************
    '* Berechnet die verfügbare Maximale Leistung
    '*******************************************************************************
    Public Function getMaximalenACLeistungProUV(ByVal p_UV_Key As Integer) As Decimal
        ' Same worst-phase rule as getMaximalenACStromProUV, but without the division, so the
        ' result stays in VA.
        Return Max(Max(getLeistungPhaseEinsPro_UV(p_UV_Key), getLeistungPhaseZweiPro_UV(p_UV_Key)), getLeistungPhaseDreiPro_UV(p_UV_Key))
    End Function

    Public Function getMaximalenACLeistung() As Decimal
        ' Worst of the three phase totals over every inverter. It feeds getMaximalenACStrom and
        ' the voltage-drop limits for the main and meter lines.
        Return Max(Max(getLeistungVonPhaseEins_W(), getLeistungVonPhaseZwei_W()), getLeistungVonPhaseDrei_W())
    End Function
#Region "Hauptsicherungen"
    ''' <summary>
    ''' Three cases. A single inverter without sub-distributions uses that inverter's own fuse step.
    ''' Without sub-distributions, the fuse is made selective to the largest inverter fuse and
    ''' covers the worst-phase sum of the directly connected inverters. Otherwise it is made
    ''' selective to the largest sub-distribution fuse and covers the worst-phase sum of all
    ''' inverters.
    ''' </summary>
    Public Function getHauptACSicherungVorZaeler() As Decimal
        ' The test uses the stored maxAnzahlUnterverteilungen, not the number of sub-distributions
        ' actually in use, and counts every inverter in the list. A value of -1 selects inverters
        ' not assigned to a sub-distribution.
        If maxAnzahlUnterverteilungen = 0 And getAnzahlBenutzterWechselrichter() = 1 Then
            Return getMaximaleWRsicherunginUV(-1)
        ElseIf maxAnzahlUnterverteilungen = 0 Then
            Return getSelectiveSicherung(getMaxHauptSicherungInUVS(), getSummeMaximumPhaseWRsicherunginUV(-1))
        Else
            Return getSelectiveSicherung(getMaxHauptSicherungInUVS(), getSummeMaximumPhaseWRsicherungAnHV())
        End If
    End Function

    '* Berechnung der Hauptsicherung hinter dem Zähler
    Public Function getHauptACSicherungNachZaeler() As Decimal
        ' The pre-meter fuse is passed as both the upstream fuse and the current to cover, so the
        ' result is the selective step above it. With a ladder of 16, 20, 25, 32 and 35 and an
        ' input of 16, the limit is 25.6, and the third step from 16 is chosen, giving 25.
        Return getSelectiveSicherung(getHauptACSicherungVorZaeler(), getHauptACSicherungVorZaeler())
    End Function
#End Region
#Region "Verwaltung der UV und WR Items"

    ' Fügt ein neues Item hinzu
    Public Sub addACAnschlussPlanWechselrichterItem(p_newACAnschlussPlanWechselrichterItem As ItemWechselrichter)
        ' A Nothing item is ignored silently, so no ID is consumed.
        If p_newACAnschlussPlanWechselrichterItem Is Nothing Then Exit Sub

        ' The ID is set before the item enters the list, so the free-ID search does not see the
        ' item itself.
        p_newACAnschlussPlanWechselrichterItem.ID = getNextWechselrichterID()

        ' Prüfen, ob eine Liste angelegt ist, ggf neue anlegen
        If m_arrACAnschlussplanWechselrichterItem Is Nothing Then
            m_arrACAnschlussplanWechselrichterItem = New List(Of ItemWechselrichter)
        End If

        ' Item hinzufügen
        m_arrACAnschlussplanWechselrichterItem.Add(p_newACAnschlussPlanWechselrichterItem)

    End Sub

    ' Fügt ein neues Item hinzu
    Public Sub addACAnschlussPlanUnterverteilungItem(p_newACAnschlussPlanUnterverteilungItem As ItemUnterverteilung)
        If p_newACAnschlussPlanUnterverteilungItem Is Nothing Then Exit Sub

        ' Uses the same lowest-free-ID rule as inverters. Inverters refer to sub-distributions by
        ' this ID through their Unterverteilung value.
        p_newACAnschlussPlanUnterverteilungItem.ID = getNextUnterverteilungID()

        ' Prüfen, ob eine Liste angelegt ist, ggf neue anlegen
        If m_arrACAnschlussplanUnterverteilungItem Is Nothing Then
            m_arrACAnschlussplanUnterverteilungItem = New List(Of ItemUnterverteilung)
        End If

        ' Item hinzufügen
        m_arrACAnschlussplanUnterverteilungItem.Add(p_newACAnschlussPlanUnterverteilungItem)

    End Sub

    Public Sub removeLastACAnschlussPlanUnterverteilungItem(p_ID As Integer)
        If m_arrACAnschlussplanUnterverteilungItem Is Nothing Then Exit Sub

        ' p_ID is used as a list position for RemoveAt and is not compared with the items' ID. It
        ' must lie between 0 and Count - 1, or RemoveAt throws.
        m_arrACAnschlussplanUnterverteilungItem.RemoveAt(p_ID)

    End Sub

    Public Function getNextWechselrichterID() As Integer
        ' With no list, 0 is the first ID. With an empty list, the loop also returns 0 on its
        ' first pass.
        If m_arrACAnschlussplanWechselrichterItem Is Nothing Then Return 0

        Dim found As Boolean = False
        ' Returns the smallest non-negative integer not used as an ID, so gaps left by removed
        ' items are reused. For example, IDs 0, 1 and 3 give 2. Each candidate scans the whole
        ' list, so the cost grows with the square of the list size.
        For i As Integer = 0 To Integer.MaxValue
            found = False
            For Each elem As ItemWechselrichter In m_arrACAnschlussplanWechselrichterItem
                If elem.ID = i Then
                    found = True
                    Exit For
                End If
            Next
            If Not found Then Return i
        Next
        Return 0
    End Function

    Public Function getNextUnterverteilungID() As Integer
        ' Same smallest-free-ID search as getNextWechselrichterID, applied to sub-distributions.
        If m_arrACAnschlussplanUnterverteilungItem Is Nothing Then Return 0

        Dim found As Boolean = False
        For i As Integer = 0 To Integer.MaxValue
            found = False
            For Each elem As ItemUnterverteilung In m_arrACAnschlussplanUnterverteilungItem
                If elem.ID = i Then
                    found = True
                    Exit For
                End If
            Next
            If Not found Then Return i
        Next
        Return 0
    End Function

#End Region

    Public Sub erstelleAnschlussplan()
        ' Without inverters there is nothing to assign. AnPhase flags already set on items count
        ' toward the phase loads that the placement helpers read, because this method never clears
        ' them first.
        If m_arrACAnschlussplanWechselrichterItem Is Nothing Then Exit Sub

        Dim gesamtleistung_VA As Decimal = 0
        Dim leistungEinphasig_VA As Decimal = 0
        Dim leistungZweiphasig_VA As Decimal = 0
        Dim leistungDreiphasig_VA As Decimal = 0

        ' Summiere zunächst die Leistung nach Anzahl der Einspeisephasen
        For Each wechselrichterItem As ItemWechselrichter In m_arrACAnschlussplanWechselrichterItem
            ' Power is grouped by the inverter's number of feed-in phases. An inverter with any
            ' other phase count adds only to the total.
            gesamtleistung_VA += wechselrichterItem.Wechselrichter.PacNenn_VA
            If wechselrichterItem.Wechselrichter.AnzahlEinspeisephasen = 1 Then
                leistungEinphasig_VA += wechselrichterItem.Wechselrichter.PacNenn_VA
            End If
            If wechselrichterItem.Wechselrichter.AnzahlEinspeisephasen = 2 Then
                leistungZweiphasig_VA += wechselrichterItem.Wechselrichter.PacNenn_VA
            End If
            If wechselrichterItem.Wechselrichter.AnzahlEinspeisephasen = 3 Then
                leistungDreiphasig_VA += wechselrichterItem.Wechselrichter.PacNenn_VA
            End If
        Next

        ' Up to the limit, every inverter is placed in list order. Above it, three-phase units go
        ' first, then two-phase units, then the single-phase handling depends on how large the
        ' one- and two-phase share is.
        If gesamtleistung_VA > c_Maximaleschieflast_VA Then
            ' Dreiphasige Wechselrichter auf alle Phasen
            For Each wr As ItemWechselrichter In m_arrACAnschlussplanWechselrichterItem
                If wr.Wechselrichter.AnzahlEinspeisephasen = 3 Then
                    addPhaseAlleDreiZusammen(wr)
                End If
            Next

            ' Zweiphasige Wechselrichter auf die geringst belasteten Phasen
            For Each wr As ItemWechselrichter In m_arrACAnschlussplanWechselrichterItem
                If wr.Wechselrichter.AnzahlEinspeisephasen = 2 Then
                    addZweiPhasigeWechselricheraufPhaseMitGeringsterLast(wr)
                End If
            Next

            ' When neither one- nor two-phase power exists, only the three-phase assignment above
            ' is done.
            If leistungEinphasig_VA > 0 OrElse leistungZweiphasig_VA > 0 Then
                If leistungEinphasig_VA + leistungZweiphasig_VA > c_Maximaleschieflast_VA Then
                    ' Je drei nicht angeschlossene Wechselrichter gemeinsam verteilen
                    For Each wrEins As ItemWechselrichter In m_arrACAnschlussplanWechselrichterItem
                        If Not wrEins.istAngeschlossen Then
                            For Each wrZwei As ItemWechselrichter In m_arrACAnschlussplanWechselrichterItem
                                If Not wrZwei.istAngeschlossen AndAlso Not ItemWechselrichter.Equals(wrEins, wrZwei) Then
                                    For Each wrDrei As ItemWechselrichter In m_arrACAnschlussplanWechselrichterItem
                                        ' All three items are checked again on each inner pass
                                        ' because the placements inside this loop can change their
                                        ' connection state.
                                        If Not wrEins.istAngeschlossen And Not wrZwei.istAngeschlossen And Not wrDrei.istAngeschlossen Then
                                            If Not ItemWechselrichter.Equals(wrEins, wrDrei) And Not ItemWechselrichter.Equals(wrZwei, wrDrei) Then
                                                addEinphasigenWechselricheraufPhaseMitGeringsterLast(wrEins)
                                                addEinphasigenWechselricheraufPhaseMitGeringsterLast(wrZwei)
                                                addEinphasigenWechselricheraufPhaseMitGeringsterLast(wrDrei)
                                            End If
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    Next

                    ' Übrige Wechselrichter der Größe nach auf die Phase mit geringster Last
                    For Each durchlauf As ItemWechselrichter In m_arrACAnschlussplanWechselrichterItem
                        Dim groessterWR As ItemWechselrichter = Nothing
                        For Each wr As ItemWechselrichter In m_arrACAnschlussplanWechselrichterItem
                            If Not wr.istAngeschlossen Then
                                If groessterWR Is Nothing Then
                                    groessterWR = wr
                                End If
                                ' Only a strictly larger PacNenn_VA replaces the candidate, so
                                ' when sizes tie, the earlier list entry is placed first.
                                If wr.Wechselrichter.PacNenn_VA > groessterWR.Wechselrichter.PacNenn_VA Then
                                    groessterWR = wr
                                End If
                            End If
                        Next
                        If groessterWR IsNot Nothing Then
                            addEinphasigenWechselricheraufPhaseMitGeringsterLast(groessterWR)
                        End If
                    Next
                Else
                    ' Here the one- and two-phase power together stays within the limit, so these
                    ' inverters are placed in list order without grouping or sorting.
                    For Each wr As ItemWechselrichter In m_arrACAnschlussplanWechselrichterItem
                        If wr.Wechselrichter.AnzahlEinspeisephasen = 1 Then
                            addEinphasigenWechselricheraufPhaseMitGeringsterLast(wr)
                        End If
                        If wr.Wechselrichter.AnzahlEinspeisephasen = 2 Then
                            addZweiPhasigeWechselricheraufPhaseMitGeringsterLast(wr)
                        End If
                    Next
                End If
            End If
        Else
            For Each wr As ItemWechselrichter In m_arrACAnschlussplanWechselrichterItem
                If wr.Wechselrichter.AnzahlEinspeisephasen = 3 Then
                    ' Below the limit, three-phase inverters are flagged directly on all phases.
                    ' This has the same effect as addPhaseAlleDreiZusammen.
                    wr.AnPhase1 = True
                    wr.AnPhase2 = True
                    wr.AnPhase3 = True
                ElseIf wr.Wechselrichter.AnzahlEinspeisephasen = 2 Then
                    addZweiPhasigeWechselricheraufPhaseMitGeringsterLast(wr)
                Else
                    ' Every phase count other than 2 and 3, including 0, goes to the single-phase
                    ' placement.
                    addEinphasigenWechselricheraufPhaseMitGeringsterLast(wr)
                End If
            Next
        End If

    End Sub

#Region "UV und WR Items mit Leistung füllen"

    Public Sub addEinphasigenWechselricheraufPhaseMitGeringsterLast(ByRef p_item As ItemWechselrichter)
        Dim gesamtleistungPhaseEins As Decimal = getLeistungVonPhaseEins_W()
        Dim gesamtleistungPhaseZwei As Decimal = getLeistungVonPhaseZwei_W()
        Dim gesamtleistungPhaseDrei As Decimal = getLeistungVonPhaseDrei_W()
        ' The loads are read before the item's flags are reset, so any phase it already occupies
        ' still counts in this comparison.
        Dim geringsteLast As Decimal = Min(Min(gesamtleistungPhaseEins, gesamtleistungPhaseZwei), gesamtleistungPhaseDrei)

        ' When loads tie, the first matching phase wins: phase 1, then 2, then 3. For example,
        ' loads of 2000, 1000 and 1000 select phase 2.
        If geringsteLast = gesamtleistungPhaseEins Then
            p_item.AnPhase1 = True
            p_item.AnPhase2 = False
            p_item.AnPhase3 = False
        ElseIf geringsteLast = gesamtleistungPhaseZwei Then
            p_item.AnPhase1 = False
            p_item.AnPhase2 = True
            p_item.AnPhase3 = False
        ElseIf geringsteLast = gesamtleistungPhaseDrei Then
            p_item.AnPhase1 = False
            p_item.AnPhase2 = False
            p_item.AnPhase3 = True
        End If
    End Sub

    Public Sub addZweiPhasigeWechselricheraufPhaseMitGeringsterLast(ByRef p_item As ItemWechselrichter)
        Dim gesamtleistungPhaseEins As Decimal = getLeistungVonPhaseEins_W()
        Dim gesamtleistungPhaseZwei As Decimal = getLeistungVonPhaseZwei_W()
        Dim gesamtleistungPhaseDrei As Decimal = getLeistungVonPhaseDrei_W()
        Dim geringsteLast As Decimal = Min(Min(gesamtleistungPhaseEins, gesamtleistungPhaseZwei), gesamtleistungPhaseDrei)

        ' First picks the least loaded phase, clearing the item's other flags, then adds the
        ' lighter of the two remaining phases. For example, loads of 0, 3000 and 1500 give phases
        ' 1 and 3.
        If geringsteLast = gesamtleistungPhaseEins Then
            p_item.AnPhase1 = True
            p_item.AnPhase2 = False
            p_item.AnPhase3 = False
            ' Zweite Phase: die danach geringer belastete
            gesamtleistungPhaseZwei = getLeistungVonPhaseZwei_W()
            gesamtleistungPhaseDrei = getLeistungVonPhaseDrei_W()
            ' A strict comparison means a tie between the two remaining phases picks the
            ' lower-numbered one.
            If gesamtleistungPhaseZwei > gesamtleistungPhaseDrei Then
                p_item.AnPhase3 = True
            Else
                p_item.AnPhase2 = True
            End If
        ElseIf geringsteLast = gesamtleistungPhaseZwei Then
            p_item.AnPhase1 = False
            p_item.AnPhase2 = True
            p_item.AnPhase3 = False
            gesamtleistungPhaseEins = getLeistungVonPhaseEins_W()
            gesamtleistungPhaseDrei = getLeistungVonPhaseDrei_W()
            If gesamtleistungPhaseEins > gesamtleistungPhaseDrei Then
                p_item.AnPhase3 = True
            Else
                p_item.AnPhase1 = True
            End If
        ElseIf geringsteLast = gesamtleistungPhaseDrei Then
            p_item.AnPhase1 = False
            p_item.AnPhase2 = False
            p_item.AnPhase3 = True
            gesamtleistungPhaseEins = getLeistungVonPhaseEins_W()
            gesamtleistungPhaseZwei = getLeistungVonPhaseZwei_W()
            If gesamtleistungPhaseEins > gesamtleistungPhaseZwei Then
                p_item.AnPhase2 = True
            Else
                p_item.AnPhase1 = True
            End If
        End If

    End Sub
    Public Sub addPhaseAlleDreiZusammen(ByRef p_item As ItemWechselrichter)
        ' Sets the flags unconditionally. The phase totals then split the item's PacNenn_VA into
        ' three, for example 6000 VA gives 2000 per phase.
        p_item.AnPhase1 = True
        p_item.AnPhase2 = True
        p_item.AnPhase3 = True
        ' Alle Phasen zusammen
    End Sub
#End Region
    Public Function getLeistungVonPhaseEins_W() As Decimal
        If m_arrACAnschlussplanWechselrichterItem Is Nothing Then Return 0

        Dim gesamtleistungPhaseEins As Decimal = 0

        ' Summiere zunächst die pro Phase angeschlossene Leistung
        For Each wechselrichterItem In m_arrACAnschlussplanWechselrichterItem
            ' Each flagged inverter contributes its nominal power divided by its number of feed-in
            ' phases. A two-phase 4000 VA unit adds 2000 to each of its phases. The
            ' Unterverteilung value is ignored, so this is the total over all inverters.
            If wechselrichterItem.AnPhase1 Then gesamtleistungPhaseEins += wechselrichterItem.Wechselrichter.PacNenn_VA / wechselrichterItem.Wechselrichter.AnzahlEinspeisephasen
        Next
        Return gesamtleistungPhaseEins
    End Function

    Public Function getLeistungVonPhaseZwei_W() As Decimal
        If m_arrACAnschlussplanWechselrichterItem Is Nothing Then Return 0

        Dim gesamtleistungPhaseZwei As Decimal = 0

        ' Summiere zunächst die pro Phase angeschlossene Leistung
        For Each wechselrichterItem In m_arrACAnschlussplanWechselrichterItem
            ' Same split rule as phase one, applied to items flagged on phase two.
            If wechselrichterItem.AnPhase2 Then gesamtleistungPhaseZwei += wechselrichterItem.Wechselrichter.PacNenn_VA / wechselrichterItem.Wechselrichter.AnzahlEinspeisephasen
        Next
        Return gesamtleistungPhaseZwei

    End Function

    Public Function getLeistungVonPhaseDrei_W() As Decimal
        If m_arrACAnschlussplanWechselrichterItem Is Nothing Then Return 0

        Dim gesamtleistungPhaseDrei As Decimal = 0

        ' Summiere zunächst die pro Phase angeschlossene Leistung
        For Each wechselrichterItem In m_arrACAnschlussplanWechselrichterItem
            ' Same split rule as phase one, applied to items flagged on phase three.
            If wechselrichterItem.AnPhase3 Then gesamtleistungPhaseDrei += wechselrichterItem.Wechselrichter.PacNenn_VA / wechselrichterItem.Wechselrichter.AnzahlEinspeisephasen
        Next
        Return gesamtleistungPhaseDrei

    End Function

    Public Function sindWechselrichterVerschalten() As Boolean
        Dim totalleistung As Decimal = 0

        ' True once any flagged inverter has power above zero. A plan whose only flagged inverters
        ' have zero nominal power reports False.
        totalleistung = getLeistungVonPhaseEins_W() + getLeistungVonPhaseZwei_W() + getLeistungVonPhaseDrei_W()

        If totalleistung > 0 Then
            Return True
        End If

        Return False
    End Function

    Public Function getSchieflastVonAllenPhasen_W() As Decimal
        Dim phaseEins As Decimal, phaseZwei As Decimal, phaseDrei As Decimal, maxLast As Decimal, minLast As Decimal

        phaseEins = getLeistungVonPhaseEins_W()
        phaseZwei = getLeistungVonPhaseZwei_W()
        phaseDrei = getLeistungVonPhaseDrei_W()

        ' The imbalance is the spread between the heaviest and lightest phase. For example, 4000,
        ' 2000 and 1000 VA give 3000 VA.
        maxLast = Max(Max(phaseEins, phaseZwei), phaseDrei)
        minLast = Min(Min(phaseEins, phaseZwei), phaseDrei)

        ' Schieflast = Differenz zwischen höchst und geringst belasteter Phase
        Return maxLast - minLast
    End Function

    Public Sub addWechselrichterZuUnterverteilung(p_Wechselrichterindex As Integer, p_UnterVerteilungindex As Integer)
        If m_arrACAnschlussplanWechselrichterItem Is Nothing Then Exit Sub

        For Each elem As ItemWechselrichter In m_arrACAnschlussplanWechselrichterItem
            ' Only the first inverter with this ID is changed. An unknown ID is ignored.
            ' p_UnterVerteilungindex is stored as given and not checked against the
            ' sub-distribution list; -1 marks an inverter that is not assigned to a
            ' sub-distribution.
            If elem.ID = p_Wechselrichterindex Then
                elem.Unterverteilung = p_UnterVerteilungindex
                Exit For
            End If
        Next

    End Sub

    Public Function getACAnschlussPlanItemWechselrichterByID(p_ID As Integer) As ItemWechselrichter
        If m_arrACAnschlussplanWechselrichterItem Is Nothing Then Return Nothing

        For Each elem As ItemWechselrichter In m_arrACAnschlussplanWechselrichterItem
            ' Returns the first item with a matching ID, or Nothing if none matches, so callers
            ' must check the result.
            If elem.ID = p_ID Then
                Return elem
            End If
        Next

        Return Nothing
    End Function

    Public Function getACAnschlussPlanItemUnterverteilungByID(p_ID As Integer) As ItemUnterverteilung
        If m_arrACAnschlussplanUnterverteilungItem Is Nothing Then Return Nothing

        For Each elem As ItemUnterverteilung In m_arrACAnschlussplanUnterverteilungItem
            ' Same lookup as for inverters, returning Nothing when no sub-distribution has the ID.
            If elem.ID = p_ID Then
                Return elem
            End If
        Next

        Return Nothing
    End Function

#Region "Extract Calculation"
    ''' <summary>
    ''' Both item lists are set to Nothing, also when the inverter list is already Nothing.
    ''' </summary>
    Public Sub clear()
        ' Only the count and both lists are reset. GesamtSpannungsabfall, NASchutz and both lines
        ' keep their values.
        maxAnzahlUnterverteilungen = 0

        If m_arrACAnschlussplanWechselrichterItem IsNot Nothing Then
            For Each item As ItemWechselrichter In m_arrACAnschlussplanWechselrichterItem
                item = Nothing
            Next
        End If

        m_arrACAnschlussplanWechselrichterItem = Nothing

        If m_arrACAnschlussplanUnterverteilungItem IsNot Nothing Then
            For Each item As ItemUnterverteilung In m_arrACAnschlussplanUnterverteilungItem
                item = Nothing
            Next

            m_arrACAnschlussplanUnterverteilungItem = Nothing
        End If
    End Sub

    Public Function getUnterverteilungen() As Integer()
        ' Nothing is returned only when there is no inverter list. If every inverter has
        ' Unterverteilung -1, the result is an empty array.
        If m_arrACAnschlussplanWechselrichterItem Is Nothing Then Return Nothing

        Dim unterverteilungsliste As New ArrayList

        For Each wrItem In m_arrACAnschlussplanWechselrichterItem
            ' Collects the distinct Unterverteilung values other than -1, in order of first
            ' appearance. ArrayList.IndexOf compares the boxed integers by value, so duplicates
            ' are detected.
            If Not wrItem.Unterverteilung = -1 And unterverteilungsliste.IndexOf(wrItem.Unterverteilung) = -1 Then
                unterverteilungsliste.Add(wrItem.Unterverteilung)
            End If
        Next

        ' ToArray with the Integer type returns an array that can be cast to Integer().
        Return DirectCast(unterverteilungsliste.ToArray(GetType(Integer)), Integer())
    End Function

#End Region

#Region "Berechnung von Sicherungen uns Leitungsquerschnitten"

    ' ***** Leistung

    '*******************************************************************************
    '* Berechnet die Gesamtleistung (Angeschlossene Wechselrichterleistung) und Phase Eins
    '* der Leitung der ein Unterverteilung angeschlossen ist. Filter von UV= p_UV_ID
    '*******************************************************************************
    Public Function getLeistungPhaseEinsPro_UV(ByVal p_UV_ID As Integer) As Decimal
        If m_arrACAnschlussplanWechselrichterItem Is Nothing Then Return 0
        Dim gesamtleistungPhaseEins_VA As Decimal = 0
        ' Summiere die Leistung in Phase Eins
        For Each wrItem In m_arrACAnschlussplanWechselrichterItem
            ' Filters by both the phase flag and the Unterverteilung value. A p_UV_ID of -1 sums
            ' the inverters that are not assigned to a sub-distribution.
            If wrItem.AnPhase1 And wrItem.Unterverteilung = p_UV_ID Then
                gesamtleistungPhaseEins_VA += wrItem.Wechselrichter.PacNenn_VA / wrItem.Wechselrichter.AnzahlEinspeisephasen
            End If
        Next

        Return gesamtleistungPhaseEins_VA
    End Function
    Public Function getLeistungPhaseZweiPro_UV(ByVal p_UV_ID As Integer) As Decimal
        If m_arrACAnschlussplanWechselrichterItem Is Nothing Then Return 0
        Dim gesamtleistungPhaseZwei_VA As Decimal = 0
        ' Summiere die Leistung in Phase Zwei
        For Each wrItem In m_arrACAnschlussplanWechselrichterItem
            ' Same filter and split rule as phase one, for phase two.
            If wrItem.AnPhase2() And wrItem.Unterverteilung = p_UV_ID Then
                gesamtleistungPhaseZwei_VA += wrItem.Wechselrichter.PacNenn_VA / wrItem.Wechselrichter.AnzahlEinspeisephasen
            End If
        Next

        Return gesamtleistungPhaseZwei_VA
    End Function
    Public Function getLeistungPhaseDreiPro_UV(ByVal p_UV_ID As Integer) As Decimal
        If m_arrACAnschlussplanWechselrichterItem Is Nothing Then Return 0
        Dim gesamtleistungPhaseDrei_VA As Decimal = 0
        ' Summiere die Leistung in Phase Drei
        For Each wrItem In m_arrACAnschlussplanWechselrichterItem
            ' Same filter and split rule as phase one, for phase three.
            If wrItem.AnPhase3() And wrItem.Unterverteilung = p_UV_ID Then
                gesamtleistungPhaseDrei_VA += wrItem.Wechselrichter.PacNenn_VA / wrItem.Wechselrichter.AnzahlEinspeisephasen
            End If
        Next

        Return gesamtleistungPhaseDrei_VA
    End Function

    ' ***** Sicherung

    '*******************************************************************************
    '* Liefert die größte Sicherungsstufe der Wechselrichter in einer Unterverteilung
    '*******************************************************************************
    Public Function getMaximaleWRsicherunginUV(p_UV_ID As Integer) As Decimal
        Dim result As Decimal
        Dim summeNennstromVorSicherung As Decimal

        If m_arrACAnschlussplanWechselrichterItem Is Nothing Then Return 0

        ' If no inverter has Unterverteilung p_UV_ID, the loop never runs its body and
        ' Decimal.MinValue is returned. The return of 0 covers only a missing list.
        result = Decimal.MinValue

        ' Suche die Wechselrichter, die in Unterverteilung p_UV_ID hängen
        For Each wrItem In m_arrACAnschlussplanWechselrichterItem
            If wrItem.Unterverteilung = p_UV_ID Then

                ' Ermittslung des Maximalen Wertes in UV
                summeNennstromVorSicherung = wrItem.SicherungStufe
                If summeNennstromVorSicherung > result Then
                    result = summeNennstromVorSicherung
                End If
            End If
        Next

        Return result

    End Function
    Public Function getHauptsicherungInUV(p_UV_ID As Integer) As Decimal

        ' A fuse in the sub-distribution must be selective to the largest inverter fuse there and
        ' must also carry the fuse steps summed on its worst phase.
        Return getSelectiveSicherung(getMaximaleWRsicherunginUV(p_UV_ID), getSummeMaximumPhaseWRsicherunginUV(p_UV_ID))
    End Function

    Public Function getSummeMaximumPhaseWRsicherunginUV(p_UV_ID As Integer) As Decimal
        If m_arrACAnschlussplanWechselrichterItem Is Nothing Then Return 0

        Dim summeNennstromL1 As Decimal = 0
        Dim summeNennstromL2 As Decimal = 0
        Dim summeNennstromL3 As Decimal = 0

        ' Unlike the power sums, each inverter's full SicherungStufe counts on every phase it is
        ' flagged on. For example, 16 on L1, 16 on L1 and L2, and 10 on all three give L1 42, L2
        ' 26, L3 10, so the result is 42.
        For Each wrItem In m_arrACAnschlussplanWechselrichterItem
            ' Suche die Wechselrichter, die in Unterverteilung p_UV_ID hängen
            If wrItem.Unterverteilung = p_UV_ID Then
                If wrItem.AnPhase1 Then
                    summeNennstromL1 += wrItem.SicherungStufe
                End If
                If wrItem.AnPhase2 Then
                    summeNennstromL2 += wrItem.SicherungStufe
                End If
                If wrItem.AnPhase3 Then
                    summeNennstromL3 += wrItem.SicherungStufe
                End If
            End If
        Next

        Return Max(Max(summeNennstromL1, summeNennstromL2), summeNennstromL3)
    End Function
    Public Function getSummeMaximumPhaseWRsicherungAnHV() As Decimal
        If m_arrACAnschlussplanWechselrichterItem Is Nothing Then Return 0

        Dim summeNennstromL1 As Decimal = 0
        Dim summeNennstromL2 As Decimal = 0
        Dim summeNennstromL3 As Decimal = 0

        ' Same per-phase fuse summation as for one sub-distribution, but over every inverter
        ' regardless of its Unterverteilung value.
        For Each wrItem In m_arrACAnschlussplanWechselrichterItem
            If wrItem.AnPhase1 Then
                summeNennstromL1 += wrItem.SicherungStufe
            End If
            If wrItem.AnPhase2 Then
                summeNennstromL2 += wrItem.SicherungStufe
            End If
            If wrItem.AnPhase3 Then
                summeNennstromL3 += wrItem.SicherungStufe
            End If
        Next

        Return Max(Max(summeNennstromL1, summeNennstromL2), summeNennstromL3)
    End Function

    Public Function getSummeHauptSicherunginUVS() As Decimal
        Dim result As Decimal
        Dim arrUV() As Integer

        arrUV = getUnterverteilungen()

        ' Only a missing inverter list gives Nothing here. An empty array skips the loop and also
        ' yields 0.
        If arrUV Is Nothing Then Return 0

        result = 0
        For Each haupsicherung As Integer In arrUV
            ' Adds the main fuse of each distinct sub-distribution value. Each one is derived from
            ' that sub-distribution's inverters through getSelectiveSicherung.
            result += getHauptsicherungInUV(haupsicherung)
        Next

        Return result
    End Function

    Public Function getMaxHauptSicherungInUVS() As Decimal
        Dim result As Decimal
        Dim arrUV() As Integer

        arrUV = getUnterverteilungen()

        ' Hat man keine UV, sind alle WR direkt angeschlossen
        If arrUV Is Nothing Then Return getMaximaleWRsicherunginUV(-1)
        If arrUV.GetLength(0) = 0 Then Return getMaximaleWRsicherunginUV(-1)

        ' Starting at 0 makes the result the largest main fuse over all sub-distribution values.
        ' getHauptsicherungInUV may be evaluated twice per entry, which costs time but does not
        ' change the result.
        result = 0
        For Each haupsicherung As Integer In arrUV
            If haupsicherung <> 0 Then
                If getHauptsicherungInUV(haupsicherung) > result Then
                    result = getHauptsicherungInUV(haupsicherung)
                End If
            ElseIf getHauptsicherungInUV(haupsicherung) > result Then
                result = getHauptsicherungInUV(haupsicherung)
            End If
        Next

        Return result
    End Function

#End Region

    ''' <summary>
    ''' Walks the ordered fuse ladder: from the first step at or above p_MaxVorsicherung, it takes
    ''' the first step reaching 1.6 times that fuse, or the third step reached, whichever comes
    ''' first. If that step is below p_SummeNennstromVorsicherungKnoten, it takes the first step
    ''' strictly above that sum instead.
    ''' </summary>
    Private Function getSelectiveSicherung(p_MaxVorsicherung As Decimal, p_SummeNennstromVorsicherungKnoten As Decimal) As Decimal
        Dim uebersprungeneStufen As Integer = 0
        ' Grenzwert für die Selektivität zur Vorsicherung
        Dim selektivGrenze As Decimal = CDec(1.6 * CDbl(p_MaxVorsicherung))
        Dim sicherung As Decimal = 0

        ' Liegt einer der Werte auf oder über der größten Stufe, wird die größte Stufe verwendet
        If p_MaxVorsicherung >= CType(Elektrotechnik.Konstanten.Sicherungsstufen, Decimal())(CType(Elektrotechnik.Konstanten.Sicherungsstufen, Decimal()).GetLength(0) - 1) Or
           p_SummeNennstromVorsicherungKnoten >= CType(Elektrotechnik.Konstanten.Sicherungsstufen, Decimal())(CType(Elektrotechnik.Konstanten.Sicherungsstufen, Decimal()).GetLength(0) - 1) Then
            Return CType(Elektrotechnik.Konstanten.Sicherungsstufen, Decimal())(CType(Elektrotechnik.Konstanten.Sicherungsstufen, Decimal()).GetLength(0) - 1)
        End If

        ' Selektive Stufe oberhalb der Vorsicherung suchen (höchstens zwei Stufen weiter)
        For Each sicherungsstufe As Decimal In CType(Elektrotechnik.Konstanten.Sicherungsstufen, Decimal())
            If sicherungsstufe >= p_MaxVorsicherung Then
                ' uebersprungeneStufen counts steps at or above the upstream fuse that were passed
                ' over. At 2, the next such step is taken even below the 1.6 limit. For example,
                ' with 16 on the ladder 16, 20, 25, 32 and limit 25.6, the steps 16 and 20 are
                ' passed, and 25 is taken.
                If uebersprungeneStufen = 2 Or sicherungsstufe >= selektivGrenze Then
                    sicherung = sicherungsstufe
                    Exit For
                End If
                uebersprungeneStufen += 1
            End If
        Next

        ' The selective step is kept when it already covers the summed current. With the example
        ' above and a sum of 20, 25 is returned.
        If sicherung >= p_SummeNennstromVorsicherungKnoten Then Return sicherung

        ' Sonst die nächste Stufe oberhalb des Summennennstroms wählen
        For Each sicherungsstufe As Decimal In CType(Elektrotechnik.Konstanten.Sicherungsstufen, Decimal())
            ' The comparison is strict, so a sum equal to a step moves to the step above. With the
            ' example above and a sum of 30, 25 is not enough and 32 is returned.
            If sicherungsstufe > p_SummeNennstromVorsicherungKnoten Then Return sicherungsstufe
        Next

        ' 0 is reached only when no step lies above the sum and no selective step was found.
        Return 0
    End Function

#Region "Berechnung von Kabellängen und Kabelquerschnitten"

    Public Function getMinimalerQueschnittACWechselrichter_mm2(ByVal p_WR_ID As Integer) As Decimal
        ' The ID must exist. Otherwise the lookup returns Nothing and the member access on it
        ' throws.
        Return getACAnschlussPlanItemWechselrichterByID(p_WR_ID).getMinimalerQueschnittAC_AbWR_qmm
    End Function

    Public Function getMaximalenACStromHauptleitung() As Decimal

        ' Gives the same value as getMaximalenACStrom, since both divide the worst phase power
        ' over all inverters by 230 V.
        Return getMaximaleACLeistungHauptleitung_W() / c_AusenleitungsSpannung_V
    End Function

    Public Function getMaximaleACLeistungHauptleitung_W() As Decimal
        Return Max(Max(getLeistungVonPhaseEins_W(), getLeistungVonPhaseZwei_W()), getLeistungVonPhaseDrei_W())
    End Function

    Public Function getAnzahlBenutzterWechselrichter() As Integer
        If m_arrACAnschlussplanWechselrichterItem Is Nothing Then Return 0
        ' Counts list entries, not phase flags, so inverters without any phase assignment are
        ' included.
        Return m_arrACAnschlussplanWechselrichterItem.Count
    End Function

    Public Function getAnzahlBenutzteUnterverteilungen() As Integer
        If m_arrACAnschlussplanWechselrichterItem Is Nothing Then Return 0
        Dim Unterverteilungen As ArrayList = Nothing

        For Each Wechelrichter As ItemWechselrichter In m_arrACAnschlussplanWechselrichterItem
            ' The first inverter creates the ArrayList, so an empty inverter list leaves it
            ' Nothing and yields 0.
            If getUnterverteilungen() Is Nothing Then Return 0
            If Unterverteilungen Is Nothing Then Unterverteilungen = New ArrayList
            ' Negative values are skipped here, while getUnterverteilungen only drops -1. Each
            ' distinct value of 0 or above is counted once.
            If Wechelrichter.Unterverteilung < 0 Then Continue For
            If Unterverteilungen.IndexOf(Wechelrichter.Unterverteilung) = -1 Then
                ' The inverter being examined already belongs to this value, so the count check
                ' always finds at least one inverter.
                If getAnzahlWechselrichterInUnterverteilung(Wechelrichter.Unterverteilung) > 0 Then
                    Unterverteilungen.Add(Wechelrichter.Unterverteilung)
                End If
            End If
        Next
        ' 0 darf nicht aufgefasst werden als keine UV sondern als UV die vom WR spannungsversorgt wird.
        If Unterverteilungen Is Nothing Then Return 0
        Return Unterverteilungen.Count()
    End Function

    Public Function getAnzahlWechselrichternichtanUVAngeschlossen() As Integer
        If m_arrACAnschlussplanWechselrichterItem Is Nothing Then Return 0
        Dim Unterverteilungen As ArrayList = Nothing

        For Each Wechelrichter As ItemWechselrichter In m_arrACAnschlussplanWechselrichterItem
            If getUnterverteilungen() Is Nothing Then Return 0
            If Unterverteilungen Is Nothing Then Unterverteilungen = New ArrayList
            ' Only inverters with Unterverteilung exactly -1 are counted. The ArrayList serves as
            ' a counter, and its entries are all -1.
            If Wechelrichter.Unterverteilung <> -1 Then Continue For
            Unterverteilungen.Add(Wechelrichter.Unterverteilung)
        Next
        If Unterverteilungen Is Nothing Then Return 0
        Return Unterverteilungen.Count()
    End Function

    '*******************************************************************************
    '* Anzahl der Wechselrichter, die an einer Unterverteilung angeschlossen sind
    '*******************************************************************************
    Public Function getAnzahlWechselrichterInUnterverteilung(p_UV_ID As Integer) As Integer
        Dim anzahlWRinUVS As Integer

        If m_arrACAnschlussplanWechselrichterItem Is Nothing Then Return 0

        anzahlWRinUVS = 0
        For Each WrItem In m_arrACAnschlussplanWechselrichterItem
            ' With -1 as p_UV_ID, this counts the inverters that are not assigned to a
            ' sub-distribution.
            If (WrItem.Unterverteilung = p_UV_ID) Then
                anzahlWRinUVS += 1
            End If
        Next

        Return anzahlWRinUVS
    End Function

    Public Function getKabellaengeAbUV_m(ByVal p_UV_ID As Integer) As Decimal
        If m_arrACAnschlussplanUnterverteilungItem Is Nothing Then Return 0

        For Each UV In m_arrACAnschlussplanUnterverteilungItem
            If UV.ID = p_UV_ID Then
                ' Returns the length of the first sub-distribution with this ID. Both a missing
                ' list and an unknown ID give 0.
                Return UV.KabelLaenge_m
            End If
        Next

        Return 0
    End Function

    Public Function getKabelmaterialAbUV_m(p_UV_ID As Integer) As Typ.Kabelmaterial
        If m_arrACAnschlussplanUnterverteilungItem Is Nothing Then
            Return Nothing
        End If

        For Each UV In m_arrACAnschlussplanUnterverteilungItem
            If UV.ID = p_UV_ID Then
                ' The material is looked up by sub-distribution ID, in the same way as the cable
                ' length.
                Return UV.KabelMaterial
            End If
        Next

        Return Nothing
    End Function

    Public Function getKabelmverlegeartAbUV_m(p_UV_ID As Integer) As Typ.KabelVerlegeart
        If m_arrACAnschlussplanUnterverteilungItem Is Nothing Then
            Return Nothing
        End If

        For Each UV In m_arrACAnschlussplanUnterverteilungItem
            ' The laying method is looked up by sub-distribution ID, in the same way as the cable
            ' length.
            If UV.ID = p_UV_ID Then Return UV.KabelVerlegeart
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the first cross-section in the table order that is at least p_minQuerschnitt, keeps
    ''' the voltage drop within the allowed share, and carries the sub-distribution's worst-phase
    ''' current. If none qualifies, it returns 0.
    ''' </summary>
    Public Function getMinimalerQueschnittAC_AbUV_qmm(ByVal p_UV_ID As Integer, Optional ByVal p_minQuerschnitt As Decimal = 1.5) As Decimal
        Dim maxStrom_A As Decimal = getMaximalenACStromProUV(p_UV_ID)
        ' The allowed drop depends on the sub-distribution's worst-phase power and comes from
        ' NormVorgaben as a percent, which is then converted to a fraction.
        Dim maxSpannungsAbfall_anteil As Decimal = NormVorgaben.getMaximaleSpannungsabfall_prozent(getMaximalenACLeistungProUV(p_UV_ID)) / c_prozent

        For Each currentKabelQuerschnitt_qmm As Decimal In CType(Elektrotechnik.Konstanten.KabelQuerschnittStufen, Decimal())
            If currentKabelQuerschnitt_qmm >= p_minQuerschnitt Then
                ' über OHMsches Gesetz: Spannungsabfall = Leitungswiderstand * Max WR-Strom
                If 2 * getKabellaengeAbUV_m(p_UV_ID) / (currentKabelQuerschnitt_qmm * getKabelmaterialAbUV_m(p_UV_ID).Kappa_m_pro_ohm_qmm) * maxStrom_A <= maxSpannungsAbfall_anteil * c_AusenleitungsSpannung_V Then
                    ' A cross-section that passes the voltage-drop test must also carry the
                    ' current according to the ampacity table for its material and laying method.
                    ' Otherwise the search moves to the next step.
                    If NormVorgaben.getStrombelastbarkeit_A(getKabelmaterialAbUV_m(p_UV_ID), getKabelmverlegeartAbUV_m(p_UV_ID), currentKabelQuerschnitt_qmm) >= maxStrom_A Then
                        Return currentKabelQuerschnitt_qmm
                    End If
                End If
            End If
        Next

        Return 0
    End Function
    Public Function getMinimalerQueschnittAC_AbHV_qmm(Optional ByVal p_minQuerschnitt As Decimal = 1.5) As Decimal
        ' Uses the worst-phase current over all inverters and needs m_Hauptleitung to be set,
        ' because its length, material and laying method are read without a Nothing check.
        Dim maxStrom_A As Decimal = getMaximalenACStrom()
        Dim maxSpannungsAbfall_anteil As Decimal = NormVorgaben.getMaximaleSpannungsabfall_prozent(getMaximalenACLeistung()) / c_prozent

        For Each currentKabelQuerschnitt_qmm As Decimal In CType(Elektrotechnik.Konstanten.KabelQuerschnittStufen, Decimal())
            If currentKabelQuerschnitt_qmm >= p_minQuerschnitt Then
                ' über OHMsches Gesetz: Spannungsabfall = Leitungswiderstand * Max-Strom
                If 2 * m_Hauptleitung.KabelLaenge_m / (currentKabelQuerschnitt_qmm * m_Hauptleitung.KabelMaterial.Kappa_m_pro_ohm_qmm) * maxStrom_A <= maxSpannungsAbfall_anteil * c_AusenleitungsSpannung_V Then
                    If NormVorgaben.getStrombelastbarkeit_A(m_Hauptleitung.KabelMaterial, m_Hauptleitung.KabelVerlegeart, currentKabelQuerschnitt_qmm) >= maxStrom_A Then
                        Return currentKabelQuerschnitt_qmm
                    End If
                End If
            End If
        Next

        Return 0
    End Function

    Public Function getMinimalerQuerschnittAC_AbZaehler_qmm(Optional ByVal p_minQuerschnitt As Decimal = 1.5) As Decimal
        ' Uses the same current and drop limit as the main line, but needs m_Zaehlerleitung to be
        ' set and uses its cable data.
        Dim maxStrom_A As Decimal = getMaximalenACStrom()
        Dim maxSpannungsAbfall_anteil As Decimal = NormVorgaben.getMaximaleSpannungsabfall_prozent(getMaximalenACLeistung()) / c_prozent

        For Each currentKabelQuerschnitt_qmm As Decimal In CType(Elektrotechnik.Konstanten.KabelQuerschnittStufen, Decimal())
            If currentKabelQuerschnitt_qmm >= p_minQuerschnitt Then
                ' über OHMsches Gesetz: Spannungsabfall = Leitungswiderstand * Max-Strom
                If 2 * m_Zaehlerleitung.KabelLaenge_m / (currentKabelQuerschnitt_qmm * m_Zaehlerleitung.KabelMaterial.Kappa_m_pro_ohm_qmm) * maxStrom_A <= maxSpannungsAbfall_anteil * c_AusenleitungsSpannung_V Then
                    If NormVorgaben.getStrombelastbarkeit_A(m_Zaehlerleitung.KabelMaterial, m_Zaehlerleitung.KabelVerlegeart, currentKabelQuerschnitt_qmm) >= maxStrom_A Then
                        Return currentKabelQuerschnitt_qmm
                    End If
                End If
            End If
        Next

        Return 0
    End Function

#End Region

    Public Function getUnterverteilungIDsBeschaltet() As Integer()

        If m_arrACAnschlussplanWechselrichterItem Is Nothing Then Return Nothing

        Dim result As New ArrayList
        For Each wr In m_arrACAnschlussplanWechselrichterItem
            ' Gives the same distinct values as getUnterverteilungen, in the same first-appearance
            ' order, and also returns Nothing only when the inverter list is missing.
            If (wr.Unterverteilung <> -1) And (result.IndexOf(wr.Unterverteilung) = -1) Then
                result.Add(wr.Unterverteilung)
            End If
        Next

        Return DirectCast(result.ToArray(GetType(Integer)), Integer())
    End Function


End Class
End Namespace
