' Places east/west tilted PV module pairs on a roof drawing and derives the geometry, bill of
' materials and XML state for that rack. getEinheit builds each unit as two modules facing 270 and
' 90 degrees, 0.1 m apart and tilted by the stored tilt angle. platziereModule and addModul
' compute grid positions in millimetres. For each position they build a fresh unit, move it with
' korrigiere_Positionen_und_Ausrichtung_der_PV_Module and add it through
' fuege_Einheit_und_Module_hinzu, which keeps it only if every module passes the roof fit check.
' The spacing between units comes from ReihenTeilung minus the projected unit width. The tilt and
' sun angles and the aisle width are set by the constructors, persisted by ReadXmlSelect/WriteXml
' and compared in Equals.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Stueckliste
Imports System.Xml
Imports Obrotor.Typ


Namespace PVscout.Gestellsystem.Obrotor
Partial Public Class Mach1FastWestAufstaenderungOstWest
    Inherits BasisGestellObrotor : Implements IEindimensionalesGestellsystem
    ''' <summary>
    ''' Set from the constructor's Integer argument, copied by the copy constructor, written and
    ''' read as an Int32 XML element and compared in Equals.
    ''' </summary>
    Private m_SonnenEinfallswinkel_Grad As Integer
    ''' <summary>
    ''' Held as Decimal but filled from an Integer parameter or an Int32 XML value. It drives the
    ''' cosine projection of the module width, the tangent in getLaengeRueckblech_m and NeigungGrad
    ''' of both modules in getEinheit.
    ''' </summary>
    Private m_AufstaenderungWinkel As Decimal
    ''' <summary>
    ''' Not passed to the main constructor. It gets a value only through the property setter, the
    ''' copy constructor or XML, and starts at 0 otherwise.
    ''' </summary>
    Private m_BreiteRevisionsgang_mm As Double

#Region "Properties"


    ''' <summary>
    ''' Equals compares the sun angle through this property, so its spelling must stay as it is
    ''' wherever it is referenced.
    ''' </summary>
    Public Property Sonneneinfallswinkwel_Grad() As Integer
        Get
            Return m_SonnenEinfallswinkel_Grad
        End Get
        Set(value As Integer)
            m_SonnenEinfallswinkel_Grad = value
        End Set
    End Property

    Public Property BreiteRevisionsgang_mm() As Double
        Get
            Return m_BreiteRevisionsgang_mm
        End Get
        Set(value As Double)
            m_BreiteRevisionsgang_mm = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the database list on every access and returns its first entry, whatever the module,
    ''' tilt or roof.
    ''' </summary>
    Public ReadOnly Property SchienenTyp() As Global.Obrotor.Typ.Schienentyp
        Get
            Return modDatenbankObrotor.getDatabase_ObrotorSchienentyp()(0)
        End Get
    End Property

    ''' <summary>
    ''' Adds the row gap to the unit width. Because HorizontalAbstand_m is ReihenTeilung minus that
    ''' same width, the sum comes back to ReihenTeilung. For example, ReihenTeilung 2.31 gives 2.31
    ''' apart from Double-to-Decimal rounding.
    ''' </summary>
    Public Overrides ReadOnly Property AbstandModulspitzeZuModulspitze(p_Hochkant As Boolean) As Decimal
        Get
            ' This is the same expression as in HorizontalAbstand_m: two projected module widths
            ' plus the 0.1 m inner gap. If the two are not kept identical, the sum above no longer
            ' equals ReihenTeilung.
            Dim abstand As Decimal = CDec(AbstandZwischenModulen_m + ModulAbmessungEffektiv_m(p_Hochkant).Width * 2)
            Return HorizontalAbstand_m(p_Hochkant) + abstand
        End Get
    End Property

    Public Overrides ReadOnly Property Aufstaenderungswinkel_Grad As Decimal
        Get
            Return Me.m_AufstaenderungWinkel
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Turns the temporary article dictionary into bill-of-materials items, one per key whose
    ''' article lookup returns something. Keys without an article are skipped without notice. A
    ''' Nothing dictionary gives an empty list.
    ''' </summary>
    Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)

        Dim returnList As New List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)

        ' The Object parameter is converted at run time. zeichnung.ID is read once for every item
        ' that is added.
        Dim zeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = p_Dachzeichung

        If Not TempStueckliste Is Nothing Then
            For Each kvp In TempStueckliste
                Dim artikel = getDatabaseArtikelObrotor(kvp.Key)
                ' The dictionary value is passed as the quantity argument. -1 and 1 are passed as
                ' the first and third arguments for every item.
                If Not artikel Is Nothing Then returnList.Add(New BillOfMaterialsItem(-1, kvp.Value, 1, artikel, zeichnung.ID))
            Next
        End If

        Return returnList
    End Function

#Region "Properties, die nicht definiert sind für EW System"
    ''' <summary>
    ''' The properties in this region return fixed values and ignore their arguments. Callers that
    ''' use them for one-dimensional rail layout get 0, 99999, 0.1 or 0.001 no matter which module
    ''' is used.
    ''' </summary>
    Public ReadOnly Property EndklemmAbstand_m As Decimal Implements IEindimensionalesGestellsystem.EndklemmAbstand_m
        Get
            Return 0
        End Get
    End Property
    Public ReadOnly Property HakenProQm As Decimal Implements IEindimensionalesGestellsystem.HakenProQm
        Get
            Return 0
        End Get
    End Property


    Public ReadOnly Property KragarmEindimensional_m As Decimal Implements IEindimensionalesGestellsystem.KragarmEindimensional_m
        Get
            Return 99999
        End Get
    End Property
    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return 99999
        End Get
    End Property
    ''' <summary>
    ''' This overload ignores all three arguments and gives the same 99999 as the single-argument
    ''' overload.
    ''' </summary>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean, p_MaxDKAbstand_m As Decimal, p_DK_Vertikal As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return 99999
        End Get
    End Property

    Public ReadOnly Property MaximaleSchienenlaenge_m As Decimal Implements IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
        Get
            Return 99999
        End Get
    End Property
    Public ReadOnly Property SchienenbreiteEindimensional_m As Decimal Implements IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
        Get
            Return 0.1D
        End Get
    End Property
    Public ReadOnly Property Toleranz_m As Decimal Implements IEindimensionalesGestellsystem.Toleranz_m
        Get
            Return 0.001D
        End Get
    End Property
#End Region

#Region "Montageart"

    ''' <summary>
    ''' Always False, which matches getEinheit always building units with hochkant set to False.
    ''' </summary>
    Public Overrides ReadOnly Property HochkantmontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Fixed bounds for the field size, independent of roof and module. The minimum is 0 by 0.
    ''' </summary>
    Public Overrides ReadOnly Property MaximaleFelddimension_m As System.Drawing.SizeF
        Get
            Return New System.Drawing.SizeF(9999, 9999)
        End Get
    End Property

    Public Overrides ReadOnly Property MinimaleFelddimension_m As System.Drawing.SizeF
        Get
            Return New System.Drawing.SizeF(0, 0)
        End Get
    End Property

    Public Overrides ReadOnly Property QuermontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Row gap in metres, equal to ReihenTeilung minus the unit width. Example with a module 1000
    ''' mm wide (quer), a 15 degree tilt and ReihenTeilung 2.31: the projected width is 0.96593 m,
    ''' the unit is 0.1 + 2 × 0.96593 = 2.03185 m, and the gap is 0.27815 m, which platziereModule
    ''' rounds to 278 mm. The result is not clamped. A unit wider than ReihenTeilung gives a
    ''' negative gap.
    ''' </summary>
    Public Overrides ReadOnly Property HorizontalAbstand_m(p_Hochkant As Boolean) As Decimal
        Get
            Dim abstand As Decimal = CDec(AbstandZwischenModulen_m + ModulAbmessungEffektiv_m(p_Hochkant).Width * 2)
            ' The getter writes to ReihenTeilung. After the first read with a value of 0,
            ' ReihenTeilung stays at 2.31 for every later reader, including
            ' AbstandModulspitzeZuModulspitze and the copy constructor.
            If Me.ReihenTeilung = 0 Then
                Me.ReihenTeilung = 2.31
            End If
            Return CDec(Me.ReihenTeilung - abstand)
        End Get
    End Property

    ''' <summary>
    ''' The width shrinks with the cosine of the tilt angle and the height with the cosine of the
    ''' roof pitch. Example with quer mounting, Breite 1000 mm, Laenge 1700 mm, tilt 15 degrees and
    ''' pitch 0: 0.966 m × 1.7 m.
    ''' </summary>
    Public Overrides ReadOnly Property ModulAbmessungEffektiv_m(p_Hochkant As Boolean) As System.Drawing.SizeF
        Get
            Return New System.Drawing.SizeF(CSng(getModulBreite_m(p_Hochkant) * Math.Cos(Aufstaenderungswinkel_Grad * Math.PI / 180)),
                                            CSng(getModulHoehe_m(p_Hochkant) * Math.Cos(Dachneigung_Grad * Math.PI / 180)))
        End Get
    End Property

    ''' <summary>
    ''' Fixed 5 mm gap between rows of units, turned into millimetres by the callers before it is
    ''' added to the vertical step.
    ''' </summary>
    Public Overrides ReadOnly Property VertikalAbstand_m(p_Hochkant As Boolean) As Decimal
        Get
            Return 0.005D
        End Get
    End Property

    ''' <summary>
    ''' Each of these three helpers converts degrees to radians with the same formula through Double
    ''' and back to Decimal. For example, 15 gives about 0.2618.
    ''' </summary>
    Private Shared Function getAlpha(anstellwinkel_grad As Decimal) As Decimal
        Return CDec(anstellwinkel_grad * Math.PI / 180)
    End Function

    Private Shared Function getBeta(neigung_grad As Decimal) As Decimal
        Return CDec(neigung_grad * Math.PI / 180)
    End Function

    Private Shared Function getGamma(einfallwinkel_grad As Decimal) As Decimal
        Return CDec(einfallwinkel_grad * Math.PI / 180)
    End Function

    ''' <summary>
    ''' Effective height times the tangent of the tilt, rounded to 5 decimals. Example: height 1.7 m
    ''' at 15 degrees gives 1.7 × 0.267949 = 0.455514, returned as 0.45551. The height already
    ''' carries the roof-pitch cosine.
    ''' </summary>
    Public Function getLaengeRueckblech_m(p_hochkant As Boolean) As Double
        Dim faktor As Double = Math.PI / 180
        Return Math.Round(ModulAbmessungEffektiv_m(p_hochkant).Height * Math.Tan(Aufstaenderungswinkel_Grad * faktor), 5)
    End Function

    ''' <summary>
    ''' Gap between the two modules of one unit. getEinheit, HorizontalAbstand_m and
    ''' AbstandModulspitzeZuModulspitze all use it, so changing it shifts the unit layout and the
    ''' row gap together.
    ''' </summary>
    Private ReadOnly Property AbstandZwischenModulen_m() As Double
        Get
            Return 0.1
        End Get
    End Property

#End Region
#Region "Konstruktor"
    ''' <summary>
    ''' initialisiert eine Instanz mit Default-Werten der übergebenen Parameter
    ''' </summary>
    Public Sub New(ByVal p_Modul As Galnelio.Artikel.PVModul,
                   ByVal p_Winddruck_kN_pro_m2 As Decimal,
                   ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal,
                   ByVal p_Dachneigung_Grad As Decimal,
                   ByVal p_HoeheAttikaNord_mm As Double,
                   ByVal p_HoeheAttikaSued_mm As Double,
                   ByVal p_HoeheAttikaWest_mm As Double,
                   ByVal p_HoeheAttikaOst_mm As Double,
                   ByVal p_OptionBSMA As Global.Obrotor.Typ.Bautenschutz,
                   ByVal p_OptionKabelklemmen As Boolean,
                   ByVal p_OptionErdung As Boolean,
                   ByVal p_Aufstaenderungswinkel As Integer,
                   ByVal p_Sonneneinfallswinkel As Integer,
                   ByVal p_TempStueLi As System.Collections.Generic.Dictionary(Of String, Double),
                   ByVal p_TempStueLiAufP As System.Collections.Generic.Dictionary(Of String, Double),
                   ByVal p_ReihenverbinderGeschraubt As Boolean,
                   ByVal p_AnzahlBiegeWerkzeuge As Integer,
                   ByVal p_ReihenTeilung As Double,
                   ByVal p_SteinGroessePrimaer As Double,
                   ByVal p_SteinGroesseSekondaer As Double,
                   ByVal p_Befestiger As Global.Obrotor.Typ.BefestigungselementBfmTrapez,
                   ByVal p_ModultraegerVormontiert As Boolean)
        ' Every argument except the two angles goes to the base class. The angles are stored here
        ' afterwards.
        MyBase.New(p_Modul,
                   p_Winddruck_kN_pro_m2,
                   p_SchneelastAmBoden_kN_pro_m2,
                   p_Dachneigung_Grad,
                   p_HoeheAttikaNord_mm,
                   p_HoeheAttikaSued_mm,
                   p_HoeheAttikaWest_mm,
                   p_HoeheAttikaOst_mm,
                   p_OptionBSMA,
                   p_OptionKabelklemmen,
                   p_OptionErdung,
                   p_TempStueLi,
                   p_TempStueLiAufP,
                   p_ReihenverbinderGeschraubt,
                   p_AnzahlBiegeWerkzeuge,
                   p_ReihenTeilung,
                   p_SteinGroessePrimaer,
                   p_SteinGroesseSekondaer,
                   p_Befestiger,
                   p_ModultraegerVormontiert)
        Me.m_SonnenEinfallswinkel_Grad = p_Sonneneinfallswinkel
        ' The Integer tilt widens to Decimal here without loss.
        Me.m_AufstaenderungWinkel = p_Aufstaenderungswinkel

    End Sub

    ''' <summary>
    ''' Kopie des übergebenen Gestellsystems (Copy)
    ''' </summary>
    Public Sub New(ByVal p_Original As Mach1FastWestAufstaenderungOstWest)
        ' Passes 0 for the tilt and then overwrites it with the original Decimal field below. The
        ' copy therefore keeps the exact stored value instead of going through the Integer
        ' parameter.
        Me.New(p_Original.Modul, p_Original.Winddruck_kN_pro_m2, p_Original.SchneelastAmBoden_kN_pro_m2, p_Original.Dachneigung_Grad, _
               p_Original.HoeheAttikaNord_mm, p_Original.HoeheAttikaSued_mm, p_Original.HoeheAttikaWest_mm, p_Original.HoeheAttikaOst_mm, _
               p_Original.OptionBSMA, p_Original.OptionKabelklemmen, p_Original.OptionErdung, 0, p_Original.m_SonnenEinfallswinkel_Grad, _
               p_Original.TempStueckliste, p_Original.TempStuecklisteKostenpflichtig, p_Original.ReihenverbinderGeschraubt, _
               p_Original.AnzahlBiegeWerkzeuge, p_Original.ReihenTeilung, p_Original.SteinGroessePrimaer, p_Original.SteinGroesseSekondaer, _
               p_Original.Befestigungsart, p_Original.ModultraegerVormontiert)
        Me.m_AufstaenderungWinkel = p_Original.m_AufstaenderungWinkel
        ' The aisle width is not a constructor parameter, so it has to be copied separately here.
        Me.m_BreiteRevisionsgang_mm = p_Original.m_BreiteRevisionsgang_mm
    End Sub
#End Region

#Region "Methoden"
    ''' <summary>
    ''' Fills a grid of units in one of three modes. The first mode grows upward from the lower-left
    ''' generator corner when no start position is set. The second starts from a roof corner with a
    ''' fixed number of rows and columns. The third fills the selected region. The outer loop runs
    ''' over columns and the inner loop over rows. Units that fail the fit check are skipped, so the
    ''' grid can have holes.
    ''' </summary>
    Public Overrides Function platziereModule(addModulparameter As addModuleParameter,
                                               ByRef p_roofelemente As Object) As Boolean
        Try
            If TypeOf p_roofelemente Is RoofElemente Then
                Dim re As RoofElemente = p_roofelemente

                ' CInt rounds to the nearest integer with ties to even. For example, a gap of
                ' 0.27815 m becomes 278 mm.
                Dim horizontalAbstand_mm As Integer = CInt(HorizontalAbstand_m(addModulparameter.ModulMontageHochkant) * 1000D)
                Dim vertikalAbstand_mm As Integer = CInt(VertikalAbstand_m(addModulparameter.ModulMontageHochkant) * 1000D)
                ' The factor links drawing units to centimetres. Each region edge has the
                ' centimetre offset removed, is divided by the factor and is multiplied by 10. For
                ' example, X 250 with offset 50 and factor 0.5 gives (200 / 0.5) × 10 = 4000 mm.
                Dim faktor As Double = re.GetFactor()

                'gewählter Bereich in mm
                Dim bereichLinks As Integer = CInt((addModulparameter.Bereich.Location.X - re.OffsetXTemp_cm) / faktor * 10)
                Dim bereichOben As Integer = CInt((addModulparameter.Bereich.Location.Y - re.OffsetYTemp_cm) / faktor * 10)
                Dim bereichRechts As Integer = CInt((addModulparameter.Bereich.Location.X - re.OffsetXTemp_cm + addModulparameter.Bereich.Width) / faktor * 10)
                Dim bereichUnten As Integer = CInt((addModulparameter.Bereich.Location.Y - re.OffsetYTemp_cm + addModulparameter.Bereich.Height) / faktor * 10)
                Dim bereichBreite As Integer = bereichRechts - bereichLinks
                Dim bereichHoehe As Integer = bereichUnten - bereichOben

                ' This unit is only used for its size when working out steps and limits. The loop
                ' builds a fresh unit for every position, so the template is never added to the
                ' roof.
                Dim einheitVorlage As IGeneratorEinheit = getEinheit(re, False)
                ' Step from one column start to the next. For example, a unit 203.2 cm wide with a
                ' 278 mm gap steps 2310 mm, which equals the default ReihenTeilung of 2.31 m.
                Dim schrittX As Integer = CInt(einheitVorlage.Width_cm * 10 + horizontalAbstand_mm)
                Dim schrittY As Integer = CInt(einheitVorlage.Height_cm * 10 + vertikalAbstand_mm)
                ' A positive value moves each unit up by one step at placement. Branches that run
                ' rows upward set it, so the first unit lies above its start line instead of
                ' hanging below it.
                Dim versatzY As Integer = 0
                Dim startX As Integer = 0
                Dim startY As Integer = 0
                Dim endeX As Integer = 0
                Dim endeY As Integer = 0

                ' The corner coordinates must both be greater than zero. A corner at exactly 0
                ' falls through to the region-filling branch.
                If addModulparameter.StartPosition Is Nothing AndAlso Not addModulparameter.DachVoll AndAlso
                   addModulparameter.LinkeUntereGeneratoreckeVonObenLinksX_cm > 0 AndAlso addModulparameter.LinkeUntereGeneratoreckeVonObenLinksY_cm > 0 AndAlso
                   addModulparameter.Reihen > 0 AndAlso addModulparameter.Spalten > 0 Then
                    'Modulfeld ausgehend von der linken unteren Generatorecke
                    addModulparameter.AnzModul = Integer.MaxValue
                    startX = CInt(addModulparameter.LinkeUntereGeneratoreckeVonObenLinksX_cm * 10) + 100
                    ' Moves the start up by one unit height, so the bottom edge of the first unit
                    ' sits 100 mm below the given corner plus the conversion, and rows then stack
                    ' upward from there.
                    startY = CInt(CInt(addModulparameter.LinkeUntereGeneratoreckeVonObenLinksY_cm * 10) + 100 - einheitVorlage.Height_cm * 10)
                    endeX = CInt(startX + (addModulparameter.Spalten - 1) * (einheitVorlage.Width_cm * 10 + horizontalAbstand_mm))
                    endeY = CInt(startY - (addModulparameter.Reihen - 1) * (einheitVorlage.Height_cm * 10 + vertikalAbstand_mm))
                    ' If the last column would start past the right margin, endeX is pulled back
                    ' so the last unit ends at that margin. The loop then stops at the last step
                    ' that fits before endeX.
                    If endeX > CInt(re.Roofright_mm - re.RandRechts_cm * 10) Then
                        endeX = CInt(re.Roofright_mm - re.RandRechts_cm * 10 - einheitVorlage.Width_cm * 10)
                    End If
                    If endeY < CInt(re.RoofTop_mm + re.RandOben_cm * 10) Then
                        endeY = CInt(re.RoofTop_mm + re.RandOben_cm * 10)
                    End If
                    ' With a negative step, the For loop runs while posY is at least endeY, so
                    ' rows go up toward the top margin. versatzY stays 0 in this branch because
                    ' startY already includes the unit height.
                    schrittY = schrittY * -1

                ElseIf addModulparameter.StartPosition IsNot Nothing AndAlso Not addModulparameter.DachVoll AndAlso
                       addModulparameter.Reihen > 0 AndAlso addModulparameter.Spalten > 0 Then
                    'Modulfeld mit vorgegebener Anzahl Reihen und Spalten
                    addModulparameter.AnzModul = Integer.MaxValue
                    Select Case addModulparameter.StartPosition
                        Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSOBEN
                            ' Starts at the left and top margins plus the roof point size. Columns
                            ' run right and rows run down, with positive steps.
                            startX = CInt(re.RandLinks_cm * 10 + re.RoofpointSize_cm * 10)
                            startY = CInt(re.RandOben_cm * 10 + re.RoofpointSize_cm * 10)
                            endeX = CInt(startX + (addModulparameter.Spalten - 1) * (einheitVorlage.Width_cm * 10 + horizontalAbstand_mm))
                            endeY = CInt(startY + (addModulparameter.Reihen - 1) * (einheitVorlage.Height_cm * 10 + vertikalAbstand_mm))
                            If endeX > CInt(re.Roofright_mm - re.RandRechts_cm * 10) Then
                                endeX = CInt(re.Roofright_mm - re.RandRechts_cm * 10 - einheitVorlage.Width_cm * 10)
                            End If
                            If endeY > CInt(re.RoofBottom_mm - re.RandUnten_cm * 10) Then
                                endeY = CInt(re.RoofBottom_mm - re.RandUnten_cm * 10 - einheitVorlage.Height_cm * 10)
                            End If

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSUNTEN
                            startX = CInt(re.RandLinks_cm * 10 + re.RoofpointSize_cm * 10)
                            ' Starts at the bottom margin and runs rows upward. The top clamp
                            ' below compares against RandOben_cm alone, without RoofTop_mm.
                            startY = CInt(re.RoofBottom_mm - re.RandUnten_cm * 10 + re.RoofpointSize_cm * 10)
                            endeX = CInt(startX + (addModulparameter.Spalten - 1) * (einheitVorlage.Width_cm * 10 + horizontalAbstand_mm))
                            endeY = CInt(startY - (addModulparameter.Reihen - 1) * (einheitVorlage.Height_cm * 10 + vertikalAbstand_mm))
                            If endeX > CInt(re.Roofright_mm - re.RandRechts_cm * 10) Then
                                endeX = CInt(re.Roofright_mm - re.RandRechts_cm * 10 - einheitVorlage.Width_cm * 10)
                            End If
                            If endeY < CInt(re.RandOben_cm * 10) Then
                                endeY = CInt(re.RandOben_cm * 10 + einheitVorlage.Height_cm * 10)
                            End If
                            ' Keeps the positive step before it is negated, so each unit is still
                            ' placed one step above its loop position.
                            versatzY = schrittY
                            schrittY = schrittY * -1

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSOBEN
                            ' The first column starts one unit width inside the right margin.
                            ' Negating schrittX below makes the columns run leftward down to
                            ' endeX.
                            startX = CInt(re.Roofright_mm - re.RandRechts_cm * 10 + re.RoofpointSize_cm * 10) - CInt(einheitVorlage.Width_cm * 10)
                            startY = CInt(re.RandOben_cm * 10 + re.RoofpointSize_cm * 10)
                            endeX = CInt(startX - (addModulparameter.Spalten - 1) * (einheitVorlage.Width_cm * 10 + horizontalAbstand_mm))
                            endeY = CInt(startY + (addModulparameter.Reihen - 1) * (einheitVorlage.Height_cm * 10 + vertikalAbstand_mm))
                            If endeX < CInt(re.RandLinks_cm * 10) Then
                                endeX = CInt(re.RandLinks_cm * 10)
                            End If
                            If endeY > CInt(re.RoofBottom_mm - re.RandUnten_cm * 10) Then
                                endeY = CInt(re.RoofBottom_mm - re.RandUnten_cm * 10 - einheitVorlage.Height_cm * 10)
                            End If
                            schrittX = schrittX * -1

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSUNTEN
                            startX = CInt(re.Roofright_mm - re.RandRechts_cm * 10 + re.RoofpointSize_cm * 10) - CInt(einheitVorlage.Width_cm * 10)
                            startY = CInt(re.RoofBottom_mm - re.RandUnten_cm * 10 + re.RoofpointSize_cm * 10)
                            endeX = CInt(startX - (addModulparameter.Spalten - 1) * (einheitVorlage.Width_cm * 10 + horizontalAbstand_mm))
                            endeY = CInt(startY - (addModulparameter.Reihen - 1) * (einheitVorlage.Height_cm * 10 + vertikalAbstand_mm))
                            If endeX < CInt(re.RandLinks_cm * 10) Then
                                endeX = CInt(re.RandLinks_cm * 10)
                            End If
                            If endeY < CInt(re.RandOben_cm * 10) Then
                                endeY = CInt(re.RandOben_cm * 10 + einheitVorlage.Height_cm * 10)
                            End If
                            schrittX = schrittX * -1
                            versatzY = schrittY
                            schrittY = schrittY * -1

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.UNBEKANNT
                            ' Starts at the given coordinate and runs to the right and top edges
                            ' of the selected region, so the row and column counts do not limit
                            ' this case.
                            startX = addModulparameter.StartKoordinate_mm.X
                            startY = addModulparameter.StartKoordinate_mm.Y
                            endeX = bereichRechts
                            endeY = bereichOben
                            versatzY = schrittY
                            schrittY = schrittY * -1

                    End Select

                Else
                    'gewählten Bereich auffüllen
                    Select Case addModulparameter.StartPosition
                        Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSOBEN
                            ' Subtracting a full step from each end keeps every unit inside the
                            ' region. For example, region 0 to 10000 with step 2310 gives endeX
                            ' 7690 and columns at 0, 2310, 4620 and 6930.
                            startX = bereichLinks
                            startY = bereichOben
                            endeX = bereichRechts - schrittX
                            endeY = bereichUnten - schrittY

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSUNTEN
                            startX = bereichLinks
                            ' Starts 10 mm above the region's bottom edge and runs rows upward,
                            ' with the same one-step placement shift as the other upward cases.
                            startY = bereichUnten - 10
                            endeX = bereichRechts - schrittX
                            endeY = bereichOben + schrittY
                            versatzY = schrittY
                            schrittY = schrittY * -1

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSOBEN
                            ' The first column starts one unit width plus 35 mm inside the
                            ' region's right edge, and the columns run leftward to the left edge.
                            startX = bereichRechts - CInt(einheitVorlage.Width_cm * 10) - 35
                            startY = bereichOben
                            endeX = bereichLinks
                            endeY = bereichUnten - schrittY
                            schrittX = schrittX * -1

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSUNTEN
                            startX = bereichRechts - CInt(einheitVorlage.Width_cm * 10) - 35
                            startY = bereichUnten - 10
                            endeX = bereichLinks
                            endeY = bereichOben + schrittY
                            schrittX = schrittX * -1
                            versatzY = schrittY
                            schrittY = schrittY * -1

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.ZENTRIERT
                            ' Counts whole steps, the last one without its trailing gap, then
                            ' splits the remainder evenly on both sides. For example, width 10000
                            ' and step 2310 give 4 columns, 9000 occupied, and 500 on each side.
                            Dim anzahlSpalten As Integer = CInt(Math.Floor((bereichBreite + horizontalAbstand_mm) / schrittX))
                            Dim anzahlReihen As Integer = CInt(Math.Floor((bereichHoehe + vertikalAbstand_mm) / schrittY))
                            Dim belegteBreite As Integer = anzahlSpalten * schrittX - horizontalAbstand_mm
                            Dim belegteHoehe As Integer = anzahlReihen * schrittY - vertikalAbstand_mm
                            Dim restBreite As Integer = bereichBreite - belegteBreite
                            Dim restHoehe As Integer = bereichHoehe - belegteHoehe
                            ' With the numbers from the comment above, startX is 500 and endeX is
                            ' 9500. The loop then gives 500, 2810, 5120 and 7430, so 4 columns,
                            ' because 9740 is past the end.
                            startX = bereichLinks + CInt(restBreite / 2)
                            startY = bereichOben + CInt(restHoehe / 2)
                            endeX = bereichRechts - CInt(restBreite / 2)
                            endeY = bereichUnten - CInt(restHoehe / 2)

                        Case Galnelio.Dachzeichnung.Typ.StartPosition.UNBEKANNT
                            ' Starts 100 mm right and 105 mm below the given coordinate, and runs
                            ' right to the roof's right margin and upward to one step below the
                            ' top margin.
                            startX = addModulparameter.StartKoordinate_mm.X + 100
                            startY = addModulparameter.StartKoordinate_mm.Y + 105
                            endeX = CInt(re.Roofright_mm - re.RandRechts_cm * 10 - einheitVorlage.Width_cm * 10)
                            endeY = CInt(re.RoofTop_mm + re.RandOben_cm * 10) + schrittY
                            versatzY = schrittY
                            schrittY = schrittY * -1

                    End Select
                End If

                ' Computed once before the loop, so it stays True for every unit in this call even
                ' after earlier units have added modules.
                Dim keineModuleVorhanden As Boolean = False
                If re.ListePVModule Is Nothing OrElse re.ListePVModule.Count = 0 Then
                    keineModuleVorhanden = True
                End If

                Dim einheit As IGeneratorEinheit
                ' Baseline for counting only the modules added in this call. A Nothing list counts
                ' as 0.
                Dim anzahlModuleVorher As Integer = If(re.ListePVModule Is Nothing, 0, re.ListePVModule.Count)
                ' A VB For loop with a negative step runs while the counter is at least the end.
                ' If start is already past the end in the step's direction, the loop body never
                ' runs and nothing is placed.
                For posX As Integer = startX To endeX Step schrittX
                    For posY As Integer = startY To endeY Step schrittY
                        einheit = getEinheit(re, False)
                        ' The position is passed in millimetres. The helper adds each module's own
                        ' offset, converts to screen units and turns the modules for the roof's
                        ' azimuth.
                        einheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(einheit, posX, posY - versatzY, faktor, re.OffsetXTemp_cm, re.OffsetYTemp_cm, re, re.RoofpointSize_cm)
                        fuege_Einheit_und_Module_hinzu(einheit, re, keineModuleVorhanden)
                        ' Only the modules placed in this call count, not those already on the
                        ' roof. The two branches that set AnzModul to Integer.MaxValue never stop
                        ' here.
                        If addModulparameter.AnzModul < Integer.MaxValue AndAlso re.ListePVModule.Count - anzahlModuleVorher >= addModulparameter.AnzModul Then Exit For
                    Next
                    ' Repeats the inner check so that reaching the count also ends the column
                    ' loop, not only the current column.
                    If addModulparameter.AnzModul < Integer.MaxValue AndAlso re.ListePVModule.Count - anzahlModuleVorher >= addModulparameter.AnzModul Then Exit For
                Next

                ' The scale is reset after placement both here and in the Catch.
                re.RoofScale(1)
            End If
            ' Returns True on every path, including when p_roofelemente is not a RoofElemente and
            ' when an exception is caught; then the Catch resets the scale.
            Return True
        Catch ex As Exception
            ' After an exception, any units already added by the loop stay on the roof, and only
            ' the scale is reset.
            If TypeOf p_roofelemente Is RoofElemente Then CType(p_roofelemente, RoofElemente).RoofScale(1)
            Return True
        End Try
    End Function


    ''' <summary>
    ''' Moves every module of the unit by the given millimetre position, in place, and returns the
    ''' same unit. The screen Location is (module offset + position) × factor / 10 + offset in cm.
    ''' For example, offset 1066 mm, x 4000, factor 0.5 and offset 50 give 253.3 + 50, rounded to
    ''' 303. PositionInMM gets the same shift minus the roof point size in millimetres.
    ''' </summary>
    Private Shared Function korrigiere_Positionen_und_Ausrichtung_der_PV_Module(einheit As Object, x_Pos_mm As Integer, y_Pos_mm As Integer, factor As Double, offset_X_cm As Integer, offset_y_cm As Integer, re As Object, roofpointsize_cm As Single) _
        As IGeneratorEinheit

        Dim pv As Galnelio.Dachzeichnung.Controls.PVModul
        Dim winkel As Integer


        'die Rotation wird separat auf roofpointposition ausgeführt. Eine Rotation auf Dachzeichnungsposition löst sonst probleme aus.
        For Each pv In DirectCast(einheit, IGeneratorEinheit).PV_Module

            ' Location has to be computed before PositionInMM is changed. Swapping these two lines
            ' would add the position twice.
            pv.Location = New System.Drawing.Point(CInt((pv.PositionInMM.X + x_Pos_mm) * factor / 10 + offset_X_cm), CInt((pv.PositionInMM.Y + y_Pos_mm) * factor / 10 + offset_y_cm))
            pv.PositionInMM = New System.Drawing.Point(CInt(pv.PositionInMM.X + x_Pos_mm - roofpointsize_cm * 10), CInt(pv.PositionInMM.Y + y_Pos_mm - roofpointsize_cm * 10))

            ' On roofs not marked Dachparallel, each module's direction is turned by 180 minus the
            ' roof azimuth. For example, a roof at 200 degrees gives -20, turning the pair from
            ' 270/90 to 250/70.
            If Not DirectCast(re, RoofElemente).parentRoof.Dachparallel Then
                winkel = 180 - DirectCast(re, RoofElemente).parentRoof.Ausrichtung_grad
                pv.Ausrichtung_Grad = pv.Ausrichtung_Grad + winkel
            End If

        Next
        Return DirectCast(einheit, IGeneratorEinheit)
    End Function

    ''' <summary>
    ''' Adds the unit and its modules only if every module fits. The first flag given to the fit
    ''' check is True only when the roof has no obstacles and had no modules before the calling
    ''' placement started.
    ''' </summary>
    Private Shared Sub fuege_Einheit_und_Module_hinzu(einheit As Object, ByRef re As RoofElemente, p_KeineModuleVorhanden As Boolean)

        Dim pvModul As Galnelio.Dachzeichnung.Controls.PVModul

        Dim modulfeldPasst As Boolean = False

        If re.ListeStoerObjekte.Count = 0 Then
            If p_KeineModuleVorhanden Then modulfeldPasst = True
        End If

        ' The unit is accepted or rejected as a whole. If any module fails, neither the unit nor
        ' any of its modules is added.
        If einheit_passt(einheit, re, modulfeldPasst, False) Then

            re.PvGeneratorEinheiten.Add(DirectCast(einheit, IGeneratorEinheit))

            'Module der Einheit hinzufügen
            For Each pvModul In DirectCast(einheit, IGeneratorEinheit).PV_Module
                re.ListePVModule.Add(pvModul)
            Next

            If Not re.PvGeneratorEinheiten.Contains(DirectCast(einheit, IGeneratorEinheit)) Then
                re.PvGeneratorEinheiten.Add(DirectCast(einheit, IGeneratorEinheit))
            End If

        End If

    End Sub
    ''' <summary>
    ''' Fügt ein Modul oder eine Modulreihe(n) an.
    ''' </summary>
    ''' <param name="p_richtung">Die Richtung, in die hinzugefügt wird</param>
    ''' <param name="p_anZahlAnzubauenderModule">Anzahl der anzubauenden Einheiten</param>
    Public Overrides Function addModul(p_richtung As Galnelio.Typ.Richtung, p_anZahlAnzubauenderModule As Integer, ByVal roofElemente As Object) As Boolean

        Dim reElement As Galnelio.Dachzeichnung.RoofElemente
        Dim listeEinheit As List(Of IGeneratorEinheit)
        Dim faktor As Double
        Dim keineModuleVorhanden As Boolean
        Dim horizontalAbstand_mm As Integer
        Dim vertikalAbstand_mm As Integer
        Dim einheit As IGeneratorEinheit

        reElement = DirectCast(roofElemente, Galnelio.Dachzeichnung.RoofElemente)

        'alle selektierten Einheiten, an die angebaut wird
        listeEinheit = reElement.getSelectedPvGeneratorEinheiten()

        faktor = reElement.GetFactor()

        keineModuleVorhanden = False
        ' As in platziereModule, this is taken once, so all new units in this call use the same
        ' flag.
        If reElement.ListePVModule Is Nothing OrElse reElement.ListePVModule.Count = 0 Then
            keineModuleVorhanden = True
        End If

        For Each einheit In listeEinheit

            ' The gap is the same for every selected unit and uses hochkant False to match
            ' getEinheit. Reading it can also set ReihenTeilung to 2.31 on first use.
            horizontalAbstand_mm = CInt(HorizontalAbstand_m(False) * 1000D)
            vertikalAbstand_mm = CInt(VertikalAbstand_m(False) * 1000D)

            Select Case p_richtung

                Case Galnelio.Typ.Richtung.LINKS
                    For i As Integer = 1 To p_anZahlAnzubauenderModule
                        Dim neueEinheit As IGeneratorEinheit = getEinheit(reElement, False)
                        Dim x_Pos_mm As Integer = CInt(einheit.Left_cm * 10 - i * horizontalAbstand_mm - i * neueEinheit.Width_cm * 10)
                        Dim y_Pos_mm As Integer = CInt(einheit.Top_cm * 10)
                        ' Passes 0 as the roof point size. Because the positions come from the
                        ' existing unit's Left_cm/Top_cm rather than from the roof margins, no
                        ' roof point correction is applied.
                        neueEinheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(neueEinheit, x_Pos_mm, y_Pos_mm, faktor, reElement.OffsetXTemp_cm, reElement.OffsetYTemp_cm, reElement, 0)
                        fuege_Einheit_und_Module_hinzu(neueEinheit, reElement, keineModuleVorhanden)
                    Next

                Case Galnelio.Typ.Richtung.RECHTS
                    For i As Integer = 1 To p_anZahlAnzubauenderModule
                        Dim neueEinheit As IGeneratorEinheit = getEinheit(reElement, False)
                        Dim x_Pos_mm As Integer = CInt(einheit.Left_cm * 10 + i * horizontalAbstand_mm + i * neueEinheit.Width_cm * 10)
                        Dim y_Pos_mm As Integer = CInt(einheit.Top_cm * 10)
                        neueEinheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(neueEinheit, x_Pos_mm, y_Pos_mm, faktor, reElement.OffsetXTemp_cm, reElement.OffsetYTemp_cm, reElement, 0)
                        fuege_Einheit_und_Module_hinzu(neueEinheit, reElement, keineModuleVorhanden)
                    Next

                Case Galnelio.Typ.Richtung.OBEN
                    For i As Integer = 1 To p_anZahlAnzubauenderModule
                        Dim neueEinheit As IGeneratorEinheit = getEinheit(reElement, False)
                        Dim x_Pos_mm As Integer = CInt(einheit.Left_cm * 10)
                        ' Upward means a smaller Y, so each step subtracts the gap plus the new
                        ' unit's height.
                        Dim y_Pos_mm As Integer = CInt(einheit.Top_cm * 10 - i * vertikalAbstand_mm - i * neueEinheit.Height_cm * 10)
                        neueEinheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(neueEinheit, x_Pos_mm, y_Pos_mm, faktor, reElement.OffsetXTemp_cm, reElement.OffsetYTemp_cm, reElement, 0)
                        fuege_Einheit_und_Module_hinzu(neueEinheit, reElement, keineModuleVorhanden)
                    Next

                Case Galnelio.Typ.Richtung.UNTEN
                    For i As Integer = 1 To p_anZahlAnzubauenderModule
                        Dim neueEinheit As IGeneratorEinheit = getEinheit(reElement, False)
                        Dim x_Pos_mm As Integer = CInt(einheit.Left_cm * 10)
                        Dim y_Pos_mm As Integer = CInt(einheit.Top_cm * 10 + i * vertikalAbstand_mm + i * neueEinheit.Height_cm * 10)
                        neueEinheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(neueEinheit, x_Pos_mm, y_Pos_mm, faktor, reElement.OffsetXTemp_cm, reElement.OffsetYTemp_cm, reElement, 0)
                        fuege_Einheit_und_Module_hinzu(neueEinheit, reElement, keineModuleVorhanden)
                    Next

            End Select

        Next

        reElement.UpdateRoof()
        reElement.UpdateProjektMonitor12(True, False, False)
        reElement.RoofScale(1)

        Return True

    End Function
    ''' <summary>
    ''' Gibt die Moduldimensionen zurück, welche für Berechnungen benötigt werden
    ''' </summary>
    ''' <param name="p_Hochkant">ist das Modul hochkant (True) oder quer (False) montiert?</param>
    Friend Overrides Function getModulHoehe_m(ByVal p_Hochkant As Boolean) As Decimal
        ' The meaning of the module's dimensions swaps with mounting. Hochkant uses Breite as the
        ' height, quer uses Laenge. For example, Laenge 1700 mm gives 1.7 m when quer.
        If p_Hochkant Then 'hochkant
            Return DirectCast(Me.Modul, Galnelio.Artikel.PVModul).Breite_mm / 1000D
        Else 'quer
            Return DirectCast(Me.Modul, Galnelio.Artikel.PVModul).Laenge_mm / 1000D
        End If

    End Function
    ''' <summary>
    ''' Gibt die Moduldimensionen zurück, welche für Berechnungen benötigt werden
    ''' </summary>
    ''' <param name="p_Hochkant">ist das Modul hochkant (True) oder quer (False) montiert?</param>
    Friend Overrides Function getModulBreite_m(ByVal p_Hochkant As Boolean) As Decimal
        ' Mirror of getModulHoehe_m: hochkant takes Laenge as the width, quer takes Breite.
        If p_Hochkant Then 'hochkant
            Return DirectCast(Me.Modul, Galnelio.Artikel.PVModul).Laenge_mm / 1000D
        Else 'quer
            Return DirectCast(Me.Modul, Galnelio.Artikel.PVModul).Breite_mm / 1000D
        End If

    End Function

    ''' <summary>
    ''' erzeugt eine Einheit aus zwei gegeneinander aufgeständerten Modulen (Ost/West)
    ''' </summary>
    Public Function getEinheit(re As RoofElemente, mitRoofPointVersatz As Boolean) As IGeneratorEinheit
        Dim hochkant As Boolean = False
        ' Both sizes are projected millimetres rounded by CInt. With 0.96593 m and 1.7 m, this
        ' gives 966 by 1700.
        Dim modulSize As New System.Drawing.Size(CInt(ModulAbmessungEffektiv_m(hochkant).Width * 1000), CInt(ModulAbmessungEffektiv_m(hochkant).Height * 1000))

        Dim linkesModul As Galnelio.Dachzeichnung.Controls.PVModul = DirectCast(erzeugeModulAnLocationUndPosition(re, hochkant, New System.Drawing.Point(0, 0), modulSize, mitRoofPointVersatz), Galnelio.Dachzeichnung.Controls.PVModul)
        linkesModul.Ausrichtung_Grad = 270
        linkesModul.NeigungGrad = Aufstaenderungswinkel_Grad

        Dim positionRechts As New System.Drawing.Point(CInt(linkesModul.sizeInMM.Width + AbstandZwischenModulen_m * 1000), 0)
        Dim rechtesModul As Galnelio.Dachzeichnung.Controls.PVModul = DirectCast(erzeugeModulAnLocationUndPosition(re, hochkant, positionRechts, modulSize, mitRoofPointVersatz), Galnelio.Dachzeichnung.Controls.PVModul)
        rechtesModul.Ausrichtung_Grad = 90
        rechtesModul.NeigungGrad = Aufstaenderungswinkel_Grad

        Dim modulArray(1) As Galnelio.Dachzeichnung.Controls.PVModul
        modulArray(0) = linkesModul
        modulArray(1) = rechtesModul

        ' The same list instance serves as the unit's module list and as its only row, so both
        ' views stay in step.
        Dim modulListe As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)(modulArray)
        Dim modulReihen As New List(Of IList(Of Galnelio.Dachzeichnung.Controls.PVModul))
        modulReihen.Add(modulListe)

        Dim einheit As IGeneratorEinheit = New GeneratorEinheitControl(modulListe, modulReihen)
        Return einheit
    End Function

    ''' <summary>
    ''' A unit fits only if both checks pass. Because the blocking check always returns True, the
    ''' result comes from the roof fit check alone.
    ''' </summary>
    Private Shared Function einheit_passt(einheit As Object, re As Object, modulfeld_passt As Boolean, modulspalte_passt As Boolean) As Boolean
        If Not einheit_passt_aufsDach(einheit, re, modulfeld_passt, modulspalte_passt) OrElse Not einheit_wird_nicht_blockiert(einheit, re) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Checks each module against the free virtual region and the valid real region of the roof,
    ''' stopping at the first module that does not fit.
    ''' </summary>
    Private Shared Function einheit_passt_aufsDach(einheit As Object, re As Object, modulfeld_passt As Boolean, modulspalte_passt As Boolean) As Boolean
        Dim passt As Boolean = True
        For Each pv As Galnelio.Dachzeichnung.Controls.PVModul In DirectCast(einheit, IGeneratorEinheit).PV_Module
            If Not DirectCast(re, RoofElemente).ModulPasst(modulfeld_passt, modulspalte_passt, pv, DirectCast(re, RoofElemente).GetRegionFreeVirtual(), DirectCast(re, RoofElemente).GetRegionValidReal(0D, False)) Then
                passt = False
                Exit For
            End If
        Next
        Return passt
    End Function

    ''' <summary>
    ''' Ignores both arguments and returns True, so no unit is rejected at this step.
    ''' </summary>
    Private Shared Function einheit_wird_nicht_blockiert(einheit As Object, re As Object) As Boolean
        Return True
    End Function


    ''' <summary>
    ''' das Objekt wird kopiert
    ''' </summary>
    Public Overrides Function Copy() As Object
        ' Goes through the copy constructor, so the tilt, sun angle and aisle width are carried
        ' over along with the base state.
        Return New Mach1FastWestAufstaenderungOstWest(Me)
    End Function

#End Region

#Region "Read/Write Xml"
    ''' <summary>
    ''' Handles the three element names written by WriteXml and passes every other element to the
    ''' base class. The tilt is read as an Int32 and stored in the Decimal field.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Select Case p_reader.LocalName
            Case "Aufstaenderungswinkel_Grad"
                m_AufstaenderungWinkel = XmlConvert.ToInt32(p_reader.ReadElementString)
            Case "Sonneneinfallswinkel_Grad"
                m_SonnenEinfallswinkel_Grad = XmlConvert.ToInt32(p_reader.ReadElementString)
            Case "BreiteRevisionsgang_mm"
                m_BreiteRevisionsgang_mm = XmlConvert.ToDouble(p_reader.ReadElementString)
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
        Return True
    End Function

    ''' <summary>
    ''' XML Export
    ''' </summary>
    ''' <param name="writer">Schreibt in das Element das Verzeichnis vom aktuellen Gestell</param>
    Public Overrides Sub WriteXml(writer As XmlWriter)
        ' Writes the base elements first and then the three rack values, using XmlConvert's
        ' culture-independent format. The names must match the cases in ReadXmlSelect.
        MyBase.WriteXml(writer)
        writer.WriteElementString("Aufstaenderungswinkel_Grad", XmlConvert.ToString(Me.m_AufstaenderungWinkel))
        writer.WriteElementString("Sonneneinfallswinkel_Grad", XmlConvert.ToString(Me.m_SonnenEinfallswinkel_Grad))
        writer.WriteElementString("BreiteRevisionsgang_mm", XmlConvert.ToString(Me.m_BreiteRevisionsgang_mm))
    End Sub
#End Region

#Region "Methods"
    ''' <summary>
    ''' Liefert das Modulfeld dieses Gestells
    ''' </summary>
    Public ReadOnly Overrides Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld
        Get
            ' Returns a new module field object on every read. It takes no values from this rack.
            Return New Global.Obrotor.Modulfeld.Mach1FastWestAufstaenderungOstWest()
        End Get
    End Property

    ''' <summary>
    ''' The base comparison decides first. If p1 is not of this type, the base result stands.
    ''' Otherwise both objects are cast and the tilt, the sun angle and the aisle width must also
    ''' match.
    ''' </summary>
    Public Overloads Shared Function Equals(p1 As Object, p2 As Object) As Boolean
        Dim as1, as2 As Mach1FastWestAufstaenderungOstWest

        If Not BasisGestellObrotor.Equals(p1, p2) Then
            Return False
        End If

        If Not TypeOf p1 Is Mach1FastWestAufstaenderungOstWest Then
            Return True
        End If

        as1 = DirectCast(p1, Mach1FastWestAufstaenderungOstWest)
        as2 = DirectCast(p2, Mach1FastWestAufstaenderungOstWest)

        If as1.Aufstaenderungswinkel_Grad <> as2.Aufstaenderungswinkel_Grad Then
            Return False
        End If

        If as1.Sonneneinfallswinkwel_Grad <> as2.Sonneneinfallswinkwel_Grad Then
            Return False
        End If

        If as1.BreiteRevisionsgang_mm <> as2.BreiteRevisionsgang_mm Then
            Return False
        End If

        Return True

    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        ' Passes Me as the first argument, so the three rack-specific values are always compared
        ' after the base check.
        Return Equals(Me, obj)
    End Function
#End Region
End Class
End Namespace
