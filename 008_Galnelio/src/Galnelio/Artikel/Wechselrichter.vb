' Holds an inverter article's electrical ratings and its list of MPP trackers, derives totals such
' as terminal count and maximum DC current from that list, and reads and writes the whole record
' as XML. ReadXml walks the child elements and hands each one to ReadXmlSelect, which fills the
' fields, tries the import values and then the base article, and collects the per-inverter totals
' of older files into ByRef variables. After the element is read, those totals are spread evenly
' over newly made trackers, but only if no tracker list was read. WriteXml writes the base data,
' then the fields, the tracker list and one element per efficiency curve, in the form
' ReadXmlSelect parses back. The copy constructor, used by Copy, calls Copy on each MPPTracker
' entry and keeps any other tracker entry by reference.
Imports System.Xml
Imports Galnelio.Datentypen
Imports Galnelio.Interface.Elektrik

Namespace Galnelio.Artikel

    ''' <summary>
    ''' Wechselrichter-Artikel mit seinen elektrischen Kennwerten und MPP-Trackern, wie die
    ''' Auslegung (TechnischeGrenzenScout, Verschaltung) sie liest.
    ''' </summary>
    Public Class Wechselrichter
        Inherits Artikel
        Implements IWechselrichter

        Private m_Bezeichnung As String = String.Empty
        Private m_UdcMax_V As Decimal
        Private m_UdcMin_V As Decimal
        Private m_UmppMin_V As Decimal
        Private m_UmppMax_V As Decimal
        Private m_PacNenn_VA As Decimal
        Private m_PacMax_VA As Decimal
        Private m_PdcNenn_W As Decimal
        ''' <summary>
        ''' Starts at one phase, the same fallback ReadXmlSelect uses when AnzahlEinspeisephasen
        ''' cannot be parsed.
        ''' </summary>
        Private m_AnzahlEinspeisephasen As Integer = 1
        Private m_EtaMax_Absolute As Decimal
        Private m_EtaEuro_Absolute As Decimal
        Private m_EtaEuro_pro As Decimal
        ''' <summary>
        ''' Starts at 1, the same fallback ReadXmlSelect uses for this element.
        ''' </summary>
        Private m_LeistungsfaktorCosPhiMin_absolut As Decimal = 1D
        Private m_Einschaltleistung_W As Decimal
        Private m_Eigenverbrauch_W As Decimal
        Private m_DCFreischalter As Boolean
        ''' <summary>
        ''' Every count, terminal and current member below reads this list when it is called. The
        ''' setter can replace it with Nothing, so each reader checks for Nothing first.
        ''' </summary>
        Private m_ListMPPTracker As List(Of IMPPTracker)
        Private m_WechselrichterTechnologie As Galnelio.Typ.WechselrichterTechnologie = Galnelio.Typ.WechselrichterTechnologie.UNBEKANNT
        Private m_Outdoor As Boolean
        Private m_IstAktuellLautPhoton As Boolean
        ''' <summary>
        ''' Starts at 1.0, which is also the parse fallback for the CosPhi element.
        ''' </summary>
        Private m_CosPhi As Double = 1.0
        Private m_Laenderfreigabe As Galnelio.Artikel.Laenderfreigabe.Laenderfreigabe
        Private m_WrMitPvSpeicher As Boolean
        ''' <summary>
        ''' Stays Nothing until it is set. The copy constructor copies it only when the source has a
        ''' list.
        ''' </summary>
        Private m_KombinierbarePvSpeicher As List(Of String)

        Public Sub New()
            MyBase.New()
            ' A new inverter starts with an empty tracker list, so the totals read 0 until
            ' trackers are added or read from XML.
            m_ListMPPTracker = New List(Of IMPPTracker)
        End Sub

        ''' <summary>
        ''' Kopie (die MPP-Tracker werden mitkopiert).
        ''' </summary>
        Public Sub New(ByVal p_Wechselrichter As Wechselrichter)
            MyBase.New(p_Wechselrichter)
            m_ListMPPTracker = New List(Of IMPPTracker)
            ' With Nothing as the source, the object keeps its field defaults and an empty tracker
            ' list.
            If p_Wechselrichter IsNot Nothing Then
                With p_Wechselrichter
                    m_Bezeichnung = .m_Bezeichnung
                    m_UdcMax_V = .m_UdcMax_V
                    m_UdcMin_V = .m_UdcMin_V
                    m_UmppMin_V = .m_UmppMin_V
                    m_UmppMax_V = .m_UmppMax_V
                    m_PacNenn_VA = .m_PacNenn_VA
                    m_PacMax_VA = .m_PacMax_VA
                    m_PdcNenn_W = .m_PdcNenn_W
                    m_AnzahlEinspeisephasen = .m_AnzahlEinspeisephasen
                    m_EtaMax_Absolute = .m_EtaMax_Absolute
                    m_EtaEuro_Absolute = .m_EtaEuro_Absolute
                    m_EtaEuro_pro = .m_EtaEuro_pro
                    m_LeistungsfaktorCosPhiMin_absolut = .m_LeistungsfaktorCosPhiMin_absolut
                    m_Einschaltleistung_W = .m_Einschaltleistung_W
                    m_Eigenverbrauch_W = .m_Eigenverbrauch_W
                    m_DCFreischalter = .m_DCFreischalter
                    m_WechselrichterTechnologie = .m_WechselrichterTechnologie
                    m_Outdoor = .m_Outdoor
                    m_IstAktuellLautPhoton = .m_IstAktuellLautPhoton
                    m_CosPhi = .m_CosPhi
                    m_Laenderfreigabe = .m_Laenderfreigabe
                    m_WrMitPvSpeicher = .m_WrMitPvSpeicher
                    ' Builds a new list with the same article numbers, so adding or removing
                    ' entries on the copy leaves the source's list unchanged.
                    If .m_KombinierbarePvSpeicher IsNot Nothing Then m_KombinierbarePvSpeicher = New List(Of String)(.m_KombinierbarePvSpeicher)
                    If .m_ListMPPTracker IsNot Nothing Then
                        For Each t As IMPPTracker In .m_ListMPPTracker
                            ' Only entries that are MPPTracker instances are copied through Copy.
                            ' Entries of any other IMPPTracker type are added by reference, so the
                            ' copy and the source share them.
                            Dim l_Tracker As MPPTracker = TryCast(t, MPPTracker)
                            If l_Tracker IsNot Nothing Then
                                m_ListMPPTracker.Add(l_Tracker.Copy())
                            Else
                                m_ListMPPTracker.Add(t)
                            End If
                        Next
                    End If
                    ' Runs after the fields and trackers are taken over and is the last step of
                    ' the copy.
                    kopiereImportwerte(p_Wechselrichter)
                End With
            End If
        End Sub

#Region "Eigenschaften"
        Public Property Bezeichnung As String
            Get
                Return m_Bezeichnung
            End Get
            Set(value As String)
                m_Bezeichnung = value
            End Set
        End Property

        ''' <summary>Maximale DC-Eingangsspannung.</summary>
        Public Property UdcMax_V As Decimal Implements IWechselrichter.UdcMax_V
            Get
                Return m_UdcMax_V
            End Get
            Set(value As Decimal)
                m_UdcMax_V = value
            End Set
        End Property

        Public Property UdcMin_V As Decimal
            Get
                Return m_UdcMin_V
            End Get
            Set(value As Decimal)
                m_UdcMin_V = value
            End Set
        End Property

        ''' <summary>Untere Grenze des MPP-Spannungsbereichs.</summary>
        Public Property UmppMin_V As Decimal Implements IWechselrichter.UmppMin_V
            Get
                Return m_UmppMin_V
            End Get
            Set(value As Decimal)
                m_UmppMin_V = value
            End Set
        End Property

        ''' <summary>Obere Grenze des MPP-Spannungsbereichs.</summary>
        Public Property UmppMax_V As Decimal Implements IWechselrichter.UmppMax_V
            Get
                Return m_UmppMax_V
            End Get
            Set(value As Decimal)
                m_UmppMax_V = value
            End Set
        End Property

        ''' <summary>AC-Nennleistung (Scheinleistung).</summary>
        Public Property PacNenn_VA As Decimal Implements IWechselrichter.PacNenn_VA
            Get
                Return m_PacNenn_VA
            End Get
            Set(value As Decimal)
                m_PacNenn_VA = value
            End Set
        End Property

        ''' <summary>Maximale AC-Leistung (Scheinleistung).</summary>
        Public Property PacMax_VA As Decimal Implements IWechselrichter.PacMax_VA
            Get
                Return m_PacMax_VA
            End Get
            Set(value As Decimal)
                m_PacMax_VA = value
            End Set
        End Property

        ''' <summary>DC-Nennleistung.</summary>
        Public Property PdcNenn_W As Decimal Implements IWechselrichter.PdcNenn_W
            Get
                Return m_PdcNenn_W
            End Get
            Set(value As Decimal)
                m_PdcNenn_W = value
            End Set
        End Property

        Public Property AnzahlEinspeisephasen As Integer Implements IWechselrichter.AnzahlEinspeisephasen
            Get
                Return m_AnzahlEinspeisephasen
            End Get
            Set(value As Integer)
                m_AnzahlEinspeisephasen = value
            End Set
        End Property

        Public Property EtaMax_Absolute As Decimal
            Get
                Return m_EtaMax_Absolute
            End Get
            Set(value As Decimal)
                m_EtaMax_Absolute = value
            End Set
        End Property

        Public Property EtaEuro_Absolute As Decimal Implements IWechselrichter.EtaEuro_Absolute
            Get
                Return m_EtaEuro_Absolute
            End Get
            Set(value As Decimal)
                m_EtaEuro_Absolute = value
            End Set
        End Property

        Public Property EtaEuro_pro As Decimal
            Get
                Return m_EtaEuro_pro
            End Get
            Set(value As Decimal)
                m_EtaEuro_pro = value
            End Set
        End Property

        Public Property LeistungsfaktorCosPhiMin_absolut As Decimal
            Get
                Return m_LeistungsfaktorCosPhiMin_absolut
            End Get
            Set(value As Decimal)
                m_LeistungsfaktorCosPhiMin_absolut = value
            End Set
        End Property

        Public Property Einschaltleistung_W As Decimal
            Get
                Return m_Einschaltleistung_W
            End Get
            Set(value As Decimal)
                m_Einschaltleistung_W = value
            End Set
        End Property

        Public Property Eigenverbrauch_W As Decimal
            Get
                Return m_Eigenverbrauch_W
            End Get
            Set(value As Decimal)
                m_Eigenverbrauch_W = value
            End Set
        End Property

        ''' <summary>Gibt an, ob der Wechselrichter einen eingebauten DC-Freischalter hat.</summary>
        Public Property DCFreischalter As Boolean
            Get
                Return m_DCFreischalter
            End Get
            Set(value As Boolean)
                m_DCFreischalter = value
            End Set
        End Property

        Public Property ListMPPTracker As List(Of IMPPTracker) Implements IWechselrichter.ListMPPTracker
            Get
                Return m_ListMPPTracker
            End Get
            Set(value As List(Of IMPPTracker))
                m_ListMPPTracker = value
            End Set
        End Property

        ''' <summary>Bauart (mit oder ohne Transformator).</summary>
        Public Property WechselrichterTechnologie As Galnelio.Typ.WechselrichterTechnologie
            Get
                Return m_WechselrichterTechnologie
            End Get
            Set(value As Galnelio.Typ.WechselrichterTechnologie)
                m_WechselrichterTechnologie = value
            End Set
        End Property

        ''' <summary>Gibt an, ob der Wechselrichter im Freien montiert werden darf.</summary>
        Public Property Outdoor As Boolean
            Get
                Return m_Outdoor
            End Get
            Set(value As Boolean)
                m_Outdoor = value
            End Set
        End Property

        ''' <summary>Gibt an, ob der Wechselrichter laut Marktübersicht aktuell angeboten wird.</summary>
        Public Property IstAktuellLautPhoton As Boolean
            Get
                Return m_IstAktuellLautPhoton
            End Get
            Set(value As Boolean)
                m_IstAktuellLautPhoton = value
            End Set
        End Property

        ''' <summary>Kleinster einstellbarer Leistungsfaktor cos phi.</summary>
        Public Property CosPhi As Double
            Get
                Return m_CosPhi
            End Get
            Set(value As Double)
                m_CosPhi = value
            End Set
        End Property

        ''' <summary>Länder, für die der Wechselrichter freigegeben ist (Nothing: alle).</summary>
        Public Property Laenderfreigabe As Galnelio.Artikel.Laenderfreigabe.Laenderfreigabe
            Get
                Return m_Laenderfreigabe
            End Get
            Set(value As Galnelio.Artikel.Laenderfreigabe.Laenderfreigabe)
                m_Laenderfreigabe = value
            End Set
        End Property

        ''' <summary>Gibt an, ob der Wechselrichter einen Speicher eingebaut hat.</summary>
        Public Property WrMitPvSpeicher As Boolean
            Get
                Return m_WrMitPvSpeicher
            End Get
            Set(value As Boolean)
                m_WrMitPvSpeicher = value
            End Set
        End Property

        ''' <summary>Artikelnummern der Speicher, die mit dem Wechselrichter kombiniert werden können.</summary>
        Public Property KombinierbarePvSpeicher As List(Of String) Implements IWechselrichter.KombinierbarePvSpeicher
            Get
                Return m_KombinierbarePvSpeicher
            End Get
            Set(value As List(Of String))
                m_KombinierbarePvSpeicher = value
            End Set
        End Property

        ''' <summary>
        ''' Returns 0 when the list is Nothing. Nothing entries still count, because this is the
        ''' plain list count.
        ''' </summary>
        Public ReadOnly Property AnzahlMppTracker As Integer Implements IWechselrichter.AnzahlMppTracker
            Get
                If m_ListMPPTracker Is Nothing Then Return 0
                Return m_ListMPPTracker.Count
            End Get
        End Property
#End Region

#Region "Funktionen"
        ''' <summary>
        ''' Wirkungsgradkurven je Eingangsspannung (leer, wenn die Datenbank keine hat).
        ''' </summary>
        Public Property ArrWechselrichterWirkungsgradkurven As Galnelio.Datentypen.WechselrichterWirkungsgradkurve() = New Galnelio.Datentypen.WechselrichterWirkungsgradkurve() {}

        ''' <summary>Die Wirkungsgradkurven als Liste (wie ArrWechselrichterWirkungsgradkurven).</summary>
        Public ReadOnly Property ListWirkungsgradkurve As List(Of Galnelio.Datentypen.WechselrichterWirkungsgradkurve)
            Get
                ' Every call builds a new list, so adding to or removing from the result does not
                ' change ArrWechselrichterWirkungsgradkurven. A Nothing array gives an empty list.
                If ArrWechselrichterWirkungsgradkurven Is Nothing Then Return New List(Of Galnelio.Datentypen.WechselrichterWirkungsgradkurve)
                Return New List(Of Galnelio.Datentypen.WechselrichterWirkungsgradkurve)(ArrWechselrichterWirkungsgradkurven)
            End Get
        End Property

        ''' <summary>
        ''' Wie die Auslegung die Stränge auf die MPP-Tracker verteilt.
        ''' </summary>
        Public Property AuslegungsVariante As Galnelio.Auslegung.[Enum].AuslegungsVariante

        ' The terminal count, input voltage and current and the built-in disconnector under the
        ' names the calculating wiring (Galnelio.Verschaltung) reads them by.
        Public ReadOnly Property AnzahlAnschlussklemmen As Integer
            Get
                ' Each of these aliases calls the summing overload on every read, so all of them
                ' return the same value: the terminals of all trackers added up.
                Return getAnzahlAnschlussklemmen()
            End Get
        End Property

        Public ReadOnly Property Anschlussklemmen As Integer
            Get
                Return getAnzahlAnschlussklemmen()
            End Get
        End Property

        Public ReadOnly Property AnzahlEingaenge As Integer
            Get
                Return getAnzahlAnschlussklemmen()
            End Get
        End Property

        ''' <summary>
        ''' Stringeingänge laut Datenblatt (Spalte 76 des Wechselrichterimports); ohne Angabe die
        ''' Summe der Anschlussklemmen der MPP-Tracker.
        ''' </summary>
        Public Property AnzahlStringEingaenge As Integer
            Get
                ' A stored value above 0 takes precedence. Zero or a negative value falls back to
                ' the tracker sum. For example, trackers with 2 and 1 terminals give 3 when
                ' nothing was set, and a set value of 4 gives 4.
                If m_AnzahlStringEingaenge > 0 Then Return m_AnzahlStringEingaenge
                Return getAnzahlAnschlussklemmen()
            End Get
            Set(value As Integer)
                m_AnzahlStringEingaenge = value
            End Set
        End Property
        Private m_AnzahlStringEingaenge As Integer

        Public ReadOnly Property AnzahlStrings As Integer
            Get
                Return getAnzahlAnschlussklemmen()
            End Get
        End Property

        ''' <summary>
        ''' Strings (Anschlussklemmen) des MPP-Trackers p_IndexMPPTracker, wie der CSV-Export (ModPVscout.7) sie je Tracker schreibt.
        ''' </summary>
        Public ReadOnly Property AnzahlStrings(ByVal p_IndexMPPTracker As Integer) As Integer
            Get
                ' An index outside the tracker list, or one that points to a Nothing entry, gives
                ' 0, through the checks in the indexed overload.
                Return getAnzahlAnschlussklemmen(p_IndexMPPTracker)
            End Get
        End Property

        Public ReadOnly Property AnzahlStrang As Integer
            Get
                Return getAnzahlAnschlussklemmen()
            End Get
        End Property

        Public ReadOnly Property MaxEingangsspannung As Decimal
            Get
                ' Passes on UdcMax_V unchanged.
                Return UdcMax_V
            End Get
        End Property

        Public ReadOnly Property MaxEingangsstrom As Decimal
            Get
                ' Calls getIdcMax_A with its default index of -1, so the result is the sum over
                ' all trackers, not the value of one tracker.
                Return getIdcMax_A()
            End Get
        End Property

        Public ReadOnly Property HatFreischalter As Boolean
            Get
                Return DCFreischalter
            End Get
        End Property

        ''' <summary>
        ''' Summe der Anschlussklemmen aller MPP-Tracker.
        ''' </summary>
        Public Function getAnzahlAnschlussklemmen() As Integer Implements IWechselrichter.getAnzahlAnschlussklemmen
            ' Nothing entries in the list are skipped, so they add 0. A Nothing or empty list
            ' gives 0.
            Dim l_Summe As Integer = 0
            If m_ListMPPTracker IsNot Nothing Then
                For Each t As IMPPTracker In m_ListMPPTracker
                    If t IsNot Nothing Then l_Summe += t.AnzahlAnschlussklemmen
                Next
            End If
            Return l_Summe
        End Function

        ''' <summary>
        ''' Anschlussklemmen des MPP-Trackers p_IndexMPPTracker (0 für einen ungültigen Index).
        ''' </summary>
        Public Function getAnzahlAnschlussklemmen(ByVal p_IndexMPPTracker As Integer) As Integer Implements IWechselrichter.getAnzahlAnschlussklemmen
            ' The checks are short-circuited with OrElse, so the list is indexed only when it
            ' exists and the index lies between 0 and Count - 1.
            If m_ListMPPTracker Is Nothing OrElse p_IndexMPPTracker < 0 OrElse p_IndexMPPTracker >= m_ListMPPTracker.Count OrElse m_ListMPPTracker(p_IndexMPPTracker) Is Nothing Then
                Return 0
            End If
            Return m_ListMPPTracker(p_IndexMPPTracker).AnzahlAnschlussklemmen
        End Function

        ''' <summary>
        ''' Ein Strangwechselrichter hat je MPP-Tracker nur eine Anschlussklemme (einen String).
        ''' </summary>
        Public Function istStrangWechselrichter() As Boolean Implements IWechselrichter.istStrangWechselrichter
            ' With two trackers of one terminal each, 2 <= 2 gives True. With terminals 1 and 2, 3
            ' > 2 gives False. The sum is compared, not each tracker, so trackers with 0 and 2
            ' terminals also give True. An inverter without trackers always gives False.
            Return AnzahlMppTracker > 0 AndAlso getAnzahlAnschlussklemmen() <= AnzahlMppTracker
        End Function

        ''' <summary>
        ''' Maximaler DC-Eingangsstrom: mit einem gültigen Index der des MPP-Trackers, sonst (-1,
        ''' gebrückte Eingänge) die Summe aller MPP-Tracker.
        ''' </summary>
        Public Function getIdcMax_A(Optional ByVal p_IndexMPPTracker As Integer = -1) As Decimal Implements IWechselrichter.getIdcMax_A
            ' With no trackers, the result is 0 whatever the index.
            If m_ListMPPTracker Is Nothing OrElse m_ListMPPTracker.Count = 0 Then Return 0
            ' Only an index inside the list selects a single tracker. For trackers of 12 A and 10
            ' A, index 1 gives 10, while -1 or 5 falls through to the sum and gives 22.
            If p_IndexMPPTracker >= 0 AndAlso p_IndexMPPTracker < m_ListMPPTracker.Count Then
                If m_ListMPPTracker(p_IndexMPPTracker) Is Nothing Then Return 0
                Return m_ListMPPTracker(p_IndexMPPTracker).IdcMax_A
            End If
            Dim l_Summe As Decimal = 0
            For Each t As IMPPTracker In m_ListMPPTracker
                If t IsNot Nothing Then l_Summe += t.IdcMax_A
            Next
            Return l_Summe
        End Function

        ''' <summary>
        ''' Maximale DC-Leistung bei dem Leistungsfaktor: die DC-Nennleistung, ohne sie die
        ''' AC-Nennleistung durch den Euro-Wirkungsgrad, jeweils mal cos phi.
        ''' </summary>
        Public Function getPdcMax_W(ByVal p_LeistungsfaktorCosPhi_absolut As Decimal) As Decimal Implements IWechselrichter.getPdcMax_W
            ' The stored DC nominal power is used as it is when it is above 0. Only 0 or a
            ' negative value leads to the derivation from the AC side.
            Dim l_Pdc As Decimal = m_PdcNenn_W
            If l_Pdc <= 0 Then
                ' The division by the Euro efficiency is done only when that efficiency is above
                ' 0, so a missing value cannot cause a division by zero. In that case the AC
                ' nominal power is taken as it stands.
                If m_EtaEuro_Absolute > 0 Then
                    l_Pdc = m_PacNenn_VA / m_EtaEuro_Absolute
                Else
                    l_Pdc = m_PacNenn_VA
                End If
            End If
            ' A factor outside the range (0, 1] leaves the power unscaled. For example, with
            ' PdcNenn_W 0, PacNenn_VA 5000 and EtaEuro_Absolute 0.96, the base is 5208.33 W: a
            ' factor of 0.9 gives 4687.5 W, while a factor of 0 or 1.2 gives 5208.33 W.
            If p_LeistungsfaktorCosPhi_absolut <= 0 OrElse p_LeistungsfaktorCosPhi_absolut > 1 Then
                Return l_Pdc
            End If
            Return l_Pdc * p_LeistungsfaktorCosPhi_absolut
        End Function

        Public Overrides Function Copy() As Object
            ' The result is a new instance made by the copy constructor, with MPPTracker entries
            ' copied and not shared.
            Return New Wechselrichter(Me)
        End Function

        Public Overrides Function ToString() As String
            ' An empty or Nothing name falls back to the base article's text.
            If Not String.IsNullOrEmpty(m_Bezeichnung) Then Return m_Bezeichnung
            Return MyBase.ToString()
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Only the base article's hash is used, so the electrical values compared in Equals do
            ' not affect it.
            Return MyBase.GetHashCode()
        End Function

        ''' <summary>
        ''' Gleich, wenn Artikeldaten und elektrische Kennwerte gleich sind.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean
            Dim a As Wechselrichter = TryCast(p_objA, Wechselrichter)
            Dim b As Wechselrichter = TryCast(p_objB, Wechselrichter)
            ' If either argument is Nothing or not a Wechselrichter, the result is False. This
            ' includes the case where both are Nothing.
            If a Is Nothing OrElse b Is Nothing Then Return False
            If a.Artikelnummer <> b.Artikelnummer OrElse a.Hersteller <> b.Hersteller Then Return False
            ' Only the name, UdcMax, the MPP range, both AC powers, the tracker count and the
            ' terminal sum are compared. Two inverters that differ only in UdcMin, efficiencies,
            ' CosPhi or per-tracker currents are equal.
            Return a.m_Bezeichnung = b.m_Bezeichnung AndAlso a.m_UdcMax_V = b.m_UdcMax_V AndAlso a.m_UmppMin_V = b.m_UmppMin_V AndAlso _
                   a.m_UmppMax_V = b.m_UmppMax_V AndAlso a.m_PacNenn_VA = b.m_PacNenn_VA AndAlso a.m_PacMax_VA = b.m_PacMax_VA AndAlso _
                   a.AnzahlMppTracker = b.AnzahlMppTracker AndAlso a.getAnzahlAnschlussklemmen() = b.getAnzahlAnschlussklemmen()
        End Function

        Public Overrides Function Equals(ByVal p_obj As Object) As Boolean
            ' Goes through the shared overload, so x.Equals(Nothing) gives False and every
            ' comparison uses the same field set.
            Return Wechselrichter.Equals(Me, p_obj)
        End Function
#End Region

#Region "XML"
        ''' <summary>
        ''' Liest das Element; ältere Dateien halten statt der MPP-Tracker nur deren Gesamtwerte,
        ''' aus denen die Tracker gleichmäßig aufgeteilt werden.
        ''' </summary>
        Public Overrides Sub ReadXml(ByVal p_reader As XmlReader)
            ' These locals collect the per-inverter totals of older files. They are filled only
            ' through the ByRef parameters of ReadXmlSelect.
            Dim l_AnzahlMppTracker As Integer = 0
            Dim l_AnzahlAnschlussklemmen As Integer = 0
            Dim l_IdcMax_A As Decimal = 0
            Dim l_PdcMax_W As Decimal = 0

            ' An empty element is consumed and the method returns at once, so no field changes and
            ' no trackers are built.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Exit Sub
            End If
            ' The element's own name is captured, so the end check works under whatever name the
            ' object was written.
            Dim l_Name As String = p_reader.LocalName
            p_reader.ReadStartElement(l_Name)
            ' Child elements go to ReadXmlSelect. Any other node, such as whitespace or a comment,
            ' is stepped over with Read.
            Do Until p_reader.LocalName = l_Name And p_reader.NodeType = XmlNodeType.EndElement
                If p_reader.NodeType = XmlNodeType.Element Then
                    If Not ReadXmlSelect(p_reader, l_AnzahlMppTracker, l_AnzahlAnschlussklemmen, l_IdcMax_A, l_PdcMax_W) Then
                        ' ReadXmlSelect returns False for an element that neither this class, the
                        ' import values nor the base class handles, and such an element is skipped
                        ' whole.
                        p_reader.Skip()
                    End If
                ElseIf Not p_reader.Read() Then
                    ' At the end of the stream the method leaves without reading the end element
                    ' and without building trackers from the older totals.
                    Exit Sub
                End If
            Loop
            p_reader.ReadEndElement()

            ' Trackers are made from the totals only when the file gave a tracker count and no
            ' tracker list was read or the one read was empty. A non-empty ListMPPTracker element
            ' therefore always takes precedence.
            If l_AnzahlMppTracker <> 0 AndAlso (m_ListMPPTracker Is Nothing OrElse m_ListMPPTracker.Count = 0) Then
                m_ListMPPTracker = New List(Of IMPPTracker)
                For i As Integer = 0 To l_AnzahlMppTracker - 1
                    ' The terminals are split and rounded per tracker: 5 terminals over 2 trackers
                    ' is 2.5, and Math.Round rounds to even, giving 2 each. The total current goes
                    ' unchanged into both current positions of every tracker, while the total DC
                    ' power is divided by the tracker count.
                    m_ListMPPTracker.Add(New MPPTracker(CInt(Math.Round(l_AnzahlAnschlussklemmen / l_AnzahlMppTracker)), l_IdcMax_A, Decimal.Divide(l_PdcMax_W, l_AnzahlMppTracker), l_IdcMax_A, 0, 0, 0, 0, Nothing))
                Next
            End If
        End Sub

        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
            ' The literal arguments become temporaries for the ByRef parameters, so any older
            ' totals read through this overload are discarded.
            Return ReadXmlSelect(p_reader, 0, 0, 0, 0)
        End Function

        ''' <summary>
        ''' Liest ein Element des Wechselrichters; die Gesamtwerte älterer Dateien gehen in die
        ''' ByRef-Parameter.
        ''' </summary>
        Public Overridable Overloads Function ReadXmlSelect(ByVal p_reader As XmlReader, ByRef r_tmpAnzahlMppTracker As Integer, ByRef r_tmpAnzahlAnschlussklemmen As Integer, ByRef r_tmpIdcMaxGesamtWR_A As Decimal, ByRef r_tmpPdcMaxGesamtWR_W As Decimal) As Boolean
            ' Each case reads the whole element, so the reader stands after it and the caller's
            ' loop can go on. The numeric helpers get a fallback value for text they cannot parse.
            Select Case p_reader.LocalName
                Case "Bezeichnung" : m_Bezeichnung = p_reader.ReadElementString()
                Case "UdcMax_V" : m_UdcMax_V = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "UdcMin_V" : m_UdcMin_V = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "UmppMin_V" : m_UmppMin_V = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "UmppMax_V" : m_UmppMax_V = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "PacNenn_VA" : m_PacNenn_VA = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "PacMax_VA" : m_PacMax_VA = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "PdcNenn_W" : m_PdcNenn_W = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                ' Falls back to 1 phase, matching the field's default.
                Case "AnzahlEinspeisephasen" : m_AnzahlEinspeisephasen = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 1)
                Case "EtaMax_Absolute" : m_EtaMax_Absolute = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "EtaEuro_Absolute" : m_EtaEuro_Absolute = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "EtaEuro_pro" : m_EtaEuro_pro = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "LeistungsfaktorCosPhiMin_absolut" : m_LeistungsfaktorCosPhiMin_absolut = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 1D)
                Case "Einschaltleistung_W" : m_Einschaltleistung_W = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "Eigenverbrauch_W" : m_Eigenverbrauch_W = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "DCFreischalter" : m_DCFreischalter = Galnelio.Helper.XML.XMLStringToBoolean(p_reader.ReadElementString(), False)
                ' The stored integer is cast back to the enum. WriteXml writes it as CInt.
                Case "AuslegungsVariante" : AuslegungsVariante = CType(Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 0), Galnelio.Auslegung.[Enum].AuslegungsVariante)
                Case "WechselrichterTechnologie"
                    ' A new instance reads its own element, so a previously held value is
                    ' replaced, not changed.
                    m_WechselrichterTechnologie = New Galnelio.Typ.WechselrichterTechnologie()
                    m_WechselrichterTechnologie.ReadXml(p_reader)
                Case "Outdoor" : m_Outdoor = Galnelio.Helper.XML.XMLStringToBoolean(p_reader.ReadElementString(), False)
                Case "IstAktuellLautPhoton" : m_IstAktuellLautPhoton = Galnelio.Helper.XML.XMLStringToBoolean(p_reader.ReadElementString(), False)
                Case "CosPhi" : m_CosPhi = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 1.0)
                Case "WrMitPvSpeicher" : m_WrMitPvSpeicher = Galnelio.Helper.XML.XMLStringToBoolean(p_reader.ReadElementString(), False)
                Case "ListMPPTracker"
                    ' The list is replaced before reading, so a second ListMPPTracker element
                    ' drops the trackers of the first, and an empty element leaves an empty list.
                    m_ListMPPTracker = New List(Of IMPPTracker)
                    If p_reader.IsEmptyElement Then
                        p_reader.ReadElementString()
                    Else
                        p_reader.ReadStartElement("ListMPPTracker")
                        Do Until p_reader.LocalName = "ListMPPTracker" And p_reader.NodeType = XmlNodeType.EndElement
                            If p_reader.NodeType = XmlNodeType.Element Then
                                ' Every child element is read as an MPPTracker, whatever its name.
                                Dim l_Tracker As New MPPTracker()
                                l_Tracker.ReadXml(p_reader)
                                m_ListMPPTracker.Add(l_Tracker)
                            ElseIf Not p_reader.Read() Then
                                ' At the end of the stream the Select is left without reading the
                                ' end element, and the function still returns True.
                                Exit Select
                            End If
                        Loop
                        p_reader.ReadEndElement()
                    End If
                Case "Wirkungsgradkurve"
                    ' Eingangsspannung, dann je Punkt Last und Wirkungsgrad in % (wie WriteXml sie schreibt)
                    Dim l_Werte As String() = p_reader.ReadElementString().Split(";"c)
                    Dim l_Punkte As New List(Of System.Drawing.PointF)
                    ' The loop stops at Length - 2, so a trailing value without a partner is
                    ' ignored.
                    For i As Integer = 1 To l_Werte.Length - 2 Step 2
                        l_Punkte.Add(New System.Drawing.PointF(Galnelio.Helper.XML.XMLStringToSingle(l_Werte(i), 0), Galnelio.Helper.XML.XMLStringToSingle(l_Werte(i + 1), 0)))
                    Next
                    Wirkungsgradkurve = New WechselrichterWirkungsgradkurve(Galnelio.Helper.XML.XMLStringToDecimal(l_Werte(0), 0), l_Punkte.ToArray())
                ' Gesamtwerte älterer Dateien
                Case "AnzahlMppTracker" : r_tmpAnzahlMppTracker = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 0)
                Case "AnzahlAnschlussklemmen" : r_tmpAnzahlAnschlussklemmen = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 0)
                Case "IdcMax_A" : r_tmpIdcMaxGesamtWR_A = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "PdcMax_W" : r_tmpPdcMaxGesamtWR_W = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case Else
                    ' Import values are tried first and the base article second. The base's
                    ' result, possibly False, goes back to the caller, which then skips the
                    ' element.
                    If leseImportwert(p_reader) Then Return True
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            Return True
        End Function

        Public Overrides Sub WriteXml(ByVal p_writer As XmlWriter)
            ' The base article's elements come first, inside the same element, and ReadXml hands
            ' them back to the base through the Case Else of ReadXmlSelect.
            MyBase.WriteXml(p_writer)
            p_writer.WriteElementString("Bezeichnung", m_Bezeichnung)
            p_writer.WriteElementString("UdcMax_V", XmlConvert.ToString(m_UdcMax_V))
            p_writer.WriteElementString("UdcMin_V", XmlConvert.ToString(m_UdcMin_V))
            p_writer.WriteElementString("UmppMin_V", XmlConvert.ToString(m_UmppMin_V))
            p_writer.WriteElementString("UmppMax_V", XmlConvert.ToString(m_UmppMax_V))
            p_writer.WriteElementString("PacNenn_VA", XmlConvert.ToString(m_PacNenn_VA))
            p_writer.WriteElementString("PacMax_VA", XmlConvert.ToString(m_PacMax_VA))
            p_writer.WriteElementString("PdcNenn_W", XmlConvert.ToString(m_PdcNenn_W))
            ' Numbers are written with XmlConvert, so they are culture-independent and parse back
            ' through the XML helpers in ReadXmlSelect.
            p_writer.WriteElementString("AnzahlEinspeisephasen", XmlConvert.ToString(m_AnzahlEinspeisephasen))
            p_writer.WriteElementString("EtaMax_Absolute", XmlConvert.ToString(m_EtaMax_Absolute))
            p_writer.WriteElementString("EtaEuro_Absolute", XmlConvert.ToString(m_EtaEuro_Absolute))
            p_writer.WriteElementString("EtaEuro_pro", XmlConvert.ToString(m_EtaEuro_pro))
            p_writer.WriteElementString("LeistungsfaktorCosPhiMin_absolut", XmlConvert.ToString(m_LeistungsfaktorCosPhiMin_absolut))
            p_writer.WriteElementString("Einschaltleistung_W", XmlConvert.ToString(m_Einschaltleistung_W))
            p_writer.WriteElementString("Eigenverbrauch_W", XmlConvert.ToString(m_Eigenverbrauch_W))
            p_writer.WriteElementString("DCFreischalter", XmlConvert.ToString(m_DCFreischalter))
            p_writer.WriteElementString("AuslegungsVariante", XmlConvert.ToString(CInt(AuslegungsVariante)))
            ' A Nothing technology writes no element, and reading leaves the field at its default.
            If m_WechselrichterTechnologie IsNot Nothing Then
                p_writer.WriteStartElement("WechselrichterTechnologie")
                m_WechselrichterTechnologie.WriteXml(p_writer)
                p_writer.WriteEndElement()
            End If
            p_writer.WriteElementString("Outdoor", XmlConvert.ToString(m_Outdoor))
            p_writer.WriteElementString("IstAktuellLautPhoton", XmlConvert.ToString(m_IstAktuellLautPhoton))
            p_writer.WriteElementString("CosPhi", XmlConvert.ToString(m_CosPhi))
            p_writer.WriteElementString("WrMitPvSpeicher", XmlConvert.ToString(m_WrMitPvSpeicher))
            ' The list element is written even with no trackers, so a file written here never
            ' triggers the rebuild from older totals in ReadXml.
            p_writer.WriteStartElement("ListMPPTracker")
            If m_ListMPPTracker IsNot Nothing Then
                For Each t As IMPPTracker In m_ListMPPTracker
                    Dim l_Tracker As MPPTracker = TryCast(t, MPPTracker)
                    ' Only MPPTracker entries are written. Entries of any other IMPPTracker type
                    ' and Nothing entries are left out of the XML.
                    If l_Tracker IsNot Nothing Then l_Tracker.WriteXml(p_writer)
                Next
            End If
            p_writer.WriteEndElement()
            ' je Wirkungsgradkurve ein Element: Eingangsspannung, dann je Punkt Last und Wirkungsgrad, durch ";" getrennt
            For Each l_Kurve As WechselrichterWirkungsgradkurve In ListWirkungsgradkurve
                ' The voltage comes first, then X and Y of each point, in exactly the order the
                ' Wirkungsgradkurve case of ReadXmlSelect splits them.
                p_writer.WriteElementString("Wirkungsgradkurve", String.Join(";", {XmlConvert.ToString(l_Kurve.Eingangsspannung_V)}.Concat(l_Kurve.arrPunkte.SelectMany(Function(p) {XmlConvert.ToString(p.X), XmlConvert.ToString(p.Y)}))))
            Next
            ' Written last, after the curves. On reading they are picked up by leseImportwert in
            ' the Case Else of ReadXmlSelect.
            schreibeImportwerte(p_writer)
        End Sub
#End Region

    End Class

End Namespace
