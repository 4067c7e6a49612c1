' Models a south-facing tilted PV mounting stand and derives from a small state (tilt angle, row
' spacing, an aluminium roof-protection flag, and sun and shading angles) the module geometry, a
' bill of materials and wind, ballast and roof-load figures. The geometry properties feed one
' another: the effective module height is the tilt-projected height, the vertical gap is row
' spacing minus that height, and the pitch adds them back together. The load methods combine gust
' pressure from the base class with pressure and suction coefficients chosen by roof zone. A 10°
' tilt takes the fixed "_10Grad" tables, while other tilts use a linear blend of the Box and
' ProWerte tables. XML reading, writing, copying and equality each handle the same five fields on
' top of the base class.
Imports Galnelio.Interface.Gestellsystem

Namespace PVscout.Gestellsystem.elmenia
    Partial Public Class SuedAufstaenderung
        Inherits BasisGestellelmenia
        Implements IEindimensionalesGestellsystem

        ''' <summary>
        ''' Leaves all five fields at 0 or False; a caller fills them through the properties or
        ''' through ReadXmlSelect before geometry or load figures are meaningful.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Takes the tilt angle and the aluminium flag as extra arguments. Row spacing, sun angle
        ''' and shading angle stay 0 and must be set afterwards, because VertikalAbstand_m and the
        ''' load formulas divide or subtract with Reihenabstand_m.
        ''' </summary>
        Public Sub New(ByVal p_Befestigungsmittel As Global.elmenia.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_GelaendeKategorie As Galnelio.Standort.Typ.Gelaendekategorie, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, ByVal p_Schneelastzone As Galnelio.Standort.Typ.Schneelastzone, ByVal p_GelaendekategorieVerfeinerung As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung, ByVal p_Dachneigung_Grad As Decimal, ByVal p_Klemmsystem As Global.elmenia.Typ.Klemmsystem, ByVal p_AufstaenderungsWinkel As Integer, ByVal p_BautenschutzAlu As Boolean, ByVal p_Dehnungsfuge As Galnelio.Dachzeichnung.Data.Dehnungsfuge)
            ' Passes 0 to the base in the slot before p_Dehnungsfuge instead of forwarding a
            ' caller value, so every instance built here starts with 0 in that base setting.
            MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_GelaendeKategorie, p_Windlastzone, p_Schneelastzone, p_GelaendekategorieVerfeinerung, p_Dachneigung_Grad, p_Klemmsystem, 0, p_Dehnungsfuge)
            m_AufstaenderungsWinkel = p_AufstaenderungsWinkel
            m_BautenschutzAlu = p_BautenschutzAlu
        End Sub

        ''' <summary>
        ''' Copies the five fields of this class after the base copy. Copy relies on it, so any
        ''' field added to the class must also be copied here, or copies will silently lose it.
        ''' </summary>
        Public Sub New(ByVal p_Vorlage As SuedAufstaenderung)
            MyBase.New(p_Vorlage)
            m_AufstaenderungsWinkel = p_Vorlage.m_AufstaenderungsWinkel
            m_BautenschutzAlu = p_Vorlage.m_BautenschutzAlu
            m_SonnenEinfallswinkel_Grad = p_Vorlage.m_SonnenEinfallswinkel_Grad
            m_Verschattungswickel_Grad = p_Vorlage.m_Verschattungswickel_Grad
            m_Reihenabstand_m = p_Vorlage.m_Reihenabstand_m
        End Sub

        ''' <summary>
        ''' Whole degrees. The bill of materials and the load formulas branch on the exact values 10
        ''' and 18, and any other value goes to a fallback described at each use.
        ''' </summary>
        Private m_AufstaenderungsWinkel As Integer
        Private m_BautenschutzAlu As Boolean
        ''' <summary>
        ''' The sun and shading angles are only stored, copied, serialized and compared in this
        ''' class; no calculation here reads them.
        ''' </summary>
        Private m_SonnenEinfallswinkel_Grad As Integer
        Private m_Verschattungswickel_Grad As Double
        ''' <summary>
        ''' Row spacing in metres from one module row to the next. It drives the vertical gap, the
        ''' roof-protection choice in the bill of materials, and the area divisors in
        ''' getZusaetzlicheDachlast and Flaechenpressung.
        ''' </summary>
        Private m_Reihenabstand_m As Double

        Public Property Sonneneinfallswinkwel_Grad() As Integer
            Get
                Return Me.m_SonnenEinfallswinkel_Grad
            End Get
            Set(ByVal value As Integer)
                Me.m_SonnenEinfallswinkel_Grad = value
            End Set
        End Property

        Public Property Verschattungswickel_Grad() As Double
            Get
                Return Me.m_Verschattungswickel_Grad
            End Get
            Set(ByVal value As Double)
                Me.m_Verschattungswickel_Grad = value
            End Set
        End Property

        Public Property Reihenabstand_m() As Double
            Get
                Return Me.m_Reihenabstand_m
            End Get
            Set(ByVal value As Double)
                Me.m_Reihenabstand_m = value
            End Set
        End Property

        Public Property BautenschutzAlu() As Boolean
            Get
                Return m_BautenschutzAlu
            End Get
            Set(ByVal value As Boolean)
                m_BautenschutzAlu = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the first entry of the rail-type list from the database module, regardless of
        ''' tilt or module.
        ''' </summary>
        Public ReadOnly Property SchienenTyp() As Global.elmenia.Typ.Schienentyp
            Get
                Return ModDatenbankElmenia.getDatabase_elmeniaSchienentyp()(0)
            End Get
        End Property

        ''' <summary>
        ''' Vertical gap plus effective height, which equals Reihenabstand_m whenever
        ''' VertikalAbstand_m does not hit its catch. Example: spacing 2.36 and effective height
        ''' 1.625 give a gap of 0.735 and a pitch of 2.36 again.
        ''' </summary>
        Public Overloads Overrides ReadOnly Property AbstandModulspitzeZuModulspitze(ByVal p_Hochkant As Boolean) As Decimal
            Get
                Return Me.VertikalAbstand_m(p_Hochkant) + Me.ModulAbmessungEffektiv_m(p_Hochkant).Height
            End Get
        End Property

        ''' <summary>
        ''' Widens the integer field to Decimal, so comparisons such as "= 10" elsewhere are exact
        ''' integer checks.
        ''' </summary>
        Public Overloads Overrides ReadOnly Property Aufstaenderungswinkel_Grad() As Decimal
            Get
                Return New Decimal(m_AufstaenderungsWinkel)
            End Get
        End Property

#Region "New"

        ''' <summary>
        ''' Builds the parts list in three blocks: stands and a per-module part for tilts of 10 or
        ''' 18 only, one roof-protection part counted by rail crossings, and end and middle clamps.
        ''' Articles are fetched by number, and any that the database does not return are skipped.
        ''' p_Dachzeichung must be a Dachzeichnung, because CType fails on any other type.
        ''' </summary>
        Public Overloads Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
            Dim myListe As New System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)

            Dim myDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)
            Dim myBedarfsliste As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = myDZ.BedarfsListe
            ' Without a demand list there are no counts to use, so an empty list is returned
            ' instead of a partial one.
            If myBedarfsliste Is Nothing Then Return myListe
            Dim anzahlModule As Integer = myDZ.getAnzahlModule

            Dim myArtikel As Galnelio.Artikel.Artikel = Nothing

            'Stielstütze
            If Me.Aufstaenderungswinkel_Grad = 10 Then
                ' Tilt 10: the stand article is counted per stand from the demand list, and the
                ' following article per module. Tilt 18 uses the same scheme with other article
                ' numbers. Any other tilt adds neither.
                myArtikel = ModDatenbankElmenia.getDatabaseArtikelelmenia(278288)
                If Not myArtikel Is Nothing Then
                    myListe.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, myBedarfsliste.AnzahlAufstaenderungsStuetzen_St, 1, myArtikel, myDZ.ID))
                End If

                myArtikel = ModDatenbankElmenia.getDatabaseArtikelelmenia(278308)
                If Not myArtikel Is Nothing Then
                    myListe.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, anzahlModule, 1, myArtikel, myDZ.ID))
                End If
            ElseIf Me.Aufstaenderungswinkel_Grad = 18 Then
                myArtikel = ModDatenbankElmenia.getDatabaseArtikelelmenia(278328)
                If Not myArtikel Is Nothing Then
                    myListe.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, myBedarfsliste.AnzahlAufstaenderungsStuetzen_St, 1, myArtikel, myDZ.ID))
                End If

                myArtikel = ModDatenbankElmenia.getDatabaseArtikelelmenia(278348)
                If Not myArtikel Is Nothing Then
                    myListe.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, anzahlModule, 1, myArtikel, myDZ.ID))
                End If
            End If

            'Bauenschutz
            If Me.Reihenabstand_m = 1.49 OrElse Me.Reihenabstand_m = 1.84 Then
                ' For the five listed row spacings, the article depends only on BautenschutzAlu.
                ' The comparisons are exact Double equality, so a spacing such as 2.3600001
                ' matches none of them and falls to the Else.
                If Me.BautenschutzAlu = False Then
                    myArtikel = ModDatenbankElmenia.getDatabaseArtikelelmenia(278368)
                ElseIf Me.BautenschutzAlu = True Then
                    myArtikel = ModDatenbankElmenia.getDatabaseArtikelelmenia(278388)
                End If
            ElseIf Me.Reihenabstand_m = 1.74 OrElse Me.Reihenabstand_m = 2.09 Then
                If Me.BautenschutzAlu = False Then
                    myArtikel = ModDatenbankElmenia.getDatabaseArtikelelmenia(278368)
                ElseIf Me.BautenschutzAlu = True Then
                    myArtikel = ModDatenbankElmenia.getDatabaseArtikelelmenia(278388)
                End If
            ElseIf Me.Reihenabstand_m = 2.36 Then
                If Me.BautenschutzAlu = False Then
                    myArtikel = ModDatenbankElmenia.getDatabaseArtikelelmenia(278368)
                ElseIf Me.BautenschutzAlu = True Then
                    myArtikel = ModDatenbankElmenia.getDatabaseArtikelelmenia(278388)
                End If
            Else
                ' Clearing the variable here is required: otherwise myArtikel would still hold the
                ' last stand article from above, and it would be added a second time with the
                ' rail-crossing count.
                myArtikel = Nothing
            End If
            If Not myArtikel Is Nothing Then
                myListe.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, myBedarfsliste.AnzahlDerSchnittpunkteDerSchienen, 1, myArtikel, myDZ.ID))
            End If

            'Klemmset
            myArtikel = ModDatenbankElmenia.getDatabaseArtikelelmenia(278408)

            ' Assigns ALUMINIUM to this object's Klemmsystem when it is Nothing, before the clamp
            ' lookups run. Calling this method can therefore change the object.
            If Me.Klemmsystem Is Nothing Then Me.Klemmsystem = Global.elmenia.Typ.Klemmsystem.ALUMINIUM

            ' End and middle clamps are looked up for the current module, and their quantities
            ' come from the matching demand-list counts.
            myArtikel = Me.getEndKlemme(Me.Modul)
            If Not myArtikel Is Nothing Then
                myListe.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, myBedarfsliste.AnzahlEndklemmen_St, 1, myArtikel, myDZ.ID))
            End If

            myArtikel = Me.getMittelKlemme(Me.Modul)
            If Not myArtikel Is Nothing Then
                myListe.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, myBedarfsliste.AnzahlMittelklemmen_St, 1, myArtikel, myDZ.ID))
            End If

            Return myListe
        End Function
#End Region

#Region "Eindimensionales Gestellsystem"
        ''' <summary>
        ''' The fixed answers to the one-dimensional frame interface: 0 for end-clamp spacing and
        ''' hooks per square metre, 99999 as a practically unlimited cantilever, fixing spacing and
        ''' rail length, a rail width of 0.1 and a tolerance of 0.001 m.
        ''' </summary>
        Public ReadOnly Property EndklemmAbstand_m() As Decimal Implements IEindimensionalesGestellsystem.EndklemmAbstand_m
            Get
                Return 0
            End Get
        End Property

        Public ReadOnly Property HakenProQm() As Decimal Implements IEindimensionalesGestellsystem.HakenProQm
            Get
                Return 0
            End Get
        End Property

        Public ReadOnly Property KragarmEindimensional_m() As Decimal Implements IEindimensionalesGestellsystem.KragarmEindimensional_m
            Get
                Return 99999
            End Get
        End Property

        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                Return 99999
            End Get
        End Property

        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                Return 99999
            End Get
        End Property

        Public ReadOnly Property MaximaleSchienenlaenge_m() As Decimal Implements IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
            Get
                Return 99999
            End Get
        End Property

        Public ReadOnly Property SchienenbreiteEindimensional_m() As Decimal Implements IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
            Get
                Return 0.1
            End Get
        End Property

        ''' <summary>
        ''' Also reused as HorizontalAbstand_m, so changing it changes the side-by-side module gap
        ''' too.
        ''' </summary>
        Public ReadOnly Property Toleranz_m() As Decimal Implements IEindimensionalesGestellsystem.Toleranz_m
            Get
                Return 0.001
            End Get
        End Property

#End Region

#Region "Zweidimensionales Gestellsystem"
        ''' <summary>
        ''' Portrait mounting is refused and landscape is allowed for every roof construction; the
        ''' argument is ignored in both properties.
        ''' </summary>
        Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get

                Return False

            End Get
        End Property

        ''' <summary>
        ''' 9999 × 9999 as the maximum and 0 × 0 as the minimum field size impose no practical limit
        ''' on field dimensions.
        ''' </summary>
        Public Overrides ReadOnly Property MaximaleFelddimension_m() As System.Drawing.SizeF
            Get

                Dim myFeldMax As New System.Drawing.SizeF(9999, 9999)

                Return myFeldMax

            End Get
        End Property

        Public Overrides ReadOnly Property MinimaleFelddimension_m() As System.Drawing.SizeF
            Get

                Dim myFeldMin As New System.Drawing.SizeF(0, 0)

                Return myFeldMin

            End Get
        End Property

        Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get

                Return True

            End Get
        End Property

        Public Overrides ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld
            Get
                ' Returns a new field object on every read, so callers that compare references get
                ' different instances.
                Return New Global.elmenia.Modulfeld.SuedAufstaenderung
            End Get
        End Property


        ''' <summary>
        ''' Modules in a row sit side by side with only the tolerance between them, 0.001 m.
        ''' </summary>
        Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.HorizontalAbstand_m
            Get

                Return Me.Toleranz_m

            End Get
        End Property

        ''' <summary>
        ''' The width stays at the module width for the given orientation. The height is projected
        ''' onto the roof by the cosine of the tilt. Example: a height of 1.65 m at 10° gives 1.65 ×
        ''' 0.9848 ≈ 1.625 m; at 18° it gives ≈ 1.569 m.
        ''' </summary>
        Public Overrides ReadOnly Property ModulAbmessungEffektiv_m(ByVal p_Hochkant As Boolean) As System.Drawing.SizeF
            Get

                Dim myWidth As Single = Me.getModulBreite_m(p_Hochkant)
                Dim myHeight As Single = Me.getModulHoehe_m(p_Hochkant) * Math.Cos(Me.Aufstaenderungswinkel_Grad * Math.PI / 180.0)

                Dim mySize As New System.Drawing.SizeF(myWidth, myHeight)


                Return mySize
            End Get
        End Property


        ''' <summary>
        ''' Row spacing minus effective height is the free gap behind a module row. With spacing 0
        ''' (not yet set) the result is negative, for example −1.625.
        ''' </summary>
        Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.VertikalAbstand_m
            Get

                Dim myModulHoehe As Double = Me.getModulHoehe_m(p_Hochkant)

                ' Converting the Double difference to Decimal can throw, for example on NaN. Any
                ' exception here yields a gap of 0 instead of propagating.
                Try
                    Return Me.Reihenabstand_m - Me.ModulAbmessungEffektiv_m(p_Hochkant).Height
                Catch ex As Exception
                    Return 0
                End Try
            End Get
        End Property


#End Region

#Region "Auflast"

        ''' <summary>
        ''' Each of these three helpers converts degrees to radians, with the Double result narrowed
        ''' back to Decimal.
        ''' </summary>
        Private Shared Function getAlpha(ByVal anstellwinkel_grad As Decimal) As Decimal
            Return anstellwinkel_grad * Math.PI / 180
        End Function
        Private Shared Function getBeta(ByVal neigung_grad As Decimal) As Decimal
            Return neigung_grad * Math.PI / 180
        End Function
        Private Shared Function getGamma(ByVal einfallwinkel_grad As Decimal) As Decimal
            Return einfallwinkel_grad * Math.PI / 180
        End Function
        ''' <summary>
        ''' Height of the rear part as effective height × tan(tilt), rounded to 5 decimals. Example:
        ''' 1.625 m at 10° gives 1.625 × 0.17633 ≈ 0.28654.
        ''' </summary>
        Public Function getLaengeRueckblech_m(ByVal p_hochkant As Boolean) As Double
            Dim myDegrees As Double = Math.PI / 180
            Dim myVertikal As Double = Me.ModulAbmessungEffektiv_m(p_hochkant).Height * Math.Tan(Me.Aufstaenderungswinkel_Grad * myDegrees)
            Return Math.Round(myVertikal, 5)
        End Function

        ''' <summary>
        ''' Required ballast per module. Uplift and horizontal wind load are scaled by 1.35, then
        ''' module and stand weight are subtracted, the result is divided by 0.9, and the floor is
        ''' getMindestballast_kg / 100.
        ''' </summary>
        Public Function getErfBallastProModul(ByVal p_Bereich As Bereich, ByVal p_Groesser10mal10 As Boolean, ByVal p_GebaeudeHoehe As Double, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, ByVal p_Gelaendekategorie As Galnelio.Standort.Typ.Gelaendekategorie, ByVal p_VerfeinerungGk As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung) As Double
            Dim myErfBallast As Double = 0 'kg / qm

            Dim myWindbeiwert As Double
            Dim myHorizontallast As Double

            ' Starts from the 18° suction and replaces it only for tilt 10, so every tilt other
            ' than 10 is computed with the 18° coefficients.
            myWindbeiwert = Me.getWindsog_18Grad(p_Bereich, p_Groesser10mal10, p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)
            If Me.Aufstaenderungswinkel_Grad = 10 Then
                myWindbeiwert = Me.getWindsog_10Grad(p_Bereich, p_Groesser10mal10, p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)
            End If

            ' Horizontal wind load from getHorizontallastAufModulUeberall, which itself switches
            ' on tilt 18.
            myHorizontallast = Me.getHorizontallastAufModulUeberall(p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)

            ' Suction values are negative, so −myWindbeiwert turns them into a positive uplift.
            ' Example with assumed inputs: suction −0.40, horizontal 0.05 divided by a getMyWert
            ' of 0.6, module 0.2 and stand 0.038 give (1.35 × 0.4833 − 0.238) / 0.9 ≈ 0.461.
            Dim myBallast As Double = (1.35 * (-myWindbeiwert + myHorizontallast / Me.getMyWert(Me.BautenschutzAlu)) - Me.getModulgewichtskraft_kN - Me.getGestellgewichtskraftProModul) / 0.9
            Dim myMindestballast As Double = Me.getMindestballast_kg / 100

            ' The larger of the computed value and the minimum wins, so a strongly negative result
            ' (weight already exceeds uplift) still returns the minimum ballast.
            myErfBallast = Math.Max(myBallast, myMindestballast)

            Return myErfBallast
        End Function

        ''' <summary>
        ''' Spreads the per-module ballast evenly over the given number of boxes.
        ''' </summary>
        Public Function getErfBallastProBox(ByVal p_Bereich As Bereich, ByVal p_Groesser10mal10 As Boolean, ByVal p_GebaeudeHoehe As Double, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, ByVal p_Gelaendekategorie As Galnelio.Standort.Typ.Gelaendekategorie, ByVal p_VerfeinerungGk As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung, ByVal p_AnzahlBoxenGesamt_St As Integer) As Double
            Dim myErfBallastProModul As Double = getErfBallastProModul(p_Bereich, p_Groesser10mal10, p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)

            ' The division happens in Double, so 0 boxes produces Infinity or NaN rather than an
            ' exception.
            Return myErfBallastProModul / p_AnzahlBoxenGesamt_St
        End Function

        ''' <summary>
        ''' Adds module weight, stand weight and required ballast per module, then divides by the
        ''' footprint (module length in metres + 0.022) × row spacing. Example: 1000 mm length and
        ''' spacing 2.36 give a divisor of 1.022 × 2.36 ≈ 2.412. A spacing of 0 divides by zero and
        ''' yields Infinity or NaN.
        ''' </summary>
        Public Function getZusaetzlicheDachlast(ByVal p_Bereich As Bereich, ByVal p_Groesser10mal10 As Boolean, ByVal p_GebaeudeHoehe As Double, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, ByVal p_Gelaendekategorie As Galnelio.Standort.Typ.Gelaendekategorie, ByVal p_VerfeinerungGk As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung) As Double
            Dim myAuflast As Double = (Me.getModulgewichtskraft_kN + Me.getGestellgewichtskraftProModul + Me.getErfBallastProModul(p_Bereich, p_Groesser10mal10, p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)) / ((Me.Modul.Laenge_mm / 1000 + 0.022) * Me.Reihenabstand_m)

            Return myAuflast
        End Function

        ''' <summary>
        ''' The load on the bearing surface is the sum of ballast, module weight, stand weight and
        ''' optional snow, divided by (row spacing + 0.13) × 0.1. Example: spacing 2.36 gives a
        ''' divisor of 0.249.
        ''' </summary>
        Public Function Flaechenpressung(ByVal p_Bereich As Bereich, ByVal p_Groesser10mal10 As Boolean, ByVal p_inclSchneelast As Boolean, ByVal p_GebaeudeHoehe As Double, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, ByVal p_Gelaendekategorie As Galnelio.Standort.Typ.Gelaendekategorie, ByVal p_VerfeinerungGk As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung) As Double
            Dim myMyWert As Double = Me.Modul.Breite_mm / 1000
            Dim myErfBallast As Double = Me.getErfBallastProModul(p_Bereich, p_Groesser10mal10, p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)
            Dim myModulgewichtskraft As Double = Me.getModulgewichtskraft_kN
            Dim mySchneelast As Double = 0
            Dim myGestellgewichtskraft As Double = Me.getGestellgewichtskraftProModul

            ' IIf evaluates both branches, so getSchneelastProModul runs even when
            ' p_inclSchneelast is False. Its result is only used when the flag is True.
            mySchneelast = IIf(p_inclSchneelast, Me.getSchneelastProModul, 0)

            Dim myFlaechenpressung As Double = (myErfBallast + myModulgewichtskraft + myGestellgewichtskraft + mySchneelast) / ((Me.Reihenabstand_m + 0.13) * 0.1)


            Return myFlaechenpressung
        End Function

#Region "get..."

        ''' <summary>
        ''' Box spacing is the module width in metres plus 0.022 divided by the box count, capped at
        ''' 1.68. Example: width 990 mm and 0.6 boxes give 1.012 / 0.6 ≈ 1.687, capped to 1.68.
        ''' </summary>
        Private Function getMaximalabstandDerBoxen() As Double
            Dim myModulbreite_m As Double = (Me.Modul.Breite_mm + 22) / 1000

            Dim myMaximalabstandDerBoxen As Double = myModulbreite_m / Me.getAnzahlBoxenProModul

            Return Math.Min(myMaximalabstandDerBoxen, 1.68) 'Maximal erlaubter Abstand
        End Function
        ''' <summary>
        ''' Returns a fractional box count, the larger of the 10° total load / 3.57 and the width in
        ''' metres / 1.65. Example: width 990 mm and a load of 0.5 give max(0.14, 0.6) = 0.6.
        ''' Nothing rounds it to whole boxes here.
        ''' </summary>
        Private Function getAnzahlBoxenProModul() As Double
            Return Math.Max(Me.getGesamtlastProModul_10Grad / 3.57, Me.Modul.Breite_mm / 1000 / 1.65)
        End Function
        ''' <summary>
        ''' Rear-wall area per module is (width + 22 mm) in metres × 0.32. Example: 990 mm gives
        ''' 1.012 × 0.32 ≈ 0.3238 m².
        ''' </summary>
        Private Function getRueckwandflaecheProModul() As Double
            Return (Me.Modul.Breite_mm + 22) / 1000 * 0.32
        End Function
        ''' <summary>
        ''' The two module-angle helpers convert with 3.1415 rather than Math.PI.
        ''' getAnstellwinkelModulSin evaluates Math.Cos and getAnstellwinkelModulCos evaluates
        ''' Math.Sin of the tilt, and the wind formulas below use them by these names.
        ''' </summary>
        Private Function getAnstellwinkelModulSin() As Double
            Return Math.Cos(Me.getAnstellwinkelModul * 3.1415 / 180)
        End Function
        Private Function getAnstellwinkelModulCos() As Double
            Return Math.Sin(Me.getAnstellwinkelModul * 3.1415 / 180)
        End Function
        Private Function getAnstellwinkelModul() As Double
            Return Me.Aufstaenderungswinkel_Grad
        End Function
        Private Function getAnstellwinkelRueckwandSin() As Double
            Return Math.Sin(Me.getAnstellwinkelRueckwand * 3.1415 / 180)
        End Function
        Private Function getAnstellwinkelRueckwandCos() As Double
            Return Math.Cos(Me.getAnstellwinkelRueckwand * 3.1415 / 180)
        End Function
        ''' <summary>
        ''' The rear wall's angle is fixed at 75° and does not depend on the tilt; its cosine, about
        ''' 0.2588, scales the rear-wall term in both wind formulas.
        ''' </summary>
        Private Function getAnstellwinkelRueckwand() As Double
            Return 75
        End Function
        ''' <summary>
        ''' Stand weight per module in kN is 0.045 for tilt 18 and 0.038 for every other tilt.
        ''' </summary>
        Private Function getGestellgewichtskraftProModul() As Double
            Return IIf(Me.getAnstellwinkelModul = 18, 0.045, 0.038) 'kN
        End Function
        ''' <summary>
        ''' The public entry for suction: the 10° table for tilt 10, and the blended 18° values for
        ''' every other tilt, the same split getErfBallastProModul uses.
        ''' </summary>
        Public Function getWindsog(ByVal p_Bereich As Bereich, ByVal p_Groesser10mal10 As Boolean, ByVal p_GebaeudeHoehe As Double, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, ByVal p_Gelaendekategorie As Galnelio.Standort.Typ.Gelaendekategorie, ByVal p_VerfeinerungGk As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung) As Double
            If Me.Aufstaenderungswinkel_Grad = 10 Then
                Return Me.getWindsog_10Grad(p_Bereich, p_Groesser10mal10, p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)
            Else
                Return Me.getWindsog_18Grad(p_Bereich, p_Groesser10mal10, p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)
            End If

        End Function

#Region "Tabelle 10 grad"
        ''' <summary>
        ''' Declared without a return type, so it returns Object and callers convert it. The result
        ''' is the module term (gust pressure × module area × getAnstellwinkelModulSin ×
        ''' instationary suction) plus the rear-wall term (gust pressure × rear area × cos 75° ×
        ''' rear pressure); p_Groesser10mal10 is not used.
        ''' </summary>
        Public Function getWindsog_10Grad(ByVal p_Bereich As Bereich, ByVal p_Groesser10mal10 As Boolean, ByVal p_GebaeudeHoehe As Double, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, ByVal p_Gelaendekategorie As Galnelio.Standort.Typ.Gelaendekategorie, ByVal p_VerfeinerungGk As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung)
            Dim myBoeengeschwindigkeitsdruck As Double
            Dim myWindDruck As Double = 0

            myBoeengeschwindigkeitsdruck = Me.getBoeengeschwindigkeitsdruck(p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)

            ' Both branches use the same formula. Only the non-corner zones are then reduced to
            ' 80%. Example, Normal zone, pressure 0.5, area 1.65, width 990: −0.2438 + 0.0210 =
            ' −0.2228, × 0.8 ≈ −0.1783.
            If p_Bereich = Bereich.Eck Then
                myWindDruck = myBoeengeschwindigkeitsdruck * Me.Modul.Flaeche_qm * Me.getAnstellwinkelModulSin * Me.getSogbeiwertInstatModul_10Grad(p_Bereich) + myBoeengeschwindigkeitsdruck * Me.getRueckwandflaecheProModul * Me.getAnstellwinkelRueckwandCos * Me.getDruckbeiwertInstatRueckwand_10Grad(p_Bereich)
            Else
                myWindDruck = myBoeengeschwindigkeitsdruck * Me.Modul.Flaeche_qm * Me.getAnstellwinkelModulSin * Me.getSogbeiwertInstatModul_10Grad(p_Bereich) + myBoeengeschwindigkeitsdruck * Me.getRueckwandflaecheProModul * Me.getAnstellwinkelRueckwandCos * Me.getDruckbeiwertInstatRueckwand_10Grad(p_Bereich)
                myWindDruck *= 0.8
            End If

            Return myWindDruck
        End Function

        ''' <summary>
        ''' Design load per module is 1.35 × module weight + 1.5 × snow. Example: 0.2 and 0.3 give
        ''' 0.27 + 0.45 = 0.72; getGesamtlastProModul computes the same value.
        ''' </summary>
        Public Function getGesamtlastProModul_10Grad() As Double
            Return 1.35 * Me.getModulgewichtskraft_kN + 1.5 * Me.getSchneelastProModul
        End Function

        ''' <summary>
        ''' Each coefficient table here has one value per zone: corner, edge, disturbed and normal.
        ''' A Bereich value not listed falls out of the Select, and the function returns the Double
        ''' default of 0.
        ''' </summary>
        Private Function getSogbeiwertInstatModul_10Grad(ByVal p_bereich As Bereich) As Double
            Select Case p_bereich
                Case Bereich.Eck
                    Return -0.55
                Case Bereich.Rand
                    Return -0.41
                Case Bereich.Stoer
                    Return -0.35
                Case Bereich.Normal
                    Return -0.3
            End Select

        End Function
        Private Function getSogbeiwertStatModul_10Grad(ByVal p_bereich As Bereich) As Double
            Select Case p_bereich
                Case Bereich.Eck
                    Return -0.42
                Case Bereich.Rand
                    Return -0.24
                Case Bereich.Stoer
                    Return -0.2
                Case Bereich.Normal
                    Return -0.15
            End Select
        End Function

        Private Function getDruckbeiwertInstatModul_10Grad(ByVal p_bereich As Bereich) As Double
            Select Case p_bereich
                Case Bereich.Eck
                    Return 0.555
                Case Bereich.Rand
                    Return 0.45
                Case Bereich.Stoer
                    Return 0.45
                Case Bereich.Normal
                    Return 0.4
            End Select
        End Function
        Private Function getDruckbeiwertStatModul_10Grad(ByVal p_bereich As Bereich) As Double
            Select Case p_bereich
                Case Bereich.Eck
                    Return 0.35
                Case Bereich.Rand
                    Return 0.275
                Case Bereich.Stoer
                    Return 0.25
                Case Bereich.Normal
                    Return 0.25
            End Select
        End Function

        Private Function getDruckbeiwertInstatRueckwand_10Grad(ByVal p_bereich As Bereich) As Double 'Tabelle 21
            Select Case p_bereich
                Case Bereich.Eck
                    Return 0.9
                Case Bereich.Rand
                    Return 0.6
                Case Bereich.Stoer
                    Return 0.5
                Case Bereich.Normal
                    Return 0.5
            End Select
        End Function
        Private Function getDruckbeiwertStatRueckwand_10Grad(ByVal p_bereich As Bereich) As Double 'Tabelle 21
            Select Case p_bereich
                Case Bereich.Eck
                    Return 0.7
                Case Bereich.Rand
                    Return 0.5
                Case Bereich.Stoer
                    Return 0.25
                Case Bereich.Normal
                    Return 0.25
            End Select
        End Function

        ''' <summary>
        ''' The averaged coefficient weights instationary against stationary values per zone:
        ''' 0.4/0.6 for corner, 1/3 and 2/3 for edge and disturbed, 0.25/0.75 for normal. Example,
        ''' normal: 0.25 × −0.3 + 0.75 × −0.15 = −0.1875.
        ''' </summary>
        Private Function getGemSogbeiwertModul_10Grad(ByVal p_bereich As Bereich) As Double
            Select Case p_bereich
                Case Bereich.Eck
                    Return 0.4 * Me.getSogbeiwertInstatModul_10Grad(p_bereich) + 0.6 * Me.getSogbeiwertStatModul_10Grad(p_bereich)
                Case Bereich.Rand
                    Return 1 / 3 * Me.getSogbeiwertInstatModul_10Grad(p_bereich) + 2 / 3 * Me.getSogbeiwertStatModul_10Grad(p_bereich)
                Case Bereich.Stoer
                    Return 1 / 3 * Me.getSogbeiwertInstatModul_10Grad(p_bereich) + 2 / 3 * Me.getSogbeiwertStatModul_10Grad(p_bereich)
                Case Bereich.Normal
                    Return 0.25 * Me.getSogbeiwertInstatModul_10Grad(p_bereich) + 0.75 * Me.getSogbeiwertStatModul_10Grad(p_bereich)
            End Select
            Return 0
        End Function
        Private Function getGemDruckbeiwertModul_10Grad(ByVal p_bereich As Bereich) As Double
            Select Case p_bereich
                Case Bereich.Eck
                    Return 0.4 * Me.getDruckbeiwertInstatModul_10Grad(p_bereich) + 0.6 * Me.getDruckbeiwertStatModul_10Grad(p_bereich)
                Case Bereich.Rand
                    Return 1 / 3 * Me.getDruckbeiwertInstatModul_10Grad(p_bereich) + 2 / 3 * Me.getDruckbeiwertStatModul_10Grad(p_bereich)
                Case Bereich.Stoer
                    Return 1 / 3 * Me.getDruckbeiwertInstatModul_10Grad(p_bereich) + 2 / 3 * Me.getDruckbeiwertStatModul_10Grad(p_bereich)
                Case Bereich.Normal
                    Return 0.25 * Me.getDruckbeiwertInstatModul_10Grad(p_bereich) + 0.75 * Me.getDruckbeiwertStatModul_10Grad(p_bereich)
            End Select
            Return 0
        End Function

        Private Function getGemDruckbeiwertRueckwand_10Grad(ByVal p_bereich As Bereich) As Double
            Select Case p_bereich
                Case Bereich.Eck
                    Return 0.4 * Me.getDruckbeiwertInstatRueckwand_10Grad(p_bereich) + 0.6 * Me.getDruckbeiwertStatRueckwand_10Grad(p_bereich)
                Case Bereich.Rand
                    Return 1 / 3 * Me.getDruckbeiwertInstatRueckwand_10Grad(p_bereich) + 2 / 3 * Me.getDruckbeiwertStatRueckwand_10Grad(p_bereich)
                Case Bereich.Stoer
                    Return 1 / 3 * Me.getDruckbeiwertInstatRueckwand_10Grad(p_bereich) + 2 / 3 * Me.getDruckbeiwertStatRueckwand_10Grad(p_bereich)
                Case Bereich.Normal
                    Return 0.25 * Me.getDruckbeiwertInstatRueckwand_10Grad(p_bereich) + 0.75 * Me.getDruckbeiwertStatRueckwand_10Grad(p_bereich)
            End Select
            Return 0
        End Function

#End Region

#Region "Tabelle 18 grad"
        ''' <summary>
        ''' Built like the 10° version, but the module suction and rear pressure come from the
        ''' Box/ProWerte blend, and non-corner zones are reduced to 70% instead of 80%. It also has
        ''' no declared return type and returns Object.
        ''' </summary>
        Public Function getWindsog_18Grad(ByVal p_Bereich As Bereich, ByVal p_Groesser10mal10 As Boolean, ByVal p_GebaeudeHoehe As Double, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, ByVal p_Gelaendekategorie As Galnelio.Standort.Typ.Gelaendekategorie, ByVal p_VerfeinerungGk As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung)
            Dim myBoeengeschwindigkeitsdruck As Double
            Dim myWindDruck As Double = 0

            myBoeengeschwindigkeitsdruck = Me.getBoeengeschwindigkeitsdruck(p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)

            If p_Bereich = Bereich.Eck Then
                myWindDruck = myBoeengeschwindigkeitsdruck * Me.Modul.Flaeche_qm * Me.getAnstellwinkelModulSin * Me.getSogbeiwertInstatModul_18Grad(p_Bereich) _
                                + myBoeengeschwindigkeitsdruck * Me.getRueckwandflaecheProModul * Me.getAnstellwinkelRueckwandCos * Me.getDruckbeiwertInstatRueckwand_18Grad(p_Bereich)
            Else
                myWindDruck = myBoeengeschwindigkeitsdruck * Me.Modul.Flaeche_qm * Me.getAnstellwinkelModulSin * Me.getSogbeiwertInstatModul_18Grad(p_Bereich) _
                                + myBoeengeschwindigkeitsdruck * Me.getRueckwandflaecheProModul * Me.getAnstellwinkelRueckwandCos * Me.getDruckbeiwertInstatRueckwand_18Grad(p_Bereich)
                myWindDruck *= 0.7
            End If

            Return myWindDruck
        End Function


        ''' <summary>
        ''' Same formula as getGesamtlastProModul_10Grad; only the 10° variant is used by the box
        ''' count.
        ''' </summary>
        Public Function getGesamtlastProModul() As Double
            Return 1.35 * Me.getModulgewichtskraft_kN + 1.5 * Me.getSchneelastProModul
        End Function

        ''' <summary>
        ''' Every 18° value is the Box value moved 8/15 of the way toward the ProWerte value.
        ''' Example, corner: −0.55 + (−0.9 − (−0.55)) × 8/15 ≈ −0.7367.
        ''' </summary>
        Private Function getSogbeiwertInstatModul_18Grad(ByVal p_bereich As Bereich) As Double
            Return Me.getSogbeiwertInstatModul_Box(p_bereich) + (getSogbeiwertInstatModul_ProWerte(p_bereich) - getSogbeiwertInstatModul_Box(p_bereich)) * 8 / 15
        End Function
        Private Function getSogbeiwertStatModul_18Grad(ByVal p_bereich As Bereich) As Double
            Return Me.getSogbeiwertStatModul_Box(p_bereich) + (getSogbeiwertStatModul_ProWerte(p_bereich) - getSogbeiwertStatModul_Box(p_bereich)) * 8 / 15
        End Function

        Private Function getDruckbeiwertInstatRueckwand_18Grad(ByVal p_bereich As Bereich) As Double 'Tabelle 21
            Return Me.getDruckbeiwertInstatRueckwand_Box(p_bereich) + (getDruckbeiwertInstatRueckwand_ProWerte(p_bereich) - getDruckbeiwertInstatRueckwand_Box(p_bereich)) * 8 / 15
        End Function
        Private Function getDruckbeiwertStatRueckwand_18Grad(ByVal p_bereich As Bereich) As Double 'Tabelle 21
            Return Me.getDruckbeiwertStatRueckwand_Box(p_bereich) + (getDruckbeiwertStatRueckwand_ProWerte(p_bereich) - getDruckbeiwertStatRueckwand_Box(p_bereich)) * 8 / 15
        End Function
        Private Function getGemSogbeiwertModul_18Grad(ByVal p_bereich As Bereich) As Double
            Return getGemSogbeiwertModul_Box(p_bereich) + (getGemSogbeiwertModul_ProWerte(p_bereich) - getGemSogbeiwertModul_Box(p_bereich)) * 8 / 15
        End Function

        Private Function getGemDruckbeiwertRueckwand_18Grad(ByVal p_bereich As Bereich) As Double
            Return Me.getGemDruckbeiwertRueckwand_Box(p_bereich) + (getGemDruckbeiwertRueckwand_ProWerte(p_bereich) - getGemDruckbeiwertRueckwand_Box(p_bereich)) * 8 / 15
        End Function

        ''' <summary>
        ''' The same 8/15 blend, applied to the base-class friction coefficient and the fixed 0.034.
        ''' </summary>
        Private Function getReibbeiwertGesamterBereich_18Grad() As Double
            Return Me.getReibbeiwertGesamterBereich_Box + (Me.getReibbeiwertGesamterBereich_proWerte - Me.getReibbeiwertGesamterBereich_Box) * 8 / 15
        End Function
#End Region
#End Region


#Region "Belastungen Box"
        ''' <summary>
        ''' The Box tables form one end of the 18° blend. The module tables here hold the same
        ''' numbers as the 10° tables above, so editing one set does not change the other.
        ''' </summary>
        Private Function getSogbeiwertInstatModul_Box(ByVal p_bereich As Bereich) As Double
            Select Case p_bereich
                Case Bereich.Eck
                    Return -0.55
                Case Bereich.Rand
                    Return -0.41
                Case Bereich.Stoer
                    Return -0.35
                Case Bereich.Normal
                    Return -0.3
            End Select

        End Function
        Private Function getSogbeiwertStatModul_Box(ByVal p_bereich As Bereich) As Double
            Select Case p_bereich
                Case Bereich.Eck
                    Return -0.42
                Case Bereich.Rand
                    Return -0.24
                Case Bereich.Stoer
                    Return -0.2
                Case Bereich.Normal
                    Return -0.15
            End Select
        End Function

        Private Function getDruckbeiwertInstatModul_Box(ByVal p_bereich As Bereich) As Double
            Select Case p_bereich
                Case Bereich.Eck
                    Return 0.555
                Case Bereich.Rand
                    Return 0.45
                Case Bereich.Stoer
                    Return 0.45
                Case Bereich.Normal
                    Return 0.4
            End Select
        End Function
        Private Function getDruckbeiwertStatModul_Box(ByVal p_bereich As Bereich) As Double
            Select Case p_bereich
                Case Bereich.Eck
                    Return 0.35
                Case Bereich.Rand
                    Return 0.275
                Case Bereich.Stoer
                    Return 0.25
                Case Bereich.Normal
                    Return 0.25
            End Select
        End Function
        ''' <summary>
        ''' Rear-wall suction tables, negative like the module suction. They are averaged only by
        ''' getGemSogbeiwertRueckwand_Box.
        ''' </summary>
        Private Function getSogbeiwertInstatRueckwand_Box(ByVal p_bereich As Bereich) As Double
            Select Case p_bereich
                Case Bereich.Eck
                    Return -0.9
                Case Bereich.Rand
                    Return -0.7
                Case Bereich.Stoer
                    Return -0.45
                Case Bereich.Normal
                    Return -0.4
            End Select
        End Function
        Private Function getSogbeiwertStatRueckwand_Box(ByVal p_bereich As Bereich) As Double
            Select Case p_bereich
                Case Bereich.Eck
                    Return -0.8
                Case Bereich.Rand
                    Return -0.25
                Case Bereich.Stoer
                    Return -0.15
                Case Bereich.Normal
                    Return -0.15
            End Select
        End Function
        Private Function getDruckbeiwertInstatRueckwand_Box(ByVal p_bereich As Bereich) As Double
            Select Case p_bereich
                Case Bereich.Eck
                    Return 0.9
                Case Bereich.Rand
                    Return 0.6
                Case Bereich.Stoer
                    Return 0.5
                Case Bereich.Normal
                    Return 0.5
            End Select
        End Function
        Private Function getDruckbeiwertStatRueckwand_Box(ByVal p_bereich As Bereich) As Double
            Select Case p_bereich
                Case Bereich.Eck
                    Return 0.7
                Case Bereich.Rand
                    Return 0.5
                Case Bereich.Stoer
                    Return 0.25
                Case Bereich.Normal
                    Return 0.25
            End Select
        End Function
        ''' <summary>
        ''' Averages with the same per-zone weights as the 10° versions (0.4/0.6, 1/3 and 2/3,
        ''' 0.25/0.75). An unlisted zone returns 0.
        ''' </summary>
        Private Function getGemSogbeiwertModul_Box(ByVal p_bereich As Bereich) As Double
            Select Case p_bereich
                Case Bereich.Eck
                    Return 0.4 * Me.getSogbeiwertInstatModul_Box(p_bereich) + 0.6 * Me.getSogbeiwertStatModul_Box(p_bereich)
                Case Bereich.Rand
                    Return 1 / 3 * Me.getSogbeiwertInstatModul_Box(p_bereich) + 2 / 3 * Me.getSogbeiwertStatModul_Box(p_bereich)
                Case Bereich.Stoer
                    Return 1 / 3 * Me.getSogbeiwertInstatModul_Box(p_bereich) + 2 / 3 * Me.getSogbeiwertStatModul_Box(p_bereich)
                Case Bereich.Normal
                    Return 0.25 * Me.getSogbeiwertInstatModul_Box(p_bereich) + 0.75 * Me.getSogbeiwertStatModul_Box(p_bereich)
            End Select
            Return 0
        End Function
        Private Function getGemDruckbeiwertModul_Box(ByVal p_bereich As Bereich) As Double
            Select Case p_bereich
                Case Bereich.Eck
                    Return 0.4 * Me.getDruckbeiwertInstatModul_Box(p_bereich) + 0.6 * Me.getDruckbeiwertStatModul_Box(p_bereich)
                Case Bereich.Rand
                    Return 1 / 3 * Me.getDruckbeiwertInstatModul_Box(p_bereich) + 2 / 3 * Me.getDruckbeiwertStatModul_Box(p_bereich)
                Case Bereich.Stoer
                    Return 1 / 3 * Me.getDruckbeiwertInstatModul_Box(p_bereich) + 2 / 3 * Me.getDruckbeiwertStatModul_Box(p_bereich)
                Case Bereich.Normal
                    Return 0.25 * Me.getDruckbeiwertInstatModul_Box(p_bereich) + 0.75 * Me.getDruckbeiwertStatModul_Box(p_bereich)
            End Select
            Return 0
        End Function

        Private Function getGemSogbeiwertRueckwand_Box(ByVal p_bereich As Bereich) As Double
            Select Case p_bereich
                Case Bereich.Eck
                    Return 0.4 * Me.getSogbeiwertInstatRueckwand_Box(p_bereich) + 0.6 * Me.getSogbeiwertStatRueckwand_Box(p_bereich)
                Case Bereich.Rand
                    Return 1 / 3 * Me.getSogbeiwertInstatRueckwand_Box(p_bereich) + 2 / 3 * Me.getSogbeiwertStatRueckwand_Box(p_bereich)
                Case Bereich.Stoer
                    Return 1 / 3 * Me.getSogbeiwertInstatRueckwand_Box(p_bereich) + 2 / 3 * Me.getSogbeiwertStatRueckwand_Box(p_bereich)
                Case Bereich.Normal
                    Return 0.25 * Me.getSogbeiwertInstatRueckwand_Box(p_bereich) + 0.75 * Me.getSogbeiwertStatRueckwand_Box(p_bereich)
            End Select
            Return 0
        End Function

        Private Function getGemDruckbeiwertRueckwand_Box(ByVal p_bereich As Bereich) As Double
            Select Case p_bereich
                Case Bereich.Eck
                    Return 0.4 * Me.getDruckbeiwertInstatRueckwand_Box(p_bereich) + 0.6 * Me.getDruckbeiwertStatRueckwand_Box(p_bereich)
                Case Bereich.Rand
                    Return 1 / 3 * Me.getDruckbeiwertInstatRueckwand_Box(p_bereich) + 2 / 3 * Me.getDruckbeiwertStatRueckwand_Box(p_bereich)
                Case Bereich.Stoer
                    Return 1 / 3 * Me.getDruckbeiwertInstatRueckwand_Box(p_bereich) + 2 / 3 * Me.getDruckbeiwertStatRueckwand_Box(p_bereich)
                Case Bereich.Normal
                    Return 0.25 * Me.getDruckbeiwertInstatRueckwand_Box(p_bereich) + 0.75 * Me.getDruckbeiwertStatRueckwand_Box(p_bereich)
            End Select
            Return 0
        End Function
        ''' <summary>
        ''' The Box friction is whatever the base class gives; this class adds no value of its own.
        ''' </summary>
        Private Function getReibbeiwertGesamterBereich_Box() As Double
            Return MyBase.getReibbeiwertGesamterBereich()
        End Function

#End Region

#Region "Belastungen TEST mit Neigungswerte, haben keine Tabellen"
        ''' <summary>
        ''' The ProWerte tables form the other end of the 18° blend. Corner and edge share the
        ''' strongest values, for example −0.9 instationary suction for both.
        ''' </summary>
        Private Function getSogbeiwertInstatModul_ProWerte(ByVal p_bereich As Bereich) As Double
            Select Case p_bereich
                Case Bereich.Eck
                    Return -0.9
                Case Bereich.Rand
                    Return -0.9
                Case Bereich.Stoer
                    Return -0.5
                Case Bereich.Normal
                    Return -0.36
            End Select

        End Function
        Private Function getSogbeiwertStatModul_ProWerte(ByVal p_bereich As Bereich) As Double
            Select Case p_bereich
                Case Bereich.Eck
                    Return -0.6
                Case Bereich.Rand
                    Return -0.3
                Case Bereich.Stoer
                    Return -0.15
                Case Bereich.Normal
                    Return -0.1
            End Select
        End Function

        Private Function getDruckbeiwertInstatRueckwand_ProWerte(ByVal p_bereich As Bereich) As Double 'Tabelle 21
            Select Case p_bereich
                Case Bereich.Eck
                    Return 0.9
                Case Bereich.Rand
                    Return 0.9
                Case Bereich.Stoer
                    Return 0.6
                Case Bereich.Normal
                    Return 0.5
            End Select
        End Function
        Private Function getDruckbeiwertStatRueckwand_ProWerte(ByVal p_bereich As Bereich) As Double 'Tabelle 21
            Select Case p_bereich
                Case Bereich.Eck
                    Return 0.7
                Case Bereich.Rand
                    Return 0.55
                Case Bereich.Stoer
                    Return 0.3
                Case Bereich.Normal
                    Return 0.25
            End Select
        End Function
        Private Function getGemSogbeiwertModul_ProWerte(ByVal p_bereich As Bereich) As Double
            Select Case p_bereich
                Case Bereich.Eck
                    Return 0.4 * Me.getSogbeiwertInstatModul_ProWerte(p_bereich) + 0.6 * Me.getSogbeiwertStatModul_ProWerte(p_bereich)
                Case Bereich.Rand
                    Return 1 / 3 * Me.getSogbeiwertInstatModul_ProWerte(p_bereich) + 2 / 3 * Me.getSogbeiwertStatModul_ProWerte(p_bereich)
                Case Bereich.Stoer
                    Return 1 / 3 * Me.getSogbeiwertInstatModul_ProWerte(p_bereich) + 2 / 3 * Me.getSogbeiwertStatModul_ProWerte(p_bereich)
                Case Bereich.Normal
                    Return 0.25 * Me.getSogbeiwertInstatModul_ProWerte(p_bereich) + 0.75 * Me.getSogbeiwertStatModul_ProWerte(p_bereich)
            End Select
            Return 0
        End Function

        Private Function getGemDruckbeiwertRueckwand_ProWerte(ByVal p_bereich As Bereich) As Double
            Select Case p_bereich
                Case Bereich.Eck
                    Return 0.4 * Me.getDruckbeiwertInstatRueckwand_ProWerte(p_bereich) + 0.6 * Me.getDruckbeiwertStatRueckwand_ProWerte(p_bereich)
                Case Bereich.Rand
                    Return 1 / 3 * Me.getDruckbeiwertInstatRueckwand_ProWerte(p_bereich) + 2 / 3 * Me.getDruckbeiwertStatRueckwand_ProWerte(p_bereich)
                Case Bereich.Stoer
                    Return 1 / 3 * Me.getDruckbeiwertInstatRueckwand_ProWerte(p_bereich) + 2 / 3 * Me.getDruckbeiwertStatRueckwand_ProWerte(p_bereich)
                Case Bereich.Normal
                    Return 0.25 * Me.getDruckbeiwertInstatRueckwand_ProWerte(p_bereich) + 0.75 * Me.getDruckbeiwertStatRueckwand_ProWerte(p_bereich)
            End Select
            Return 0
        End Function
        Private Function getReibbeiwertGesamterBereich_proWerte() As Double
            Return 0.034 'Laut VDI 3
        End Function

#End Region

        ''' <summary>
        ''' Horizontal load is gust pressure × module area × friction coefficient. Tilt 18 uses the
        ''' blended friction; every other tilt, including 10, uses the base value directly.
        ''' </summary>
        Public Overrides Function getHorizontallastAufModulUeberall(ByVal p_GebaeudeHoehe As Double, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, ByVal p_Gelaendekategorie As Galnelio.Standort.Typ.Gelaendekategorie, ByVal p_VerfeinerungGk As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung) As Double
            If Me.getAnstellwinkelModul = 18 Then
                Return Me.getBoeengeschwindigkeitsdruck(p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk) * Me.Modul.Flaeche_qm * Me.getReibbeiwertGesamterBereich_18Grad
            Else
                Return Me.getBoeengeschwindigkeitsdruck(p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk) * Me.Modul.Flaeche_qm * Me.getReibbeiwertGesamterBereich_Box
            End If
        End Function

#End Region

        ''' <summary>
        ''' Deep enough for this class's own fields through the copy constructor; what the base part
        ''' copies is decided by the base constructor.
        ''' </summary>
        Public Overrides Function Copy() As Object
            Return New SuedAufstaenderung(Me)
        End Function

#Region "XmlSerializationInfo"

        ''' <summary>
        ''' Reads one element per call by its local name. The five names handled here must match
        ''' those written in WriteXml; the element order does not matter. Unknown names go to the
        ''' base.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(p_reader As System.Xml.XmlReader) As Boolean
            Select Case p_reader.LocalName
                Case "Aufstaenderungswinkel_Grad"
                    Me.m_AufstaenderungsWinkel = Xml.XmlConvert.ToInt32(p_reader.ReadElementString)
                Case Is = "Verschattungswickel_Grad"
                    Me.m_Verschattungswickel_Grad = Xml.XmlConvert.ToDouble(p_reader.ReadElementString)
                Case "BautenschutzAlu"
                    Me.m_BautenschutzAlu = Xml.XmlConvert.ToBoolean(p_reader.ReadElementString)
                Case Is = "Reihenabstand_m"
                    Me.m_Reihenabstand_m = Xml.XmlConvert.ToDouble(p_reader.ReadElementString)
                Case "SonnenEinfallswinkel_Grad"
                    Me.m_SonnenEinfallswinkel_Grad = Xml.XmlConvert.ToInt32(p_reader.ReadElementString)
                Case Else
                    ' The base result is passed through, so a name that neither level knows is
                    ' reported by the base's return value.
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select

            ' True tells the caller that the element was consumed; ReadElementString has already
            ' moved the reader past it.
            Return True
        End Function

        ''' <summary>
        ''' Writes the base elements first, then this class's five values in an invariant XmlConvert
        ''' format, so reading them back does not depend on culture.
        ''' </summary>
        Public Overrides Sub WriteXml(writer As System.Xml.XmlWriter)

            MyBase.WriteXml(writer)

            writer.WriteElementString("Aufstaenderungswinkel_Grad", Xml.XmlConvert.ToString(Me.m_AufstaenderungsWinkel))
            writer.WriteElementString("SonnenEinfallswinkel_Grad", Xml.XmlConvert.ToString(Me.m_SonnenEinfallswinkel_Grad))
            writer.WriteElementString("Verschattungswickel_Grad", Xml.XmlConvert.ToString(Me.m_Verschattungswickel_Grad))
            writer.WriteElementString("Reihenabstand_m", Xml.XmlConvert.ToString(Me.m_Reihenabstand_m))
            writer.WriteElementString("BautenschutzAlu", Xml.XmlConvert.ToString(Me.m_BautenschutzAlu))

        End Sub

#End Region

        ''' <summary>
        ''' Shared comparison that shadows Object.Equals(Object, Object). The base comparison
        ''' decides first, and the five fields of this class are only checked when p1 is a
        ''' SuedAufstaenderung.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
            If Not BasisGestellelmenia.Equals(p1, p2) Then Return False
            ' If the base considers the objects equal and p1 is not of this type, no subclass
            ' fields remain to compare.
            If Not TypeOf p1 Is SuedAufstaenderung Then Return True

            Dim v1 As SuedAufstaenderung = DirectCast(p1, SuedAufstaenderung)
            ' DirectCast throws if p2 is not a SuedAufstaenderung, so this line relies on the base
            ' check having already rejected mismatched types.
            Dim v2 As SuedAufstaenderung = DirectCast(p2, SuedAufstaenderung)

            If v1.Aufstaenderungswinkel_Grad <> v2.Aufstaenderungswinkel_Grad Then Return False
            If v1.Sonneneinfallswinkwel_Grad <> v2.Sonneneinfallswinkwel_Grad Then Return False
            ' Exact Double comparison, so angles or spacings that differ only by rounding count as
            ' different.
            If v1.Verschattungswickel_Grad <> v2.Verschattungswickel_Grad Then Return False
            If v1.Reihenabstand_m <> v2.Reihenabstand_m Then Return False
            If v1.BautenschutzAlu <> v2.BautenschutzAlu Then Return False

            Return True
        End Function

        ''' <summary>
        ''' Instance equality delegates to the shared version with Me as the first argument.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return Equals(Me, obj)
        End Function
    End Class
End Namespace
