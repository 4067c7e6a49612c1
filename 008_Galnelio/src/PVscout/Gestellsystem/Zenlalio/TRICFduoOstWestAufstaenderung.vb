' Models an east-west ballasted mount in which each placement unit holds two modules tilted toward
' each other, one facing 270° and one 90°, with a fixed 0.1 m gap between them. The stored tilt
' and row spacing drive both the geometry (effective module footprint, gaps between units) and the
' load side (wind suction, ballast, roof load, contact pressure). The row spacing and the
' protection flag also choose which parts go into the bill of materials. Placement runs from
' platziereModule or addModul through getEinheit, which builds a fresh unit, then
' korrigiere_Positionen_und_Ausrichtung_der_PV_Module, which shifts it into roof coordinates, then
' fuege_Einheit_und_Module_hinzu, which stores it only if every module fits. The copy constructor,
' XML read/write and Equals all carry the same six fields of this class.
Imports System.Xml
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Standort.Typ

Namespace PVscout.Gestellsystem.Zenlalio
   Partial Public Class TRICFduoOstWestAufstaenderung
      Inherits BasisGestellZenlalio
      Implements IEindimensionalesGestellsystem

       ''' <summary>
       ''' Leaves the six fields of this class at zero or False; only the base initialisation runs.
       ''' </summary>
       Public Sub New()
           MyBase.New()
       End Sub

       Public Sub New(ByVal p_Befestigungsmittel As Global.Zenlalio.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_GelaendeKategorie As Galnelio.Standort.Typ.Gelaendekategorie, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, ByVal p_Schneelastzone As Galnelio.Standort.Typ.Schneelastzone, ByVal p_GelaendekategorieVerfeinerung As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung, ByVal p_Dachneigung_Grad As Decimal, ByVal p_Klemmsystem As Global.Zenlalio.Typ.Klemmsystem, ByVal p_Aufstaenderungswinkel_Grad As Integer, ByVal p_SonnenEinfallswinkel_Grad As Integer, ByVal p_Verschattungswickel_Grad As Double, ByVal p_Reihenabstand_m As Double, ByVal p_BautenschutzAlu As Boolean, ByVal p_Dehnungsfuge As Galnelio.Dachzeichnung.Data.Dehnungsfuge)
           ' Only base settings go to the base constructor. The tilt, sun angle, shading angle,
           ' row spacing and protection flag stay in this class. BreiteRevisionsgang_mm stays 0
           ' until it is set through its property or read from XML.
           MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_GelaendeKategorie, p_Windlastzone, p_Schneelastzone, p_GelaendekategorieVerfeinerung, p_Dachneigung_Grad, p_Klemmsystem, 0, p_Dehnungsfuge)
           ' The integer tilt is stored in a Decimal field, so objects built here always carry
           ' whole degrees into Aufstaenderungswinkel_Grad and the trigonometry below.
           m_AufstaenderungWinkel = p_Aufstaenderungswinkel_Grad
           m_SonnenEinfallswinkel_Grad = p_SonnenEinfallswinkel_Grad
           m_Verschattungswickel_Grad = p_Verschattungswickel_Grad
           m_Reihenabstand_m = p_Reihenabstand_m
           m_BautenschutzAlu = p_BautenschutzAlu
       End Sub

       ''' <summary>
       ''' Used by Copy; copies all six fields of this class after the base constructor has copied
       ''' its own state.
       ''' </summary>
       Public Sub New(ByVal p_Vorlage As TRICFduoOstWestAufstaenderung)
           MyBase.New(p_Vorlage)
           m_SonnenEinfallswinkel_Grad = p_Vorlage.m_SonnenEinfallswinkel_Grad
           m_Verschattungswickel_Grad = p_Vorlage.m_Verschattungswickel_Grad
           m_Reihenabstand_m = p_Vorlage.m_Reihenabstand_m
           m_BreiteRevisionsgang_mm = p_Vorlage.m_BreiteRevisionsgang_mm
           m_BautenschutzAlu = p_Vorlage.m_BautenschutzAlu
           m_AufstaenderungWinkel = p_Vorlage.m_AufstaenderungWinkel
       End Sub

       Private m_SonnenEinfallswinkel_Grad As Integer
       Private m_Verschattungswickel_Grad As Double
       Private m_Reihenabstand_m As Double
       ''' <summary>
       ''' Element names shared by ReadXmlSelect and WriteXml; renaming one sends stored data under
       ''' the old name to the base reader instead.
       ''' </summary>
       Private Const _Aufstaenderungswinkel_Grad As String = "Aufstaenderungswinkel_Grad"
       Private Const _Sonneneinfallswinkel_Grad As String = "SonnenEinfallswinkel_Grad"
       Private Const _BreiteRevisionsgang_mm As String = "BreiteRevisionsgang_mm"
       Private Const _Verschattungswickel_Grad As String = "Verschattungswickel_Grad"
       Private Const _Reihenabstand_m As String = "Reihenabstand_m"
       Private Const _BautenschutzAlu As String = "BautenschutzAlu"
       Private m_BreiteRevisionsgang_mm As Double
       Private m_BautenschutzAlu As Boolean
       ''' <summary>
       ''' Declared Decimal, though both constructors and ReadXmlSelect only ever supply whole
       ''' numbers.
       ''' </summary>
       Private m_AufstaenderungWinkel As Decimal

      Public Property Sonneneinfallswinkwel_Grad As Integer
         Get
            Return m_SonnenEinfallswinkel_Grad
         End Get
         Set(value As Integer)
            m_SonnenEinfallswinkel_Grad = value
         End Set
      End Property

      Public Property BreiteRevisionsgang_mm As Double
         Get
            Return m_BreiteRevisionsgang_mm
         End Get
         Set(value As Double)
            m_BreiteRevisionsgang_mm = value
         End Set
      End Property

      Public Property Verschattungswickel_Grad As Double
         Get
            Return m_Verschattungswickel_Grad
         End Get
         Set(value As Double)
            m_Verschattungswickel_Grad = value
         End Set
      End Property

      Public Property Reihenabstand_m As Double
         Get
            Return m_Reihenabstand_m
         End Get
         Set(value As Double)
            m_Reihenabstand_m = value
         End Set
      End Property

      Public Property BautenschutzAlu As Boolean
         Get
            Return m_BautenschutzAlu
         End Get
         Set(value As Boolean)
            m_BautenschutzAlu = value
         End Set
      End Property

      ''' <summary>
      ''' Returns the first entry of the database rail type list; the result does not depend on any
      ''' setting of this object.
      ''' </summary>
      Public ReadOnly Property SchienenTyp As Global.Zenlalio.Typ.Schienentyp
         Get
            Return ModDatenbankZenlalio.getDatabase_ZenlalioSchienentyp()(0)
         End Get
      End Property

      ''' <summary>
      ''' Default indexed property, so indexing an instance with a Boolean calls it. The value is
      ''' the vertical gap plus the effective module height: a lying module 1.7 m long with no
      ''' middle clamp found gives 0.02 + 1.7 = 1.72.
      ''' </summary>
      Default Public Overrides ReadOnly Property AbstandModulspitzeZuModulspitze(p_Hochkant As Boolean) As Decimal _
         Implements IEindimensionalesGestellsystem.AbstandModulspitzeZuModulspitze
         Get
            Return CDec(VertikalAbstand_m(p_Hochkant) + ModulAbmessungEffektiv_m(p_Hochkant).Height)
         End Get
      End Property

      ''' <summary>
      ''' Returns the tilt stored in this class, which every geometry and load helper below reads.
      ''' </summary>
      Public Overrides ReadOnly Property Aufstaenderungswinkel_Grad As Decimal
         Get
            Return m_AufstaenderungWinkel
         End Get
      End Property


      ''' <summary>
      ''' Builds the part list from the drawing's requirement list. Each line takes its quantity
      ''' from one requirement counter and an article looked up by number, and lines whose article
      ''' is not found are skipped. The argument must be a Dachzeichnung or the cast throws; without
      ''' a requirement list an empty list is returned.
      ''' </summary>
      Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As List(Of IBillOfMaterialsItem)
         Dim stueckliste As List(Of IBillOfMaterialsItem) = New List(Of IBillOfMaterialsItem)

         Dim dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung =
            CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)

         Dim bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = dachzeichnung.BedarfsListe

         If bedarfsListe Is Nothing Then Return stueckliste

         Dim anzModul As Integer = dachzeichnung.getAnzahlModule()


         Dim artikel As Galnelio.Artikel.Artikel = Nothing
         ' Exact Double comparison: only row spacings equal to the literals 2.36 or 2.17 select a
         ' support article. Any other spacing leaves artikel Nothing, so no support line is added.
         If Reihenabstand_m = CDbl(2.36) Then
            ' 016.10183
            artikel = ModDatenbankZenlalio.getDatabaseArtikelZenlalio("016.10183")
         ElseIf Reihenabstand_m = CDbl(2.17) Then
            ' 016.10171
            artikel = ModDatenbankZenlalio.getDatabaseArtikelZenlalio("016.10171")
         End If

         ' Quantity is the number of supports counted in the requirement list; the line is tied to
         ' the drawing's ID.
         If artikel IsNot Nothing Then _
            stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, bedarfsListe.AnzahlAufstaenderungsStuetzen_St, 1,
                                                                             artikel, dachzeichnung.ID))


         ' The article depends only on the protection flag, and both listed spacings map to the
         ' same pair. For any other spacing artikel is still Nothing from the block above, so no
         ' line follows.
         If Reihenabstand_m = CDbl(2.36) AndAlso (Not BautenschutzAlu) Then
            ' 016.00032
            artikel = ModDatenbankZenlalio.getDatabaseArtikelZenlalio("016.00032")
         ElseIf Reihenabstand_m = CDbl(2.36) AndAlso BautenschutzAlu Then
            ' 016.30096
            artikel = ModDatenbankZenlalio.getDatabaseArtikelZenlalio("016.30096")
         ElseIf Reihenabstand_m = CDbl(2.17) AndAlso (Not BautenschutzAlu) Then
            ' 016.00032
            artikel = ModDatenbankZenlalio.getDatabaseArtikelZenlalio("016.00032")
         ElseIf Reihenabstand_m = CDbl(2.17) AndAlso BautenschutzAlu Then
            ' 016.30096
            artikel = ModDatenbankZenlalio.getDatabaseArtikelZenlalio("016.30096")
         End If
         ' Quantity is the count of rail crossing points in the requirement list.
         If artikel IsNot Nothing Then _
            stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, bedarfsListe.AnzahlDerSchnittpunkteDerSchienen, 1,
                                                                             artikel, dachzeichnung.ID))

         ' 016.00126
         artikel = ModDatenbankZenlalio.getDatabaseArtikelZenlalio("016.00126")
         ' Added for every spacing; the quantity comes from the dialog count for the mount.
         If artikel IsNot Nothing Then _
            stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, bedarfsListe.AnzahlDialogVertrebungAufstaenderung_St,
                                                                             1, artikel, dachzeichnung.ID))


         ' Writes the default into the object itself, so the change remains after this call
         ' returns.
         If Klemmsystem Is Nothing Then Klemmsystem = Global.Zenlalio.Typ.Klemmsystem.ALUMINIUM


         ' End and middle clamps follow. Each is added only if an article is found for the current
         ' module.
         artikel = getEndKlemme(Modul)

         If artikel IsNot Nothing Then
            stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, bedarfsListe.AnzahlEndklemmen_St, 1, artikel,
                                                                             dachzeichnung.ID))
         End If


         artikel = getMittelKlemme(Modul)
         If artikel IsNot Nothing Then
            stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, bedarfsListe.AnzahlMittelklemmen_St, 1, artikel,
                                                                             dachzeichnung.ID))
         End If

         ' Line order is supports, rail crossings, the fixed article, end clamps, then middle
         ' clamps, each only if its article exists.
         Return stueckliste
      End Function

#Region "IGestellsystem"

#Region "Eigenschaften"

      Public ReadOnly Property EndklemmAbstand_m As Decimal _
         Implements IEindimensionalesGestellsystem.EndklemmAbstand_m
         Get
            ' Zero for every roof and module.
            Return 0
         End Get
      End Property

      Public ReadOnly Property HakenProQm As Decimal _
         Implements IEindimensionalesGestellsystem.HakenProQm
         Get
            Return 0
         End Get
      End Property

      ''' <summary>
      ''' This property and the three below return 99999 for every input, so they only limit layouts
      ''' beyond 99999 m.
      ''' </summary>
      Public ReadOnly Property KragarmEindimensional_m As Decimal _
         Implements IEindimensionalesGestellsystem.KragarmEindimensional_m
         Get
            Return 99999
         End Get
      End Property

      Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean) As Decimal _
         Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
         Get
            Return 99999
         End Get
      End Property

      Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean,
                                                                                  p_MaxDKAbstand_m As Decimal,
                                                                                  p_DK_Vertikal As Boolean) As _
         Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
         Get
            Return 99999
         End Get
      End Property


#Region "MaximaleSchienenlaenge_m"

      ''' <summary>
      ''' Maximale Schienenlänge
      ''' </summary>
      Public ReadOnly Property MaximaleSchienenlaenge_m As Decimal _
         Implements IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
         Get
            Return 99999
         End Get
      End Property

#End Region

      ''' <summary>
      ''' Fixed rail width of 0.1 m, independent of module and spacing.
      ''' </summary>
      Public ReadOnly Property SchienenbreiteEindimensional_m As Decimal _
         Implements IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
         Get
            Return 0.1D
         End Get
      End Property

      ''' <summary>
      ''' Fixed tolerance of 1 mm.
      ''' </summary>
      Public ReadOnly Property Toleranz_m As Decimal _
         Implements IEindimensionalesGestellsystem.Toleranz_m
         Get
            Return 0.001D
         End Get
      End Property

#End Region

#Region "Montage"

      ''' <summary>
      ''' Upright mounting is refused for every roof construction, which matches getEinheit building
      ''' only lying units.
      ''' </summary>
      Public Overrides ReadOnly Property HochkantmontageMoeglich(p_Dachkonstruktion As _
                                                                 Galnelio.Typ.Dachkonstruktion) As Boolean
         Get
            Return False
         End Get
      End Property

      ''' <summary>
      ''' 9999 x 9999, so no field is rejected as too large in practice.
      ''' </summary>
      Public Overrides ReadOnly Property MaximaleFelddimension_m As SizeF
         Get
            Dim fs As SizeF = New SizeF(9999, 9999)

            Return fs
         End Get
      End Property

      ''' <summary>
      ''' Zero minimum, so no field is rejected as too small.
      ''' </summary>
      Public Overrides ReadOnly Property MinimaleFelddimension_m As SizeF
         Get
            Dim fs As SizeF = New SizeF(0, 0)

            Return fs
         End Get
      End Property

      Public Overrides ReadOnly Property QuermontageMoeglich(p_Dachkonstruktion As _
                                                             Galnelio.Typ.Dachkonstruktion) As Boolean
         Get
            Return True
         End Get
      End Property

      ''' <summary>
      ''' Returns a new field object on each read, so callers never share an instance.
      ''' </summary>
      Public Overrides ReadOnly Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld
         Get
            Return New Global.Zenlalio.Modulfeld.TRICFduoOstWestAufstaenderung()
         End Get
      End Property

#End Region

#Region "Ausrichtung"


      ''' <summary>
      ''' Gap between neighbouring units: the row spacing minus one unit's width. Example: a 1000 mm
      ''' wide module at 10° gives 2 x 0.98481 + 0.1 = 2.06962 m. A 2.36 m spacing then leaves
      ''' 0.29038 m, and 2.17 m leaves 0.10038 m.
      ''' </summary>
      Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal _
         Implements IEindimensionalesGestellsystem.HorizontalAbstand_m
         Get
            Dim dVorschub As Decimal
            Try
               ' Unit width on the roof is both effective module widths plus the inner gap between
               ' the east and west module.
               Dim dModulbreite As Decimal = CDec(AbstandZwischenModulen_m +
                                                  ModulAbmessungEffektiv_m(p_Hochkant).Width * 2)

               dVorschub = CDec(Reihenabstand_m - dModulbreite)

               ' A spacing at or below the unit width would give a zero or negative gap. It is
               ' raised to 1 mm so the placement steps still advance past each unit.
               If dVorschub <= 0 Then
                  dVorschub = 0.001D
               End If

               Return dVorschub
            Catch ex As Exception
               ' On any exception the Decimal default 0 is returned below.
               dVorschub = Nothing
            End Try

            Return dVorschub
         End Get
      End Property


      Public Overrides ReadOnly Property ModulAbmessungEffektiv_m(ByVal p_Hochkant As Boolean) As SizeF
         Get
            ' Width and height are taken unchanged: getModulHoehe_m (upright) and
            ' getModulBreite_m (otherwise) already project the tilted module width. Example: a
            ' 1700 x 1000 mm module at 10° gives 0.985 x 1.7 m.
            Dim sFLaenge As New SizeF(CSng(getModulBreite_m(p_Hochkant)),
                                      CSng(getModulHoehe_m(p_Hochkant)))

            Return sFLaenge
         End Get
      End Property

      ''' <summary>
      ''' Uses the middle clamp's module spacing converted from mm, so 20 mm gives 0.02 m. Without a
      ''' middle clamp the fallback is also 0.02 m. The cast requires the found article to be a
      ''' Klemme.
      ''' </summary>
      Public Overrides ReadOnly Property VertikalAbstand_m(p_Hochkant As Boolean) As Decimal _
         Implements IEindimensionalesGestellsystem.VertikalAbstand_m
         Get
            If getMittelKlemme(Modul) IsNot Nothing Then
               Dim klemme As Global.Zenlalio.Artikel.Klemme = CType(getMittelKlemme(Modul), Global.Zenlalio.Artikel.Klemme)

               Return klemme.AbstandPVModule_mm / 1000
            End If

            Return 0.02D
         End Get
      End Property

#End Region

#Region "Berechnungen"

#Region "Statische Vorbereitungen"

      ''' <summary>
      ''' These three convert degrees to radians in Decimal; 10° gives about 0.17453.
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

      Public Function getLaengeRueckblech_m(ByVal p_hochkant As Boolean) As Double
         Dim piDivide180 As Double = Math.PI / 180

         ' Back panel length is the projected height times the tangent of the tilt, rounded to 5
         ' places. Example: 1.7 m at 10° gives 1.7 * 0.17633 = 0.29976.
         Return Math.Round(ModulAbmessungEffektiv_m(p_hochkant).Height * Math.Tan(Aufstaenderungswinkel_Grad * piDivide180), 5)
      End Function


#End Region

      ''' <summary>
      ''' g_Modul
      ''' </summary>
      Private ReadOnly Property AbstandZwischenModulen_m As Double
         Get
            ' The inner gap between the east and west module of one unit. getEinheit places the
            ' west module this far past the east one, and HorizontalAbstand_m subtracts it from
            ' the row spacing.
            Return 0.1
         End Get
      End Property

      ''' <summary>
      ''' Ballast per module is the factored uplift minus module and frame weight, divided by 0.9
      ''' and held at or above the minimum ballast. The factored uplift is the negated suction plus
      ''' the horizontal load, which is divided by a factor chosen by the protection flag. Suction
      ''' coefficients are negative, so -wind_sog adds to the uplift.
      ''' </summary>
      Public Function getErfBallastProModul(ByVal p_Bereich As Bereich, ByVal p_Groesser10mal10 As Boolean,
                                            ByVal p_GebaeudeHoehe As Double,
                                            ByVal p_Windlastzone As Windlastzone,
                                            ByVal p_Gelaendekategorie As Gelaendekategorie,
                                            ByVal p_VerfeinerungGk As GelaendekategorieVerfeinerung) As Double

         Dim bal_erf As Double = 0

         Dim wind_sog As Double
         Dim horizontal_last As Double
         Dim bal_mod As Double
         Dim wert70ProzentPaJa As Double

         wind_sog = getWindsog(p_Bereich, p_Groesser10mal10, p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie,
                               p_VerfeinerungGk)

         horizontal_last = getHorizontallastAufModulUeberall(p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie,
                                                             p_VerfeinerungGk)

         ' Example: suction -0.5 kN, horizontal term 0.2, module 0.2 and frame 0.025 give (1.35 x
         ' 0.7 - 0.225) / 0.9 = 0.8.
         bal_mod = (1.35 * (-wind_sog + horizontal_last / getMyWert(BautenschutzAlu)) -
                    getModulgewichtskraft_kN() - getGestellgewichtskraftProModul()) / 0.9

         ' The minimum ballast in kg is divided by 100 onto the scale of bal_mod. A 50 kg minimum
         ' gives 0.5, so the example above keeps 0.8.
         wert70ProzentPaJa = getMindestballast_kg() / 100.0

         ' The larger value wins. When weight exceeds uplift, bal_mod is negative and the minimum
         ' still applies.
         bal_erf = Math.Max(bal_mod, wert70ProzentPaJa)

         Return bal_erf

      End Function

      ''' <summary>
      ''' Splits the per-module ballast evenly over all boxes. The count is converted to Double, so
      ''' 0 boxes gives an infinite or NaN value instead of an exception.
      ''' </summary>
      Public Function getErfBallastProBox(ByVal p_Bereich As Bereich, ByVal p_Groesser10mal10 As Boolean,
                                          ByVal p_GebaeudeHoehe As Double,
                                          ByVal p_Windlastzone As Windlastzone,
                                          ByVal p_Gelaendekategorie As Gelaendekategorie,
                                          ByVal p_VerfeinerungGk As GelaendekategorieVerfeinerung,
                                          ByVal p_AnzahlBoxenGesamt_St As Integer) As Double

         ' The per-module ballast is recomputed on every call; nothing is cached between calls.
         Return getErfBallastProModul(p_Bereich,
                                      p_Groesser10mal10,
                                      p_GebaeudeHoehe,
                                      p_Windlastzone,
                                      p_Gelaendekategorie,
                                      p_VerfeinerungGk) / p_AnzahlBoxenGesamt_St

      End Function

      ''' <summary>
      ''' Roof load per square metre: module, frame and ballast weight spread over the module length
      ''' plus 22 mm times half the row spacing. Example: a 1.7 m module at 2.36 m spacing gives
      ''' 1.722 x 1.18 = 2.03196 m², so 1.025 kN yields about 0.504 kN/m².
      ''' </summary>
      Public Function getZusaetzlicheDachlast(ByVal p_Bereich As Bereich, ByVal p_Groesser10mal10 As Boolean,
                                              ByVal p_GebaeudeHoehe As Double,
                                              ByVal p_Windlastzone As Windlastzone,
                                              ByVal p_Gelaendekategorie As Gelaendekategorie,
                                              ByVal p_VerfeinerungGk As GelaendekategorieVerfeinerung) As Double

         Return (getModulgewichtskraft_kN() + getGestellgewichtskraftProModul() +
                 getErfBallastProModul(p_Bereich, p_Groesser10mal10, p_GebaeudeHoehe,
                                       p_Windlastzone, p_Gelaendekategorie,
                                       p_VerfeinerungGk)) /
                ((Modul.Laenge_mm / 1000 + 0.022) * Reihenabstand_m / 2)

      End Function


#Region "Flächenpressung"

      ''' <summary>
      ''' Contact pressure of one module: ballast, module, frame and optional snow over half the row
      ''' spacing times 0.1 m. At 2.36 m that area is 0.118 m², so 1.025 kN gives about 8.69 kN/m².
      ''' </summary>
      Public Function Flaechenpressung(ByVal p_Bereich As Bereich, ByVal p_Groesser10mal10 As Boolean,
                                       ByVal p_inclSchneelast As Boolean, ByVal p_GebaeudeHoehe As Double,
                                       ByVal p_Windlastzone As Windlastzone,
                                       ByVal p_Gelaendekategorie As Gelaendekategorie,
                                       ByVal p_VerfeinerungGk As GelaendekategorieVerfeinerung) As Double

         Dim bal_erf As Double
         Dim oSchnelast_zu As Double
         Dim modulge_wicht As Double
         Dim gestellge_wicht As Double
         Dim flaechen_druck As Double = 0

         bal_erf = getErfBallastProModul(p_Bereich, p_Groesser10mal10, p_GebaeudeHoehe, p_Windlastzone,
                                         p_Gelaendekategorie, p_VerfeinerungGk)

         Dim modulBreite_m As Double = Modul.Breite_mm / 1000

         modulge_wicht = getModulgewichtskraft_kN()
         gestellge_wicht = getGestellgewichtskraftProModul()
         ' IIf evaluates both arguments, so getSchneelastProModul runs even when snow is excluded;
         ' only its result is dropped.
         oSchnelast_zu = CDbl(IIf(p_inclSchneelast, getSchneelastProModul(), 0))

         flaechen_druck = (bal_erf + modulge_wicht + gestellge_wicht + oSchnelast_zu) /
                          (Reihenabstand_m / 2 * 0.1)

         Return flaechen_druck

      End Function


#End Region

      ''' <summary>
      ''' Box spacing is the module width plus 22 mm divided by the fractional box count, capped at
      ''' 1.68 m. Example: a total load of 1.785 gives 0.5 boxes and 1.022 / 0.5 = 2.044, capped to
      ''' 1.68. A zero load gives infinity, which is also capped.
      ''' </summary>
      Private Function getMaximalabstandDerBoxen() As Double
         Return Math.Min((Modul.Breite_mm + 22) / 1000 / getAnzahlBoxenProModul(), 1.68)
      End Function

      ''' <summary>
      ''' Total factored load per module divided by 3.57 per box, not rounded up.
      ''' </summary>
      Private Function getAnzahlBoxenProModul() As Double
         Return getGesamtlastProModul() / 3.57
      End Function

#Region "Lastberechnung"

#Region "Winddruck"

      ''' <summary>
      ''' kN/m2
      ''' </summary>
      ''' <param name="p_Bereich"></param>
      ''' <param name="p_Groesser10mal10"></param>
      ''' <param name="p_GebaeudeHoehe"></param>
      ''' <param name="p_Windlastzone"></param>
      ''' <param name="p_Gelaendekategorie"></param>
      ''' <param name="p_VerfeinerungGk"></param>
      Public Function getWindsog(ByVal p_Bereich As Bereich, ByVal p_Groesser10mal10 As Boolean,
                                 ByVal p_GebaeudeHoehe As Double,
                                 ByVal p_Windlastzone As Windlastzone,
                                 ByVal p_Gelaendekategorie As Gelaendekategorie,
                                 ByVal p_VerfeinerungGk As GelaendekategorieVerfeinerung) As Double

         Dim wind_druck As Double
         Dim wind_sog As Double = 0

         ' Suction is gust pressure x module area x cos(tilt) x instationary coefficient x a zone
         ' factor: corner 1.0, edge 0.8, disturbed 0.825, otherwise 0.85. Example for the normal
         ' zone with 0.5 kN/m², 1.7 m² and 10°: 0.5 x 1.7 x 0.98481 x -0.12 x 0.85 = -0.0854.
         wind_druck = getBoeengeschwindigkeitsdruck(p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk)

         ' The zone picks both the coefficient and the reduction factor; corner areas take the
         ' full coefficient.
         Select Case p_Bereich

            Case Bereich.Eck
               ' Ecke
               wind_sog = wind_druck * Modul.Flaeche_qm * getAnstellwinkelModulCos() *
                          getSogbeiwertInstatModul(p_Bereich)
            Case Bereich.Rand
               ' Rand
               wind_sog = wind_druck * Modul.Flaeche_qm * getAnstellwinkelModulCos() *
                          getSogbeiwertInstatModul(p_Bereich) * 0.8

            Case Bereich.Stoer
               wind_sog = wind_druck * Modul.Flaeche_qm * getAnstellwinkelModulCos() *
                          getSogbeiwertInstatModul(p_Bereich) * 0.825

            ' Case Else covers Normal and any other value. For values outside the four zones the
            ' coefficient is 0, so suction is 0.
            Case Else
               wind_sog = wind_druck * Modul.Flaeche_qm * getAnstellwinkelModulCos() *
                          getSogbeiwertInstatModul(p_Bereich) * 0.85
         End Select

         Return wind_sog

      End Function

#End Region

      ''' <summary>
      ''' Factored total is 1.35 x module weight + 1.5 x snow; 0.2 and 0.5 give 1.02.
      ''' getAnzahlBoxenProModul divides this by 3.57.
      ''' </summary>
      Public Function getGesamtlastProModul() As Double
         Return 1.35 * getModulgewichtskraft_kN() + 1.5 * getSchneelastProModul()
      End Function

      ''' <summary>
      ''' Instationary suction coefficients per zone; any other value returns 0.
      ''' </summary>
      Private Function getSogbeiwertInstatModul(ByVal p_bereich As Bereich) As Double

         Dim res As Double = 0

         Select Case p_bereich
            Case Bereich.Stoer
               res = -0.22
            Case Bereich.Eck
               res = -0.4
            Case Bereich.Rand
               res = -0.28
            Case Bereich.Normal
               res = -0.12
         End Select

         Return res

      End Function

      ''' <summary>
      ''' Stationary coefficients, smaller in magnitude than the instationary ones for each of the
      ''' four zones.
      ''' </summary>
      Private Function getSogbeiwertStatModul(ByVal p_bereich As Bereich) As Double

         Dim res As Double = 0

         Select Case p_bereich
            Case Bereich.Stoer
               res = -0.16
            Case Bereich.Eck
               res = -0.32
            Case Bereich.Rand
               res = -0.2
            Case Bereich.Normal
               res = -0.09
         End Select

         Return res

      End Function

      ''' <summary>
      ''' Weighted mix of both coefficient sets: 25/75 for disturbed and edge zones, 20/80 for
      ''' normal, one third to two thirds for corners. Corner example: -0.4 / 3 - 0.32 x 2 / 3 =
      ''' -0.3467.
      ''' </summary>
      Private Function getGemSogbeiwertModul(ByVal p_bereich As Bereich) As Double

         Dim res As Double = 0

         Select Case p_bereich
            Case Bereich.Stoer
               res = 0.25 * getSogbeiwertInstatModul(p_bereich) + 0.75 * getSogbeiwertStatModul(p_bereich)
            Case Bereich.Normal
               res = 0.2 * getSogbeiwertInstatModul(p_bereich) + 0.8 * getSogbeiwertStatModul(p_bereich)
            Case Bereich.Rand
               res = 0.25 * getSogbeiwertInstatModul(p_bereich) + 0.75 * getSogbeiwertStatModul(p_bereich)
            Case Bereich.Eck
               res = (1 / 3) * getSogbeiwertInstatModul(p_bereich) + (2 / 3) * getSogbeiwertStatModul(p_bereich)
         End Select

         Return res

      End Function

      ''' <summary>
      ''' Back wall area is the module width plus 22 mm times a fixed 0.32 m; a 1000 mm module gives
      ''' 0.32704 m².
      ''' </summary>
      Private Function getRueckwandflaecheProModul() As Double
         Return (Modul.Breite_mm + 22) / 1000 * 0.32 ' m2
      End Function

      ''' <summary>
      ''' The sine and cosine helpers use 3.1415 in place of Math.PI, so their results differ
      ''' slightly from the Math.PI conversions in getModulHoehe_m and getModulBreite_m.
      ''' </summary>
      Private Function getAnstellwinkelModulSin() As Double
         Return Math.Sin(getAnstellwinkelModul() * 3.1415 / 180)
      End Function

      Private Function getAnstellwinkelModulCos() As Double
         Return Math.Cos(getAnstellwinkelModul() * 3.1415 / 180)
      End Function

      Private Function getAnstellwinkelModul() As Double
         Return CDbl(Aufstaenderungswinkel_Grad)
      End Function

      Private Function getAnstellwinkelRueckwandSin() As Double
         Return Math.Sin(getAnstellwinkelRueckwand() * 3.1415 / 180)
      End Function

      Private Function getAnstellwinkelRueckwandCos() As Double
         Return Math.Cos(getAnstellwinkelRueckwand() * 3.1415 / 180)
      End Function

      ''' <summary>
      ''' Back wall angle fixed at 75°, independent of the module tilt.
      ''' </summary>
      Private Function getAnstellwinkelRueckwand() As Double
         Return 75
      End Function

      ''' <summary>
      ''' Frame weight per module, added to getModulgewichtskraft_kN and so read on the same kN
      ''' scale.
      ''' </summary>
      Private Function getGestellgewichtskraftProModul() As Double
         Return 0.025
      End Function

#End Region

#End Region

#Region "API"

#Region "Aufständerung"

#Region "Modulplatzierung"

      ''' <summary>
      ''' Places a grid of units in the selected area. It converts the area to mm and picks start,
      ''' end and step per mode and StartPosition. It then walks columns in the outer loop and rows
      ''' in the inner loop, building, shifting and storing one unit per grid point. Returns True on
      ''' every path, including when nothing fits or re is of another type.
      ''' </summary>
      Public Overrides Function platziereModule(ByVal addModulparameter As addModuleParameter, ByRef p_roofelemente _
                                                As Object) As Boolean

         Try

            If TypeOf p_roofelemente Is RoofElemente Then

               Dim re As RoofElemente = CType(p_roofelemente, RoofElemente)

               ' Gaps in whole mm. CInt rounds half to even, so 0.29038 m gives 290.
               Dim abstandHorizontal_mm As Integer = CInt(HorizontalAbstand_m(addModulparameter.ModulMontageHochkant) * 1000)
               ' The vertical gap is converted the same way; 0.02 m gives 20.
               Dim abstandVertikal_mm As Integer = CInt(VertikalAbstand_m(addModulparameter.ModulMontageHochkant) * 1000)
               Dim faktor As Double = re.GetFactor()

               ' Screen to mm: (position - offset) / factor gives cm, and times 10 gives mm.
               ' Example: X 500, offset 100 and factor 2 give 2000 mm.
               Dim bereichLinks_mm As Integer =
                  CInt((addModulparameter.Bereich.Location.X - re.OffsetXTemp_cm) / faktor * 10)
               Dim bereichOben_mm As Integer =
                  CInt((addModulparameter.Bereich.Location.Y - re.OffsetYTemp_cm) / faktor * 10)
               Dim bereichRechts_mm As Integer =
                  CInt((addModulparameter.Bereich.Location.X - re.OffsetXTemp_cm + addModulparameter.Bereich.Width) / faktor * 10)
               Dim bereichUnten_mm As Integer =
                  CInt((addModulparameter.Bereich.Location.Y - re.OffsetYTemp_cm + addModulparameter.Bereich.Height) / faktor * 10)
               ' Area width and height in mm, read only by the centring cases.
               Dim bereichBreite_mm As Integer = bereichRechts_mm - bereichLinks_mm
               Dim bereichHoehe_mm As Integer = bereichUnten_mm - bereichOben_mm

               ' A sample unit is built only to read its size for the step lengths.
               Dim einheit As IGeneratorEinheit = getEinheit(re, False)

               ' One step is one unit plus one gap, so neighbouring units stand exactly one gap
               ' apart.
               Dim schrittX_mm As Integer = CInt(einheit.Width_cm * 10 + abstandHorizontal_mm)
               Dim schrittY_mm As Integer = CInt(einheit.Height_cm * 10 + abstandVertikal_mm)
               Dim schrittXUrsprung_mm As Integer = 0
               Dim versatzY_mm As Integer = 0
               Dim startX_mm As Integer = 0
               Dim startY_mm As Integer = 0
               Dim endeX_mm As Integer = 0
               Dim endeY_mm As Integer = 0

               ' Explicit-corner mode requires no StartPosition, no full-roof request, and
               ' positive corner coordinates and row and column counts.
               If addModulparameter.StartPosition Is Nothing AndAlso
                  Not addModulparameter.DachVoll AndAlso
                  addModulparameter.LinkeUntereGeneratoreckeVonObenLinksX_cm > 0 AndAlso
                  addModulparameter.LinkeUntereGeneratoreckeVonObenLinksY_cm > 0 AndAlso
                  addModulparameter.Reihen > 0 AndAlso
                  addModulparameter.Spalten > 0 Then

                  ' Start an der linken unteren Generatorecke
                  startX_mm = CInt(addModulparameter.LinkeUntereGeneratoreckeVonObenLinksX_cm * 10)
                  ' Y grows downward. The start lies one unit height above the given bottom
                  ' corner, so the unit's lower edge sits on it.
                  startY_mm = CInt(addModulparameter.LinkeUntereGeneratoreckeVonObenLinksY_cm * 10 - einheit.Height_cm * 10)
                  ' Each unit holds two modules side by side, so unit columns are half the module
                  ' columns rounded up: 5 columns give 3 units. Ending one gap short of 3 full
                  ' steps lets the inclusive For loop stop after exactly 3 positions.
                  endeX_mm = CInt(startX_mm + Math.Ceiling(addModulparameter.Spalten / 2) *
                                  (einheit.Width_cm * 10 + abstandHorizontal_mm)) - abstandHorizontal_mm
                  ' Rows run upward from the start. Ending one gap beyond (Reihen - 1) steps lets
                  ' the loop, with its negative step, visit exactly Reihen rows.
                  endeY_mm = CInt(startY_mm - (addModulparameter.Reihen - 1) *
                                  (einheit.Height_cm * 10 + abstandVertikal_mm)) - abstandVertikal_mm
                  ' Negative step, so the inner loop climbs toward smaller Y.
                  schrittY_mm = schrittY_mm * -1

               ElseIf addModulparameter.StartPosition IsNot Nothing AndAlso
                      Not addModulparameter.DachVoll AndAlso
                      addModulparameter.Reihen > 0 AndAlso
                      addModulparameter.Spalten > 0 Then

                  ' Feste Anzahl von Reihen und Spalten ab dem Dachrand
                  Select Case addModulparameter.StartPosition

                     ' Fixed row and unit-column counts measured from a roof margin. Left starts
                     ' sit 200 mm inside the left margin, and the others start directly on their
                     ' margin.
                     Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSOBEN
                        startX_mm = CInt(re.RandLinks_cm * 10 + 200)
                        startY_mm = CInt(re.RandOben_cm * 10)
                        endeX_mm = CInt(startX_mm + Math.Ceiling(addModulparameter.Spalten / 2) *
                                        (einheit.Width_cm * 10 + abstandHorizontal_mm)) - abstandHorizontal_mm
                        ' No gap deduction is needed here; the inclusive loop visits start through
                        ' start + (Reihen - 1) steps.
                        endeY_mm = CInt(startY_mm + (addModulparameter.Reihen - 1) *
                                        (einheit.Height_cm * 10 + abstandVertikal_mm))

                     Case Galnelio.Dachzeichnung.Typ.StartPosition.LINKSUNTEN
                        startX_mm = CInt(re.RandLinks_cm * 10 + 200)
                        startY_mm = CInt(re.RoofBottom_mm - re.RandUnten_cm * 10)
                        endeX_mm = CInt(startX_mm + Math.Ceiling(addModulparameter.Spalten / 2) *
                                        (einheit.Width_cm * 10 + abstandHorizontal_mm)) - abstandHorizontal_mm
                        endeY_mm = CInt(startY_mm - (addModulparameter.Reihen - 1) *
                                        (einheit.Height_cm * 10 + abstandVertikal_mm)) - abstandVertikal_mm
                        ' versatzY_mm is later subtracted from each Y position. With the negative
                        ' step, each unit is then drawn one full step higher, so its lower edge
                        ' stays one gap above the bottom line.
                        versatzY_mm = schrittY_mm
                        schrittY_mm = schrittY_mm * -1

                     Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSOBEN
                        startX_mm = CInt(re.Roofright_mm - re.RandRechts_cm * 10)
                        startY_mm = CInt(re.RandOben_cm * 10)
                        endeX_mm = CInt(re.Roofright_mm - re.RandRechts_cm * 10 -
                                        Math.Ceiling(addModulparameter.Spalten / 2) *
                                        (einheit.Width_cm * 10 + abstandHorizontal_mm))
                        endeY_mm = CInt(startY_mm + (addModulparameter.Reihen - 1) *
                                        (einheit.Height_cm * 10 + abstandVertikal_mm))
                        ' schrittXUrsprung_mm is later subtracted from each X position, so the
                        ' first unit ends one gap left of the right margin instead of overlapping
                        ' it.
                        schrittXUrsprung_mm = schrittX_mm
                        schrittX_mm = schrittX_mm * -1

                     Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSUNTEN
                        startX_mm = CInt(re.Roofright_mm - re.RandRechts_cm * 10)
                        startY_mm = CInt(re.RoofBottom_mm - re.RandUnten_cm * 10)
                        endeX_mm = CInt(re.Roofright_mm - re.RandRechts_cm * 10 -
                                        Math.Ceiling(addModulparameter.Spalten / 2) *
                                        (einheit.Width_cm * 10 + abstandHorizontal_mm))
                        endeY_mm = CInt(startY_mm - (addModulparameter.Reihen - 1) *
                                        (einheit.Height_cm * 10 + abstandVertikal_mm)) - abstandVertikal_mm
                        schrittXUrsprung_mm = schrittX_mm
                        schrittX_mm = schrittX_mm * -1
                        versatzY_mm = schrittY_mm
                        schrittY_mm = schrittY_mm * -1

                     Case Galnelio.Dachzeichnung.Typ.StartPosition.ZENTRIERT
                        ' Centring counts how many units fit with one extra gap allowed. Example:
                        ' width 10000 mm, gap 290 and step 3000 give floor(10290 / 3000) = 3 units
                        ' occupying 8710 mm, which leaves 1290 mm split as 645 mm per side.
                        Dim anzahlSpalten As Integer = CInt(Math.Floor((bereichBreite_mm + abstandHorizontal_mm) / schrittX_mm))
                        Dim anzahlReihen As Integer = CInt(Math.Floor((bereichHoehe_mm + abstandVertikal_mm) / schrittY_mm))
                        Dim belegteBreite_mm As Integer = anzahlSpalten * schrittX_mm - abstandHorizontal_mm
                        Dim belegteHoehe_mm As Integer = anzahlReihen * schrittY_mm - abstandVertikal_mm
                        Dim restBreite_mm As Integer = bereichBreite_mm - belegteBreite_mm
                        Dim restHoehe_mm As Integer = bereichHoehe_mm - belegteHoehe_mm
                        startX_mm = bereichLinks_mm + CInt(restBreite_mm / 2)
                        startY_mm = bereichOben_mm + CInt(restHoehe_mm / 2)
                        endeX_mm = bereichRechts_mm - CInt(restBreite_mm / 2)
                        endeY_mm = bereichUnten_mm - CInt(restHoehe_mm / 2)

                     ' Starts at the caller's coordinate and climbs toward the area's top edge,
                     ' with the same one-step Y shift as the bottom starts.
                     Case Galnelio.Dachzeichnung.Typ.StartPosition.UNBEKANNT
                        startX_mm = addModulparameter.StartKoordinate_mm.X
                        startY_mm = addModulparameter.StartKoordinate_mm.Y
                        endeX_mm = bereichRechts_mm
                        endeY_mm = bereichOben_mm
                        versatzY_mm = schrittY_mm
                        schrittY_mm = schrittY_mm * -1

                  End Select

               Else

                  ' Den ganzen Bereich belegen
                  Select Case addModulparameter.StartPosition

                     ' Fill mode: start and end are opposite corners of the selected area. The
                     ' starting corner decides which axes are stepped backwards.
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

                     ' Right starts negate the X step and shift back by one step, as in the
                     ' fixed-count case.
                     Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSOBEN
                        startX_mm = bereichRechts_mm
                        startY_mm = bereichOben_mm
                        endeX_mm = bereichLinks_mm
                        endeY_mm = bereichUnten_mm
                        schrittXUrsprung_mm = schrittX_mm
                        schrittX_mm = schrittX_mm * -1

                     Case Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSUNTEN
                        startX_mm = bereichRechts_mm
                        startY_mm = bereichUnten_mm
                        endeX_mm = bereichLinks_mm
                        endeY_mm = bereichOben_mm
                        schrittXUrsprung_mm = schrittX_mm
                        schrittX_mm = schrittX_mm * -1
                        versatzY_mm = schrittY_mm
                        schrittY_mm = schrittY_mm * -1

                     ' Same centring as above; the loops then run from the first to the last
                     ' centred slot.
                     Case Galnelio.Dachzeichnung.Typ.StartPosition.ZENTRIERT
                        Dim anzahlSpalten As Integer = CInt(Math.Floor((bereichBreite_mm + abstandHorizontal_mm) / schrittX_mm))
                        Dim anzahlReihen As Integer = CInt(Math.Floor((bereichHoehe_mm + abstandVertikal_mm) / schrittY_mm))
                        Dim belegteBreite_mm As Integer = anzahlSpalten * schrittX_mm - abstandHorizontal_mm
                        Dim belegteHoehe_mm As Integer = anzahlReihen * schrittY_mm - abstandVertikal_mm
                        Dim restBreite_mm As Integer = bereichBreite_mm - belegteBreite_mm
                        Dim restHoehe_mm As Integer = bereichHoehe_mm - belegteHoehe_mm
                        startX_mm = bereichLinks_mm + CInt(restBreite_mm / 2)
                        startY_mm = bereichOben_mm + CInt(restHoehe_mm / 2)
                        endeX_mm = bereichRechts_mm - CInt(restBreite_mm / 2)
                        endeY_mm = bereichUnten_mm - CInt(restHoehe_mm / 2)

                     ' Same caller-given start and upward walk as in the fixed-count case.
                     Case Galnelio.Dachzeichnung.Typ.StartPosition.UNBEKANNT
                        startX_mm = addModulparameter.StartKoordinate_mm.X
                        startY_mm = addModulparameter.StartKoordinate_mm.Y
                        endeX_mm = bereichRechts_mm
                        endeY_mm = bereichOben_mm
                        versatzY_mm = schrittY_mm
                        schrittY_mm = schrittY_mm * -1

                  End Select

               End If

               Dim moduleRefereced_To_Layout As New List(Of PVModul)
               ' Counted before placing, so the stop test only counts modules this call adds.
               Dim anzahlModuleVorher As Integer = re.ListePVModule.Count

               ' Bounded mode stops once enough modules are added. AnzModul at Integer.MaxValue
               ' selects the unbounded walk in the Else branch.
               If addModulparameter.AnzModul < Integer.MaxValue Then

                  ' Columns are the outer loop, so all rows of one unit column are tried before
                  ' moving sideways. Negative steps from right or bottom starts make the loops
                  ' count down.
                  For posX_mm As Integer = startX_mm To endeX_mm Step schrittX_mm

                     For posY_mm As Integer = startY_mm To endeY_mm Step schrittY_mm

                        Dim scale As Single = re.GetFactor()
                        Dim faktorEinheit As Single = re.GetFactor()

                        ' A new unit for each grid point, because the shift below changes its
                        ' modules' positions in place.
                        Dim neueEinheit As IGeneratorEinheit = getEinheit(re, False)

                        ' The Ursprung and Versatz values shift right and bottom starts back by
                        ' one step, as set above.
                        neueEinheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(
                           neueEinheit, posX_mm - schrittXUrsprung_mm, posY_mm - versatzY_mm, faktor, re.OffsetXTemp_cm,
                           re.OffsetYTemp_cm, re, re.RoofpointSize_cm)

                        ' Units that do not fit are dropped silently, and the walk continues.
                        fuege_Einheit_und_Module_hinzu(neueEinheit, re)

                        ' Ends the inner row loop once this call has added Reihen * Spalten * 2
                        ' modules to the roof's module list; modules placed earlier do not count.
                        ' AndAlso binds tighter than OrElse, so the last part reads (Reihen
                        ' <> 0 AndAlso Spalten <> 0) OrElse AnzModul <= Count. With Reihen or
                        ' Spalten at 0 the threshold is 0, and only AnzModul decides.
                        If addModulparameter.AnzModul < Integer.MaxValue AndAlso
                           re.ListePVModule.Count - anzahlModuleVorher >= addModulparameter.Reihen * addModulparameter.Spalten * 2 AndAlso
                           (addModulparameter.Reihen <> 0 AndAlso addModulparameter.Spalten <> 0 OrElse
                            addModulparameter.AnzModul <= re.ListePVModule.Count) Then
                           Exit For
                        End If

                     Next

                     ' The same test repeated after the inner loop, so a stop also ends the outer
                     ' loop.
                     If addModulparameter.AnzModul < Integer.MaxValue AndAlso
                        re.ListePVModule.Count - anzahlModuleVorher >= addModulparameter.Reihen * addModulparameter.Spalten * 2 AndAlso
                        (addModulparameter.Reihen <> 0 AndAlso addModulparameter.Spalten <> 0 OrElse
                         addModulparameter.AnzModul <= re.ListePVModule.Count) Then
                        Exit For
                     End If

                  Next

               Else

                  Dim anzahl As Integer = 0

                  ' No count limit here: every grid point between start and end is tried.
                  For posX_mm As Integer = startX_mm To endeX_mm Step schrittX_mm

                     For posY_mm As Integer = startY_mm To endeY_mm Step schrittY_mm

                        Dim scale As Single = re.GetFactor()
                        Dim faktorEinheit As Single = re.GetFactor()

                        Dim neueEinheit As IGeneratorEinheit = getEinheit(re, False)

                        neueEinheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(
                           neueEinheit, posX_mm - schrittXUrsprung_mm, posY_mm - versatzY_mm, faktor, re.OffsetXTemp_cm,
                           re.OffsetYTemp_cm, re, re.RoofpointSize_cm)

                        fuege_Einheit_und_Module_hinzu(neueEinheit, re)

                     Next

                  Next

               End If

               ' Rescales the roof drawing once, after all units are placed.
               re.RoofScale(1)
            End If

            Return True

         Catch exception As Exception

            ' The units placed so far stay; True keeps the roof from laying its own grid beside them.
            If TypeOf p_roofelemente Is RoofElemente Then CType(p_roofelemente, RoofElemente).RoofScale(1)
            Return True

         End Try

      End Function


      ''' <summary>
      ''' Shifts every module of a unit by x/y mm and sets two coordinates from the old
      ''' PositionInMM. Location in screen units is (mm + shift) x factor / 10 + offset.
      ''' PositionInMM becomes the shifted mm minus the roof point size in mm. Example: 1100 mm,
      ''' shift 2000, factor 2 and offset 100 give Location X 720; with a 5 cm roof point,
      ''' PositionInMM becomes 3050. Location must be computed first, since it reads PositionInMM
      ''' before it is overwritten.
      ''' </summary>
      Private Shared Function korrigiere_Positionen_und_Ausrichtung_der_PV_Module(ByVal einheit As Object,
                                                                                  ByVal x_Pos_mm As Integer,
                                                                                  ByVal y_Pos_mm As Integer,
                                                                                  ByVal factor As Double,
                                                                                  ByVal offset_X_cm As Integer,
                                                                                  ByVal offset_y_cm As Integer,
                                                                                  ByVal re As Object,
                                                                                  ByVal roofpointsize_cm As Single) As _
         IGeneratorEinheit

         Dim pv As PVModul
         Dim neuerWinkel As Integer

         For Each pv In CType(einheit, IGeneratorEinheit).PV_Module
            ' Das sind die relativen Positionen zum roofpoint o
            pv.Location =
               New Point(CInt((pv.PositionInMM.X + x_Pos_mm) * factor / 10 + offset_X_cm),
                         CInt((pv.PositionInMM.Y + y_Pos_mm) * factor / 10 + offset_y_cm))

            pv.PositionInMM =
               New Point(CInt(pv.PositionInMM.X + x_Pos_mm - roofpointsize_cm * 10),
                         CInt(pv.PositionInMM.Y + y_Pos_mm - roofpointsize_cm * 10))

            ' On roofs not marked Dachparallel, each orientation turns by 180 minus the roof's
            ' orientation: an east module at 270 on a 200° roof becomes 250. The sum is not
            ' wrapped, so a 0° roof gives 450.
            If Not CType(re, RoofElemente).parentRoof.Dachparallel Then
               neuerWinkel = 180 - CType(re, RoofElemente).parentRoof.Ausrichtung_grad
               pv.Ausrichtung_Grad = pv.Ausrichtung_Grad + neuerWinkel
            End If
         Next

         Return CType(einheit, IGeneratorEinheit)
      End Function

#End Region

#Region "Ergänzung Modul"

      ''' <summary>
      ''' For each selected unit, adds p_anZahlAnzubauenderModule new units in one direction and
      ''' stores those that fit. The i-th unit lies i unit lengths plus i gaps from the selected
      ''' unit's top-left corner. Gaps for lying modules are used, and a roof point size of 0 leaves
      ''' PositionInMM unshifted. Returns True in all cases.
      ''' </summary>
      Public Overrides Function addModul(ByVal p_richtung As Galnelio.Typ.Richtung,
                                         ByVal p_anZahlAnzubauenderModule As Integer,
                                         ByVal roofElemente As Object) As Boolean

         Dim re As RoofElemente = CType(roofElemente, RoofElemente)
         Dim selektierteEinheiten As List(Of IGeneratorEinheit) = re.getSelectedPvGeneratorEinheiten()
         Dim moduleRefereced_To_Layout As New List(Of PVModul)
         Dim faktor As Double = re.GetFactor()

         For Each markierteEinheit As IGeneratorEinheit In selektierteEinheiten

            Dim abstandHorizontal_mm As Integer = CInt(HorizontalAbstand_m(False) * 1000)
            Dim abstandVertikal_mm As Integer = CInt(VertikalAbstand_m(False) * 1000)

            Select Case p_richtung

               Case Galnelio.Typ.Richtung.LINKS
                  For i As Integer = 1 To p_anZahlAnzubauenderModule
                     Dim neueEinheit As IGeneratorEinheit = getEinheit(re, False)
                     ' Example: Left 800 cm, gap 290 mm, width 230 cm and i = 2 give 8000 - 580 -
                     ' 4600 = 2820 mm.
                     Dim posX_mm As Integer = CInt(markierteEinheit.Left_cm * 10 - i * abstandHorizontal_mm -
                                                   i * neueEinheit.Width_cm * 10)
                     Dim posY_mm As Integer = CInt(markierteEinheit.Top_cm * 10)
                     neueEinheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(
                        neueEinheit, posX_mm, posY_mm, faktor, re.OffsetXTemp_cm, re.OffsetYTemp_cm, re, 0)
                     fuege_Einheit_und_Module_hinzu(neueEinheit, re)
                  Next

               Case Galnelio.Typ.Richtung.RECHTS
                  For i As Integer = 1 To p_anZahlAnzubauenderModule
                     Dim neueEinheit As IGeneratorEinheit = getEinheit(re, False)
                     Dim posX_mm As Integer = CInt(markierteEinheit.Left_cm * 10 + i * abstandHorizontal_mm +
                                                   i * neueEinheit.Width_cm * 10)
                     Dim posY_mm As Integer = CInt(markierteEinheit.Top_cm * 10)
                     neueEinheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(
                        neueEinheit, posX_mm, posY_mm, faktor, re.OffsetXTemp_cm, re.OffsetYTemp_cm, re, 0)
                     fuege_Einheit_und_Module_hinzu(neueEinheit, re)
                  Next

               Case Galnelio.Typ.Richtung.OBEN
                  For i As Integer = 1 To p_anZahlAnzubauenderModule
                     Dim neueEinheit As IGeneratorEinheit = getEinheit(re, False)
                     Dim posX_mm As Integer = CInt(markierteEinheit.Left_cm * 10)
                     Dim posY_mm As Integer = CInt(markierteEinheit.Top_cm * 10 - i * abstandVertikal_mm -
                                                   i * neueEinheit.Height_cm * 10)
                     neueEinheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(
                        neueEinheit, posX_mm, posY_mm, faktor, re.OffsetXTemp_cm, re.OffsetYTemp_cm, re, 0)
                     fuege_Einheit_und_Module_hinzu(neueEinheit, re)
                  Next

               Case Galnelio.Typ.Richtung.UNTEN
                  For i As Integer = 1 To p_anZahlAnzubauenderModule
                     Dim neueEinheit As IGeneratorEinheit = getEinheit(re, False)
                     Dim posX_mm As Integer = CInt(markierteEinheit.Left_cm * 10)
                     Dim posY_mm As Integer = CInt(markierteEinheit.Top_cm * 10 + i * abstandVertikal_mm +
                                                   i * neueEinheit.Height_cm * 10)
                     neueEinheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(
                        neueEinheit, posX_mm, posY_mm, faktor, re.OffsetXTemp_cm, re.OffsetYTemp_cm, re, 0)
                     fuege_Einheit_und_Module_hinzu(neueEinheit, re)
                  Next

            End Select

         Next

         ' Updates the roof, the project monitor and the scale once, after all units have been
         ' added.
         re.UpdateRoof()
         re.UpdateProjektMonitor12(True, False, False)
         re.RoofScale(1)

         Return True

      End Function

#Region "Helper"

      ''' <summary>
      ''' A lying module (False) keeps its length as height. Upright, the width is projected by the
      ''' cosine of the tilt, so 1000 mm at 15° gives 0.96593 m. getModulBreite_m is the mirror
      ''' image.
      ''' </summary>
      Friend Overrides Function getModulHoehe_m(ByVal p_Hochkant As Boolean) As Decimal
         If p_Hochkant Then
            Dim winkel As Double = CDbl(Aufstaenderungswinkel_Grad)
            Return CDec(Modul.Breite_mm / 1000 * Math.Cos(winkel * Math.PI / 180))
         End If
         Return Modul.Laenge_mm / 1000
      End Function

      Friend Overrides Function getModulBreite_m(ByVal p_Hochkant As Boolean) As Decimal
         If p_Hochkant Then
            Return Modul.Laenge_mm / 1000
         End If
         Dim winkel As Double = CDbl(Aufstaenderungswinkel_Grad)
         Return CDec(Modul.Breite_mm / 1000 * Math.Cos(winkel * Math.PI / 180))
      End Function

      ''' <summary>
      ''' Erzeugt eine Einheit aus zwei gegeneinander geneigten Modulen (Ost/West)
      ''' </summary>
      Public Function getEinheit(ByVal re As RoofElemente, ByVal mitRoofPointVersatz As Boolean) As IGeneratorEinheit

         ' Units are always built lying, which matches HochkantmontageMoeglich returning False.
         Dim istHochkant As Boolean = False
         ' Example: a 1700 x 1000 mm module at 10° gives 985 x 1700 mm.
         Dim modulSize_mm As New Size(CInt(getModulBreite_m(istHochkant) * 1000),
                                      CInt(getModulHoehe_m(istHochkant) * 1000))

         Dim positionOst As New Point(0, 0)
         ' The east module sits at the unit's origin; mitRoofPointVersatz is passed on unchanged.
         Dim modulOst As PVModul = CType(erzeugeModulAnLocationUndPosition(re, istHochkant, positionOst, modulSize_mm,
                                                                          mitRoofPointVersatz), PVModul)
         ' 270 for the east module and 90 for the west one below; both take the stored tilt as
         ' their slope.
         modulOst.Ausrichtung_Grad = 270
         modulOst.NeigungGrad = CDbl(Aufstaenderungswinkel_Grad)

         ' The west module starts after the east module's width plus the 100 mm inner gap: 985 +
         ' 100 = 1085 mm.
         Dim positionWest As New Point(CInt(modulOst.sizeInMM.Width + AbstandZwischenModulen_m * 1000), 0)
         Dim modulWest As PVModul = CType(erzeugeModulAnLocationUndPosition(re, istHochkant, positionWest, modulSize_mm,
                                                                           mitRoofPointVersatz), PVModul)
         modulWest.Ausrichtung_Grad = 90
         modulWest.NeigungGrad = CDbl(Aufstaenderungswinkel_Grad)

         Dim pvModule(1) As PVModul
         pvModule(0) = modulOst
         pvModule(1) = modulWest

         ' Both modules go into one list, which also forms the unit's single group.
         Dim modulListe As New List(Of PVModul)(pvModule)
         Dim modulGruppen As New List(Of IList(Of PVModul))
         modulGruppen.Add(modulListe)

         Dim einheit As IGeneratorEinheit = Nothing
         einheit = New GeneratorEinheitControl(modulListe, modulGruppen)

         Return einheit

      End Function

      ''' <summary>
      ''' Stores a unit only when einheit_passt allows it. The unit goes into the roof's unit list
      ''' first, then each of its modules into the flat module list whose count platziereModule uses
      ''' to stop.
      ''' </summary>
      Private Shared Sub fuege_Einheit_und_Module_hinzu(ByVal einheit As Object, ByRef re As RoofElemente)

         ' Reihenfolge ist ausschlaggebend

         If einheit_passt(einheit, re, False, False) Then

            re.PvGeneratorEinheiten.Add(CType(einheit, IGeneratorEinheit))

            For Each pv As PVModul In CType(einheit, IGeneratorEinheit).PV_Module
               re.ListePVModule.Add(pv)
            Next pv

            ' The second Add below runs only if the list does not report the unit as already
            ' contained.
            If re.PvGeneratorEinheiten.Contains(CType(einheit, IGeneratorEinheit)) Then
               Return
            End If

            re.PvGeneratorEinheiten.Add(CType(einheit, IGeneratorEinheit))

         End If
      End Sub

      ''' <summary>
      ''' Both checks must pass. einheit_wird_nicht_blockiert returns True for every input, so the
      ''' result equals the roof fit check.
      ''' </summary>
      Private Shared Function einheit_passt(ByVal einheit As Object, ByVal re As Object, ByVal modulfeld_passt _
                                            As Boolean, ByVal modulspalte_passt As Boolean) As Boolean

         If Not einheit_passt_aufsDach(einheit, re, modulfeld_passt, modulspalte_passt) _
            OrElse
            Not einheit_wird_nicht_blockiert(einheit, re) Then
            Return False
         End If

         Return True

      End Function

      ''' <summary>
      ''' Prüft, ob die Einheit auf das Dach passt
      ''' </summary>
      ''' <param name="einheit"></param>
      ''' <param name="re"></param>
      ''' <param name="modulfeld_passt"></param>
      ''' <param name="modulspalte_passt"></param>
      ''' <returns>true, wenn die Einheit passt, sonst false</returns>
      Private Shared Function einheit_passt_aufsDach(ByVal einheit As Object, ByVal re As Object, ByVal modulfeld_passt _
                                                     As Boolean, ByVal modulspalte_passt As Boolean) As Boolean

         ' Starts as fitting. The first module refused by ModulPasst, given the free virtual
         ' region and the valid real region, marks the unit as not fitting and ends the loop. A
         ' unit with no modules fits.
         Dim passt As Boolean = True

         For Each pv As PVModul In CType(einheit, IGeneratorEinheit).PV_Module

            If Not _
               CType(re, RoofElemente).ModulPasst(modulfeld_passt, modulspalte_passt, pv,
                                                  CType(re, RoofElemente).GetRegionFreeVirtual(),
                                                  CType(re, RoofElemente).GetRegionValidReal(0, False)) _
               Then

               passt = False

               Exit For

            End If

         Next

         Return passt

      End Function

      Private Shared Function einheit_wird_nicht_blockiert(ByVal einheit As Object, ByVal re As Object) As Boolean
         ' Accepts every unit.
         Return True
      End Function

#End Region

#End Region

#End Region

#End Region

#End Region

#Region "Objekt erzeugen"
      ''' <summary>
      ''' Copies through the copy constructor, so the copy carries all six fields of this class plus
      ''' the base state.
      ''' </summary>
      Public Overrides Function Copy() As Object
         Return New TRICFduoOstWestAufstaenderung(Me)
      End Function
#End Region

#Region "Serialisation"

      ''' <summary>
      ''' Returns True when an element belongs to this class and was read; other names go to the
      ''' base reader. Each value is converted with XmlConvert, so a malformed value throws.
      ''' </summary>
      Public Overrides Function ReadXmlSelect(p_reader As XmlReader) As Boolean

         Dim sname As String = p_reader.LocalName

         Select Case sname

            Case _Aufstaenderungswinkel_Grad
               ' Read as an integer. Tilts here only ever come from integers, so WriteXml writes
               ' them without a fraction.
               Me.m_AufstaenderungWinkel = XmlConvert.ToInt32(p_reader.ReadElementString)
               Return True

            Case _Sonneneinfallswinkel_Grad
               m_SonnenEinfallswinkel_Grad = XmlConvert.ToInt32(p_reader.ReadElementString)
               Return True

            Case _BreiteRevisionsgang_mm
               Me.m_BreiteRevisionsgang_mm = XmlConvert.ToDouble(p_reader.ReadElementString)
               Return True

            Case _Verschattungswickel_Grad
               Me.m_Verschattungswickel_Grad = XmlConvert.ToDouble(p_reader.ReadElementString)
               Return True

            Case _Reihenabstand_m
               Me.m_Reihenabstand_m = XmlConvert.ToDouble(p_reader.ReadElementString)
               Return True

            Case _BautenschutzAlu
               ' XmlConvert.ToBoolean accepts true/false or 1/0.
               Me.m_BautenschutzAlu = XmlConvert.ToBoolean(p_reader.ReadElementString)
               Return True

            Case Else

               Return MyBase.ReadXmlSelect(p_reader)

         End Select
      End Function

      ''' <summary>
      ''' Writes base content first, then the six elements of this class. ReadXmlSelect matches by
      ''' name, so their order does not matter when reading.
      ''' </summary>
      Public Overrides Sub WriteXml(ByVal writer As XmlWriter)

         MyBase.WriteXml(writer)

         ' XmlConvert writes culture-independent text, so files read back identically on any
         ' locale.
         writer.WriteElementString(_Aufstaenderungswinkel_Grad, XmlConvert.ToString(Me.m_AufstaenderungWinkel))
         writer.WriteElementString(_Sonneneinfallswinkel_Grad,
                                   XmlConvert.ToString(m_SonnenEinfallswinkel_Grad))
         writer.WriteElementString(_BreiteRevisionsgang_mm, XmlConvert.ToString(Me.m_BreiteRevisionsgang_mm))
         writer.WriteElementString(_Verschattungswickel_Grad,
                                   XmlConvert.ToString(Me.m_Verschattungswickel_Grad))
         writer.WriteElementString(_Reihenabstand_m, XmlConvert.ToString(Me.m_Reihenabstand_m))
         writer.WriteElementString(_BautenschutzAlu, XmlConvert.ToString(Me.m_BautenschutzAlu))

      End Sub

#End Region

#Region "Objektvergleich"

      ''' <summary>
      ''' The base comparison must pass first. If p1 is not of this type, that result stands;
      ''' otherwise tilt, sun angle, walkway width, shading angle, row spacing and protection flag
      ''' must all match.
      ''' </summary>
      Public Overloads Shared Function Equals(p1 As Object, p2 As Object) As Boolean
         Dim btmp1 As TRICFduoOstWestAufstaenderung
         Dim btmp2 As TRICFduoOstWestAufstaenderung

         If Not BasisGestellZenlalio.Equals(p1, p2) Then Return False

         If Not TypeOf p1 Is TRICFduoOstWestAufstaenderung Then Return True

         btmp1 = CType(p1, TRICFduoOstWestAufstaenderung)
         btmp2 = CType(p2, TRICFduoOstWestAufstaenderung)

         ' Double fields compare exactly, so spacings from different computations must match to
         ' the last bit.
         If Not btmp1.Aufstaenderungswinkel_Grad = btmp2.Aufstaenderungswinkel_Grad Then Return False

         If Not btmp1.Sonneneinfallswinkwel_Grad = btmp2.Sonneneinfallswinkwel_Grad Then Return False

         If Not btmp1.BreiteRevisionsgang_mm = btmp2.BreiteRevisionsgang_mm Then Return False

         If Not btmp1.Verschattungswickel_Grad = btmp2.Verschattungswickel_Grad Then Return False

         If Not btmp1.Reihenabstand_m = btmp2.Reihenabstand_m Then Return False

         If Not btmp1.BautenschutzAlu = btmp2.BautenschutzAlu Then Return False

         Return True

      End Function

      ''' <summary>
      ''' Delegates to the shared overload with Me first, so its type test applies to this instance.
      ''' </summary>
      Public Overrides Function Equals(obj As Object) As Boolean

         Return Equals(Me, obj)

      End Function

#End Region

   End Class
End Namespace
