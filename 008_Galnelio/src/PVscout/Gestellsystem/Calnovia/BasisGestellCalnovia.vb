' Abstract base for one family of mounting-rack systems. It adds bill-of-materials options to the
' general rack base, saves them as XML elements and appends the family's parts to the base parts
' list: hooks, screws, safety hooks, shim plates, cable clips, and clamps with their screws and
' end caps. Subclasses choose the actual end and middle clamps through getEndKlemme and
' getMittelKlemme. getStueckliste uses getEndKlemme to decide on safety hooks, and
' klemmenHinzufuegen uses both. Options are set through the properties, the copy constructor or
' ReadXmlSelect, and getStueckliste expects its argument to be a Galnelio Dachzeichnung.
Imports Galnelio.Interface
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Typ
Imports Galnelio.Stueckliste
Imports Galnelio.Artikel
Imports Galnelio.Dachzeichnung
Imports Galnelio.Statik
Imports Galnelio.Dachzeichnung.Data
Imports Calnovia.Artikel
Imports Calnovia.Typ
Imports Calnovia.GestellFactory
Imports Galnelio.Auslegung
Imports System.Xml

Namespace PVscout.Gestellsystem.Calnovia
    ''' <summary>
    ''' Derived classes must supply the end clamp, the middle clamp and the clamp-layout flag. Every
    ''' other part rule in this class applies to all of them unless it tests the runtime type, as
    ''' the cable-clip and IstZweilagig code does.
    ''' </summary>
    Public MustInherit Class BasisGestellCalnovia
        Inherits BasisGestellsystem

        ''' <summary>
        ''' Leaves every option at its default (False, 0 or 0.0) until it is set or read from XML.
        ''' </summary>
        Protected Sub New()
            MyBase.New()
        End Sub

        Protected Sub New(ByVal p_Befestigungsmittel As Global.Calnovia.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_MitAufliegen As Boolean)
            ' Only the base values are set here; the bill-of-materials options keep their
            ' defaults.
            MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_MitAufliegen)
        End Sub

        ''' <summary>
        ''' Kopie: die Werte der Basis und die Stücklisten-Optionen der Vorlage.
        ''' </summary>
        Protected Sub New(ByVal p_Vorlage As BasisGestellCalnovia)
            ' The base copy runs first, then every option of this class is copied through its
            ' property, including KralleKlemmeVerwenden, which has no XML element.
            MyBase.New(p_Vorlage)
            Me.KlickTop = p_Vorlage.KlickTop
            Me.Schiene6MeterVerwenden = p_Vorlage.Schiene6MeterVerwenden
            Me.RapidKlemmeVerwenden = p_Vorlage.RapidKlemmeVerwenden
            Me.KralleKlemmeVerwenden = p_Vorlage.KralleKlemmeVerwenden
            Me.EloxierteKlemmenVerwenden = p_Vorlage.EloxierteKlemmenVerwenden
            Me.UnterlegplatteVerwenden = p_Vorlage.UnterlegplatteVerwenden
            Me.AltenKabelClipVerwenden = p_Vorlage.AltenKabelClipVerwenden
            Me.Erdungsmittelklemme = p_Vorlage.Erdungsmittelklemme
            Me.GewuenschteStangenLaengeFuerStuecklistenBerechnung_m = p_Vorlage.GewuenschteStangenLaengeFuerStuecklistenBerechnung_m
            Me.AbstandDK_cm = p_Vorlage.AbstandDK_cm
        End Sub


#Region "Eigenschaften"

        '---------------------------- 
        ' Eigenschaften für besondere Zusatz Optionen beim Ausgeben der Stückliste
        '----------------------------

        Protected Const c_XML_ELEMENT_KLICKTOP As String = "KlickTop"
        ''' <summary>
        ''' These names are shared by WriteXml and ReadXmlSelect. Renaming one means a saved element
        ''' of that name is no longer matched here and falls through to the base reader.
        ''' </summary>
        Protected Const c_XML_ELEMENT_SCHIENE_6_METER_VERWENDEN As String = "Schiene6MeterVerwenden"
        Protected Const c_XML_ELEMENT_RAPIDKLEMME_VERWENDEN As String = "RapidKlemmeVerwenden"
        Protected Const c_XML_ELEMENT_ELOXIERTE_KLEMMEN_VERWENDEN As String = "EloxierteKlemmenVerwenden"
        Protected Const c_XML_ELEMENT_UNTERLEGPLATTE_VERWENDEN As String = "UnterlegplatteVerwenden"
        Protected Const c_XML_ELEMENT_ALTEN_KABELCLIP_VERWENDEN As String = "AltenKabelClipVerwenden"
        Protected Const c_XML_ELEMENT_ERDUNGSMITTELKLEMME As String = "Erdungsmittelklemme"
        Protected Const c_XML_ABSTANDDK As String = "AbstandDK"

        ''' <summary>
        ''' Unlike the other elements, this name carries the unit suffix because the value is stored
        ''' in metres.
        ''' </summary>
        Protected Const c_XML_GEWUENSCHTE_STANGENLAENGE_FUER_STUECKLISTEN_BERECHNUNG As String = "GewuenschteStangenLaengeFuerStuecklistenBerechnung_m"

        Private m_KlickTop As Boolean
        Public Property KlickTop() As Boolean
            Get
                Return m_KlickTop
            End Get
            Set(ByVal value As Boolean)
                m_KlickTop = value
            End Set
        End Property
        Private m_Schiene6MeterVerwenden As Boolean
        Public Property Schiene6MeterVerwenden() As Boolean
            Get
                Return m_Schiene6MeterVerwenden
            End Get
            Set(ByVal value As Boolean)
                m_Schiene6MeterVerwenden = value
            End Set
        End Property
        Private m_RapidKlemmeVerwenden As Boolean
        Public Property RapidKlemmeVerwenden() As Boolean
            Get
                Return m_RapidKlemmeVerwenden
            End Get
            Set(ByVal value As Boolean)
                m_RapidKlemmeVerwenden = value
            End Set
        End Property
        Private m_KralleKlemmeVerwenden As Boolean

        Public Property KralleKlemmeVerwenden() As Boolean
            Get
                Return m_KralleKlemmeVerwenden
            End Get
            Set(ByVal value As Boolean)
                m_KralleKlemmeVerwenden = value
            End Set
        End Property

        Private m_EloxierteKlemmenVerwenden As Boolean
        Public Property EloxierteKlemmenVerwenden() As Boolean
            Get
                Return m_EloxierteKlemmenVerwenden
            End Get
            Set(ByVal value As Boolean)
                m_EloxierteKlemmenVerwenden = value
            End Set
        End Property
        Private m_UnterlegplatteVerwenden As Boolean
        Public Property UnterlegplatteVerwenden() As Boolean
            Get
                Return m_UnterlegplatteVerwenden
            End Get
            Set(ByVal value As Boolean)
                m_UnterlegplatteVerwenden = value
            End Set
        End Property
        Private m_AltenKabelClipVerwenden As Boolean
        Public Property AltenKabelClipVerwenden() As Boolean
            Get
                Return m_AltenKabelClipVerwenden
            End Get
            Set(ByVal value As Boolean)
                m_AltenKabelClipVerwenden = value
            End Set
        End Property
        Private m_Erdungsmittelklemme As Boolean
        Public Property Erdungsmittelklemme() As Boolean
            Get
                Return m_Erdungsmittelklemme
            End Get
            Set(ByVal value As Boolean)
                m_Erdungsmittelklemme = value
            End Set
        End Property

        Private m_GewuenschteStangenLaengeFuerStuecklistenBerechnung_m As Decimal
        ''' <summary>
        ''' Diese Variable wird bei Berechnung der Sticklisten genutzt. Da die Längen im Angebotsprogramm in m angegeben werden, ist hier der Eintrag in m,
        ''' um zu vermeiden, dass aufgrund von Rundungsfehlern die Toleranzgrenze zu knapp wird und somit eine Schiene zu wenig berechnet wird.
        ''' </summary>
        Public Property GewuenschteStangenLaengeFuerStuecklistenBerechnung_m() As Decimal
            Get
                Return m_GewuenschteStangenLaengeFuerStuecklistenBerechnung_m
            End Get
            Set(ByVal value As Decimal)
                m_GewuenschteStangenLaengeFuerStuecklistenBerechnung_m = value
            End Set
        End Property

        Protected Const c_SchienenToleranz_m As Decimal = 0.02D '2cm Toleranz, die die Berechnung akzeptiert

        ''' <summary>
        ''' Hook article numbers that decide which shim plate getStueckliste adds. A number in the
        ''' first list wins over the second.
        ''' </summary>
        Private Shared c_ArtikelNummernHakenStandard() As String = {"187470", "197893", "197927", "200966", "206639"}
        Private Shared c_ArtikelNummernHakenMax() As String = {"240420", "240619"}

        ''' <summary>
        ''' Read-only view of c_SchienenToleranz_m, 0.02 m, for callers; it has no setter.
        ''' </summary>
        Public ReadOnly Property SchienenToleranz_m() As Decimal
            Get
                Return c_SchienenToleranz_m
            End Get
        End Property

        ''' <summary>
        ''' Held as Double, not Decimal like the rod length, and read and written with the Double
        ''' XmlConvert overloads.
        ''' </summary>
        Private m_AbstandDK_cm As Double
        Public Property AbstandDK_cm() As Double
            Get
                Return m_AbstandDK_cm
            End Get
            Set(ByVal value As Double)
                m_AbstandDK_cm = value
            End Set
        End Property

#End Region

#Region "Methoden"


        '--------------------------------------
        ' Spezialisierungen der Prozedurern zum Holen und Setzen des Gestellsystems
        '--------------------------------------

        Protected MustOverride Function getEndKlemme(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Klemme
        ''' <summary>
        ''' Either clamp may be Nothing; klemmenHinzufuegen then adds no line for it, and
        ''' getStueckliste adds no safety hooks when the end clamp is Nothing.
        ''' </summary>
        Protected MustOverride Function getMittelKlemme(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Klemme

        'Methode, die prüft ob es Mittel und Endklemmen gibt, oder nur Mittelklemmen
        'In diesem Fall wird dann nur die Variable getKlemme verwendet
        Public MustOverride Function gibtEsMittelUndEndKlemmen() As Boolean

#Region "Auslegung"

#End Region

#Region "Geometrie"

#End Region

#Region "Komponente"

        ''' <summary>
        ''' Methode zum Einlesen der Konfiguratinsdaten für das Gestellsystem
        ''' </summary>
        ''' <param name="p_reader"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
            ' Dispatches on the element's local name. A matched element is consumed with
            ' ReadElementString, which moves the reader past it. XmlConvert rejects text that is
            ' not a valid boolean or number with a FormatException.
            Select Case p_reader.LocalName

                Case c_XML_ELEMENT_KLICKTOP
                    m_KlickTop = XmlConvert.ToBoolean(p_reader.ReadElementString())

                Case c_XML_ELEMENT_SCHIENE_6_METER_VERWENDEN
                    m_Schiene6MeterVerwenden = XmlConvert.ToBoolean(p_reader.ReadElementString())

                Case c_XML_ELEMENT_RAPIDKLEMME_VERWENDEN
                    m_RapidKlemmeVerwenden = XmlConvert.ToBoolean(p_reader.ReadElementString())

                Case c_XML_ELEMENT_ELOXIERTE_KLEMMEN_VERWENDEN
                    m_EloxierteKlemmenVerwenden = XmlConvert.ToBoolean(p_reader.ReadElementString())

                Case c_XML_ELEMENT_UNTERLEGPLATTE_VERWENDEN
                    m_UnterlegplatteVerwenden = XmlConvert.ToBoolean(p_reader.ReadElementString())

                Case c_XML_ELEMENT_ALTEN_KABELCLIP_VERWENDEN
                    m_AltenKabelClipVerwenden = XmlConvert.ToBoolean(p_reader.ReadElementString())

                Case c_XML_ELEMENT_ERDUNGSMITTELKLEMME
                    m_Erdungsmittelklemme = XmlConvert.ToBoolean(p_reader.ReadElementString())

                Case c_XML_GEWUENSCHTE_STANGENLAENGE_FUER_STUECKLISTEN_BERECHNUNG
                    m_GewuenschteStangenLaengeFuerStuecklistenBerechnung_m = XmlConvert.ToDecimal(p_reader.ReadElementString())

                Case c_XML_ABSTANDDK
                    m_AbstandDK_cm = XmlConvert.ToDouble(p_reader.ReadElementString())

                Case Else
                    ' Unknown elements go to the base reader, and its result is returned
                    ' unchanged.
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select

            ' True signals that the current element was handled by this class.
            Return True
        End Function

        ''' <summary>
        ''' Methode zum Ausgeben der Konfiguratinsdaten des Gestellsystems
        ''' </summary>
        ''' <param name="writer"></param>
        ''' <remarks></remarks>
        Public Overrides Sub WriteXml(ByVal writer As XmlWriter)
            ' Base elements are written first. The order does not matter for reading because
            ' ReadXmlSelect matches by name.
            MyBase.WriteXml(writer)

            ' XmlConvert writes culture-independent "true"/"false" and numbers, which the matching
            ' XmlConvert calls in ReadXmlSelect parse back.
            writer.WriteElementString(c_XML_ELEMENT_KLICKTOP, XmlConvert.ToString(m_KlickTop))
            writer.WriteElementString(c_XML_ELEMENT_SCHIENE_6_METER_VERWENDEN, XmlConvert.ToString(m_Schiene6MeterVerwenden))
            writer.WriteElementString(c_XML_ELEMENT_RAPIDKLEMME_VERWENDEN, XmlConvert.ToString(m_RapidKlemmeVerwenden))
            writer.WriteElementString(c_XML_ELEMENT_ELOXIERTE_KLEMMEN_VERWENDEN, XmlConvert.ToString(m_EloxierteKlemmenVerwenden))
            writer.WriteElementString(c_XML_ELEMENT_UNTERLEGPLATTE_VERWENDEN, XmlConvert.ToString(m_UnterlegplatteVerwenden))
            writer.WriteElementString(c_XML_ELEMENT_ALTEN_KABELCLIP_VERWENDEN, XmlConvert.ToString(m_AltenKabelClipVerwenden))
            writer.WriteElementString(c_XML_ELEMENT_ERDUNGSMITTELKLEMME, XmlConvert.ToString(m_Erdungsmittelklemme))
            writer.WriteElementString(c_XML_GEWUENSCHTE_STANGENLAENGE_FUER_STUECKLISTEN_BERECHNUNG, XmlConvert.ToString(m_GewuenschteStangenLaengeFuerStuecklistenBerechnung_m))
            writer.WriteElementString(c_XML_ABSTANDDK, XmlConvert.ToString(m_AbstandDK_cm))

        End Sub

#End Region

#Region "Pruefung"

#End Region

#Region "Stueckliste"

        ''' <summary>
        ''' Gibt ein Equals anhand der wichtigen Einstellungen des Gestellsystems
        ''' </summary>
        ''' <param name="p1"></param>
        ''' <param name="p2"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean

            '---------------------------------------
            'Methode Equals Anhand der Schlüsseltabellen prüfen
            '---------------------------------------

            If Not BasisGestellsystem.Equals(p1, p2) Then
                ' Shared overload: the base comparison must pass first; its rules decide what
                ' counts as equal there.
                Return False
            End If

            ' If p1 is not a BasisGestellCalnovia, the base comparison alone decides.
            If TypeOf p1 Is BasisGestellCalnovia Then
            Else
                ' A p1 that is not of this type is judged by the base comparison alone.
                Return True
            End If

            ' p2 is cast without a type check.
            Dim gestell1 As BasisGestellCalnovia = CType(p1, BasisGestellCalnovia)
            Dim gestell2 As BasisGestellCalnovia = CType(p2, BasisGestellCalnovia)

            ' KlickTop is the only option of this class that takes part in equality. Rail, clamp,
            ' shim and clip options do not.
            If Not gestell1.m_KlickTop = gestell2.m_KlickTop Then
                Return False
            End If

            ' Both racks match on the base keys and on KlickTop.
            Return True

        End Function

        ''' <summary>
        ''' Methode die den Umfang der Stückliste angibt.
        ''' </summary>
        ''' <returns>Liste mit allen Artikeln für die Stückliste</returns>
        ''' <remarks></remarks>
        Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
            ' Starts from the base parts list and only appends to it.
            Dim bill As List(Of IBillOfMaterialsItem) = MyBase.getStueckliste(p_Dachzeichung)

            Dim dz As Galnelio.Dachzeichnung.Data.Dachzeichnung = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)

            ' Takes over the fastener of the drawing's own rack when it is a different object. If
            ' the drawing has no rack or one of another type, the cast or access throws and the
            ' exception is handled below.
            Try
                If Not Me.Befestigungsmittel Is CType(CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung).Gestellsystem, BasisGestellCalnovia).Befestigungsmittel Then
                    Me.Befestigungsmittel = CType(CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung).Gestellsystem, BasisGestellCalnovia).Befestigungsmittel
                End If
            Catch ex As Exception
                ' The error is only written to the console; the method continues with this
                ' instance's current fastener.
                System.Console.WriteLine(ex.StackTrace & "Bezahldindikation: " & ex.Message)
            End Try

            ' Number of placed hooks, used as the quantity for hooks, stock-screw parts and shim
            ' plates.
            Dim Anzahl_Haken As Integer = dz.getAnzahlGesetzterHaken

            'Nur wenn es sich um einen Haken handelt, müssen die anderen Artikel berücksichtigt werden
            If Not Befestigungsmittel Is Nothing AndAlso TypeOf Befestigungsmittel Is Global.Calnovia.Artikel.Haken Then

                ' The hook lines below are only added when the fastener is a hook. In KlickTop
                ' mode only the KlickTop and Standard variants add a line; any other variant adds
                ' nothing here.
                If KlickTop Then 'Module als Klick-Top ausgeführt
                    Select Case (Befestigungsmittel.KlickTopVariante)
                        Case Global.Calnovia.Artikel.Haken.Variante.KlickTop
                            bill.Add(New BillOfMaterialsItem(-1, Anzahl_Haken, 1, Befestigungsmittel, dz.ID))

                        Case Global.Calnovia.Artikel.Haken.Variante.Standard
                            ' Looks up the KlickTop counterpart of a standard hook by its KlickTop
                            ' article number.
                            Dim erweiterterHaken As Global.Calnovia.Artikel.Haken = getDatabaseHakenCalnovia(Befestigungsmittel.KlickTopArtikelnummer)

                            'Ist in der Datenbank noch keine KlickTop Variante eines Standardhakens vorhanden, dann wird zumindest der Standardhaken berechnet
                            If erweiterterHaken Is Nothing OrElse erweiterterHaken.getBeschreibung1() = "" Then
                                bill.Add(New BillOfMaterialsItem(-1, Anzahl_Haken, 1, Befestigungsmittel, dz.ID))
                            Else
                                'Ansonsten wird der Standardhaken gegen den Spezialhaken ausgetauscht
                                bill.Add(New BillOfMaterialsItem(-1, Anzahl_Haken, 1, erweiterterHaken, dz.ID))
                            End If

                    End Select
                Else 'Normaler Haken
                    ' Without KlickTop a KlickTop-variant hook adds nothing, a Rapid hook adds
                    ' only itself, and every other variant adds the hook plus, where allowed, two
                    ' screw lines.
                    Select Case (Befestigungsmittel.KlickTopVariante)
                        Case Global.Calnovia.Artikel.Haken.Variante.KlickTop
                            'Hier nichts tun

                        Case Global.Calnovia.Artikel.Haken.Variante.Rapid
                            ' Rapid hooks get no screw lines.
                            bill.Add(New BillOfMaterialsItem(-1, Anzahl_Haken, 1, Befestigungsmittel, dz.ID))

                        Case Else
                            bill.Add(New BillOfMaterialsItem(-1, Anzahl_Haken, 1, Befestigungsmittel, dz.ID))

                            If Not Befestigungsmittel.Artikelnummer.Equals("197519") AndAlso Not Befestigungsmittel.Artikelnummer.Equals("197520") Then '2 Halbhaken, diese brauchen keine Schrauben
                                'Schrauben
                                If Befestigungsmittel.istHakenStandard() OrElse Befestigungsmittel.istStockSchraube() OrElse Befestigungsmittel.istKlemme() Then
                                    ' Both screw lines use the same quantity, derived from the
                                    ' placed-hook count by getAnzahlSchrauben. They are added only
                                    ' for standard hooks, stock screws or clamps.
                                    bill.Add(
                                        New BillOfMaterialsItem(-1, getAnzahlSchrauben(dz.getAnzahlGesetzterHaken), 1,
                                                                getDatabaseSchraubenCalnovia("197893"), dz.ID))
                                    bill.Add(
                                        New BillOfMaterialsItem(-1, getAnzahlSchrauben(dz.getAnzahlGesetzterHaken), 1,
                                                                getDatabaseSchraubenCalnovia("197927"), dz.ID))
                                End If
                            End If

                    End Select
                End If

                ' Runs after both branches, so it applies in KlickTop and normal mode. Stock
                ' screws on roofs that are neither corrugated nor double-corrugated get one extra
                ' part per hook, added only when the article is found.
                If Befestigungsmittel.istStockSchraube() AndAlso Not Befestigungsmittel.istDoppelWelldach() AndAlso Not Befestigungsmittel.istWelldach() Then
                    Dim Artnr As String = "249040"
                    If getDatabaseUnterkonstruktionCalnovia(Artnr) IsNot Nothing Then
                        bill.Add(New BillOfMaterialsItem(-1, Anzahl_Haken, 1, getDatabaseUnterkonstruktionCalnovia(Artnr), dz.ID))
                    End If
                End If
            End If

            ' Safety hooks are added only when the end clamp exists and belongs to the LAMINAT_ECO
            ' clamp system.
            If getEndKlemme(CType(dz.PVModul, Galnelio.Artikel.PVModul)) IsNot Nothing AndAlso Klemmsystem.Equals(getEndKlemme(CType(dz.PVModul, Galnelio.Artikel.PVModul)).KlemmSystem, Klemmsystem.LAMINAT_ECO) Then
                ' For example, one portrait field of 5 modules side by side and 3 rows gives (5 -
                ' 1) * 3 = 12. Landscape fields add nothing.
                Dim anzahlSicherheitsHaken As Integer = calcAnzahlSicherheitsHaken(dz)

                If anzahlSicherheitsHaken > 0 Then
                    Dim modul As Galnelio.Artikel.PVModul = CType(dz.PVModul, Galnelio.Artikel.PVModul)

                    ' The threshold is strict: a 7 mm module takes the first article, while a 6.8
                    ' mm or 6 mm module takes the second.
                    If modul.Dicke_mm > 6.8 Then
                        bill.Add(New BillOfMaterialsItem(-1, anzahlSicherheitsHaken, 1, getDatabaseUnterkonstruktionCalnovia("187525"), dz.ID))
                    Else
                        bill.Add(New BillOfMaterialsItem(-1, anzahlSicherheitsHaken, 1, getDatabaseUnterkonstruktionCalnovia("187524"), dz.ID))
                    End If
                End If
            End If

            'Unterlegplatte
            If Me.UnterlegplatteVerwenden AndAlso Me.Befestigungsmittel IsNot Nothing AndAlso Me.Befestigungsmittel.istHaken() Then
                ' Flags for the two hook lists, which are searched in order.
                Dim hakenMinus68 As Boolean = False
                Dim hakenPlus68 As Boolean = False

                For Each artnr As String In c_ArtikelNummernHakenStandard
                    If artnr.Equals(Me.Befestigungsmittel.Artikelnummer) Then
                        hakenMinus68 = True
                        Exit For
                    End If
                Next
                ' The second list is only searched when the hook was not found in the first.
                If Not hakenMinus68 Then
                    For Each artnr As String In c_ArtikelNummernHakenMax
                        If artnr.Equals(Me.Befestigungsmittel.Artikelnummer) Then
                            hakenPlus68 = True
                            Exit For
                        End If
                    Next
                End If

                ' One shim plate per placed hook. A hook in neither list, or a non-hook fastener,
                ' gets no shim plate.
                If hakenMinus68 Then
                    Dim unterlegplatte As String = "175738" 'Unterlegplatte
                    bill.Add(New BillOfMaterialsItem(-1, Anzahl_Haken, 1, getDatabaseUnterkonstruktionCalnovia(unterlegplatte), dz.ID))
                ElseIf hakenPlus68 Then
                    Dim unterlegplatte As String = "207876" 'Unterlegplatte
                    bill.Add(New BillOfMaterialsItem(-1, Anzahl_Haken, 1, getDatabaseUnterkonstruktionCalnovia(unterlegplatte), dz.ID))
                End If
            End If

            'Kabelclips werden nur berücksichtigt, wenn es sich nicht um das Gestellsystem FixZ handelt
            Dim meinSystem As Boolean = True
            ' The type test also excludes any subclass of FixZ.
            If TypeOf (Me) Is FixZ Then meinSystem = False
            If meinSystem Then
                ' Clips are only added when the drawing has rails or hooks, and only if the clip
                ' article is found.
                If dz.ListeSchienen.Count > 0 OrElse dz.ListeDachhaken.Count > 0 Then
                    If getKabelKlip() IsNot Nothing Then
                        ' One clip per module, using the clip chosen by AltenKabelClipVerwenden.
                        bill.Add(New BillOfMaterialsItem(-1, calcAnzahlKabelKlip(dz.getAnzahlModule), 1, getKabelKlip(), dz.ID))
                    End If
                End If
            End If

            Return bill

        End Function

        ''' <summary>
        ''' Methode zum Hinzufügen der Klemmen und der zugehörigen Schrauben
        ''' </summary>
        ''' <param name="r_bill"></param>
        ''' <param name="p_PVModul"></param>
        ''' <param name="p_anzahlEndKlemmen"></param>
        ''' <param name="p_anzahlMittelKlemmen"></param>
        ''' <param name="dz_id"></param>
        ''' <remarks></remarks>
        Protected Overloads Sub klemmenHinzufuegen(ByRef r_bill As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem), ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_anzahlEndKlemmen As Integer, ByVal p_anzahlMittelKlemmen As Integer, ByVal dz_id As Integer)

            ' Clamps come from the subclass for the given module; a Nothing clamp is skipped.
            Dim EndKlemme As Klemme = getEndKlemme(p_PVModul)
            Dim MittelKlemme As Klemme = getMittelKlemme(p_PVModul)

            If EndKlemme IsNot Nothing Then
                r_bill.Add(New BillOfMaterialsItem(-1, p_anzahlEndKlemmen, 1, EndKlemme, dz_id))
            End If

            If MittelKlemme IsNot Nothing Then
                r_bill.Add(New BillOfMaterialsItem(-1, p_anzahlMittelKlemmen, 1, MittelKlemme, dz_id))
            End If

            ' The module thickness selects the clamp screw below.
            Dim modulDicke As Double = p_PVModul.Dicke_mm

            ' With Rapid clamps only the clamps are listed; no screws, clamp screws or end caps
            ' are added.
            If RapidKlemmeVerwenden Then
                Return
            End If

            Dim Schraubennummer_Standard As String = "260"
            Dim Schraubennummer_35 As String = "411"
            Dim Schraubennummer_40 As String = "592"
            Dim Schraubennummer_45 As String = "615"
            Dim Schraubennummer As String = ""
            Dim Klemmschraubennummer As String = "214738"
            Dim EndKappeArtikelnummer As String = "236574"

            'Die Schraube richtet sich nach der Dicke des Moduls
            Select Case modulDicke
                ' Whole-millimetre ranges, for example 32 mm gives the 35 number and 50 mm gives
                ' the standard one. A thickness outside all ranges, such as 30.5 or 60, matches no
                ' case and leaves the number at its initial value.
                Case 0 To 30, 46 To 55
                    Schraubennummer = Schraubennummer_Standard
                Case 31 To 35
                    Schraubennummer = Schraubennummer_35
                Case 36 To 40
                    Schraubennummer = Schraubennummer_40
                Case 41 To 45
                    Schraubennummer = Schraubennummer_45
            End Select

            ' If either clamp uses the KRALLE system, the thickness-based choice is replaced by
            ' the standard screw, clamp screw and end cap numbers.
            If (MittelKlemme IsNot Nothing AndAlso MittelKlemme.KlemmSystem = Klemmsystem.KRALLE) OrElse (EndKlemme IsNot Nothing AndAlso EndKlemme.KlemmSystem = Klemmsystem.KRALLE) Then
                Schraubennummer = "260"
                Klemmschraubennummer = "214738"
                EndKappeArtikelnummer = "236574"
            End If

            ' Each lookup may return Nothing; only found articles are added.
            Dim schraube As Galnelio.Artikel.Artikel = getDatabaseSchraubenCalnovia(Schraubennummer)
            Dim klemmschraube As Galnelio.Artikel.Artikel = getDatabaseCalnoviaArtikel(Klemmschraubennummer)
            Dim endKappe As Galnelio.Artikel.Artikel = getDatabaseUnterkonstruktionCalnovia(EndKappeArtikelnummer)

            'Anzahl der Klemmschrauben soll auf die größte Verpackungseinheit gerundet werden
            Dim anzahlKlemmschrauben As Integer = getAnzahlSchrauben(p_anzahlEndKlemmen + p_anzahlMittelKlemmen)

            'Schraube
            If schraube IsNot Nothing Then
                ' Screw, clamp screw and end cap all use the same quantity, for example
                ' getAnzahlSchrauben(4 + 10) for 4 end and 10 middle clamps. Unlike the other
                ' lines, these pass the article's packaging unit as the third argument.
                r_bill.Add(New BillOfMaterialsItem(-1, anzahlKlemmschrauben, schraube.Verpackungseinheit, schraube, dz_id))
            End If

            'Klemmschraube
            If klemmschraube IsNot Nothing Then
                r_bill.Add(New BillOfMaterialsItem(-1, anzahlKlemmschrauben, klemmschraube.Verpackungseinheit, klemmschraube, dz_id))
            End If

            If endKappe IsNot Nothing Then
                r_bill.Add(New BillOfMaterialsItem(-1, anzahlKlemmschrauben, endKappe.Verpackungseinheit, endKappe, dz_id))
            End If
        End Sub

        ''' <summary>
        ''' Hakenübersicht berechnen
        ''' </summary>
        ''' <param name="p_AnzahlDachhaken"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Protected Function calcAnzahlHolzschraube(ByVal p_AnzahlDachhaken As Integer) As Integer
            ' Two wood screws per roof hook, for example 12 hooks give 24.
            Return 2 * p_AnzahlDachhaken
        End Function

        ''' <summary>
        ''' Hakenübersicht berechnen
        ''' </summary>
        ''' <param name="p_AnzahlModule"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Protected Function calcAnzahlKabelKlip(ByVal p_AnzahlModule As Integer) As Integer
            ' One cable clip per module.
            Return p_AnzahlModule
        End Function

        ''' <summary>
        ''' Hakenübersicht berechnen
        ''' </summary>
        ''' <param name="p_AnzahlVerbinder"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function calcAnzahlVerbinder(ByVal p_AnzahlVerbinder As Integer) As Integer
            ' Returns its input unchanged.
            Return p_AnzahlVerbinder
        End Function

        ''' <summary>
        ''' Methode zum Berechnen der kompletten Anzahl der benötigten Endkappen
        ''' </summary>
        ''' <param name="p_AnzahlEndKappen"></param>
        ''' <returns></returns>
        ''' <remarks>Die Berechnung bezieht sich auf die Anzahl der Endschienen eines Dachzeichnung objektes.</remarks>
        Public Shared Function calcAnzahlEndKappen(ByVal p_AnzahlEndKappen As Integer) As Integer
            ' For example, 3 end rails give 6 end caps.
            Dim Erg As Integer = 0

            'Zwei EndKappen pro Endschiene
            Erg = p_AnzahlEndKappen * 2
            Return Erg
        End Function

        ''' <summary>
        ''' Grundlegende Berechnung zum Ermittlen der benötigten Menge von Sicherheitshaken
        ''' </summary>
        ''' <param name="p_DatenDachzeichnung"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function calcAnzahlSicherheitsHaken(ByVal p_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Integer
            ' Sums over the drawing's module fields; the result is 0 if there are no fields or
            ' none is portrait.
            Dim erg As Integer = 0

            For Each mf As Modulfield In p_DatenDachzeichnung.ListeModulfelder
                'Nur Modulfelder im Hochformat benötigen Sicherheitshaken
                If mf.IstHochformat Then
                    erg += (mf.PVModuleNebeneinander - 1) * mf.PVModuleUebereinander
                End If
            Next

            Return erg
        End Function

        ''' <summary>
        ''' Ermittelt den verbauten Kabelclip je nach Einstellungen
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function getKabelKlip() As Galnelio.Artikel.Artikel
            ' Chooses between two clip articles by AltenKabelClipVerwenden; the result is Nothing
            ' if the article is not found.
            If AltenKabelClipVerwenden Then
                Dim artikelnummerAlt As String = "214486"
                Return getDatabaseUnterkonstruktionCalnovia(artikelnummerAlt)
            Else
                Dim artikelnummer As String = "117319"
                Return getDatabaseUnterkonstruktionCalnovia(artikelnummer)
            End If
        End Function

        Public Function getHakenProQm() As Decimal
            ' Defaults to 1 when there is no fastener or no usable value table.
            Dim Haken As Double = 1
            If Befestigungsmittel IsNot Nothing Then
                ' The table is the fastener entry selected by Mitaufliegen. It is looked up by
                ' roof tilt, module height, wind pressure and ground snow load.
                If Befestigungsmittel(Mitaufliegen) IsNot Nothing AndAlso Befestigungsmittel(Mitaufliegen).Werte IsNot Nothing AndAlso Befestigungsmittel(Mitaufliegen).Werte.Count > 0 Then
                    Haken = Befestigungsmittel(Mitaufliegen).getTabellenwert(Dachneigung_Grad, getModulHoehe_m(True), Winddruck_kN_pro_m2, SchneelastAmBoden_kN_pro_m2)
                    If Not Befestigungsmittel.istHaken() AndAlso Not Befestigungsmittel.istStockSchraube() Then
                        ' Values from the table for anything other than hooks and stock screws are
                        ' raised to at least 1, so 0.6 becomes 1, while a hook keeps 0.6.
                        Haken = Math.Max(1, Haken)
                    End If
                End If
            End If
            ' The Double result is converted to Decimal for the caller.
            Return CType(Haken, Decimal)
        End Function
#End Region

#Region "Vergleich"

#End Region

#Region "Datenausgabe"

#End Region


#End Region


        ' Aus den Aufrufern: zweilagig ist das zweilagige Klemmsystem.
        Public ReadOnly Property IstZweilagig As Boolean
            Get
                ' A runtime type test, so subclasses of ZweilaigigesKlemmsystem also count as
                ' two-layer.
                Return TypeOf Me Is ZweilaigigesKlemmsystem
            End Get
        End Property

    End Class
End Namespace
