' Holds a PV module article's STC electrical values, temperature coefficients, dimensions and
' frame kind on top of the Artikel base, and derives its voltages and currents at a given module
' temperature and irradiance. The getUoc_V, getUmpp_V, getIMpp_A and getIsc_A functions hold the
' only derating formulas; the alias members below them (getUoc, calcVmpp, Nennleistung, Flaeche_qm
' and others) just forward to them or to the plain properties, so a formula change reaches every
' caller name at once. The copy constructor (behind Copy and Clone), ReadXmlSelect and WriteXml
' each list the m_ fields one by one, so a new field has to be added to all three, with the
' element name spelled the same when reading and writing. Values outside these fields go through
' kopiereImportwerte, leseImportwert and schreibeImportwerte: at the end of the copy, as the
' read's fallback, and after the fields on write.
Imports System.Xml
Imports Galnelio.Interface.Elektrik

Namespace Galnelio.Artikel

    ''' <summary>
    ''' PV-Modul-Artikel mit seinen elektrischen Kennwerten bei STC (25 °C, 1000 W/m²) und den
    ''' Temperaturkoeffizienten, aus denen die Auslegung die Werte bei ihren Auslegungstemperaturen
    ''' rechnet.
    ''' </summary>
    Public Class PVModul
        Inherits Artikel
        Implements IPVModul

        ''' <summary>
        ''' Reference point for every temperature derating below: a module at 25 °C gets its
        ''' datasheet values back unchanged, because T - 25 is zero.
        ''' </summary>
        Public Const c_STC_Temperatur_grad As Decimal = 25D
        ''' <summary>
        ''' Reference irradiance: the current functions scale by E / 1000, so 1000 W/m² gives a
        ''' factor of 1 and 500 W/m² halves the current.
        ''' </summary>
        Public Const c_STC_Einstrahlung_W_pro_qm As Decimal = 1000D
        Private m_Pmpp_W As Decimal
        Private m_Uoc_V As Decimal
        Private m_Isc_A As Decimal
        Private m_Umpp_V As Decimal
        Private m_Impp_A As Decimal
        ''' <summary>
        ''' Stored in V/K and A/K, not %/K, and added as TK * (T - 25); a negative voltage
        ''' coefficient therefore raises the voltage below 25 °C and lowers it above.
        ''' </summary>
        Private m_TK_Uoc_VproK As Decimal
        Private m_TK_Isc_AproK As Decimal
        ''' <summary>
        ''' A value of 0 means "not given": getUmpp_V then falls back to m_TK_Uoc_VproK, and
        ''' getIMpp_A falls back to m_TK_Isc_AproK.
        ''' </summary>
        Private m_TK_Umpp_VproK As Decimal
        Private m_TK_Impp_AproK As Decimal
        Private m_UmaxSystem_V As Decimal
        Private m_Laenge_mm As Decimal
        Private m_Breite_mm As Decimal
        Private m_Dicke_mm As Decimal
        Private m_Gewicht_Kg As Decimal
        Private m_Pmpp_NegTol As Decimal
        Private m_Pmpp_PosTol As Decimal
        Private m_ZellenInReihe As Integer
        ''' <summary>
        ''' Starts at UNBEKANNT, so a module that is never read from XML or copied still has a frame
        ''' kind; WriteXml only skips it when it has been set to Nothing.
        ''' </summary>
        Private m_ModulRahmen As Galnelio.Typ.PVModulrahmen = Galnelio.Typ.PVModulrahmen.UNBEKANNT

        ''' <summary>
        ''' Leaves every electrical and dimensional field at 0, which the formulas below treat as a
        ''' module with no ratings (every derived voltage and current comes out 0).
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Copy constructor behind Copy and Clone; with a Nothing source only the base constructor
        ''' runs, and every field here keeps its default.
        ''' </summary>
        Public Sub New(ByVal p_PVModul As PVModul)
            ' The base part is handed to Artikel first, so the article data exists before the
            ' module fields are filled in.
            MyBase.New(p_PVModul)
            If p_PVModul IsNot Nothing Then
                ' Reading the source's private m_ fields directly skips the property setters, so
                ' any logic added to a setter later won't run on copies.
                m_Pmpp_W = p_PVModul.m_Pmpp_W
                m_Uoc_V = p_PVModul.m_Uoc_V
                m_Isc_A = p_PVModul.m_Isc_A
                m_Umpp_V = p_PVModul.m_Umpp_V
                m_Impp_A = p_PVModul.m_Impp_A
                m_TK_Uoc_VproK = p_PVModul.m_TK_Uoc_VproK
                m_TK_Isc_AproK = p_PVModul.m_TK_Isc_AproK
                m_TK_Umpp_VproK = p_PVModul.m_TK_Umpp_VproK
                m_TK_Impp_AproK = p_PVModul.m_TK_Impp_AproK
                m_UmaxSystem_V = p_PVModul.m_UmaxSystem_V
                m_Laenge_mm = p_PVModul.m_Laenge_mm
                m_Breite_mm = p_PVModul.m_Breite_mm
                m_Dicke_mm = p_PVModul.m_Dicke_mm
                m_Gewicht_Kg = p_PVModul.m_Gewicht_Kg
                m_Pmpp_NegTol = p_PVModul.m_Pmpp_NegTol
                m_Pmpp_PosTol = p_PVModul.m_Pmpp_PosTol
                m_ZellenInReihe = p_PVModul.m_ZellenInReihe
                m_ModulRahmen = p_PVModul.m_ModulRahmen
                ' Runs last, after every typed field has been copied, to carry over the import
                ' values that sit outside the fields listed above.
                kopiereImportwerte(p_PVModul)
            End If
        End Sub

#Region "Eigenschaften"
        ''' <summary>Rahmenart des Moduls (gerahmt, rahmenlos); nach ihr richten sich Klemmen und Blindmodul.</summary>
        Public Property ModulRahmen As Galnelio.Typ.PVModulrahmen
            Get
                Return m_ModulRahmen
            End Get
            Set(value As Galnelio.Typ.PVModulrahmen)
                m_ModulRahmen = value
            End Set
        End Property

        ''' <summary>Nennleistung im MPP bei STC.</summary>
        Public Property Pmpp_W As Decimal Implements IPVModul.Pmpp_W
            Get
                Return m_Pmpp_W
            End Get
            Set(value As Decimal)
                ' The setter takes any value without checks; PMax_W and getLeistung in the Namen
                ' part of this class read and write this same field.
                m_Pmpp_W = value
            End Set
        End Property

        ''' <summary>Leerlaufspannung bei STC.</summary>
        Public Property Uoc_V As Decimal Implements IPVModul.Uoc_V
            Get
                Return m_Uoc_V
            End Get
            Set(value As Decimal)
                m_Uoc_V = value
            End Set
        End Property

        ''' <summary>Kurzschlussstrom bei STC.</summary>
        Public Property Isc_A As Decimal Implements IPVModul.Isc_A
            Get
                Return m_Isc_A
            End Get
            Set(value As Decimal)
                m_Isc_A = value
            End Set
        End Property

        ''' <summary>MPP-Spannung bei STC.</summary>
        Public Property Umpp_V As Decimal Implements IPVModul.Umpp_V
            Get
                Return m_Umpp_V
            End Get
            Set(value As Decimal)
                m_Umpp_V = value
            End Set
        End Property

        ''' <summary>MPP-Strom bei STC.</summary>
        Public Property Impp_A As Decimal Implements IPVModul.Impp_A
            Get
                Return m_Impp_A
            End Get
            Set(value As Decimal)
                m_Impp_A = value
            End Set
        End Property

        ''' <summary>Temperaturkoeffizient der Leerlaufspannung in V/K.</summary>
        Public Property TK_Uoc_VproK As Decimal
            Get
                Return m_TK_Uoc_VproK
            End Get
            Set(value As Decimal)
                ' Written as entered; a sign error here flips the direction of every Uoc derating
                ' that getUoc_V computes.
                m_TK_Uoc_VproK = value
            End Set
        End Property

        ''' <summary>Temperaturkoeffizient des Kurzschlussstroms in A/K.</summary>
        Public Property TK_Isc_AproK As Decimal
            Get
                Return m_TK_Isc_AproK
            End Get
            Set(value As Decimal)
                m_TK_Isc_AproK = value
            End Set
        End Property

        ''' <summary>Temperaturkoeffizient der MPP-Spannung in V/K.</summary>
        Public Property TK_Umpp_VproK As Decimal
            Get
                Return m_TK_Umpp_VproK
            End Get
            Set(value As Decimal)
                m_TK_Umpp_VproK = value
            End Set
        End Property

        ''' <summary>Temperaturkoeffizient des MPP-Stroms in A/K.</summary>
        Public Property TK_Impp_AproK As Decimal
            Get
                Return m_TK_Impp_AproK
            End Get
            Set(value As Decimal)
                m_TK_Impp_AproK = value
            End Set
        End Property

        ''' <summary>Maximale Systemspannung.</summary>
        Public Property UmaxSystem_V As Decimal Implements IPVModul.UmaxSystem_V
            Get
                Return m_UmaxSystem_V
            End Get
            Set(value As Decimal)
                m_UmaxSystem_V = value
            End Set
        End Property

        ''' <summary>Länge.</summary>
        Public Property Laenge_mm As Decimal
            Get
                Return m_Laenge_mm
            End Get
            Set(value As Decimal)
                m_Laenge_mm = value
            End Set
        End Property

        ''' <summary>Breite.</summary>
        Public Property Breite_mm As Decimal
            Get
                Return m_Breite_mm
            End Get
            Set(value As Decimal)
                m_Breite_mm = value
            End Set
        End Property

        ''' <summary>Ob das Modul an der kurzen Seite geklemmt werden darf (Modulmaske: ja, nein, nicht angegeben), wie AluGrid es abfragt.</summary>
        Public Property KurzeSeiteKlemmen As TriState = TriState.UseDefault

        ''' <summary>Dicke.</summary>
        Public Property Dicke_mm As Decimal
            Get
                Return m_Dicke_mm
            End Get
            Set(value As Decimal)
                m_Dicke_mm = value
            End Set
        End Property

        ''' <summary>Gewicht.</summary>
        Public Property Gewicht_Kg As Decimal
            Get
                Return m_Gewicht_Kg
            End Get
            Set(value As Decimal)
                m_Gewicht_Kg = value
            End Set
        End Property

        ''' <summary>Negative Leistungstoleranz.</summary>
        Public Property Pmpp_NegTol As Decimal
            Get
                Return m_Pmpp_NegTol
            End Get
            Set(value As Decimal)
                m_Pmpp_NegTol = value
            End Set
        End Property

        ''' <summary>Positive Leistungstoleranz.</summary>
        Public Property Pmpp_PosTol As Decimal
            Get
                Return m_Pmpp_PosTol
            End Get
            Set(value As Decimal)
                m_Pmpp_PosTol = value
            End Set
        End Property

        ''' <summary>Anzahl der Zellen in Reihe.</summary>
        Public Property ZellenInReihe As Integer
            Get
                Return m_ZellenInReihe
            End Get
            Set(value As Integer)
                m_ZellenInReihe = value
            End Set
        End Property

        ''' <summary>Modulfläche aus Länge und Breite.</summary>
        Public ReadOnly Property Flaeche_m2 As Decimal
            Get
                ' Converts mm² to m² by dividing by 10^6 in Decimal: 1700 mm × 1000 mm gives 1 700
                ' 000 / 1 000 000 = 1.7 m²; it is 0 while either dimension is unset.
                Return m_Laenge_mm * m_Breite_mm / 1000000D
            End Get
        End Property
#End Region

#Region "Kennwerte bei Temperatur und Einstrahlung"
        ''' <summary>
        ''' Leerlaufspannung bei der Modultemperatur: Uoc + TK_Uoc * (T - 25). Mit
        ''' p_Einstrahlungsabhaengig sinkt sie bei schwächerer Einstrahlung logarithmisch
        ''' (Faktor 1 + 0,05 * ln(E / 1000)).
        ''' </summary>
        Public Function getUoc_V(ByVal p_Temperatur_grad As Decimal, ByVal p_Einstrahlung_W_pro_qm As Decimal, Optional ByVal p_Einstrahlungsabhaengig As Boolean = False) As Decimal Implements IPVModul.getUoc_V
            ' Linear temperature shift from the STC value. Example: Uoc 40 V, TK -0.12 V/K, T -10
            ' °C gives 40 + (-0.12)(-35) = 44.2 V.
            Dim l_U As Decimal = m_Uoc_V + m_TK_Uoc_VproK * (p_Temperatur_grad - c_STC_Temperatur_grad)
            ' The irradiance factor is 1 unless the flag is set and E > 0. With the flag set and E
            ' = 500, 44.2 V becomes about 44.2 × 0.9653 ≈ 42.67 V.
            Return l_U * getSpannungsfaktorEinstrahlung(p_Einstrahlung_W_pro_qm, p_Einstrahlungsabhaengig)
        End Function

        ''' <summary>
        ''' MPP-Spannung bei der Modultemperatur: Umpp + TK_Umpp * (T - 25); ohne eigenen
        ''' Koeffizienten gilt der der Leerlaufspannung.
        ''' </summary>
        Public Function getUmpp_V(ByVal p_Temperatur_grad As Decimal, ByVal p_Einstrahlung_W_pro_qm As Decimal, Optional ByVal p_Einstrahlungsabhaengig As Boolean = False) As Decimal Implements IPVModul.getUmpp_V
            Dim l_TK As Decimal = m_TK_Umpp_VproK
            ' Falls back to the Uoc coefficient when no MPP coefficient is stored. Example: Umpp
            ' 33 V, TK_Umpp 0, TK_Uoc -0.12, T 70 °C gives 33 - 0.12 × 45 = 27.6 V.
            If l_TK = 0 Then l_TK = m_TK_Uoc_VproK
            Dim l_U As Decimal = m_Umpp_V + l_TK * (p_Temperatur_grad - c_STC_Temperatur_grad)
            Return l_U * getSpannungsfaktorEinstrahlung(p_Einstrahlung_W_pro_qm, p_Einstrahlungsabhaengig)
        End Function

        ''' <summary>
        ''' MPP-Strom: (Impp + TK_Impp * (T - 25)) * E / 1000; ohne eigenen Koeffizienten gilt der
        ''' des Kurzschlussstroms.
        ''' </summary>
        Public Function getIMpp_A(ByVal p_Temperatur_grad As Decimal, ByVal p_Einstrahlung_W_pro_qm As Decimal, Optional ByVal p_Einstrahlungsabhaengig As Boolean = False) As Decimal Implements IPVModul.getIMpp_A
            Dim l_TK As Decimal = m_TK_Impp_AproK
            ' Same fallback, to the short-circuit coefficient, when the MPP current coefficient is
            ' 0.
            If l_TK = 0 Then l_TK = m_TK_Isc_AproK
            ' The temperature shift comes first and the irradiance scaling after it: Impp 9 A, TK
            ' 0.004 A/K, 70 °C and 800 W/m² give (9 + 0.18) × 0.8 = 7.344 A; E = 0 gives 0 A.
            Return (m_Impp_A + l_TK * (p_Temperatur_grad - c_STC_Temperatur_grad)) * p_Einstrahlung_W_pro_qm / c_STC_Einstrahlung_W_pro_qm
        End Function

        ''' <summary>
        ''' Kurzschlussstrom: (Isc + TK_Isc * (T - 25)) * E / 1000.
        ''' </summary>
        Public Function getIsc_A(ByVal p_Temperatur_grad As Decimal, ByVal p_Einstrahlung_W_pro_qm As Decimal, Optional ByVal p_Einstrahlungsabhaengig As Boolean = False) As Decimal Implements IPVModul.getIsc_A
            ' Always scaled linearly by E / 1000: Isc 9.5 A, TK 0.005 A/K, -10 °C and 1000 W/m²
            ' give 9.5 - 0.175 = 9.325 A.
            Return (m_Isc_A + m_TK_Isc_AproK * (p_Temperatur_grad - c_STC_Temperatur_grad)) * p_Einstrahlung_W_pro_qm / c_STC_Einstrahlung_W_pro_qm
        End Function

        ' The same values under the names the calculating wiring (Galnelio.Verschaltung) uses.
        Public ReadOnly Property Leistung_Wp As Decimal
            Get
                Return Pmpp_W
            End Get
        End Property

        ''' <summary>
        ''' Forwards to Pmpp_W like Leistung_Wp and DeklarierteLeistung_W, so all three always show
        ''' the same value.
        ''' </summary>
        Public ReadOnly Property Nennleistung As Decimal Implements IPVModul.Nennleistung
            Get
                Return Pmpp_W
            End Get
        End Property

        Public ReadOnly Property Isc As Decimal
            Get
                Return Isc_A
            End Get
        End Property

        ''' <summary>
        ''' Pure forwarder, so getUoc and getUoc_V can never disagree; the same holds for getIsc,
        ''' calcVmpp and calcImpp below.
        ''' </summary>
        Public Function getUoc(ByVal p_Temperatur_grad As Decimal, ByVal p_Einstrahlung_W_pro_qm As Decimal, Optional ByVal p_Einstrahlungsabhaengig As Boolean = False) As Decimal
            Return getUoc_V(p_Temperatur_grad, p_Einstrahlung_W_pro_qm, p_Einstrahlungsabhaengig)
        End Function

        Public Function getIsc(ByVal p_Temperatur_grad As Decimal, ByVal p_Einstrahlung_W_pro_qm As Decimal, Optional ByVal p_Einstrahlungsabhaengig As Boolean = False) As Decimal
            Return getIsc_A(p_Temperatur_grad, p_Einstrahlung_W_pro_qm, p_Einstrahlungsabhaengig)
        End Function

        Public Function calcVmpp(ByVal p_Temperatur_grad As Decimal, ByVal p_Einstrahlung_W_pro_qm As Decimal, Optional ByVal p_Einstrahlungsabhaengig As Boolean = False) As Decimal
            Return getUmpp_V(p_Temperatur_grad, p_Einstrahlung_W_pro_qm, p_Einstrahlungsabhaengig)
        End Function

        Public Function calcImpp(ByVal p_Temperatur_grad As Decimal, ByVal p_Einstrahlung_W_pro_qm As Decimal, Optional ByVal p_Einstrahlungsabhaengig As Boolean = False) As Decimal
            Return getIMpp_A(p_Temperatur_grad, p_Einstrahlung_W_pro_qm, p_Einstrahlungsabhaengig)
        End Function

        Public ReadOnly Property DeklarierteLeistung_W As Decimal
            Get
                Return Pmpp_W
            End Get
        End Property

        Public ReadOnly Property Flaeche_qm As Decimal Implements IPVModul.Flaeche_qm
            Get
                Return Flaeche_m2
            End Get
        End Property

        ''' <summary>
        ''' Shared helper for the two voltage functions: the logarithmic irradiance factor is
        ''' applied to voltages only.
        ''' </summary>
        Private Shared Function getSpannungsfaktorEinstrahlung(ByVal p_Einstrahlung_W_pro_qm As Decimal, ByVal p_Einstrahlungsabhaengig As Boolean) As Decimal
            ' Returns 1 when the flag is off and also for E ≤ 0, where the logarithm would be
            ' undefined; without this guard, E = 0 would pass negative infinity to CDec.
            If Not p_Einstrahlungsabhaengig OrElse p_Einstrahlung_W_pro_qm <= 0 Then Return 1D
            ' Computed in Double and converted back with CDec. E = 500 gives 1 + 0.05 × ln 0.5 ≈
            ' 0.9653, E = 1000 gives exactly 1, and E above 1000 gives a factor above 1.
            Return CDec(1 + 0.05 * Math.Log(p_Einstrahlung_W_pro_qm / c_STC_Einstrahlung_W_pro_qm))
        End Function
#End Region

        ''' <summary>
        ''' Goes through the copy constructor, so a copy carries exactly what that constructor
        ''' assigns.
        ''' </summary>
        Public Overrides Function Copy() As Object
            Return New PVModul(Me)
        End Function

        Public Overrides Function Clone() As Object
            Return Copy()
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return MyBase.GetHashCode()
        End Function

        ''' <summary>
        ''' Hides the shared Object.Equals(Object, Object). Unlike that method, it returns False
        ''' when either argument, or both, is Nothing or not a PVModul.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean
            Dim a As PVModul = TryCast(p_objA, PVModul)
            Dim b As PVModul = TryCast(p_objB, PVModul)
            If a Is Nothing OrElse b Is Nothing Then Return False
            ' Cheap identity check first: a different article number or manufacturer returns False
            ' before any Decimal comparison.
            If a.Artikelnummer <> b.Artikelnummer OrElse a.Hersteller <> b.Hersteller Then Return False
            ' Compares the 17 Decimal and Integer fields exactly, with no tolerance, so 0.1 and
            ' 0.10 count as equal but 44.2 and 44.20001 do not.
            Return a.m_Pmpp_W = b.m_Pmpp_W AndAlso _
                   a.m_Uoc_V = b.m_Uoc_V AndAlso _
                   a.m_Isc_A = b.m_Isc_A AndAlso _
                   a.m_Umpp_V = b.m_Umpp_V AndAlso _
                   a.m_Impp_A = b.m_Impp_A AndAlso _
                   a.m_TK_Uoc_VproK = b.m_TK_Uoc_VproK AndAlso _
                   a.m_TK_Isc_AproK = b.m_TK_Isc_AproK AndAlso _
                   a.m_TK_Umpp_VproK = b.m_TK_Umpp_VproK AndAlso _
                   a.m_TK_Impp_AproK = b.m_TK_Impp_AproK AndAlso _
                   a.m_UmaxSystem_V = b.m_UmaxSystem_V AndAlso _
                   a.m_Laenge_mm = b.m_Laenge_mm AndAlso _
                   a.m_Breite_mm = b.m_Breite_mm AndAlso _
                   a.m_Dicke_mm = b.m_Dicke_mm AndAlso _
                   a.m_Gewicht_Kg = b.m_Gewicht_Kg AndAlso _
                   a.m_Pmpp_NegTol = b.m_Pmpp_NegTol AndAlso _
                   a.m_Pmpp_PosTol = b.m_Pmpp_PosTol AndAlso _
                   a.m_ZellenInReihe = b.m_ZellenInReihe
        End Function

        ''' <summary>
        ''' Routes instance equality through the shared overload, so a.Equals(b) and
        ''' PVModul.Equals(a, b) always give the same answer.
        ''' </summary>
        Public Overrides Function Equals(ByVal p_obj As Object) As Boolean
            Return PVModul.Equals(Me, p_obj)
        End Function

#Region "XML"
        ''' <summary>
        ''' Called once for each child element. Returning True means the element was consumed here;
        ''' each case's ReadElementString also moves the reader past the element.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
            ' These names are checked before the base class sees the element, so a base element
            ' with the same name would be read into this class instead.
            Select Case p_reader.LocalName
                ' Each number passes 0 as the helper's second argument; an element that is absent
                ' leaves its field unchanged.
                Case "Pmpp_W" : m_Pmpp_W = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "Uoc_V" : m_Uoc_V = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "Isc_A" : m_Isc_A = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "Umpp_V" : m_Umpp_V = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "Impp_A" : m_Impp_A = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "TK_Uoc_VproK" : m_TK_Uoc_VproK = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "TK_Isc_AproK" : m_TK_Isc_AproK = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "TK_Umpp_VproK" : m_TK_Umpp_VproK = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "TK_Impp_AproK" : m_TK_Impp_AproK = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "UmaxSystem_V" : m_UmaxSystem_V = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "Laenge_mm" : m_Laenge_mm = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "Breite_mm" : m_Breite_mm = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "Dicke_mm" : m_Dicke_mm = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "Gewicht_Kg" : m_Gewicht_Kg = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "Pmpp_NegTol" : m_Pmpp_NegTol = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "Pmpp_PosTol" : m_Pmpp_PosTol = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "ZellenInReihe" : m_ZellenInReihe = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 0)
                Case "ModulRahmen"
                    ' A fresh frame object replaces the current one before it reads its own
                    ' content from the reader.
                    m_ModulRahmen = New Galnelio.Typ.PVModulrahmen
                    m_ModulRahmen.ReadXml(p_reader)
                Case Else
                    ' Unknown elements are offered first to the import-value reader and only then
                    ' to Artikel, so an import value is never passed on to the base.
                    If leseImportwert(p_reader) Then Return True
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            Return True
        End Function

        Public Overrides Sub WriteXml(ByVal p_writer As XmlWriter)
            ' The base elements are written first and the module fields after them; ReadXmlSelect
            ' matches by name, not position, so this order is only for the file's layout.
            MyBase.WriteXml(p_writer)
            ' XmlConvert writes Decimal culture-invariantly, with a dot as the decimal separator,
            ' whatever the machine's locale.
            p_writer.WriteElementString("Pmpp_W", XmlConvert.ToString(m_Pmpp_W))
            p_writer.WriteElementString("Uoc_V", XmlConvert.ToString(m_Uoc_V))
            p_writer.WriteElementString("Isc_A", XmlConvert.ToString(m_Isc_A))
            p_writer.WriteElementString("Umpp_V", XmlConvert.ToString(m_Umpp_V))
            p_writer.WriteElementString("Impp_A", XmlConvert.ToString(m_Impp_A))
            p_writer.WriteElementString("TK_Uoc_VproK", XmlConvert.ToString(m_TK_Uoc_VproK))
            p_writer.WriteElementString("TK_Isc_AproK", XmlConvert.ToString(m_TK_Isc_AproK))
            p_writer.WriteElementString("TK_Umpp_VproK", XmlConvert.ToString(m_TK_Umpp_VproK))
            p_writer.WriteElementString("TK_Impp_AproK", XmlConvert.ToString(m_TK_Impp_AproK))
            p_writer.WriteElementString("UmaxSystem_V", XmlConvert.ToString(m_UmaxSystem_V))
            p_writer.WriteElementString("Laenge_mm", XmlConvert.ToString(m_Laenge_mm))
            p_writer.WriteElementString("Breite_mm", XmlConvert.ToString(m_Breite_mm))
            p_writer.WriteElementString("Dicke_mm", XmlConvert.ToString(m_Dicke_mm))
            p_writer.WriteElementString("Gewicht_Kg", XmlConvert.ToString(m_Gewicht_Kg))
            p_writer.WriteElementString("Pmpp_NegTol", XmlConvert.ToString(m_Pmpp_NegTol))
            p_writer.WriteElementString("Pmpp_PosTol", XmlConvert.ToString(m_Pmpp_PosTol))
            p_writer.WriteElementString("ZellenInReihe", XmlConvert.ToString(m_ZellenInReihe))
            ' With no frame object the element is left out entirely, so a read keeps whatever
            ' frame value the instance was created with.
            If m_ModulRahmen IsNot Nothing Then
                p_writer.WriteStartElement("ModulRahmen")
                m_ModulRahmen.WriteXml(p_writer)
                p_writer.WriteEndElement()
            End If
            ' Import values are written after every typed field, inside the same element as the
            ' rest of the module.
            schreibeImportwerte(p_writer)
        End Sub
#End Region

    End Class

End Namespace
