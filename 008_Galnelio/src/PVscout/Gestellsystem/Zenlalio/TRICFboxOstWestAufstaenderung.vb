Imports Galnelio.[Interface].BillOfMaterials
Imports Galnelio.[Interface].Gestellsystem
Imports Galnelio.Dachzeichnung.Controls

Namespace PVscout.Gestellsystem.Zenlalio
    ''' <summary>
    ''' Einfeldträgerkonstruktion zur Aufständerung von PV-Modulen der Firma Zenlalio
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public Class TRICFboxOstWestAufstaenderung
        Inherits BasisGestellZenlalio : Implements IEindimensionalesGestellsystem

        ''' <summary>
        ''' Parameterless construction leaves every field declared here at its default: tilt 0, sun
        ''' angle 0, distances 0, all ballast values 0 and BautenschutzAlu False, until
        ''' ReadXmlSelect or the setters fill them.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes fixing, module, load, site, roof-pitch, clamp, rail-length and expansion-joint
        ''' data to the base class and keeps tilt, sun angle, shading angle, row pitch and the
        ''' protection choice here; the walkway width and the eight ballast values are not
        ''' parameters and stay 0.
        ''' </summary>
        Public Sub New(ByVal p_Befestigungsmittel As Global.Zenlalio.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_GelaendeKategorie As Galnelio.Standort.Typ.Gelaendekategorie, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, ByVal p_Schneelastzone As Galnelio.Standort.Typ.Schneelastzone, ByVal p_GelaendekategorieVerfeinerung As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung, ByVal p_Dachneigung_Grad As Decimal, ByVal p_Klemmsystem As Global.Zenlalio.Typ.Klemmsystem, ByVal p_Aufstaenderungswinkel_Grad As Integer, ByVal p_SonnenEinfallswinkel_Grad As Integer, ByVal p_Verschattungswickel_Grad As Double, ByVal p_Reihenabstand_m As Double, ByVal p_BautenschutzAlu As Boolean, ByVal p_Schienenlaenge_mm As Double, ByVal p_Dehnungsfuge As Galnelio.Dachzeichnung.Data.Dehnungsfuge)
            MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_GelaendeKategorie, p_Windlastzone, p_Schneelastzone, p_GelaendekategorieVerfeinerung, p_Dachneigung_Grad, p_Klemmsystem, p_Schienenlaenge_mm, p_Dehnungsfuge)
            ' The tilt is kept as a whole number of degrees; Aufstaenderungswinkel_Grad returns it
            ' as Decimal, and every cosine, tangent and the module tilt in getEinheit derive from
            ' it.
            m_TRICFBoxOstWestAufstaenderungsWinkel = p_Aufstaenderungswinkel_Grad
            m_SonnenEinfallswinkel_Grad = p_SonnenEinfallswinkel_Grad
            m_Verschattungswickel_Grad = p_Verschattungswickel_Grad
            m_Reihenabstand_m = p_Reihenabstand_m
            m_BautenschutzAlu = p_BautenschutzAlu
        End Sub

        ''' <summary>
        ''' Copy constructor behind Copy: the base part comes from MyBase.New(p_Vorlage) and every
        ''' field declared here is copied; all of them are value types, so the copy shares none of
        ''' this state with the template.
        ''' </summary>
        Public Sub New(ByVal p_Vorlage As TRICFboxOstWestAufstaenderung)
            MyBase.New(p_Vorlage)
            m_SonnenEinfallswinkel_Grad = p_Vorlage.m_SonnenEinfallswinkel_Grad
            m_Verschattungswickel_Grad = p_Vorlage.m_Verschattungswickel_Grad
            m_Reihenabstand_m = p_Vorlage.m_Reihenabstand_m
            m_BreiteRevisionsgang_mm = p_Vorlage.m_BreiteRevisionsgang_mm
            m_BautenschutzAlu = p_Vorlage.m_BautenschutzAlu
            m_BallastProBoxEckKlein = p_Vorlage.m_BallastProBoxEckKlein
            m_BallastProBoxRandKlein = p_Vorlage.m_BallastProBoxRandKlein
            m_BallastProBoxStoerKlein = p_Vorlage.m_BallastProBoxStoerKlein
            m_BallastProBoxNormalKlein = p_Vorlage.m_BallastProBoxNormalKlein
            m_BallastProBoxEckGross = p_Vorlage.m_BallastProBoxEckGross
            m_BallastProBoxRandGross = p_Vorlage.m_BallastProBoxRandGross
            m_BallastProBoxStoerGross = p_Vorlage.m_BallastProBoxStoerGross
            m_BallastProBoxNormalGross = p_Vorlage.m_BallastProBoxNormalGross
            m_TRICFBoxOstWestAufstaenderungsWinkel = p_Vorlage.m_TRICFBoxOstWestAufstaenderungsWinkel
        End Sub

        ''' <summary>
        ''' Sun incidence angle in whole degrees, read and written through
        ''' Sonneneinfallswinkwel_Grad and kept in XML.
        ''' </summary>
        Private m_SonnenEinfallswinkel_Grad As Integer
        Private m_Verschattungswickel_Grad As Double
        ''' <summary>
        ''' Row pitch in metres from one unit to the next; HorizontalAbstand_m subtracts the unit
        ''' width from it, and getZusaetzlicheDachlast uses half of it as the depth of the loaded
        ''' area.
        ''' </summary>
        Private m_Reihenabstand_m As Double
        ''' <summary>
        ''' Walkway width in millimetres; the main constructor does not set it, so it stays 0 unless
        ''' the property, the XML reader or the copy constructor supplies a value.
        ''' </summary>
        Private m_BreiteRevisionsgang_mm As Double
        ''' <summary>
        ''' Picks which of two protection articles getStueckliste lists, and is passed to getMyWert
        ''' when getErfBallastProModul scales the horizontal load.
        ''' </summary>
        Private m_BautenschutzAlu As Boolean
        ''' <summary>
        ''' Eight ballast values per box, split by the Eck, Rand, Stoer and Normal areas and by
        ''' Klein or Gross; they move as a set through the copy constructor, the XML methods and
        ''' Equals.
        ''' </summary>
        Private m_BallastProBoxEckKlein As Double
        Private m_BallastProBoxRandKlein As Double
        Private m_BallastProBoxStoerKlein As Double
        Private m_BallastProBoxNormalKlein As Double
        Private m_BallastProBoxEckGross As Double
        Private m_BallastProBoxRandGross As Double
        Private m_BallastProBoxStoerGross As Double
        Private m_BallastProBoxNormalGross As Double
        ''' <summary>
        ''' Tilt in whole degrees behind Aufstaenderungswinkel_Grad.
        ''' </summary>
        Private m_TRICFBoxOstWestAufstaenderungsWinkel As Integer

#Region "Properties"

        ''' <summary>
        ''' Der Einfallswinkel des Modules um 0° nach Osten, 180° nach Süden, 360° nach Westen
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Sonneneinfallswinkwel_Grad() As Integer
            Get
                Return m_SonnenEinfallswinkel_Grad
            End Get
            Set(ByVal value As Integer)
                m_SonnenEinfallswinkel_Grad = value
            End Set
        End Property

        Public Property BreiteRevisionsgang_mm() As Double
            Get
                Return m_BreiteRevisionsgang_mm
            End Get
            Set(ByVal value As Double)
                m_BreiteRevisionsgang_mm = value
            End Set
        End Property

        Public Property Verschattungswickel_Grad() As Double
            Get
                Return m_Verschattungswickel_Grad
            End Get
            Set(ByVal value As Double)
                m_Verschattungswickel_Grad = value
            End Set
        End Property

        ''' <summary>
        ''' No range check on the setter: a pitch below the unit width is absorbed by the 0.001 m
        ''' floor in HorizontalAbstand_m, while a pitch of 0 makes the Double division in
        ''' getZusaetzlicheDachlast yield an infinity.
        ''' </summary>
        Public Property Reihenabstand_m() As Double
            Get
                Return m_Reihenabstand_m
            End Get
            Set(ByVal value As Double)
                m_Reihenabstand_m = value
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

        Public Property BallastProBoxEckKlein() As Double
            Get
                Return m_BallastProBoxEckKlein
            End Get
            Set(ByVal value As Double)
                m_BallastProBoxEckKlein = value
            End Set
        End Property

        Public Property BallastProBoxRandKlein() As Double
            Get
                Return m_BallastProBoxRandKlein
            End Get
            Set(ByVal value As Double)
                m_BallastProBoxRandKlein = value
            End Set
        End Property

        Public Property BallastProBoxStoerKlein() As Double
            Get
                Return m_BallastProBoxStoerKlein
            End Get
            Set(ByVal value As Double)
                m_BallastProBoxStoerKlein = value
            End Set
        End Property

        Public Property BallastProBoxNormalKlein() As Double
            Get
                Return m_BallastProBoxNormalKlein
            End Get
            Set(ByVal value As Double)
                m_BallastProBoxNormalKlein = value
            End Set
        End Property

        Public Property BallastProBoxEckGross() As Double
            Get
                Return m_BallastProBoxEckGross
            End Get
            Set(ByVal value As Double)
                m_BallastProBoxEckGross = value
            End Set
        End Property

        Public Property BallastProBoxRandGross() As Double
            Get
                Return m_BallastProBoxRandGross
            End Get
            Set(ByVal value As Double)
                m_BallastProBoxRandGross = value
            End Set
        End Property

        Public Property BallastProBoxStoerGross() As Double
            Get
                Return m_BallastProBoxStoerGross
            End Get
            Set(ByVal value As Double)
                m_BallastProBoxStoerGross = value
            End Set
        End Property

        Public Property BallastProBoxNormalGross() As Double
            Get
                Return m_BallastProBoxNormalGross
            End Get
            Set(ByVal value As Double)
                m_BallastProBoxNormalGross = value
            End Set
        End Property

        ''' <summary>
        ''' Der zu verwendende Schienentyp.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property SchienenTyp() As Global.Zenlalio.Typ.Schienentyp
            Get
                ' Returns the first entry of the table the database module provides, independent
                ' of this instance's rail length or clamp settings.
                Return ModDatenbankZenlalio.getDatabase_ZenlalioSchienentyp()(0)
            End Get
        End Property

        ''' <summary>
        ''' Gibt den Abstand der Modulspitze zur Modulspitze des nebenstehenden Modules an
        ''' </summary>
        ''' <param name="p_Hochkant"></param>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Default Public Overrides ReadOnly Property AbstandModulspitzeZuModulspitze(ByVal p_Hochkant As Boolean) As Decimal
            Get
                ' Tip-to-tip pitch: the row gap plus the effective module height for the
                ' orientation. The Decimal gap is narrowed to Single first, so the sum is a Single
                ' before it becomes the Decimal result. Example: a 20 mm clamp gap with an upright
                ' 1000 mm wide module at 10° gives 0.02 + 0.9848 ≈ 1.0048 m.
                Return CSng(VertikalAbstand_m(p_Hochkant)) + _
                        ModulAbmessungEffektiv_m(p_Hochkant).Height
            End Get
        End Property

        Public Overrides ReadOnly Property Aufstaenderungswinkel_Grad() As Decimal
            Get
                ' Widens the stored integer to Decimal; a tilt of 10 gives 10D, and the
                ' trigonometric helpers convert it to radians themselves.
                Return CDec(m_TRICFBoxOstWestAufstaenderungsWinkel)
            End Get
        End Property

#End Region

#Region "Stückliste"

        ''' <summary>
        ''' Gibt alle für dieses Gestell relevanten Stücklisteneinträge zurück
        ''' </summary>
        ''' <param name="p_Dachzeichung">Die Dachzeichung, welche die Items des Admin-Menü enthält</param>
        ''' <returns>Liste von Stücklisten-Posten</returns>
        ''' <remarks></remarks>
        Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As List(Of IBillOfMaterialsItem)
            ' Items are appended in a fixed order: ground rails, cross rails, boxes, protection
            ' pieces, end clamps, middle clamps, substructure; a drawing without a demand list
            ' gets an empty list back.
            Dim list As New List(Of IBillOfMaterialsItem)

            Dim Zeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung
            ' The Object parameter is converted implicitly to a roof drawing, so any other type
            ' fails here with a cast exception before anything is listed.
            Zeichnung = p_Dachzeichung

            Dim Bedarfsliste As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe
            Bedarfsliste = Zeichnung.BedarfsListe

            If Bedarfsliste Is Nothing Then Return list

            ' Both rail calls append to the same list using the demand list's ground or cross rail
            ' entries, a rail type found by lookup key, this frame's rail length and clamp system,
            ' and the drawing ID; they differ in the sixth argument, False for ground rails and
            ' True for cross rails.
            getSchienen(list, Bedarfsliste.ListeGrundMontageSchienen, _
                        ModDatenbankZenlalio.getDatabase_ZenlalioSchienentyp(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(355176)), _
                        Me.Schienenlaenge_mm, Klemmsystem, Zeichnung.ID, False, False, 0)

            getSchienen(list, Bedarfsliste.ListeQuerMontageSchienen, _
                        ModDatenbankZenlalio.getDatabase_ZenlalioSchienentyp(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(162942)), _
                        Me.Schienenlaenge_mm, Klemmsystem, Zeichnung.ID, True, False, 0)

            Dim AnzahlGruppen As Integer = Zeichnung.getAnzahlModule()

            ' Schienenverbinder
            ' KEINE

            ' Aufständerungsstützen
            ' KEINE

            ' Verbinder
            ' KEINE

            ' Dehnungsausgleich
            ' KEINE

            ' Befestigungsmittel
            ' KEINE

            Dim art As Galnelio.Artikel.Artikel = Nothing

            ' Tricbox Ost-West Aufständerung
            art = ModDatenbankZenlalio.getDatabaseArtikelZenlalio(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(488200))
            ' One box article per support counted in the demand list; the leading -1 and the 1
            ' after the count are the same in every item this method creates.
            If art IsNot Nothing Then list.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Bedarfsliste.AnzahlAufstaenderungsStuetzen_St, 1, art, Zeichnung.ID))

            ' BautenschutzAlu chooses between two protection articles; whichever is found is
            ' listed twice per support, so 12 supports give 24 pieces.
            If (Me.BautenschutzAlu) Then
                art = ModDatenbankZenlalio.getDatabaseArtikelZenlalio(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(488220))
            Else
                art = ModDatenbankZenlalio.getDatabaseArtikelZenlalio(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(488240))
            End If
            If art IsNot Nothing Then list.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Bedarfsliste.AnzahlAufstaenderungsStuetzen_St * 2, 1, art, Zeichnung.ID))

            ' Klemmen
            If (Klemmsystem Is Nothing) Then
                Klemmsystem = Global.Zenlalio.Typ.Klemmsystem.ALUMINIUM
            End If

            ' End and middle clamps come from the base class helpers for the current module; their
            ' counts come straight from the demand list.
            art = getEndKlemme(Me.Modul)
            If art IsNot Nothing Then list.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Bedarfsliste.AnzahlEndklemmen_St, 1, art, Zeichnung.ID))

            art = getMittelKlemme(Me.Modul)
            If art IsNot Nothing Then list.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Bedarfsliste.AnzahlMittelklemmen_St, 1, art, Zeichnung.ID))

            ' Unterkonstruktion
            art = ModDatenbankZenlalio.getDatabaseUnterkonstruktionZenlalio(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(278214))
            ' The substructure is counted once per module field of the drawing, and skipped when
            ' the article is missing or the drawing has no fields.
            If art IsNot Nothing AndAlso Zeichnung IsNot Nothing AndAlso Zeichnung.ListeModulfelder IsNot Nothing AndAlso Zeichnung.ListeModulfelder.Count > 0 Then
                list.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Zeichnung.ListeModulfelder.Count, 1, art, Zeichnung.ID))
            End If

            Return list
        End Function

#End Region

#Region "IMontagesystem"

        ''' <summary>
        ''' Fixed edge distance of the end clamp, 0.02 m.
        ''' </summary>
        Public ReadOnly Property EndklemmAbstand_m() As Decimal Implements IEindimensionalesGestellsystem.EndklemmAbstand_m
            Get
                Return CDec(0.02)
            End Get
        End Property

        ''' <summary>
        ''' Returns zero, so any hook count derived from area comes out as zero for this frame.
        ''' </summary>
        Public ReadOnly Property HakenProQm() As Decimal Implements IEindimensionalesGestellsystem.HakenProQm
            Get
                Return Decimal.Zero
            End Get
        End Property

        ''' <summary>
        ''' The 99999 returned here and by the next three members is far beyond any roof size, so
        ''' limits on cantilever, fixing spacing and rail length do not restrict this frame.
        ''' </summary>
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

        ''' <summary>
        ''' This overload ignores the spacing and direction arguments and returns the same 99999.
        ''' </summary>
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

        ''' <summary>
        ''' Rail width of 0.1 m and, below, a tolerance of 0.001 m, both reported to the
        ''' one-dimensional layout.
        ''' </summary>
        Public ReadOnly Property SchienenbreiteEindimensional_m() As Decimal Implements IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
            Get
                Return CDec(0.1)
            End Get
        End Property

        Public ReadOnly Property Toleranz_m() As Decimal Implements IEindimensionalesGestellsystem.Toleranz_m
            Get
                Return CDec(0.001)
            End Get
        End Property

#End Region

#Region "Overrides"

        ''' <summary>
        ''' Upright mounting is allowed on every roof construction; the argument is not read.
        ''' </summary>
        Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' 9999 m by 9999 m, so field size is not capped; MinimaleFelddimension_m returns 0 by 0,
        ''' so there is no lower bound either.
        ''' </summary>
        Public Overrides ReadOnly Property MaximaleFelddimension_m() As System.Drawing.SizeF
            Get
                Dim FelddimensionsSize As System.Drawing.SizeF
                FelddimensionsSize = New System.Drawing.SizeF(9999, 9999)
                Return FelddimensionsSize
            End Get
        End Property

        Public Overrides ReadOnly Property MinimaleFelddimension_m() As System.Drawing.SizeF
            Get
                Dim FelddimensionsSize As System.Drawing.SizeF
                FelddimensionsSize = New System.Drawing.SizeF(0, 0)
                Return FelddimensionsSize
            End Get
        End Property

        ''' <summary>
        ''' Cross mounting is refused for every roof construction; the argument is not read.
        ''' </summary>
        Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' A new module-field object is created on each read, so callers do not share one instance.
        ''' </summary>
        Public Overrides ReadOnly Property IModulfeld() As Galnelio.[Interface].Gestellsystem.IModulfeld
            Get
                Return New Global.Zenlalio.Modulfeld.TRICFboxOstWestAufstaenderung
            End Get
        End Property

        ''' <summary>
        ''' Gap between neighbouring units along a row: the row pitch minus a unit's width, which is
        ''' two effective module widths plus the 0.1 m gap between them. Example: pitch 3.0 m, not
        ''' upright, 1000 mm module at 10°: 3.0 − (0.1 + 2 × 0.9848) = 0.9304 m. A pitch of 2.0 m
        ''' would give a negative value, which is replaced by 0.001 m so the placement step keeps a
        ''' positive gap.
        ''' </summary>
        Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                Try
                    Dim AbstandModul1BisModul2 As Decimal
                    Dim Abstand As Decimal

                    AbstandModul1BisModul2 = CDec(Me.AbstandZwischenModulen_m + ModulAbmessungEffektiv_m(p_Hochkant).Width * 2)

                    Abstand = CDec(Me.Reihenabstand_m - CDbl(AbstandModul1BisModul2))

                    If Abstand > 0 Then Return Abstand

                    Return CDec(0.001)

                Catch ex As Exception
                    ' Any exception yields Nothing, which as a Decimal is 0; platziereModule then
                    ' steps by the unit width alone.
                    Return Nothing
                End Try
            End Get
        End Property

        Public Overrides ReadOnly Property ModulAbmessungEffektiv_m(ByVal p_Hochkant As Boolean) As System.Drawing.SizeF
            Get
                ' Width and height are taken unchanged: getModulHoehe_m (upright) and
                ' getModulBreite_m (otherwise) already project the tilted module width by the
                ' cosine of the tilt; at 10° the factor is about 0.9848.
                Dim ModulEffektDimen As New System.Drawing.SizeF(CSng(getModulBreite_m(p_Hochkant)), _
                                                          CSng(getModulHoehe_m(p_Hochkant)))
                Return ModulEffektDimen
            End Get
        End Property

        Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                ' The row gap is the middle clamp's module distance converted from mm, so 20 mm
                ' gives 0.02 m; without a middle clamp article 0.01 m is used. getMittelKlemme is
                ' called twice, once for the test and once for the value.
                If Not getMittelKlemme(Me.Modul) Is Nothing Then
                    Return CType(getMittelKlemme(Me.Modul), Global.Zenlalio.Artikel.Klemme).AbstandPVModule_mm / 1000
                Else
                    Return CDec(0.01)
                End If
            End Get
        End Property

        ''' <summary>
        ''' getAlpha, getBeta and getGamma each turn degrees into radians through Double and back to
        ''' Decimal; 10° gives about 0.174533.
        ''' </summary>
        Private Shared Function getAlpha(ByVal anstellwinkel_grad As Decimal) As Decimal

            Return CDec((CDbl(anstellwinkel_grad) * Math.PI) / 180.0#)

        End Function

        Private Shared Function getBeta(ByVal neigung_grad As Decimal) As Decimal

            Return CDec((CDbl(neigung_grad) * Math.PI) / 180.0#)

        End Function

        Private Shared Function getGamma(ByVal einfallwinkel_grad As Decimal) As Decimal

            Return CDec((CDbl(einfallwinkel_grad) * Math.PI) / 180.0#)

        End Function

        ''' <summary>
        ''' Rear panel length: effective module height times the tangent of the tilt, rounded to
        ''' five decimals. Upright, the height is already width times cosine, so the result equals
        ''' width times sine: 1000 mm at 10° gives 0.98481 × 0.17633 ≈ 0.17365 m.
        ''' </summary>
        Public Function getLaengeRueckblech_m(ByVal p_hochkant As Boolean) As Double

            Const pi As Double = Math.PI / 180
            Dim l As Double = Math.Round(ModulAbmessungEffektiv_m(p_hochkant).Height * Math.Tan(CDbl(Aufstaenderungswinkel_Grad) * pi), 5)

            Return l
        End Function

        ''' <summary>
        ''' Gap of 0.1 m between the two back-to-back modules of one unit; getEinheit places the
        ''' second module this far from the first and HorizontalAbstand_m counts it into the unit
        ''' width.
        ''' </summary>
        Private ReadOnly Property AbstandZwischenModulen_m As Double
            Get
                Return 0.1
            End Get
        End Property

        ''' <summary>
        ''' Required ballast per module: 1.35 times the sum of −Windsog and the horizontal load
        ''' divided by getMyWert for the chosen protection, minus module and frame weight, all
        ''' divided by 0.9. The suction coefficients are negative, so −Windsog adds load. Example:
        ''' Windsog −0.30, horizontal term 0.10, module 0.20, frame 0.055917: (1.35 × 0.40 −
        ''' 0.255917) / 0.9 ≈ 0.3156.
        ''' </summary>
        Public Function getErfBallastProModul(ByVal p_Bereich As BasisGestellZenlalio.Bereich, ByVal p_Groesser10mal10 As Boolean, ByVal p_GebaeudeHoehe As Double, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, ByVal p_Gelaendekategorie As Galnelio.Standort.Typ.Gelaendekategorie, ByVal p_VerfeinerungGk As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung) As Double

            Dim minBallast As Double
            Dim erfBallast As Double
            Dim Windsog As Double
            Dim Horizontallast As Double

            Windsog = getWindsog(p_Bereich, p_Groesser10mal10, p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)

            Horizontallast = getHorizontallastAufModulUeberall(p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)

            erfBallast = (1.35 * (-Windsog + Horizontallast / getMyWert(Me.BautenschutzAlu)) - getModulgewichtskraft_kN() - getGestellgewichtskraftProModul()) / 0.9

            ' The base class minimum is divided by 100 before comparing; Math.Max makes it the
            ' floor, so a negative required ballast returns this minimum.
            minBallast = getMindestballast_kg() / 100

            Return Math.Max(erfBallast, minBallast)

        End Function


        ''' <summary>
        ''' Spreads the module ballast over boxes by dividing by p_AnzahlBoxenProReihen_St and
        ''' multiplying by p_AnzahlBoxenProModulreihen_St; a zero divisor returns 0 before any
        ''' division. Example: 0.3156 with 4 and 2 gives 0.1578.
        ''' </summary>
        Public Function getErfBallastProBox(ByVal p_Bereich As BasisGestellZenlalio.Bereich, ByVal p_Groesser10mal10 As Boolean, ByVal p_GebaeudeHoehe As Double, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, ByVal p_Gelaendekategorie As Galnelio.Standort.Typ.Gelaendekategorie, ByVal p_VerfeinerungGk As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung, ByVal p_AnzahlBoxenProReihen_St As Integer, ByVal p_AnzahlBoxenProModulreihen_St As Integer) As Double

            If p_AnzahlBoxenProReihen_St = 0 Then Return 0
            Return getErfBallastProModul(p_Bereich, p_Groesser10mal10, p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk) / (p_AnzahlBoxenProReihen_St) * p_AnzahlBoxenProModulreihen_St
        End Function


        ''' <summary>
        ''' Extra roof load per area: module weight, frame weight and required ballast divided by
        ''' the area one module occupies, its width plus 22 mm times half the row pitch. Example:
        ''' sum 0.5716, 1000 mm module, pitch 3.0 m: 0.5716 / (1.022 × 1.5) ≈ 0.373.
        ''' </summary>
        Public Function getZusaetzlicheDachlast(ByVal p_Bereich As BasisGestellZenlalio.Bereich, ByVal p_Groesser10mal10 As Boolean, ByVal p_GebaeudeHoehe As Double, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, ByVal p_Gelaendekategorie As Galnelio.Standort.Typ.Gelaendekategorie, ByVal p_VerfeinerungGk As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung) As Double

            Return (getModulgewichtskraft_kN() + getGestellgewichtskraftProModul() + getErfBallastProModul(p_Bereich, p_Groesser10mal10, p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)) / ((CDbl(Me.Modul.Breite_mm / 1000) + 0.022) * Me.Reihenabstand_m / 2)

        End Function

        ''' <summary>
        ''' Load on one box: ballast, module weight, frame weight and optionally snow, scaled by box
        ''' spacing over module width and divided by the constant 0.299. Example: sum 0.5716,
        ''' spacing 1.68 m, width 1.0 m: 0.5716 × 1.68 / 1.0 / 0.299 ≈ 3.212.
        ''' </summary>
        Public Function Flaechenpressung(ByVal p_Bereich As BasisGestellZenlalio.Bereich, ByVal p_Groesser10mal10 As Boolean, ByVal p_inclSchneelast As Boolean, ByVal p_GebaeudeHoehe As Double, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, ByVal p_Gelaendekategorie As Galnelio.Standort.Typ.Gelaendekategorie, ByVal p_VerfeinerungGk As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung) As Double

            Dim erfBallast As Double
            Dim GestellGewicht As Double
            Dim ModulGewicht As Double
            Dim z_Modulbreite As Double
            Dim schneelast As Double
            Dim durchdringerBelastung As Double = 0

            erfBallast = getErfBallastProModul(p_Bereich, p_Groesser10mal10, p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)

            z_Modulbreite = CDbl(Me.Modul.Breite_mm / 1000)

            ModulGewicht = getModulgewichtskraft_kN()

            GestellGewicht = getGestellgewichtskraftProModul()

            ' IIf evaluates both branches, so getSchneelastProModul runs even when snow is
            ' excluded; only its value is dropped.
            schneelast = CDbl(IIf(p_inclSchneelast, getSchneelastProModul(), 0))

            durchdringerBelastung = (erfBallast + ModulGewicht + GestellGewicht + schneelast) * getMaximalabstandDerBoxen() / z_Modulbreite / 0.29900000000000004

            Return durchdringerBelastung

        End Function

        ''' <summary>
        ''' Box spacing along the row: module width plus 22 mm divided by the fractional boxes per
        ''' module, capped at 1.68 m. Example: total load 1.77 gives 1.77 / 3.57 ≈ 0.496 boxes and
        ''' 1.022 / 0.496 ≈ 2.06, so 1.68 is returned. A total load of 0 makes the Double division
        ''' infinite, and the cap still yields 1.68.
        ''' </summary>
        Private Function getMaximalabstandDerBoxen() As Double

            Return Math.Min(CDbl((Me.Modul.Breite_mm + 22) / 1000) / getAnzahlBoxenProModul(), 1.68)

        End Function

        ''' <summary>
        ''' Fractional box count per module: total factored load divided by 3.57, left unrounded
        ''' because getMaximalabstandDerBoxen divides by it.
        ''' </summary>
        Private Function getAnzahlBoxenProModul() As Double

            Return getGesamtlastProModul() / 3.57

        End Function

        ''' <summary>
        ''' Boxes in a row: length over spacing, plus one, rounded up. Example: 10 m at 1.68 m gives
        ''' 5.95 + 1 = 6.95, so 7.
        ''' </summary>
        Public Function getAnzahlBoxenProModulReihe(ByVal p_ReihenLaenge As Double) As Integer

            Return CInt(Math.Ceiling(p_ReihenLaenge / getMaximalabstandDerBoxen() + 1))

        End Function

        ''' <summary>
        ''' Mean spacing: row length less 0.33 m spread over the gaps between the boxes from
        ''' getAnzahlBoxenProModulReihe. Example: 10 m with 7 boxes gives 9.67 / 6 ≈ 1.612 m. For a
        ''' length of 0 the count is 1 and the divisor 0, so the Double result is an infinity.
        ''' </summary>
        Public Function getBoxenabstandGemittelt(ByVal p_ReihenLaenge As Double) As Double

            Return (p_ReihenLaenge - 0.33) / (getAnzahlBoxenProModulReihe(p_ReihenLaenge) - 1)
        End Function

        ''' <summary>
        ''' Gibt den Windsog, welcher Nach Innen gerichtet wirkt zurück.
        ''' </summary>
        ''' <param name="p_Bereich">Der Bereich für welcher der Windsog bestimmt wird.</param>
        ''' <param name="p_Groesser10mal10">Groesser10mal10: Länge*Breite > 100m²</param>
        ''' <param name="p_GebaeudeHoehe"></param>
        ''' <param name="p_Windlastzone"></param>
        ''' <param name="p_Gelaendekategorie"></param>
        ''' <param name="p_VerfeinerungGk"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getWindsog(ByVal p_Bereich As BasisGestellZenlalio.Bereich, ByVal p_Groesser10mal10 As Boolean, ByVal p_GebaeudeHoehe As Double, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, ByVal p_Gelaendekategorie As Galnelio.Standort.Typ.Gelaendekategorie, ByVal p_VerfeinerungGk As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung) As Double

            ' Suction is gust pressure times module area times the cosine of the tilt times a
            ' coefficient. Example: pressure 0.5, area 1.7 m², tilt 10°, Eck: 0.5 × 1.7 × 0.9848 ×
            ' −0.4 ≈ −0.335.
            Dim Windsog As Double
            Dim Boeengeschwindigkeitsdruck As Double

            Windsog = 0

            Boeengeschwindigkeitsdruck = getBoeengeschwindigkeitsdruck(p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)

            ' Eck always takes the instantaneous coefficient, so the size flag only matters for
            ' the other areas: above 10 m × 10 m they take the blended coefficient, otherwise the
            ' instantaneous one.
            If p_Bereich = Bereich.Eck Then
                Windsog = Boeengeschwindigkeitsdruck * CDbl(Me.Modul.Flaeche_qm) * getAnstellwinkelModulCos() * getSogbeiwertInstatModul(p_Bereich)
            ElseIf p_Groesser10mal10 Then
                Windsog = Boeengeschwindigkeitsdruck * CDbl(Me.Modul.Flaeche_qm) * getAnstellwinkelModulCos() * getGemSogbeiwertModul(p_Bereich)
            Else
                Windsog = Boeengeschwindigkeitsdruck * CDbl(Me.Modul.Flaeche_qm) * getAnstellwinkelModulCos() * getSogbeiwertInstatModul(p_Bereich)
            End If

            Return Windsog

        End Function

        ''' <summary>
        ''' Total factored load per module: 1.35 × module weight plus 1.5 × snow, so 0.2 and 1.0
        ''' give 0.27 + 1.5 = 1.77. It sets the box count and spacing, not the ballast.
        ''' </summary>
        Public Function getGesamtlastProModul() As Double

            Return 1.35 * getModulgewichtskraft_kN() + 1.5 * CDbl(getSchneelastProModul())

        End Function

#End Region

#Region "Sogbeiwerte"
        ''' <summary>
        ''' Instantaneous suction coefficients per area; the outer Select Case True has only Case
        ''' Else, so the inner Select alone decides. An area outside the four listed gives 0, which
        ''' makes the suction 0.
        ''' </summary>
        Private Function getSogbeiwertInstatModul(ByVal p_bereich As BasisGestellZenlalio.Bereich) As Double

            Select Case True
                Case Else
                    Select Case p_bereich
                        Case Bereich.Eck
                            Return -0.4
                        Case Bereich.Rand
                            Return -0.28
                        Case Bereich.Stoer
                            Return -0.22
                        Case Bereich.Normal
                            Return -0.12
                        Case Else
                            Return 0
                    End Select
            End Select

        End Function

        ''' <summary>
        ''' Steady coefficients; for each area they are smaller in magnitude than the instantaneous
        ''' ones, −0.32 against −0.4 at Eck.
        ''' </summary>
        Private Function getSogbeiwertStatModul(ByVal p_bereich As BasisGestellZenlalio.Bereich) As Double

            Select Case True
                Case Else
                    Select Case p_bereich
                        Case Bereich.Eck
                            Return -0.32
                        Case Bereich.Rand
                            Return -0.2
                        Case Bereich.Stoer
                            Return -0.16
                        Case Bereich.Normal
                            Return -0.09
                        Case Else
                            Return 0
                    End Select
            End Select

        End Function

        ''' <summary>
        ''' Blends instantaneous and steady values with area weights: Eck 1/3 and 2/3, Normal 0.2
        ''' and 0.8, Rand and Stoer 0.25 and 0.75. Examples: Rand 0.25 × −0.28 + 0.75 × −0.2 =
        ''' −0.22; Normal −0.024 − 0.072 = −0.096; Eck about −0.347.
        ''' </summary>
        Private Function getGemSogbeiwertModul(ByVal p_bereich As BasisGestellZenlalio.Bereich) As Double

            Select Case True
                Case Else
                    Select Case p_bereich
                        Case Bereich.Eck
                            Return 1 / 3 * getSogbeiwertInstatModul(p_bereich) + 2 / 3 * getSogbeiwertStatModul(p_bereich)
                        Case Bereich.Normal
                            Return 0.2 * getSogbeiwertInstatModul(p_bereich) + 0.8 * getSogbeiwertStatModul(p_bereich)
                        Case Bereich.Rand
                            Return 0.25 * getSogbeiwertInstatModul(p_bereich) + 0.75 * getSogbeiwertStatModul(p_bereich)
                        Case Bereich.Stoer
                            Return 0.25 * getSogbeiwertInstatModul(p_bereich) + 0.75 * getSogbeiwertStatModul(p_bereich)
                        Case Else
                            Return 0
                    End Select
            End Select

        End Function

#End Region

#Region "Modul"

        ''' <summary>
        ''' Area for the Rueckwand per module: width plus 22 mm times a fixed 0.32 m; a 1000 mm
        ''' module gives 0.32704 m².
        ''' </summary>
        Private Function getRueckwandflaecheProModul() As Double

            Return CDbl((Me.Modul.Breite_mm + 22) / 1000) * 0.32

        End Function

        ''' <summary>
        ''' Sine and cosine of the module tilt; degrees are converted with the factor 3.1415 / 180.
        ''' </summary>
        Private Function getAnstellwinkelModulSin() As Double

            Return Math.Sin(getAnstellwinkelModul() * 3.1415 / 180)

        End Function

        Private Function getAnstellwinkelModulCos() As Double

            Return Math.Cos(getAnstellwinkelModul() * 3.1415 / 180)

        End Function

        ''' <summary>
        ''' Tilt as Double, read from Aufstaenderungswinkel_Grad so both helpers follow the stored
        ''' angle.
        ''' </summary>
        Private Function getAnstellwinkelModul() As Double

            Return CDbl(Me.Aufstaenderungswinkel_Grad)
        End Function

        ''' <summary>
        ''' Sine and cosine of the fixed 75° from getAnstellwinkelRueckwand.
        ''' </summary>
        Private Function getAnstellwinkelRueckwandSin() As Double

            Return Math.Sin(getAnstellwinkelRueckwand() * 3.1415 / 180)

        End Function

        Private Function getAnstellwinkelRueckwandCos() As Double

            Return Math.Cos(getAnstellwinkelRueckwand() * 3.1415 / 180)

        End Function

        Private Function getAnstellwinkelRueckwand() As Double

            Return 75
        End Function

        ''' <summary>
        ''' Frame weight per module as a fixed 0.055917; the ballast and load formulas add it to
        ''' getModulgewichtskraft_kN, so both are in the same unit.
        ''' </summary>
        Private Function getGestellgewichtskraftProModul() As Double

            Return 0.055917

        End Function

#End Region

#Region "Anbauen"

        ''' <summary>
        ''' Lays a grid of two-module units into a roof drawing and returns True, even after an
        ''' error; a non-roof argument is ignored. Positions are worked out in mm, each unit is
        ''' shifted into place and kept only if it fits, and the stop test counts only modules this
        ''' call adds. Three modes exist: rows and columns from a lower-left generator corner, rows
        ''' and columns from a roof edge, and filling the selected area.
        ''' </summary>
        Public Overrides Function platziereModule(ByVal addModulparameter As Galnelio.[Interface].Gestellsystem.addModuleParameter, ByRef p_roofelemente As Object) As Boolean
            Try

                If TypeOf p_roofelemente Is Galnelio.Dachzeichnung.RoofElemente Then

                    Dim re As Galnelio.Dachzeichnung.RoofElemente
                    re = DirectCast(p_roofelemente, Galnelio.Dachzeichnung.RoofElemente)

                    ' Abstände zwischen den Generatoreinheiten in mm
                    Dim horizontalAbstand_mm As Integer = CInt(HorizontalAbstand_m(addModulparameter.ModulMontageHochkant) * 1000)
                    ' Both gaps use the orientation flag of the parameters; CInt rounds, so 0.9304
                    ' m becomes 930 mm.
                    Dim vertikalAbstand_mm As Integer = CInt(VertikalAbstand_m(addModulparameter.ModulMontageHochkant) * 1000)

                    ' A drawing coordinate minus its offset, divided by factor, gives cm, and
                    ' times 10 gives mm. Example: X 250, offset 50, factor 2 gives 1000 mm.
                    Dim factor As Double = re.GetFactor()

                    ' Lage des gewählten Bereichs in mm
                    Dim bereichLinks_mm As Integer = CInt((addModulparameter.Bereich.Location.X - re.OffsetXTemp_cm) / factor * 10)
                    Dim bereichOben_mm As Integer = CInt((addModulparameter.Bereich.Location.Y - re.OffsetYTemp_cm) / factor * 10)
                    Dim bereichRechts_mm As Integer = CInt((addModulparameter.Bereich.Location.X - re.OffsetXTemp_cm + addModulparameter.Bereich.Width) / factor * 10)
                    Dim bereichUnten_mm As Integer = CInt((addModulparameter.Bereich.Location.Y - re.OffsetYTemp_cm + addModulparameter.Bereich.Height) / factor * 10)
                    Dim bereichBreite_mm As Integer = bereichRechts_mm - bereichLinks_mm
                    Dim bereichHoehe_mm As Integer = bereichUnten_mm - bereichOben_mm

                    ' A template unit supplies width and height for the step sizes; the real units
                    ' are built anew inside the loop.
                    Dim einheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = getEinheit(re, False)

                    ' Step from one unit to the next is unit size plus gap, for example 3500 mm +
                    ' 930 mm = 4430 mm.
                    Dim schrittX_mm As Integer = CInt(einheit.Width_cm * 10 + horizontalAbstand_mm)
                    Dim schrittY_mm As Integer = CInt(einheit.Height_cm * 10 + vertikalAbstand_mm)

                    ' The versatz values are subtracted from each loop position; modes that step
                    ' backwards set them to one full step so that the position marks the far edge
                    ' of the unit.
                    Dim versatzX_mm As Integer = 0
                    Dim versatzY_mm As Integer = 0
                    Dim startX_mm As Integer = 0
                    Dim startY_mm As Integer = 0
                    Dim endeX_mm As Integer = 0
                    Dim endeY_mm As Integer = 0

                    ' Corner mode needs no start position, no full-roof request, a positive corner
                    ' and positive row and column counts.
                    If addModulparameter.StartPosition Is Nothing AndAlso Not addModulparameter.DachVoll _
                        AndAlso addModulparameter.LinkeUntereGeneratoreckeVonObenLinksX_cm > 0 _
                        AndAlso addModulparameter.LinkeUntereGeneratoreckeVonObenLinksY_cm > 0 _
                        AndAlso addModulparameter.Reihen > 0 AndAlso addModulparameter.Spalten > 0 Then

                        ' Beginn an der linken unteren Generatorecke
                        startX_mm = CInt(addModulparameter.LinkeUntereGeneratoreckeVonObenLinksX_cm * 10)
                        ' The corner is the unit's lower-left, so one unit height is subtracted to
                        ' reach its top edge; rows then grow upward with the negated Y step.
                        startY_mm = CInt(addModulparameter.LinkeUntereGeneratoreckeVonObenLinksY_cm * 10 - einheit.Height_cm * 10)
                        ' Spalten is halved and rounded up to get the number of unit steps: 5
                        ' gives 3, so the end lies at start + 3 × step − gap.
                        endeX_mm = CInt(startX_mm + Math.Ceiling(addModulparameter.Spalten / 2) * (einheit.Width_cm * 10 + horizontalAbstand_mm)) - horizontalAbstand_mm
                        ' The Y end lies Reihen − 1 steps above the start, minus one more gap;
                        ' with 1 row the end is start − gap, so only the start row runs.
                        endeY_mm = CInt(startY_mm - (addModulparameter.Reihen - 1) * (einheit.Height_cm * 10 + vertikalAbstand_mm)) - vertikalAbstand_mm
                        schrittY_mm = schrittY_mm * -1

                    ElseIf addModulparameter.StartPosition IsNot Nothing AndAlso Not addModulparameter.DachVoll _
                        AndAlso addModulparameter.Reihen > 0 AndAlso addModulparameter.Spalten > 0 Then

                        ' Feste Anzahl von Reihen und Spalten, ausgehend vom Dachrand
                        Select Case addModulparameter.StartPosition

                            ' LINKSOBEN starts 200 mm inside the left margin and at the top
                            ' margin; the loop position is already the unit's top-left, so no
                            ' offset is needed.
                            Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSOBEN
                                startX_mm = CInt(re.RandLinks_cm * 10 + 200)
                                startY_mm = CInt(re.RandOben_cm * 10)
                                endeX_mm = CInt(startX_mm + Math.Ceiling(addModulparameter.Spalten / 2) * (einheit.Width_cm * 10 + horizontalAbstand_mm)) - horizontalAbstand_mm
                                endeY_mm = CInt(startY_mm + (addModulparameter.Reihen - 1) * (einheit.Height_cm * 10 + vertikalAbstand_mm))

                            ' LINKSUNTEN starts at the bottom margin and walks up; versatzY of one
                            ' step puts each unit's top a full step above the loop position.
                            Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSUNTEN
                                startX_mm = CInt(re.RandLinks_cm * 10 + 200)
                                startY_mm = CInt(re.RoofBottom_mm - re.RandUnten_cm * 10)
                                endeX_mm = CInt(startX_mm + Math.Ceiling(addModulparameter.Spalten / 2) * (einheit.Width_cm * 10 + horizontalAbstand_mm)) - horizontalAbstand_mm
                                endeY_mm = CInt(startY_mm - (addModulparameter.Reihen - 1) * (einheit.Height_cm * 10 + vertikalAbstand_mm)) - vertikalAbstand_mm
                                versatzY_mm = schrittY_mm
                                schrittY_mm = schrittY_mm * -1

                            ' RECHTSOBEN starts at the right margin and walks left; subtracting
                            ' one step leaves each unit's right edge one gap short of the loop
                            ' position.
                            Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSOBEN
                                startX_mm = CInt(re.Roofright_mm - re.RandRechts_cm * 10)
                                startY_mm = CInt(re.RandOben_cm * 10)
                                endeX_mm = CInt(re.Roofright_mm - re.RandRechts_cm * 10 - Math.Ceiling(addModulparameter.Spalten / 2) * (einheit.Width_cm * 10 + horizontalAbstand_mm))
                                endeY_mm = CInt(startY_mm + (addModulparameter.Reihen - 1) * (einheit.Height_cm * 10 + vertikalAbstand_mm))
                                versatzX_mm = schrittX_mm
                                schrittX_mm = schrittX_mm * -1

                            ' RECHTSUNTEN combines both: leftward and upward steps, each offset by
                            ' one full step.
                            Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSUNTEN
                                startX_mm = CInt(re.Roofright_mm - re.RandRechts_cm * 10)
                                startY_mm = CInt(re.RoofBottom_mm - re.RandUnten_cm * 10)
                                endeX_mm = CInt(re.Roofright_mm - re.RandRechts_cm * 10 - Math.Ceiling(addModulparameter.Spalten / 2) * (einheit.Width_cm * 10 + horizontalAbstand_mm))
                                endeY_mm = CInt(startY_mm - (addModulparameter.Reihen - 1) * (einheit.Height_cm * 10 + vertikalAbstand_mm)) - vertikalAbstand_mm
                                versatzX_mm = schrittX_mm
                                schrittX_mm = schrittX_mm * -1
                                versatzY_mm = schrittY_mm
                                schrittY_mm = schrittY_mm * -1

                            ' ZENTRIERT fits as many whole steps as the area allows, with one gap
                            ' fewer than units, and splits the remainder. Example: width 10000 mm,
                            ' gap 930, step 4430: floor(10930 / 4430) = 2 units, 7930 mm used,
                            ' 2070 left, so the grid starts 1035 mm in and ends 1035 mm before the
                            ' right edge. Reihen and Spalten are not used here.
                            Case Galnelio.Dachzeichnung.Typ.StartPosition.ZENTRIERT
                                Dim anzahlSpalten As Integer = CInt(Math.Floor((bereichBreite_mm + horizontalAbstand_mm) / schrittX_mm))
                                Dim anzahlReihen As Integer = CInt(Math.Floor((bereichHoehe_mm + vertikalAbstand_mm) / schrittY_mm))
                                Dim belegteBreite_mm As Integer = anzahlSpalten * schrittX_mm - horizontalAbstand_mm
                                Dim belegteHoehe_mm As Integer = anzahlReihen * schrittY_mm - vertikalAbstand_mm
                                Dim restBreite_mm As Integer = bereichBreite_mm - belegteBreite_mm
                                Dim restHoehe_mm As Integer = bereichHoehe_mm - belegteHoehe_mm
                                startX_mm = bereichLinks_mm + CInt(restBreite_mm / 2)
                                startY_mm = bereichOben_mm + CInt(restHoehe_mm / 2)
                                endeX_mm = bereichRechts_mm - CInt(restBreite_mm / 2)
                                endeY_mm = bereichUnten_mm - CInt(restHoehe_mm / 2)

                            ' UNBEKANNT starts from the coordinate in the parameters and steps
                            ' upward to the area's top and rightward to its right edge.
                            Case Galnelio.Dachzeichnung.Typ.StartPosition.UNBEKANNT
                                startX_mm = addModulparameter.StartKoordinate_mm.X
                                startY_mm = addModulparameter.StartKoordinate_mm.Y
                                endeX_mm = bereichRechts_mm
                                endeY_mm = bereichOben_mm
                                versatzY_mm = schrittY_mm
                                schrittY_mm = schrittY_mm * -1

                        End Select

                    Else

                        ' Den gewählten Bereich füllen
                        Select Case addModulparameter.StartPosition

                            ' Fill mode: the chosen corner of the area is the start and the
                            ' opposite corner the end, with the same one-step offsets for backward
                            ' directions as in edge mode. This branch also runs for full-roof
                            ' requests and when rows or columns are 0.
                            Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSOBEN
                                startX_mm = bereichLinks_mm
                                startY_mm = bereichOben_mm
                                endeX_mm = bereichRechts_mm
                                endeY_mm = bereichUnten_mm

                            Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSUNTEN
                                startX_mm = bereichLinks_mm
                                startY_mm = bereichUnten_mm
                                endeX_mm = bereichRechts_mm
                                endeY_mm = bereichOben_mm
                                versatzY_mm = schrittY_mm
                                schrittY_mm = schrittY_mm * -1

                            Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSOBEN
                                startX_mm = bereichRechts_mm
                                startY_mm = bereichOben_mm
                                endeX_mm = bereichLinks_mm
                                endeY_mm = bereichUnten_mm
                                versatzX_mm = schrittX_mm
                                schrittX_mm = schrittX_mm * -1

                            Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSUNTEN
                                startX_mm = bereichRechts_mm
                                startY_mm = bereichUnten_mm
                                endeX_mm = bereichLinks_mm
                                endeY_mm = bereichOben_mm
                                versatzX_mm = schrittX_mm
                                schrittX_mm = schrittX_mm * -1
                                versatzY_mm = schrittY_mm
                                schrittY_mm = schrittY_mm * -1

                            ' Same centring as in edge mode, applied to the selected area.
                            Case Galnelio.Dachzeichnung.Typ.StartPosition.ZENTRIERT
                                Dim anzahlSpalten As Integer = CInt(Math.Floor((bereichBreite_mm + horizontalAbstand_mm) / schrittX_mm))
                                Dim anzahlReihen As Integer = CInt(Math.Floor((bereichHoehe_mm + vertikalAbstand_mm) / schrittY_mm))
                                Dim belegteBreite_mm As Integer = anzahlSpalten * schrittX_mm - horizontalAbstand_mm
                                Dim belegteHoehe_mm As Integer = anzahlReihen * schrittY_mm - vertikalAbstand_mm
                                Dim restBreite_mm As Integer = bereichBreite_mm - belegteBreite_mm
                                Dim restHoehe_mm As Integer = bereichHoehe_mm - belegteHoehe_mm
                                startX_mm = bereichLinks_mm + CInt(restBreite_mm / 2)
                                startY_mm = bereichOben_mm + CInt(restHoehe_mm / 2)
                                endeX_mm = bereichRechts_mm - CInt(restBreite_mm / 2)
                                endeY_mm = bereichUnten_mm - CInt(restHoehe_mm / 2)

                            Case Galnelio.Dachzeichnung.Typ.StartPosition.UNBEKANNT
                                startX_mm = addModulparameter.StartKoordinate_mm.X
                                startY_mm = addModulparameter.StartKoordinate_mm.Y
                                endeX_mm = bereichRechts_mm
                                endeY_mm = bereichOben_mm
                                versatzY_mm = schrittY_mm
                                schrittY_mm = schrittY_mm * -1

                        End Select

                    End If

                    ' Module count before placing, so the stop test measures only what this call
                    ' adds.
                    Dim anzahlModuleVorher As Integer = re.ListePVModule.Count

                    ' With a negative step a For loop runs while the position stays at or above
                    ' the end, which is how the backward modes terminate.
                    For posX_mm As Integer = startX_mm To endeX_mm Step schrittX_mm

                        For posY_mm As Integer = startY_mm To endeY_mm Step schrittY_mm

                            ' Each position gets a fresh unit, because
                            ' korrigiere_Positionen_und_Ausrichtung_der_PV_Module moves the
                            ' modules of the unit it receives.
                            Dim neueEinheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = getEinheit(re, False)

                            neueEinheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(neueEinheit, posX_mm - versatzX_mm, posY_mm - versatzY_mm, factor, re.OffsetXTemp_cm, re.OffsetYTemp_cm, re, re.RoofpointSize_cm)

                            ' A unit that does not fit is dropped without notice and the loop
                            ' moves on, leaving that position empty.
                            fuege_Einheit_und_Module_hinzu(neueEinheit, re)

                            ' Two modules per unit, so the limit is rows × columns × 2. Only the
                            ' modules this call added count, not those already on the roof. Exit
                            ' For here leaves only the row loop.
                            If addModulparameter.AnzModul < Integer.MaxValue AndAlso re.ListePVModule.Count - anzahlModuleVorher >= addModulparameter.Reihen * addModulparameter.Spalten * 2 Then
                                ' With Reihen or Spalten at 0 the product is 0, so the outer test
                                ' passes after any unit and the stop then depends on the roof's
                                ' total module count reaching AnzModul; AnzModul at
                                ' Integer.MaxValue disables the stop.
                                If (addModulparameter.Reihen <> 0 AndAlso addModulparameter.Spalten <> 0) OrElse addModulparameter.AnzModul <= re.ListePVModule.Count Then Exit For
                            End If

                        Next

                        ' The same test after the row loop, so reaching the limit ends the column
                        ' loop too.
                        If addModulparameter.AnzModul < Integer.MaxValue AndAlso re.ListePVModule.Count - anzahlModuleVorher >= addModulparameter.Reihen * addModulparameter.Spalten * 2 Then
                            If (addModulparameter.Reihen <> 0 AndAlso addModulparameter.Spalten <> 0) OrElse addModulparameter.AnzModul <= re.ListePVModule.Count Then Exit For
                        End If

                    Next

                    ' RoofScale(1) is called once placement ends, here and in the error path
                    ' below.
                    re.RoofScale(1)

                End If

                Return True

            Catch ex As Exception
                ' The units placed so far stay; True keeps the roof from laying its own grid beside them.
                If TypeOf p_roofelemente Is Galnelio.Dachzeichnung.RoofElemente Then CType(p_roofelemente, Galnelio.Dachzeichnung.RoofElemente).RoofScale(1)
                Return True
            End Try

        End Function

        ''' <summary>
        ''' Moves every module of the unit from its template position by the given mm offset and
        ''' sets its drawing location. The location is computed from the old PositionInMM before
        ''' that is overwritten, so the two assignments must stay in this order.
        ''' </summary>
        Private Shared Function korrigiere_Positionen_und_Ausrichtung_der_PV_Module(ByVal einheit As Object, _
                ByVal x_Pos_mm As Integer, ByVal y_Pos_mm As Integer, _
                ByVal factor As Double, ByVal offset_X_cm As Integer, _
               ByVal offset_y_cm As Integer, _
               ByVal re As Object, ByVal roofpointsize_cm As Single) _
           As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit

            Dim add_Ausrichtung_von_NeuerExpansion_Grad As Integer

            Dim modul As Galnelio.Dachzeichnung.Controls.PVModul

            ' Drawing location is (mm + offset mm) × factor / 10 + offset_cm, the inverse of the
            ' conversion in platziereModule: 1000 mm at factor 2 and offset 50 gives 250. The
            ' stored mm position is then shifted back by roofpointsize_cm × 10, which addModul
            ' passes as 0.
            For Each modul In DirectCast(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit).PV_Module

                ' Darstellungsposition
                modul.Location = New System.Drawing.Point(CInt((modul.PositionInMM.X + x_Pos_mm) * factor / 10 + offset_X_cm), _
                                                          CInt((modul.PositionInMM.Y + y_Pos_mm) * factor / 10 + offset_y_cm))

                ' Position in mm
                modul.PositionInMM = New System.Drawing.Point(CInt(modul.PositionInMM.X + x_Pos_mm - roofpointsize_cm * 10), _
                                                              CInt(modul.PositionInMM.Y + y_Pos_mm - roofpointsize_cm * 10))

                ' On a roof that is not Dachparallel each module is turned by 180 minus the roof's
                ' azimuth; at 200° the modules at 270° and 90° become 250° and 70°.
                If Not CType(re, Galnelio.Dachzeichnung.RoofElemente).parentRoof.Dachparallel Then
                    ' neue Ausrichtung = alte Ausrichtung + differenz aus beiden
                    add_Ausrichtung_von_NeuerExpansion_Grad = 180 - CType(re, Galnelio.Dachzeichnung.RoofElemente).parentRoof.Ausrichtung_grad

                    modul.Ausrichtung_Grad = modul.Ausrichtung_Grad + add_Ausrichtung_von_NeuerExpansion_Grad
                End If
            Next

            Return DirectCast(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)

        End Function

        ''' <summary>
        ''' Fügt die Einheit samt ihren Modulen dem Dach hinzu, sofern die Einheit passt.
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared Sub fuege_Einheit_und_Module_hinzu(ByVal einheit As Object, ByRef re As Galnelio.Dachzeichnung.RoofElemente)

            ' A unit is kept only when einheit_passt accepts it; then the unit and its modules are
            ' appended, which raises ListePVModule.Count for the stop test in platziereModule.
            If einheit_passt(einheit, re, False, False) Then

                re.PvGeneratorEinheiten.Add(DirectCast(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit))

                Dim modul As Galnelio.Dachzeichnung.Controls.PVModul
                For Each modul In DirectCast(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit).PV_Module
                    re.ListePVModule.Add(modul)
                Next

                If Not re.PvGeneratorEinheiten.Contains(DirectCast(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)) Then
                    re.PvGeneratorEinheiten.Add(DirectCast(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit))
                End If

            End If

        End Sub

        ''' <summary>
        ''' For each selected unit, adds p_anZahlAnzubauenderModule new units in one direction, then
        ''' refreshes the roof once. The argument is cast directly, so a non-roof object throws
        ''' here.
        ''' </summary>
        Public Overrides Function addModul(ByVal p_richtung As Galnelio.Typ.Richtung, ByVal p_anZahlAnzubauenderModule As Integer, ByVal roofElemente As Object) As Boolean

            Dim re As Galnelio.Dachzeichnung.RoofElemente

            ' liste ausgewählter Generatoreinheiten
            Dim einheiten As List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)

            Dim factor As Double
            Dim horizontalAbstand_mm As Integer
            Dim vertikalAbstand_mm As Integer

            re = DirectCast(roofElemente, Galnelio.Dachzeichnung.RoofElemente)

            einheiten = re.getSelectedPvGeneratorEinheiten()

            factor = re.GetFactor()

            For Each aktuelleEinheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit In einheiten

                ' Gaps use the not-upright orientation regardless of how units were placed, and
                ' are recomputed for every selected unit.
                horizontalAbstand_mm = CInt(HorizontalAbstand_m(False) * 1000)
                vertikalAbstand_mm = CInt(VertikalAbstand_m(False) * 1000)

                Select Case p_richtung

                    Case Galnelio.Typ.Richtung.LINKS

                        ' Each new position is measured from the selected unit, index × (gap +
                        ' unit width), so successive units do not overlap. Example: Left 100 cm,
                        ' width 350 cm, gap 930 mm, RECHTS index 1: 1000 + 930 + 3500 = 5430 mm.
                        For indexspalte As Integer = 1 To p_anZahlAnzubauenderModule
                            Dim einheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = getEinheit(re, False)
                            Dim x_Pos_mm As Integer = CInt(aktuelleEinheit.Left_cm * 10 - indexspalte * horizontalAbstand_mm - indexspalte * einheit.Width_cm * 10)
                            Dim y_Pos_mm As Integer = CInt(aktuelleEinheit.Top_cm * 10)
                            einheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(einheit, x_Pos_mm, y_Pos_mm, factor, re.OffsetXTemp_cm, re.OffsetYTemp_cm, re, 0)
                            fuege_Einheit_und_Module_hinzu(einheit, re)
                        Next

                    Case Galnelio.Typ.Richtung.RECHTS

                        For indexspalte As Integer = 1 To p_anZahlAnzubauenderModule
                            Dim einheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = getEinheit(re, False)
                            Dim x_Pos_mm As Integer = CInt(aktuelleEinheit.Left_cm * 10 + indexspalte * horizontalAbstand_mm + indexspalte * einheit.Width_cm * 10)
                            Dim y_Pos_mm As Integer = CInt(aktuelleEinheit.Top_cm * 10)
                            einheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(einheit, x_Pos_mm, y_Pos_mm, factor, re.OffsetXTemp_cm, re.OffsetYTemp_cm, re, 0)
                            fuege_Einheit_und_Module_hinzu(einheit, re)
                        Next

                    ' OBEN and UNTEN step by row gap plus unit height along Y and keep the
                    ' selected unit's left edge.
                    Case Galnelio.Typ.Richtung.OBEN

                        For indexzeile As Integer = 1 To p_anZahlAnzubauenderModule
                            Dim einheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = getEinheit(re, False)
                            Dim x_Pos_mm As Integer = CInt(aktuelleEinheit.Left_cm * 10)
                            Dim y_Pos_mm As Integer = CInt(aktuelleEinheit.Top_cm * 10 - indexzeile * vertikalAbstand_mm - indexzeile * einheit.Height_cm * 10)
                            einheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(einheit, x_Pos_mm, y_Pos_mm, factor, re.OffsetXTemp_cm, re.OffsetYTemp_cm, re, 0)
                            fuege_Einheit_und_Module_hinzu(einheit, re)
                        Next

                    Case Galnelio.Typ.Richtung.UNTEN

                        For indexzeile As Integer = 1 To p_anZahlAnzubauenderModule
                            Dim einheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = getEinheit(re, False)
                            Dim x_Pos_mm As Integer = CInt(aktuelleEinheit.Left_cm * 10)
                            Dim y_Pos_mm As Integer = CInt(aktuelleEinheit.Top_cm * 10 + indexzeile * vertikalAbstand_mm + indexzeile * einheit.Height_cm * 10)
                            einheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(einheit, x_Pos_mm, y_Pos_mm, factor, re.OffsetXTemp_cm, re.OffsetYTemp_cm, re, 0)
                            fuege_Einheit_und_Module_hinzu(einheit, re)
                        Next

                End Select

            Next

            ' After all additions the roof is updated, the project monitor refreshed and
            ' RoofScale(1) called, once per call rather than per unit.
            re.UpdateRoof()

            re.UpdateProjektMonitor12(True, False, False)

            re.RoofScale(1)

            Return True

        End Function

#End Region

#Region "Getter und Setter"
        ''' <summary>
        ''' Gibt die Modulhöhe zurück
        ''' </summary>
        ''' <param name="p_Hochkant">Pflichtparameter, der angibt, ob Hochkant oder Querkant gemessen wird. True: Hochkant (1.Dimension)   False: Querkant (2.Dimension)</param>
        ''' <returns>Modulhöhe in Metern</returns>
        Friend Overrides Function getModulHoehe_m(ByVal p_Hochkant As Boolean) As Decimal
            ' With tilt 0 the cosine is 1 and the upright height equals the full module width.
            If p_Hochkant Then
                Dim winkel_Grad As Double = CDbl(Me.Aufstaenderungswinkel_Grad)
                Return CDec(CDbl(Me.Modul.Breite_mm / 1000) * Math.Cos(winkel_Grad * Math.PI / 180))
            End If
            Return Me.Modul.Laenge_mm / 1000
        End Function

        ''' <summary>
        ''' Gibt die Modulbreite zurück
        ''' </summary>
        ''' <param name="p_Hochkant">Pflichtparameter, der angibt, ob Hochkant oder Querkant gemessen wird. True: Hochkant (1.Dimension)   False: Querkant (2.Dimension)</param>
        ''' <returns>Modulbreite in Metern</returns>
        Friend Overrides Function getModulBreite_m(ByVal p_Hochkant As Boolean) As Decimal
            ' Mirror of getModulHoehe_m: upright the full length is the width, otherwise the
            ' projected width. A 1700 × 1000 mm module at 10° is 1.7 × 0.9848 m upright and 0.9848
            ' × 1.7 m otherwise.
            If p_Hochkant Then
                Return Me.Modul.Laenge_mm / 1000
            End If
            Dim winkel_Grad As Double = CDbl(Me.Aufstaenderungswinkel_Grad)
            Return CDec(CDbl(Me.Modul.Breite_mm / 1000) * Math.Cos(winkel_Grad * Math.PI / 180))
        End Function

        ''' <summary>
        ''' Builds one generator unit with two modules in a single row, both tilted by the frame
        ''' angle: the first faces 270° at the origin, the second faces 90° one module width plus
        ''' 100 mm to the right. Example: a 1700 × 1000 mm module at 10° gives sizes of 1700 × 985
        ''' mm and the second module at x = 1800.
        ''' </summary>
        Public Function getEinheit(ByVal re As Galnelio.Dachzeichnung.RoofElemente, ByVal mitRoofPointVersatz As Boolean) As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit
            Dim modulYReihenliste As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim berechneteModulSize_mm As System.Drawing.Size
            Dim generatoreinheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit
            Dim istHochkant As Boolean
            Dim modul1 As Galnelio.Dachzeichnung.Controls.PVModul
            Dim modul3 As Galnelio.Dachzeichnung.Controls.PVModul
            Dim modul2_LinksUnten_verschiebung_mm As System.Drawing.Point
            Dim modulZeilenListe As System.Collections.Generic.List(Of System.Collections.Generic.IList(Of Galnelio.Dachzeichnung.Controls.PVModul))
            Dim reihenliste_modul_array As Galnelio.Dachzeichnung.Controls.PVModul()
            ' Orientation is fixed to upright here; mitRoofPointVersatz is only passed on to the
            ' module factory.
            istHochkant = True
            berechneteModulSize_mm = New System.Drawing.Size(CInt(getModulBreite_m(istHochkant) * 1000), CInt(getModulHoehe_m(istHochkant) * 1000))
            modul1 = Me.erzeugeModulAnLocationUndPosition(re, istHochkant, New System.Drawing.Point(0, 0), berechneteModulSize_mm, mitRoofPointVersatz)
            modul1.Ausrichtung_Grad = 270
            modul1.NeigungGrad = CDbl(Me.Aufstaenderungswinkel_Grad)
            modul2_LinksUnten_verschiebung_mm = New System.Drawing.Point(CInt(modul1.sizeInMM.Width + (AbstandZwischenModulen_m * 1000)), 0)
            modul3 = Me.erzeugeModulAnLocationUndPosition(re, istHochkant, modul2_LinksUnten_verschiebung_mm, berechneteModulSize_mm, mitRoofPointVersatz)
            modul3.Ausrichtung_Grad = 90
            modul3.NeigungGrad = CDbl(Me.Aufstaenderungswinkel_Grad)
            ' An array with upper bound 1 holds the two modules; it becomes the single row, and
            ' that row is the only entry of the line list the control receives.
            reihenliste_modul_array = New Galnelio.Dachzeichnung.Controls.PVModul(1) {}
            reihenliste_modul_array(0) = modul1
            reihenliste_modul_array(1) = modul3
            modulYReihenliste = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)(reihenliste_modul_array)
            modulZeilenListe = New List(Of IList(Of Galnelio.Dachzeichnung.Controls.PVModul))
            modulZeilenListe.Add(modulYReihenliste)
            generatoreinheit = Nothing
            generatoreinheit = New GeneratorEinheitControl(modulYReihenliste, modulZeilenListe)
            Return generatoreinheit
        End Function

#End Region

#Region "Hilfsfunktionen_fuer_addModul"
        ''' <summary>
        ''' A unit fits when all its modules fit on the roof and it is not blocked; the blocking
        ''' test returns True, so the roof test decides.
        ''' </summary>
        Private Shared Function einheit_passt(ByVal einheit As Object, ByVal re As Object, ByVal modulfeld_passt As Boolean, ByVal modulspalte_passt As Boolean) As Boolean

            If Not (einheit_passt_aufsDach(einheit, re, modulfeld_passt, modulspalte_passt)) Then Return False
            If Not (einheit_wird_nicht_blockiert(einheit, re)) Then Return False

            Return True

        End Function

        Private Shared Function einheit_passt_aufsDach(ByVal einheit As Object, ByVal re As Object, ByVal modulfeld_passt As Boolean, ByVal modulspalte_passt As Boolean) As Boolean
            Dim pvmodul As Galnelio.Dachzeichnung.Controls.PVModul

            einheit_passt_aufsDach = True

            For Each pvmodul In DirectCast(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit).PV_Module

                ' Each module is tested against the free virtual and valid real regions, fetched
                ' again for every module; the first failure ends the loop with False.
                If Not CType(re, Galnelio.Dachzeichnung.RoofElemente).ModulPasst(modulfeld_passt, modulspalte_passt, pvmodul, CType(re, Galnelio.Dachzeichnung.RoofElemente).GetRegionFreeVirtual(), CType(re, Galnelio.Dachzeichnung.RoofElemente).GetRegionValidReal(Decimal.Zero, False)) Then
                    einheit_passt_aufsDach = False
                    Exit For
                End If
            Next
        End Function

        Private Shared Function einheit_wird_nicht_blockiert(ByVal einheit As Object, ByVal re As Object) As Boolean

            einheit_wird_nicht_blockiert = True

        End Function

#End Region

#Region "Copy"

        ''' <summary>
        ''' Hiermit kann das Gestell eine Kopie von sich selbst zurückgeben
        ''' </summary>
        ''' <returns>Kopie von sich selbst</returns>
        ''' <remarks></remarks>
        Public Overrides Function Copy() As Object

            ' Copy goes through the copy constructor, so a field added to this class must also be
            ' copied there.
            Return New TRICFboxOstWestAufstaenderung(Me)

        End Function

#End Region

#Region "XML"

        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean

            ' Each known element name fills one field and returns True; any other name goes to the
            ' base class, whose result is returned. XmlConvert throws on text that is not a valid
            ' number or boolean.
            Select Case p_reader.LocalName
                Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(274356)
                    ' The tilt is parsed as Int32 to match the integer field; a value with
                    ' decimals fails to parse.
                    Me.m_TRICFBoxOstWestAufstaenderungsWinkel = System.Xml.XmlConvert.ToInt32(p_reader.ReadElementString)

                Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(163362)
                    Me.m_SonnenEinfallswinkel_Grad = System.Xml.XmlConvert.ToInt32(p_reader.ReadElementString)

                Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(274400)
                    Me.m_BreiteRevisionsgang_mm = System.Xml.XmlConvert.ToDouble(p_reader.ReadElementString)

                Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(278498)
                    Me.m_Verschattungswickel_Grad = System.Xml.XmlConvert.ToDouble(p_reader.ReadElementString)

                Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(278550)
                    Me.m_Reihenabstand_m = System.Xml.XmlConvert.ToDouble(p_reader.ReadElementString)

                Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(488260)
                    Me.m_BautenschutzAlu = System.Xml.XmlConvert.ToBoolean(p_reader.ReadElementString)

                Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(488294)
                    Me.m_BallastProBoxEckKlein = System.Xml.XmlConvert.ToDouble(p_reader.ReadElementString)

                Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(488340)
                    Me.m_BallastProBoxRandKlein = System.Xml.XmlConvert.ToDouble(p_reader.ReadElementString)

                Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(488388)
                    Me.m_BallastProBoxStoerKlein = System.Xml.XmlConvert.ToDouble(p_reader.ReadElementString)

                Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(488438)
                    Me.m_BallastProBoxNormalKlein = System.Xml.XmlConvert.ToDouble(p_reader.ReadElementString)

                Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(488490)
                    Me.m_BallastProBoxEckGross = System.Xml.XmlConvert.ToDouble(p_reader.ReadElementString)

                Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(488536)
                    Me.m_BallastProBoxRandGross = System.Xml.XmlConvert.ToDouble(p_reader.ReadElementString)

                Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(488584)
                    Me.m_BallastProBoxStoerGross = System.Xml.XmlConvert.ToDouble(p_reader.ReadElementString)

                Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(488634)
                    Me.m_BallastProBoxNormalGross = System.Xml.XmlConvert.ToDouble(p_reader.ReadElementString)

                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select

            Return True

        End Function

        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

            ' Base elements come first, then the fourteen fields here under the same keys
            ' ReadXmlSelect recognises; reading matches by name, not by position.
            MyBase.WriteXml(writer)

            ' XmlConvert.ToString writes culture-invariant text, so values read back through
            ' ReadXmlSelect independent of the machine's locale.
            writer.WriteElementString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(274356), System.Xml.XmlConvert.ToString(Me.m_TRICFBoxOstWestAufstaenderungsWinkel))
            writer.WriteElementString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(163362), System.Xml.XmlConvert.ToString(Me.m_SonnenEinfallswinkel_Grad))
            writer.WriteElementString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(274400), System.Xml.XmlConvert.ToString(Me.m_BreiteRevisionsgang_mm))
            writer.WriteElementString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(278498), System.Xml.XmlConvert.ToString(Me.m_Verschattungswickel_Grad))
            writer.WriteElementString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(278550), System.Xml.XmlConvert.ToString(Me.m_Reihenabstand_m))

            writer.WriteElementString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(488260), System.Xml.XmlConvert.ToString(Me.m_BautenschutzAlu))

            writer.WriteElementString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(488294), System.Xml.XmlConvert.ToString(Me.m_BallastProBoxEckKlein))
            writer.WriteElementString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(488340), System.Xml.XmlConvert.ToString(Me.m_BallastProBoxRandKlein))
            writer.WriteElementString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(488388), System.Xml.XmlConvert.ToString(Me.m_BallastProBoxStoerKlein))
            writer.WriteElementString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(488438), System.Xml.XmlConvert.ToString(Me.m_BallastProBoxNormalKlein))

            writer.WriteElementString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(488490), System.Xml.XmlConvert.ToString(Me.m_BallastProBoxEckGross))
            writer.WriteElementString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(488536), System.Xml.XmlConvert.ToString(Me.m_BallastProBoxRandGross))
            writer.WriteElementString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(488584), System.Xml.XmlConvert.ToString(Me.m_BallastProBoxStoerGross))
            writer.WriteElementString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(488634), System.Xml.XmlConvert.ToString(Me.m_BallastProBoxNormalGross))

        End Sub

#End Region

#Region "Equals"

        ''' <summary>
        ''' Gibt einen Boolean-Wert zurück, der angibt, ob die beiden übergebenen Systeme im Wesentlichen gleich sind.
        ''' </summary>
        ''' <param name="p1"></param>
        ''' <param name="p2"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean

            Dim t1 As TRICFboxOstWestAufstaenderung
            Dim t2 As TRICFboxOstWestAufstaenderung

            ' The base comparison runs first; when p1 is not this type its result alone decides.
            ' When it is, p2 is cast directly and must be this type too, or an
            ' InvalidCastException is thrown.
            If Not BasisGestellZenlalio.Equals(p1, p2) Then Return False

            If TypeOf p1 Is TRICFboxOstWestAufstaenderung Then
                t1 = DirectCast(p1, TRICFboxOstWestAufstaenderung)
            Else
                Return True
            End If

            t2 = DirectCast(p2, TRICFboxOstWestAufstaenderung)

            ' Fields are compared one by one with exact equality, Doubles included; the first
            ' difference returns False.
            If t1.Aufstaenderungswinkel_Grad <> t2.Aufstaenderungswinkel_Grad Then Return False
            If t1.Sonneneinfallswinkwel_Grad <> t2.Sonneneinfallswinkwel_Grad Then Return False
            If t1.BreiteRevisionsgang_mm <> t2.BreiteRevisionsgang_mm Then Return False
            If t1.Verschattungswickel_Grad <> t2.Verschattungswickel_Grad Then Return False
            If t1.Reihenabstand_m <> t2.Reihenabstand_m Then Return False
            If t1.BautenschutzAlu <> t2.BautenschutzAlu Then Return False
            If t1.BallastProBoxEckKlein <> t2.BallastProBoxEckKlein Then Return False
            If t1.BallastProBoxRandKlein <> t2.BallastProBoxRandKlein Then Return False
            If t1.BallastProBoxStoerKlein <> t2.BallastProBoxStoerKlein Then Return False
            If t1.BallastProBoxNormalKlein <> t2.BallastProBoxNormalKlein Then Return False
            If t1.BallastProBoxEckGross <> t2.BallastProBoxEckGross Then Return False
            If t1.BallastProBoxRandGross <> t2.BallastProBoxRandGross Then Return False
            If t1.BallastProBoxStoerGross <> t2.BallastProBoxStoerGross Then Return False
            If t1.BallastProBoxNormalGross <> t2.BallastProBoxNormalGross Then Return False

            Return True

        End Function

        ''' <summary>
        ''' Gibt einen Boolean-Wert zurück, der angibt, ob sich das übergebene und das aktuelle Gestell im Wesentlichen gleichen.
        ''' </summary>
        ''' <param name="obj">Das Gestell, welches mit sich selbst verglichen werden soll.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Overloads Function Equals(ByVal obj As Object) As Boolean

            ' Delegates to the shared overload with Me first, so this instance's type decides
            ' whether the fields declared here take part.
            Return Equals(Me, obj)

        End Function

#End Region

    End Class
End Namespace
