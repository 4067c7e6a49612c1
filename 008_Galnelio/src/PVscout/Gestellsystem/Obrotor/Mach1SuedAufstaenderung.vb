' Models a south-facing tilted PV mounting rack on top of BasisGestellObrotor. It adds a tilt
' angle and a sun incidence angle to the base parameters, and carries both through copying, XML
' and equality. The row spacing is derived from these angles. ReihenTeilung fills itself on first
' read from the shading formula in VertikalAbstandVonVorderkanteZuVorderkante_m. VertikalAbstand_m
' adds a tilt-dependent gap to it, and AbstandModulspitzeZuModulspitze adds the projected module
' height and clamps the sum. The parts list comes only from the TempStueckliste dictionary. The
' IEindimensionalesGestellsystem members return constants.
Imports Obrotor.Typ

Namespace PVscout.Gestellsystem.Obrotor
Partial Public Class Mach1SuedAufstaenderung
    Inherits BasisGestellObrotor
    Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem
    ''' <summary>
    ''' Sun incidence angle in degrees; it is the gamma in the row spacing formula and is persisted
    ''' as Sonneneinfallswinkel_Grad.
    ''' </summary>
    Private m_SonnenEinfallswinkel_Grad As Integer
    ''' <summary>
    ''' Tilt in degrees, held as Decimal. Every assignment comes from an Integer or from
    ''' XmlConvert.ToInt32, so the value stays integral and WriteXml output can be read back by
    ''' ReadXmlSelect.
    ''' </summary>
    Private m_AufstaenderungsWinkel As Decimal

    ''' <summary>
    ''' Hands every shared parameter to the base constructor and keeps only the two angles locally.
    ''' </summary>
    Sub New(ByVal p_Modul As Galnelio.Artikel.PVModul, _
            ByVal p_Winddruck_kN_pro_m2 As Decimal, _
            ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, _
            ByVal p_Dachneigung_Grad As Decimal, _
            ByVal p_HoeheAttikaNord_mm As Double, _
            ByVal p_HoeheAttikaSued_mm As Double, _
            ByVal p_HoeheAttikaWest_mm As Double, _
            ByVal p_HoeheAttikaOst_mm As Double, _
            ByVal p_OptionBSMA As Global.Obrotor.Typ.Bautenschutz, _
            ByVal p_OptionKabelklemmen As Boolean, _
            ByVal p_OptionErdung As Boolean, _
            ByVal p_Aufstaenderungswinkel As Integer, _
            ByVal p_Sonneneinfallswinkel As Integer, _
            ByVal p_TempStueLi As Dictionary(Of String, Double), _
            ByVal p_TempStueLiAufP As Dictionary(Of String, Double), _
            ByVal p_ReihenverbinderGeschraubt As Boolean, _
            ByVal p_AnzahlBiegeWerkzeuge As Integer, _
            ByVal p_ReihenTeilung As Double, _
            ByVal p_SteinGroessePrimaer As Double, _
            ByVal p_SteinGroesseSekondaer As Double, _
            ByVal p_Befestiger As Global.Obrotor.Typ.BefestigungselementBfmTrapez, _
            ByVal p_ModultraegerVormontiert As Boolean)

        MyBase.New(p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, _
                   p_HoeheAttikaNord_mm, p_HoeheAttikaSued_mm, p_HoeheAttikaWest_mm, p_HoeheAttikaOst_mm, p_OptionBSMA, _
                   p_OptionKabelklemmen, p_OptionErdung, p_TempStueLi, p_TempStueLiAufP, p_ReihenverbinderGeschraubt, _
                   p_AnzahlBiegeWerkzeuge, p_ReihenTeilung, p_SteinGroessePrimaer, _
                   p_SteinGroesseSekondaer, p_Befestiger, p_ModultraegerVormontiert)

        m_SonnenEinfallswinkel_Grad = p_Sonneneinfallswinkel

        m_AufstaenderungsWinkel = p_Aufstaenderungswinkel


    End Sub

    ''' <summary>
    ''' Kopie des übergebenen Gestellsystems (Copy)
    ''' </summary>
    Public Sub New(ByVal p_Original As Mach1SuedAufstaenderung)
        ' Passes 0 for the tilt and restores the original's tilt on the next statement. The copy
        ' therefore ends up with the same angles as the original.
        Me.New(p_Original.Modul, p_Original.Winddruck_kN_pro_m2, p_Original.SchneelastAmBoden_kN_pro_m2, p_Original.Dachneigung_Grad, _
               p_Original.HoeheAttikaNord_mm, p_Original.HoeheAttikaSued_mm, p_Original.HoeheAttikaWest_mm, p_Original.HoeheAttikaOst_mm, _
               p_Original.OptionBSMA, p_Original.OptionKabelklemmen, p_Original.OptionErdung, 0, p_Original.m_SonnenEinfallswinkel_Grad, _
               p_Original.TempStueckliste, p_Original.TempStuecklisteKostenpflichtig, p_Original.ReihenverbinderGeschraubt, _
               p_Original.AnzahlBiegeWerkzeuge, p_Original.ReihenTeilung, p_Original.SteinGroessePrimaer, p_Original.SteinGroesseSekondaer, _
               p_Original.Befestigungsart, p_Original.ModultraegerVormontiert)
        m_AufstaenderungsWinkel = p_Original.m_AufstaenderungsWinkel
    End Sub

    Public Property Sonneneinfallswinkwel_Grad() As Integer
        Get
            Return m_SonnenEinfallswinkel_Grad
        End Get
        Set(value As Integer)
            m_SonnenEinfallswinkel_Grad = value
        End Set
    End Property

    Public ReadOnly Property SchienenTyp() As Global.Obrotor.Typ.Schienentyp
        Get
            ' Queries the database on every read and returns the first element of the rail type
            ' list.
            Return modDatenbankObrotor.getDatabase_ObrotorSchienentyp()(0)
        End Get
    End Property

    ''' <summary>
    ''' Returns a new instance built by the copy constructor, so both angles are carried over.
    ''' </summary>
    Public Overrides Function Copy() As Object

        Return New Mach1SuedAufstaenderung(Me)

    End Function
    ''' <summary>
    ''' Handles one XML element per call. It returns True when it consumed the element and delegates
    ''' any other name to the base reader. The element names must match those written in WriteXml.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Dim l_LocalName As String

        l_LocalName = p_reader.LocalName

        Select Case l_LocalName
            Case "Sonneneinfallswinkel_Grad"
                ' ReadElementString reads the text and moves the reader past the element. A value
                ' that is not an integer raises an exception here.
                m_SonnenEinfallswinkel_Grad = System.Xml.XmlConvert.ToInt32(p_reader.ReadElementString)
            Case "Aufstaenderungswinkel_Grad"
                m_AufstaenderungsWinkel = Xml.XmlConvert.ToInt32(p_reader.ReadElementString)
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select

        Return True

    End Function

    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

        ' The base elements are written first, then the two angles, using the names ReadXmlSelect
        ' expects.
        MyBase.WriteXml(writer)
        writer.WriteElementString("Sonneneinfallswinkel_Grad", System.Xml.XmlConvert.ToString(m_SonnenEinfallswinkel_Grad))
        writer.WriteElementString("Aufstaenderungswinkel_Grad", Xml.XmlConvert.ToString(m_AufstaenderungsWinkel))
    End Sub
    ''' <summary>
    ''' Compares the base data first. If p1 is not of this type, the base result decides. Otherwise
    ''' tilt and sun angle must also match.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        Dim l_Objekt1 As Mach1SuedAufstaenderung
        Dim l_Objekt2 As Mach1SuedAufstaenderung

        If Not BasisGestellObrotor.Equals(p1, p2) Then Return False

        If Not TypeOf p1 Is Mach1SuedAufstaenderung Then Return True

        l_Objekt1 = CType(p1, Mach1SuedAufstaenderung)
        l_Objekt2 = CType(p2, Mach1SuedAufstaenderung)

        If Not l_Objekt1.Aufstaenderungswinkel_Grad = l_Objekt2.Aufstaenderungswinkel_Grad Then Return False
        If Not l_Objekt1.Sonneneinfallswinkwel_Grad = l_Objekt2.Sonneneinfallswinkwel_Grad Then Return False

        Return True

    End Function
    ''' <summary>
    ''' Instance equality uses the same rules as the shared overload.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return Mach1SuedAufstaenderung.Equals(Me, obj)
    End Function

    ''' <summary>
    ''' Effective height is module height times cos(tilt), so the result equals module height times
    ''' sin(tilt), rounded to 5 decimals. Example: height 1.0 m at 10° gives 0.98481 * 0.17633 =
    ''' 0.17365.
    ''' </summary>
    Public Function getLaengeRueckblech_m(ByVal p_hochkant As Boolean) As Double

        Dim l_20_RadToDeg As Double = (Math.PI / 180)

        Return Math.Round((ModulAbmessungEffektiv_m(p_hochkant).Height) * Math.Tan((Aufstaenderungswinkel_Grad) * l_20_RadToDeg), 5)

    End Function
    Public Overrides ReadOnly Property Aufstaenderungswinkel_Grad() As Decimal
        Get
            Return m_AufstaenderungsWinkel
        End Get
    End Property
    ''' <summary>
    ''' Default indexed property: vertical distance plus the projected module height, clamped to
    ''' 1.165 to 1.965 in the same units as VertikalAbstand_m. Example: ReihenTeilung 1.462 at 10°
    ''' gives 1.546; adding 0.98481 gives 2.531, which is clamped to 1.965.
    ''' </summary>
    Default Public Overrides ReadOnly Property AbstandModulspitzeZuModulspitze(ByVal p_Hochkant As Boolean) As Decimal
        Get

            Dim l_AbstandModulspitzeZuModulspitze_mm As Decimal

            l_AbstandModulspitzeZuModulspitze_mm = VertikalAbstand_m(p_Hochkant) + ModulAbmessungEffektiv_m(p_Hochkant).Height

            If l_AbstandModulspitzeZuModulspitze_mm < 1.165 Then l_AbstandModulspitzeZuModulspitze_mm = 1.165

            If l_AbstandModulspitzeZuModulspitze_mm > 1.965 Then l_AbstandModulspitzeZuModulspitze_mm = 1.965

            Return l_AbstandModulspitzeZuModulspitze_mm

        End Get
    End Property

    ''' <summary>
    ''' Builds one bill-of-materials item per TempStueckliste entry whose key is found in the
    ''' article database, with the dictionary value as quantity. Unknown keys are skipped, and a
    ''' missing dictionary gives an empty list.
    ''' </summary>
    Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)

        Dim l_Stueckliste As New Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
        Dim l_Dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung
        Dim l_Artikel As Global.Obrotor.Artikel.Artikel

        ' The drawing is cast up front, but its ID is only read when an article is added.
        l_Dachzeichnung = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)

        If Not TempStueckliste Is Nothing Then
            For Each l_TempStetem_StueteListe As KeyValuePair(Of String, Double) In TempStueckliste
                l_Artikel = modDatenbankObrotor.getDatabaseArtikelObrotor(l_TempStetem_StueteListe.Key)
                If Not l_Artikel Is Nothing Then l_Stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, l_TempStetem_StueteListe.Value, 1, l_Artikel, l_Dachzeichnung.ID))
            Next
        End If
        Return l_Stueckliste
    End Function

#Region "Position Klemmen"
    ''' <summary>
    ''' The IEindimensionalesGestellsystem members in this region return fixed values. They ignore
    ''' the module, the loads and every argument, including orientation and the spacing parameters.
    ''' </summary>
    Public ReadOnly Property EndklemmAbstand_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.EndklemmAbstand_m
        Get
            Return 0
        End Get
    End Property
    Public ReadOnly Property KragarmEindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
        Get
            Return 99999
        End Get
    End Property
    Public ReadOnly Property HakenProQm() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.HakenProQm
        Get
            Return 0
        End Get
    End Property
    Public ReadOnly Property MaximaleSchienenlaenge_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
        Get
            Return 99999
        End Get
    End Property
    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return 99999
        End Get
    End Property
    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return 99999
        End Get
    End Property
    Public ReadOnly Property SchienenbreiteEindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
        Get
            Return 0.1
        End Get
    End Property
    Public ReadOnly Property Toleranz_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.Toleranz_m
        Get
            Return 0.001
        End Get
    End Property
    ''' <summary>
    ''' Portrait mounting is refused for every roof construction and landscape is always allowed.
    ''' ReihenTeilung likewise computes its default with p_Hochkant False.
    ''' </summary>
    Public Overrides ReadOnly Property HochkantmontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' The field size limits are fixed constants and do not depend on the module or the roof.
    ''' </summary>
    Public Overrides ReadOnly Property MaximaleFelddimension_m() As System.Drawing.SizeF
        Get
            Dim l_Size As New SizeF(9999, 9999)
            Return l_Size
        End Get
    End Property
    Public Overrides ReadOnly Property MinimaleFelddimension_m() As System.Drawing.SizeF
        Get
            Dim l_Size As New SizeF(0, 0)
            Return l_Size
        End Get
    End Property
    Public Overrides ReadOnly Property QuermontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld
        Get
            ' Each read creates a new module field object.
            Return New Global.Obrotor.Modulfeld.Mach1SuedAufstaenderung
        End Get
    End Property

#End Region


#Region "Position Anstellprofil"


    ''' <summary>
    ''' Horizontal gap between modules is a constant 0.005 for both orientations.
    ''' </summary>
    Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get
            Return 0.005
        End Get
    End Property

    Public Overrides ReadOnly Property ModulAbmessungEffektiv_m(ByVal p_Hochkant As Boolean) As System.Drawing.SizeF
        Get
            ' Width is kept, while height is projected onto the roof plane by cos(tilt). Example:
            ' 1.7 m at 10° gives 1.7 * 0.98481 = 1.674.
            Dim l_Size As New Drawing.SizeF(getModulBreite_m(p_Hochkant), getModulHoehe_m(p_Hochkant) * Math.Cos(Aufstaenderungswinkel_Grad * Math.PI / 180))
            Return l_Size
        End Get
    End Property
    ''' <summary>
    ''' Lazy default: while the base value is 0, it is computed from the shading formula, rounded to
    ''' 3 decimals and stored. Later changes to the angles or roof pitch do not update it until it
    ''' is set back to 0. A failed computation leaves it at 0, so it is retried on the next read.
    ''' </summary>
    Public Overrides Property ReihenTeilung() As Double
        Get
            Dim l_ReihenTeilung As Double

            If MyBase.ReihenTeilung = 0 Then
                MyBase.ReihenTeilung = Math.Round(VertikalAbstandVonVorderkanteZuVorderkante_m(False), 3)
            End If

            l_ReihenTeilung = MyBase.ReihenTeilung

            Return l_ReihenTeilung

        End Get
        Set(value As Double)
            MyBase.ReihenTeilung = value

        End Set
    End Property
    ''' <summary>
    ''' Adds 0.084 for exactly 10° tilt and 0.137 for any other tilt to the row pitch; p_Hochkant is
    ''' not used. Example: pitch 1.5 at 10° gives 1.584. Any exception yields 0.
    ''' </summary>
    Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get

            Dim l_VertikalAbstand_m As Decimal = 0

            Try
                l_VertikalAbstand_m = ReihenTeilung

                Select Case Aufstaenderungswinkel_Grad
                    Case 10
                        l_VertikalAbstand_m = l_VertikalAbstand_m + 0.084
                    Case Else
                        l_VertikalAbstand_m = l_VertikalAbstand_m + 0.137
                End Select

            Catch ex As Exception
                l_VertikalAbstand_m = 0
            End Try

            Return l_VertikalAbstand_m

        End Get
    End Property
    ''' <summary>
    ''' With h the module height, α the tilt, β the roof pitch and γ the sun angle, let d = h·sin α
    ''' − h·cos α·tan β. The result is h·cos α/cos β + sin β·d + cos β·d/tan(β+γ). On a flat roof
    ''' this becomes the footprint h·cos α plus the shadow length h·sin α/tan γ.
    ''' </summary>
    Private ReadOnly Property VertikalAbstandVonVorderkanteZuVorderkante_m(ByVal p_Hochkant As Boolean) As Decimal
        Get

            Dim Hoehe_Modul As Double
            Dim l_VertikalAbstandVorderkante As Decimal = 0

            Hoehe_Modul = getModulHoehe_m(p_Hochkant)

            Try

                ' Example: h 1.0, α 10°, β 0 and γ 20° give 0.98481 + 0.17365/0.36397 = 1.46191. A
                ' zero tan(β+γ) produces an infinite or NaN Double. Converting that to Decimal
                ' throws, and the catch then returns 0.
                l_VertikalAbstandVorderkante = CType(((Math.Cos(getAlpha(m_AufstaenderungsWinkel)) * Hoehe_Modul) / Math.Cos(getBeta(Me.Dachneigung_Grad))) + (Math.Sin(getBeta(Me.Dachneigung_Grad)) * ((Math.Sin(getAlpha(m_AufstaenderungsWinkel)) * Hoehe_Modul) - (Math.Cos(getAlpha(m_AufstaenderungsWinkel)) * Hoehe_Modul * Math.Tan(getBeta(Me.Dachneigung_Grad))))) + (Math.Cos(getBeta(Me.Dachneigung_Grad)) * ((Math.Sin(getAlpha(m_AufstaenderungsWinkel)) * Hoehe_Modul) - (Math.Cos(getAlpha(m_AufstaenderungsWinkel)) * Hoehe_Modul * Math.Tan(getBeta(Me.Dachneigung_Grad)))) / Math.Tan(getBeta(Me.Dachneigung_Grad) + getGamma(Me.m_SonnenEinfallswinkel_Grad))), Decimal)

            Catch ex As Exception
                l_VertikalAbstandVorderkante = 0
            End Try
            Return l_VertikalAbstandVorderkante

        End Get
    End Property
    ''' <summary>
    ''' Degrees to radians. The result is stored as a Decimal and widened back to Double when passed
    ''' to Math.Cos, Sin or Tan.
    ''' </summary>
    Private Shared Function getAlpha(ByVal anstellwinkel_grad As Decimal) As Decimal

        Return anstellwinkel_grad * Math.PI / 180

    End Function
    ''' <summary>
    ''' Converts the roof pitch in degrees to radians, the same way as getAlpha.
    ''' </summary>
    Private Shared Function getBeta(ByVal neigung_grad As Decimal) As Decimal

        Return neigung_grad * Math.PI / 180


    End Function
    ''' <summary>
    ''' Converts the sun incidence angle in degrees to radians. It is used only as the offset added
    ''' to the roof pitch before the tangent.
    ''' </summary>
    Private Shared Function getGamma(ByVal einfallwinkel_grad As Decimal) As Decimal

        Return einfallwinkel_grad * Math.PI / 180


    End Function

#End Region

End Class
End Namespace
