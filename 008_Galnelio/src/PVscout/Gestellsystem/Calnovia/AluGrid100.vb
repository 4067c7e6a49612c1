' Models a flat-roof mounting system in which each unit holds two modules facing opposite
' directions, and covers three jobs: module admission, placement in the roof drawing, and the bill
' of materials. A cached calculation object supplies the real tilt, the windsafe-angle sizes and
' the inputs for choosing support articles; it is rebuilt whenever the module or the
' Aufstaenderungswinkel changes. Placement builds two-module units, moves them from a millimetre
' grid into screen coordinates, and adds a unit only when every module in it fits the roof. The
' parts list first cuts the selected base rails and counts connectors through a flag that is set
' only during that cut. It writes the bar list and the cut article into the shared rail cutter
' before each cut. All other positions are derived from counts in the drawing's demand list.
Imports System.Xml
Imports PVscout.Dachzeichnung
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Artikel
Imports Galnelio.Wirtschaftlichkeit


Namespace PVscout.Gestellsystem.Calnovia
  ''' <summary>
  ''' Gestellsystem AluGrid100
  ''' </summary>
  ''' <remarks></remarks>
  Partial Public Class AluGrid100
    Inherits BasisGestellsystem
    Implements IEindimensionalesGestellsystem

      ''' <summary>
      ''' Leeres System, wie es das Einlesen aus XML anlegt.
      ''' </summary>
      Public Sub New()
          ' Leaves the calculation object unset. While values are read from XML, the Modul setter
          ' therefore skips its admission check and shows no message. The object is created on the
          ' first read of Berechnungen.
          MyBase.New()
      End Sub

      ''' <summary>
      ''' AluGrid100 auf dem Flachdach (ohne Dachneigung und Haken): Modul, Aufständerungswinkel, Lasten
      ''' und ob es ein AluGrid100+ ist.
      ''' </summary>
      Public Sub New(ByVal p_PvModul As Galnelio.Artikel.PVModul, ByVal p_Aufstaenderungswinkel As Global.Calnovia.Montagesysteme.AluGrid100.Berechnungen.Aufstaenderungswinkel, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_isAluGridPlus As Boolean)
          ' Passes Nothing, zero and False to the base constructor for the remaining base
          ' arguments. The variant flag is assigned before the calculation object, so later module
          ' checks use the right variant rules.
          MyBase.New(Nothing, p_PvModul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, 0D, False)
          m_isAluGridPlus = p_isAluGridPlus
          m_Berechnungen = New Global.Calnovia.Montagesysteme.AluGrid100.Berechnungen(p_PvModul, p_Aufstaenderungswinkel)
      End Sub

      ''' <summary>
      ''' Copy constructor used by Copy. After the base copy, it takes over the variant flag, the
      ''' calculation object and both connector-counting fields from the template.
      ''' </summary>
      Public Sub New(ByVal p_Vorlage As AluGrid100)
          MyBase.New(p_Vorlage)
          m_isAluGridPlus = p_Vorlage.m_isAluGridPlus
          m_Berechnungen = p_Vorlage.m_Berechnungen
          m_BerechnenGrundtraegerVerbinder = p_Vorlage.m_BerechnenGrundtraegerVerbinder
          m_AnzahlGrundtraegerVerbinder = p_Vorlage.m_AnzahlGrundtraegerVerbinder
      End Sub

      ''' <summary>
      ''' Connector count filled by berechneListeIProfilZugesaegt while
      ''' m_BerechnenGrundtraegerVerbinder is True. It is reset to zero at the start of each
      ''' parts-list run and then listed as the connector quantity.
      ''' </summary>
      Private m_AnzahlGrundtraegerVerbinder As Integer
      ''' <summary>
      ''' True only while allgemeineStuecklistenPositionenAlugrid cuts the base rails, so cuts made
      ''' through the public rail methods do not change the connector count.
      ''' </summary>
      Private m_BerechnenGrundtraegerVerbinder As Boolean
      ''' <summary>
      ''' Cached calculations, read through the Berechnungen property. That property replaces the
      ''' cache when the module or the angle no longer matches what it was built with.
      ''' </summary>
      Private m_Berechnungen As Global.Calnovia.Montagesysteme.AluGrid100.Berechnungen


    ''' <summary>
    ''' Ist der Artikel ein Alugrid+
    ''' </summary>
    ''' <remarks></remarks>
    Private m_isAluGridPlus As Boolean

    ''' <summary>
    ''' Aufständerungswinkel, mit dem m_Berechnungen erzeugt wurde
    ''' </summary>
    ''' <remarks></remarks>
    Private m_BerechnungenWinkel As Global.Calnovia.Montagesysteme.AluGrid100.Berechnungen.Aufstaenderungswinkel

    ''' <summary>
    ''' Benötigte Rest-Stangenlänge für Meldung
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared c_MIN_SCHIENENLAENGE_M As Decimal = 0.3D

    ''' <summary>
    ''' Artikelnummer für das Meterware-Modulauflager für die Verwendung als Modulauflager bei Alugrid
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared c_ArtNrBautenSchutzmatte_Alukaschiert As String = ModDatenbankCalnovia.getArtikelNummer(189, 3)

    ''' <summary>
    ''' Artikelnummer für den Zuschnitt
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared c_ArtNrBautenSchutzmatte_Zuschnitt_Alukaschiert As String = ModDatenbankCalnovia.getArtikelNummer(189, 4)

    Public Overrides Property Modul() As Galnelio.Artikel.PVModul
      Get
        Return MyBase.Modul
      End Get
      Set(ByVal value As Galnelio.Artikel.PVModul)
        MyBase.Modul = value
        ' m_Berechnungen is Nothing for objects built empty for XML reading, so no substitution
        ' happens there. When an unsuitable module is set, setAluGrid100PVModul picks a
        ' replacement and sets Modul again with an admitted candidate, so this setter does not
        ' recurse further.
        If m_Berechnungen IsNot Nothing AndAlso value IsNot Nothing AndAlso ModulFuerAluGrid100Zugelassen(value) = False Then
          setAluGrid100PVModul()
        End If
      End Set
    End Property

    ''' <summary>
    ''' Admits a module in two stages. First come the cheap checks on clamping, thickness and frame.
    ''' Then a trial calculation with the current Aufstaenderungswinkel must give a positive
    ''' windsafe-angle length. AluGrid+ skips the short-side rule, while plain AluGrid rejects
    ''' modules whose KurzeSeiteKlemmen is TriState.False.
    ''' </summary>
    Protected Overridable Function ModulFuerAluGrid100Zugelassen(ByVal value As Galnelio.Artikel.PVModul) As Boolean
      Dim kurzeSeiteNichtKlemmbar As Boolean = False
      Dim returns As Boolean
      Dim alugrid As Global.Calnovia.Montagesysteme.AluGrid100.Berechnungen = Nothing
      'Einschränkungen für AluGrid+ Module
      If m_isAluGridPlus = True Then
        kurzeSeiteNichtKlemmbar = False
      Else
        'Einschränkungen für Alu_Grid (nicht Plus)
        'Das Modul muss ein lange Seite haben, die (größtenteils) aufgelegt werden kann
        kurzeSeiteNichtKlemmbar = value.KurzeSeiteKlemmen = TriState.False
      End If

      ' Thickness must lie within 30 to 51 mm inclusive. GARLEREN frames are always rejected,
      ' whatever the variant.
      If value Is Nothing OrElse kurzeSeiteNichtKlemmbar OrElse value.Dicke_mm < 30 OrElse value.Dicke_mm > 51 OrElse value.ModulRahmen = Galnelio.Typ.PVModulrahmen.GARLEREN Then
        ' For example, a 35 mm module with an accepted frame passes this stage, while a 52 mm or a
        ' 29 mm module ends here as not admitted.
        returns = False
      Else
        returns = True
      End If

      If returns Then
        ' Uses a temporary calculation built for the candidate module, separate from
        ' m_Berechnungen, so testing many candidates leaves the cached object and the current
        ' module untouched.
        alugrid = New Global.Calnovia.Montagesysteme.AluGrid100.Berechnungen(value, Aufstaenderungswinkel)
        'Test, ob die Schiene sich auch breit genug verwenden lassen könnte für die Länge des Moduls.
        returns = alugrid.Laenge_WindsafeWinkel_mm > 0
        alugrid = Nothing
      End If
      Return returns
    End Function

    ''' <summary>
    ''' Shows an info message, then walks the module database in its given order and takes the first
    ''' module that is both admitted and available. Berechnungen.PvModul is set before Modul, and
    ''' the choice is then pushed to the main dialog. If no candidate qualifies, the current module
    ''' stays. Any exception is only written to the console.
    ''' </summary>
    Public Sub setAluGrid100PVModul()
      Try
        ModMsgBox.MsgBox(CStr(Galnelio.Sprache.Sprache.getText("AluGrid100_PV_Module_Info")), MsgBoxStyle.Information, "", 0UI, 0US, 0)
        For Each kandidat As Galnelio.Artikel.PVModul In ModPVscout.getPVModulDatabase()
          If ModulFuerAluGrid100Zugelassen(kandidat) AndAlso kandidat.ArtikelIstVerfuegbar Then
            Berechnungen.PvModul = kandidat
            Me.Modul = kandidat
            ModPVscout.g_dlgMain_UserAuswahlModultyp_holeWerteVonGui(Nothing, kandidat)
            Exit For
          End If
        Next
      Catch ex As Exception
        Console.WriteLine("Function setAluGrid100PVModul() :")
        Console.WriteLine(ex.StackTrace)
        Console.WriteLine(ex.Message)
      End Try
    End Sub

    ''' <summary>
    ''' Tilt choice fed into every calculation object. Changing it makes the Berechnungen getter
    ''' build a new object on its next read.
    ''' </summary>
    Public Property Aufstaenderungswinkel As Global.Calnovia.Montagesysteme.AluGrid100.Berechnungen.Aufstaenderungswinkel


    ''' <summary>
    ''' Returns zero, as HakenProQm does. This system reports no end-clamp spacing and no hooks per
    ''' square metre through the one-dimensional interface.
    ''' </summary>
    Public ReadOnly Property EndklemmAbstand_m As Decimal Implements IEindimensionalesGestellsystem.EndklemmAbstand_m
      Get
        Return 0D
      End Get
    End Property

    Public ReadOnly Property HakenProQm As Decimal Implements IEindimensionalesGestellsystem.HakenProQm
      Get
        Return 0D
      End Get
    End Property


    Public Overrides Function Copy() As Object
      Return New AluGrid100(Me)
    End Function

    ''' <summary>
    ''' Portrait mounting is never offered, which matches getEinheit always building units with
    ''' hochkant set to False.
    ''' </summary>
    Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
      Get
        Return False
      End Get
    End Property

    ''' <summary>
    ''' Gap between neighbouring units. The 0.05 m becomes a 50 mm step addition in platziereModule
    ''' and addModul, whatever the orientation.
    ''' </summary>
    Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
      Get
        Return 0.05D
      End Get
    End Property


    Public ReadOnly Property KragarmEindimensional_m() As Decimal Implements IEindimensionalesGestellsystem.KragarmEindimensional_m
      Get
        Return 99999D
      End Get
    End Property

    Public Overloads ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
      Get
        Return 99999D
      End Get
    End Property


    Public Overloads ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
      Get
        Return 99999D
      End Get
    End Property

    Public ReadOnly Property MaximaleSchienenlaenge_m As Decimal Implements IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
      Get
        Return 99999D
      End Get
    End Property

    Public Overrides ReadOnly Property MaximaleFelddimension_m As System.Drawing.SizeF
      Get
        Return New Drawing.SizeF(9999.0F, 9999.0F)
      End Get
    End Property

    Public Overrides ReadOnly Property MinimaleFelddimension_m As System.Drawing.SizeF
      Get
        Return New Drawing.SizeF(0.0F, 0.0F)
      End Get
    End Property

    Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
      Get
        Return True
      End Get
    End Property

    ''' <summary>
    ''' Gap between unit rows. It becomes 20 mm after the millimetre conversion in the placement
    ''' code.
    ''' </summary>
    Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
      Get
        Return 0.02D
      End Get
    End Property

    ''' <summary>
    ''' Read through Berechnungen, so this may rebuild the calculation object.
    ''' ModulAbmessungEffektiv_m uses this angle to shorten the module depth.
    ''' </summary>
    Public Overrides ReadOnly Property Aufstaenderungswinkel_Grad As Decimal
      Get
        Return CDec(Berechnungen.RealerAufstaenderungswinkel_Grad)
      End Get
    End Property

    Public Overridable ReadOnly Property Berechnungen As Global.Calnovia.Montagesysteme.AluGrid100.Berechnungen
      Get
        ' The calculations are rebuilt when the module or Aufstaenderungswinkel changes.
        If m_Berechnungen Is Nothing OrElse Not Modul.Equals(m_Berechnungen.PvModul) OrElse m_BerechnungenWinkel <> Aufstaenderungswinkel Then
          ' Modul.Equals compares the current module with the one the cache was built from. Modul
          ' must not be Nothing once a cache exists, or the comparison cannot run.
          m_Berechnungen = New Global.Calnovia.Montagesysteme.AluGrid100.Berechnungen(CType(Modul, Galnelio.Artikel.PVModul), Aufstaenderungswinkel)
          ' Storing the angle is what lets the next read detect an angle change.
          m_BerechnungenWinkel = Aufstaenderungswinkel
        End If
        Return m_Berechnungen
      End Get
    End Property

    Public ReadOnly Property maximaleGroesseLuecke_m As Double
      Get
        Return 3
      End Get
    End Property

    Public Overrides ReadOnly Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld
      Get
        ' Returns a new field object on every read.
        Return New StatischesModulfeldAluGrid100()
      End Get
    End Property


    Public ReadOnly Property SchienenbreiteEindimensional_m() As Decimal Implements IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
      Get
        Return 0.1D
      End Get
    End Property


    ''' <summary>
    ''' Toleranz wird immer von Dacheindeckung + Gestell gebildet (Langloch)
    ''' Eine kompatible Klemme hat immer einen geringere Breite. 
    ''' Toleranz z.b. bei Klassicschiene 30mm --> Klemme 26 mm
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Toleranz_m As Decimal Implements Galnelio.Interface.BillOfMaterials.IToleranzBerechnung.Toleranz_m
      Get
        Return 0.001D
      End Get
    End Property

    ''' <summary>
    ''' Builds the parts list for one drawing. Without selected base rails the list stays empty.
    ''' Otherwise the rail, connector and rubber positions come first, followed by each accessory in
    ''' the fixed order below. An accessory getter returns Nothing when no article is found or, for
    ''' most of them, when its count is zero, and such items are left out.
    ''' </summary>
    Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)

      Dim dz As DatenDachzeichnung = CType(p_Dachzeichung, DatenDachzeichnung)

      Dim liste As New List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)


      If dz.getSelektierteGrundTraegerSchienen.Count = 0 Then
        Return liste
      End If

      liste.AddRange(allgemeineStuecklistenPositionenAlugrid(dz))
      Dim ballastschaechte As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem = Me.getBallastschaechte(dz)

      If ballastschaechte IsNot Nothing Then liste.Add(ballastschaechte)
      Dim ballastschachtendbleche As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem = Me.getBallastschachtendbleche(dz)
      If ballastschachtendbleche IsNot Nothing Then liste.Add(ballastschachtendbleche)
      Dim modulauflagerObenItem As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem = Me.getModulauflagerObenItem(dz)
      If modulauflagerObenItem IsNot Nothing Then liste.Add(modulauflagerObenItem)
      Dim befestigungsklammer As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem = Me.getBefestigungsklammer(dz)
      If befestigungsklammer IsNot Nothing Then liste.Add(befestigungsklammer)
      Dim modulauflagerUntenItem As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem = Me.getModulauflagerUntenItem(dz)
      If modulauflagerUntenItem IsNot Nothing Then liste.Add(modulauflagerUntenItem)
      Dim modulklemmeItem As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem = Me.getModulklemmeItem(dz)
      If modulklemmeItem IsNot Nothing Then liste.Add(modulklemmeItem)
      Dim prokklipItem As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem = Me.getProKlip(dz)
      If prokklipItem IsNot Nothing Then liste.Add(prokklipItem)
      Dim zange As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem = Me.getZange(dz)
      If zange IsNot Nothing Then liste.Add(zange)

      Return liste
    End Function

    ''' <summary>
    ''' Cuts the selected base rails and turns the pieces into rail, connector and rubber positions.
    ''' Returns an empty list when the drawing has no demand list or no selected base rails.
    ''' </summary>
    Protected Function allgemeineStuecklistenPositionenAlugrid(ByVal dz As PVscout.Dachzeichnung.DatenDachzeichnung) As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
      Dim liste As New List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)

      Dim bedarfsliste As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = dz.BedarfsListe
      If bedarfsliste Is Nothing OrElse dz.getSelektierteGrundTraegerSchienen.Count = 0 Then
        Return liste
      End If

      ' Connector counting is switched on only around the cut below. Zeroing the counter keeps
      ' repeated parts-list runs from adding up.
      Me.m_BerechnenGrundtraegerVerbinder = True
      Me.m_AnzahlGrundtraegerVerbinder = 0
      'Restlänge der letzten Schiene.. wen kleiner 4m, kann sie bei diesem Auftrag als Reststange wiederverwendet werden
      Dim l_Restlaenge As Decimal = 0
      Dim l_SchieneZaehler As Integer = 0
      ' Besides returning the pieces, this call fills m_AnzahlGrundtraegerVerbinder. It must
      ' therefore stay between the flag being set and cleared.
      Dim listeGrundschienen As List(Of Galnelio.Interface.Statik.IProfil) = getListeGrundSchienenZugesaegt_IProfil(dz.getSelektierteGrundTraegerSchienen, CType(dz.PVModul, Galnelio.Artikel.PVModul), ModPVscout.getNurStangenware(), ModPVscout.beiAluGridBautenschutzverwenden())
      For Each schiene As Galnelio.Interface.Statik.IProfil In listeGrundschienen
        If ModPVscout.getNurStangenware = False Then
          ' In cut mode each piece becomes its own position, with its length in metres rounded to
          ' three decimals.
          liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 1, Math.Round(schiene.Laenge_m, 3), CType(schiene, Galnelio.Artikel.Artikel), dz.ID))
        Else
          'Gebe daraus einen Artikel "Erstschiene" als Sammelposition zurück.
          Dim artikel As Galnelio.Artikel.Artikel = getDatabaseCalnoviaAlugridSchienen()(0)
          ' Bar-stock mode packs pieces in millimetres into 4000 mm bars of the longest rail
          ' article. Each time a piece would bring the running total to 4000 or more, one bar is
          ' listed and that piece starts the next bar. Example: pieces of 1.5, 2.0 and 1.0 m give
          ' totals of 1500 and 3500, then 4500, so one bar is listed and 1000 carries over.
          If l_Restlaenge + schiene.Laenge_m * 1000 >= 4000 Then
            liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 1, artikel.Verpackungseinheit, artikel, dz.ID))
            l_Restlaenge = schiene.Laenge_m * 1000
          Else
            l_Restlaenge += schiene.Laenge_m * 1000
          End If
        End If
      Next
      ' Lists one more bar for whatever is left. In the example above the 1000 mm remainder adds
      ' the second bar.
      If l_Restlaenge > 0 Then
        Dim artikel As Galnelio.Artikel.Artikel = getDatabaseCalnoviaAlugridSchienen()(0)
        liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 1, artikel.Verpackungseinheit, artikel, dz.ID))
      End If
      ' Clearing the flag here keeps later cuts from changing the connector count listed just
      ' below.
      Me.m_BerechnenGrundtraegerVerbinder = False

      'Ausgabe der Menge nicht über Durchlaufträger, sondern über Verbinder
      liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Me.m_AnzahlGrundtraegerVerbinder, 1, getVerbinder(), dz.ID))

      ' Sums the lengths of all cut pieces in metres. Rounded to two decimals, the sum becomes the
      ' quantity of the rubber strip article. For example, pieces of 5.996 and 2.1 m give 8.10.
      Dim menge_Verbinder As Double = 0
      For Each schiene As Galnelio.Interface.Statik.IProfil In listeGrundschienen
        menge_Verbinder += CDbl(schiene.Laenge_m)
      Next

      liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(Math.Round(menge_Verbinder, 2)), 1, CType(ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia(AluGrid.c_ArtNrAuflagenGummi), Galnelio.Artikel.Artikel), dz.ID))
      Return liste
    End Function

    ''' <summary>
    ''' Liste der zugesägten Profile für die Querschienen.
    ''' </summary>
    ''' <returns></returns>
    Public Overloads Function getListeQuerschienenZugesaegt_IProfil(ByVal p_ListeQuerschienen As List(Of Galnelio.Dachzeichnung.Data.Rail), ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_Mittelschiene As Boolean, ByVal p_NurStangenWare As Boolean, ByVal p_SchieneFuerBautenschutzmatte As Boolean) As List(Of Galnelio.Interface.Statik.IProfil)
      ' The candidates are the Stange6m, Stange4m and Zuschnitt entries of either the normal
      ' profile type or the Bautenschutz profile type. Lookups that return Nothing are skipped
      ' below.
      Dim verfuegbareSchienen As New List(Of Global.Calnovia.Artikel.Schiene)
      If p_SchieneFuerBautenschutzmatte = False Then
        verfuegbareSchienen.Add(ModDatenbankCalnovia.getDatabaseSchieneCalnovia(Global.Calnovia.Typ.TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER.ArtikelNummerStange6m))
        verfuegbareSchienen.Add(ModDatenbankCalnovia.getDatabaseSchieneCalnovia(Global.Calnovia.Typ.TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER.ArtikelNummerStange4m))
        verfuegbareSchienen.Add(ModDatenbankCalnovia.getDatabaseSchieneCalnovia(Global.Calnovia.Typ.TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER.ArtikelNummerZuschnitt))
      Else
        verfuegbareSchienen.Add(ModDatenbankCalnovia.getDatabaseSchieneCalnovia(Global.Calnovia.Typ.TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER_FUER_BAUTENSCHUTZ.ArtikelNummerStange6m))
        verfuegbareSchienen.Add(ModDatenbankCalnovia.getDatabaseSchieneCalnovia(Global.Calnovia.Typ.TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER_FUER_BAUTENSCHUTZ.ArtikelNummerStange4m))
        verfuegbareSchienen.Add(ModDatenbankCalnovia.getDatabaseSchieneCalnovia(Global.Calnovia.Typ.TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER_FUER_BAUTENSCHUTZ.ArtikelNummerZuschnitt))
      End If
      Dim listeSchienen As List(Of Galnelio.Interface.Statik.IProfil) = New List(Of Galnelio.Interface.Statik.IProfil)

      Dim verfuegbareZuschnitte As Global.Calnovia.Artikel.Schiene = Nothing
      Dim groesteSchiene As Global.Calnovia.Artikel.Schiene = Nothing

      'suche alle schienen raus
      For Each grundSchiene As Global.Calnovia.Artikel.Schiene In verfuegbareSchienen
        If grundSchiene Is Nothing Then
          Continue For
        End If
        ' Entries with a positive bar length are stock bars, and the longest of them becomes the
        ' preferred bar. An entry without length is the cut-to-size article and is stored as a
        ' copy; if several exist, the last one wins.
        If grundSchiene.SchienenLaenge_mm > 0 Then
          listeSchienen.Add(grundSchiene)
          If groesteSchiene Is Nothing OrElse groesteSchiene.SchienenLaenge_mm < grundSchiene.SchienenLaenge_mm Then
            groesteSchiene = grundSchiene
          End If
        Else
          verfuegbareZuschnitte = grundSchiene.Copy
        End If
      Next

      ' The cutter reads its bar list and cut article from shared fields. They must be set right
      ' before each cut, and a later call for another profile type overwrites them.
      Global.Calnovia.Gestellsystem.SchienenzuschnittCalnovia.schienenListe = listeSchienen
      Global.Calnovia.Gestellsystem.SchienenzuschnittCalnovia.zuschnitt = verfuegbareZuschnitte
      Return berechneListeIProfilZugesaegt(p_ListeQuerschienen, groesteSchiene, p_NurStangenWare)
    End Function

    ''' <summary>
    ''' Berechnet aus einer Liste von ModulQuerSchienen, ggf. Zuschnitten die benötigten Profile (Schienen und ggf zugeschnittenen Schienen) 
    ''' </summary>
    ''' <param name="p_ListeSchienen"></param>
    ''' <param name="p_BevorzugteSchiene"></param>
    ''' <param name="p_NurStangenWare"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function berechneListeIProfilZugesaegt(ByVal p_ListeSchienen As List(Of Galnelio.Dachzeichnung.Data.Rail), ByVal p_BevorzugteSchiene As Galnelio.Interface.Statik.IProfil, ByVal p_NurStangenWare As Boolean) As List(Of Galnelio.Interface.Statik.IProfil)
      ' Each rail is cut on its own, and the pieces of all rails are collected in rail order.
      Dim resultSchienen As New List(Of Galnelio.Interface.Statik.IProfil)
      For Each schiene As Galnelio.Dachzeichnung.Data.Item In p_ListeSchienen
        Dim Schiene_mitUeberhangKerzen As List(Of Galnelio.Interface.Statik.IProfil) = New List(Of Galnelio.Interface.Statik.IProfil)
        ' Converts the rail to a profile and asks the shared cutter for its pieces. The call
        ' passes the bar-stock switch, the value 0.3 and the preferred bar, and it relies on the
        ' bar list the caller set.
        Schiene_mitUeberhangKerzen = Global.Calnovia.Gestellsystem.SchienenzuschnittCalnovia.getSchienenzuschnitt(Galnelio.Konverter.konvertiereRailOderCrossrailZuIProfil(CType(schiene, Galnelio.Dachzeichnung.Data.Rail)), p_NurStangenWare, 0.3, p_BevorzugteSchiene)

        ' A rail cut into n pieces needs n − 1 connectors; for example, three pieces add two. The
        ' count only grows while the parts-list flag is set.
        If m_BerechnenGrundtraegerVerbinder = True Then
          m_AnzahlGrundtraegerVerbinder += Schiene_mitUeberhangKerzen.Count - 1
        End If

        For Each profil As Galnelio.Interface.Statik.IProfil In Schiene_mitUeberhangKerzen
          ' Each piece is added as its ICloneable clone, not as the instance the cutter returned.
          resultSchienen.Add(CType(CType(profil, ICloneable).Clone, Galnelio.Interface.Statik.IProfil))
        Next
      Next
      Return resultSchienen
    End Function

    ''' <summary>
    ''' Rückgabe der zugesägten Grundträgerschienen
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function getListeGrundSchienenZugesaegt_IProfil(ByVal p_ListeSchienen As List(Of Galnelio.Dachzeichnung.Data.Rail), ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_NurStangenWare As Boolean, ByVal p_SchieneFuerBautenschutzmatte As Boolean) As List(Of Galnelio.Interface.Statik.IProfil)
      ' Applies the same article selection as the cross-rail variant, here for the base rails that
      ' the parts list cuts.
      Dim verfuegbareSchienen As New List(Of Global.Calnovia.Artikel.Schiene)
      If p_SchieneFuerBautenschutzmatte = False Then
        verfuegbareSchienen.Add(ModDatenbankCalnovia.getDatabaseSchieneCalnovia(Global.Calnovia.Typ.TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER.ArtikelNummerStange6m))
        verfuegbareSchienen.Add(ModDatenbankCalnovia.getDatabaseSchieneCalnovia(Global.Calnovia.Typ.TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER.ArtikelNummerStange4m))
        verfuegbareSchienen.Add(ModDatenbankCalnovia.getDatabaseSchieneCalnovia(Global.Calnovia.Typ.TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER.ArtikelNummerZuschnitt))
      Else
        verfuegbareSchienen.Add(ModDatenbankCalnovia.getDatabaseSchieneCalnovia(Global.Calnovia.Typ.TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER_FUER_BAUTENSCHUTZ.ArtikelNummerStange6m))
        verfuegbareSchienen.Add(ModDatenbankCalnovia.getDatabaseSchieneCalnovia(Global.Calnovia.Typ.TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER_FUER_BAUTENSCHUTZ.ArtikelNummerStange4m))
        verfuegbareSchienen.Add(ModDatenbankCalnovia.getDatabaseSchieneCalnovia(Global.Calnovia.Typ.TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER_FUER_BAUTENSCHUTZ.ArtikelNummerZuschnitt))
      End If
      Dim listeSchienen As List(Of Galnelio.Interface.Statik.IProfil) = New List(Of Galnelio.Interface.Statik.IProfil)

      Dim verfuegbareZuschnitte As Global.Calnovia.Artikel.Schiene = Nothing
      Dim groesteSchiene As Global.Calnovia.Artikel.Schiene = Nothing

      'suche alle schienen raus
      For Each grundSchiene As Global.Calnovia.Artikel.Schiene In verfuegbareSchienen
        If grundSchiene Is Nothing Then
          ' Schiene mit ArtikelNummerStange6m und so weiter nicht gefunden (=Leer)
          Continue For
        End If
        If grundSchiene.SchienenLaenge_mm > 0 Then
          listeSchienen.Add(grundSchiene)
          If groesteSchiene Is Nothing OrElse groesteSchiene.SchienenLaenge_mm < grundSchiene.SchienenLaenge_mm Then
            groesteSchiene = grundSchiene
          End If
        Else
          verfuegbareZuschnitte = grundSchiene.Copy
        End If
      Next

      ' Sets the shared cutter fields right before cutting, as the cross-rail variant does.
      ' Callers must not expect the previous bar list to survive this call.
      Global.Calnovia.Gestellsystem.SchienenzuschnittCalnovia.schienenListe = listeSchienen
      Global.Calnovia.Gestellsystem.SchienenzuschnittCalnovia.zuschnitt = verfuegbareZuschnitte
      Return berechneListeIProfilZugesaegt(p_ListeSchienen, groesteSchiene, p_NurStangenWare)
    End Function

    ''' <summary>
    ''' Ermittle Anzahl Schienen durch Aufsummation von aus schiene hergestellten Reststücken
    ''' </summary>
    ''' <param name="restlaengen">liste von bestimmten Restlängen, die hier verarbeitet werden</param>
    ''' <returns>Anzahl der benötigten Schienen</returns>
    ''' <remarks></remarks>
    Protected Function getAnzahlSchienenAusReststuecken(ByVal stangenlaenge_m As Decimal, ByVal restlaengen As List(Of Decimal)) As Integer
      ' Packs rests first-fit. Each pass opens one bar with the first remaining rest, adds every
      ' later rest that still fits into stangenlaenge_m, then removes those. Example: a bar of 6
      ' with rests 4, 3, 2 and 1.5 takes 4 and 2 in the first pass, then 3 and 1.5 in the second,
      ' giving 2. The list needs at least one entry, because the body runs before the exit test
      ' and reads index 0.
      Dim anzahlSchienen As Integer = 0
      ' Works on a copy, so the caller's list keeps all its entries.
      Dim restlaengenliste As List(Of Decimal) = New List(Of Decimal)(restlaengen)


      Do
        If restlaengenliste.Count = 1 Then
          anzahlSchienen += 1
          restlaengenliste.RemoveAt(0)
        Else
          Dim entfernteRestlaengen As List(Of Integer)
          Dim reallaenge As Decimal

          entfernteRestlaengen = New List(Of Integer)
          ' The first rest always goes onto the new bar, even when it alone is longer than the
          ' bar, so every pass shrinks the list and the loop ends.
          reallaenge = restlaengenliste(0)
          entfernteRestlaengen.Add(0)

          For i As Integer = 1 To restlaengenliste.Count - 1
            If reallaenge + restlaengenliste(i) <= stangenlaenge_m Then
              reallaenge += restlaengenliste(i)
              entfernteRestlaengen.Add(i)
            End If
          Next

          anzahlSchienen += 1

          ' Removes from the highest index down, so the stored indices of earlier entries stay
          ' valid while removing.
          For i As Integer = entfernteRestlaengen.Count - 1 To 0 Step -1
            restlaengenliste.RemoveAt(entfernteRestlaengen(i))
          Next

        End If
      Loop Until restlaengenliste.Count = 0

      Return anzahlSchienen
    End Function

    Private Function getVerbinder() As Global.Calnovia.Artikel.Unterkonstruktion
      ' Looks up the connector article of the normal base-rail profile type. The parts list uses
      ' it for the connector position.
      Return CType(ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia(Global.Calnovia.Typ.TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER.ArtikelNummerVerbinder), Global.Calnovia.Artikel.Unterkonstruktion)
    End Function

    Protected Function getBallastschaechte(ByVal dz As PVscout.Dachzeichnung.DatenDachzeichnung) As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem
      Dim anzahl As Integer
      Dim ballastschacht As Global.Calnovia.Artikel.Unterkonstruktion
      Dim item As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem

      ' Takes the count straight from the demand list and chooses the article by module length in
      ' whole millimetres. Unlike the other accessories, the item is created for any found
      ' article, even with a count of zero.
      anzahl = dz.BedarfsListe.AnzahlDialogVertrebungAufstaenderung_St
      ballastschacht = CType(AluGrid100Funktionen.getBallastschacht(CInt(CType(dz.PVModul, Galnelio.Interface.Zeichnung.IPVModul).Laenge_mm)), Global.Calnovia.Artikel.Unterkonstruktion)
      item = Nothing
      If ballastschacht IsNot Nothing Then
        item = New Galnelio.Stueckliste.BillOfMaterialsItem(-1, anzahl, ballastschacht.Verpackungseinheit, ballastschacht, dz.ID)
      End If

      Return item
    End Function

    Protected Function getBallastschachtendbleche(ByVal dz As PVscout.Dachzeichnung.DatenDachzeichnung) As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem
      Dim anzahl As Integer
      Dim endblech As Global.Calnovia.Artikel.Unterkonstruktion
      Dim item As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem

      ' One end plate per end clamp counted in the demand list.
      anzahl = getAnzahlBallastschachtEndbleche(dz)
      endblech = CType(AluGrid100Funktionen.getBallastschachtEndblech(), Global.Calnovia.Artikel.Unterkonstruktion)
      item = Nothing
      If endblech IsNot Nothing AndAlso anzahl > 0 Then
        item = New Galnelio.Stueckliste.BillOfMaterialsItem(-1, anzahl, endblech.Verpackungseinheit, endblech, dz.ID)
      End If

      Return item
    End Function

    Private Function getAnzahlBallastschachtEndbleche(ByVal dz As PVscout.Dachzeichnung.DatenDachzeichnung) As Integer
      Dim anzahl As Integer = 0
      anzahl = dz.BedarfsListe.AnzahlEndklemmen_St
      Return anzahl
    End Function

    Protected Function getModulauflagerObenItem(ByVal dz As PVscout.Dachzeichnung.DatenDachzeichnung) As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem
      Dim anzahl As Integer
      Dim modulauflager As Global.Calnovia.Artikel.Unterkonstruktion
      Dim item As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem

      ' Lists one upper support per middle clamp. The article depends on the calculated angle, the
      ' module width in whole millimetres and the AluGrid+ flag.
      anzahl = getAnzahlModulauflager(dz)
      modulauflager = CType(AluGrid100Funktionen.getModulauflagerOben(Berechnungen.Aufstaenderungswinkel_Wert_Grad, CInt(CType(dz.PVModul, Galnelio.Interface.Zeichnung.IPVModul).Breite_mm), m_isAluGridPlus), Global.Calnovia.Artikel.Unterkonstruktion)
      item = Nothing
      If modulauflager IsNot Nothing AndAlso anzahl > 0 Then
        item = New Galnelio.Stueckliste.BillOfMaterialsItem(-1, anzahl, modulauflager.Verpackungseinheit, modulauflager, dz.ID)
      End If

      Return item
    End Function

    Private Function getAnzahlModulauflager(ByVal dz As PVscout.Dachzeichnung.DatenDachzeichnung) As Integer
      Dim anzahl As Integer = 0
      anzahl = dz.BedarfsListe.AnzahlMittelklemmen_St
      Return anzahl
    End Function

    ''' <summary>
    ''' Builds one two-module unit in landscape. The left module sits at the origin facing 270°. The
    ''' right module sits one effective module width plus Breite_WindsafeWinkel_mm further right and
    ''' faces 90°. Both get the real calculated tilt. Example: a 1000 mm wide left module and a
    ''' windsafe width of 100 mm put the right module at x = 1100.
    ''' </summary>
    Public Overloads Function getEinheit(ByVal re As Galnelio.Dachzeichnung.RoofElemente, ByVal mitRoofPointVersatz As Boolean) As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit
      Dim hochkant As Boolean = False
      ' Effective size in whole millimetres, already shortened by the cosines in
      ' ModulAbmessungEffektiv_m.
      Dim modulSize As New System.Drawing.Size(CInt(ModulAbmessungEffektiv_m(hochkant).Width * 1000.0F), CInt(ModulAbmessungEffektiv_m(hochkant).Height * 1000.0F))
      Dim posLinks As New System.Drawing.Point(0, 0)

      Dim modulLinks As Galnelio.Dachzeichnung.Controls.PVModul = CType(erzeugeModulAnLocationUndPosition(re, hochkant, posLinks, modulSize, mitRoofPointVersatz), Galnelio.Dachzeichnung.Controls.PVModul)
      modulLinks.Ausrichtung_Grad = 270
      modulLinks.NeigungGrad = Berechnungen.RealerAufstaenderungswinkel_Grad

      Dim pos As New System.Drawing.Point(CInt(modulLinks.sizeInMM.Width + Berechnungen.Breite_WindsafeWinkel_mm), 0)
      Dim modulRechts As Galnelio.Dachzeichnung.Controls.PVModul = CType(erzeugeModulAnLocationUndPosition(re, hochkant, pos, modulSize, mitRoofPointVersatz), Galnelio.Dachzeichnung.Controls.PVModul)
      modulRechts.Ausrichtung_Grad = 90
      modulRechts.NeigungGrad = Berechnungen.RealerAufstaenderungswinkel_Grad

      Dim pvModule As Galnelio.Dachzeichnung.Controls.PVModul() = {modulLinks, modulRechts}
      Dim generatorPVModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)(pvModule)

      ' Both modules form the single group of the unit.
      Dim einheiten As New List(Of IList(Of Galnelio.Dachzeichnung.Controls.PVModul))
      einheiten.Add(generatorPVModule)

      'Die einheit zusammensetzen
      Dim generatorEinheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = Nothing
      generatorEinheit = New GeneratorEinheitAluGrid100Control(generatorPVModule, einheiten)
      Return generatorEinheit
    End Function

    ''' <summary>
    ''' Fills a roof area with units on a millimetre grid. It picks start, end and step signs from
    ''' the parameters, then creates one unit per grid cell and keeps it only where it fits. A
    ''' non-roof argument does nothing, and the method reports True in every case.
    ''' </summary>
    Public Overrides Function platziereModule(ByVal addModulparameter As Galnelio.Interface.Gestellsystem.addModuleParameter, ByRef p_roofelemente As Object) As Boolean
      Try

        If TypeOf (p_roofelemente) Is Galnelio.Dachzeichnung.RoofElemente Then

          Dim re As Galnelio.Dachzeichnung.RoofElemente = CType(p_roofelemente, Galnelio.Dachzeichnung.RoofElemente)
          Dim horizontalabstand_mm As Integer = CInt(HorizontalAbstand_m(addModulparameter.ModulMontageHochkant) * 1000)
          Dim vertikalabstand_mm As Integer = CInt(VertikalAbstand_m(addModulparameter.ModulMontageHochkant) * 1000)
          Dim roofscale As Double = re.GetFactor()

          'Bereich in mm
          Dim bereichLinks_mm As Integer = CInt((addModulparameter.Bereich.Location.X - re.OffsetXTemp_cm) / roofscale * 10)
          Dim bereichOben_mm As Integer = CInt((addModulparameter.Bereich.Location.Y - re.OffsetYTemp_cm) / roofscale * 10)
          Dim bereichRechts_mm As Integer = CInt((addModulparameter.Bereich.Location.X - re.OffsetXTemp_cm + addModulparameter.Bereich.Width) / roofscale * 10)
          Dim bereichUnten_mm As Integer = CInt((addModulparameter.Bereich.Location.Y - re.OffsetYTemp_cm + addModulparameter.Bereich.Height) / roofscale * 10)
          Dim bereichBreite_mm As Integer = bereichRechts_mm - bereichLinks_mm
          Dim bereichHoehe_mm As Integer = bereichUnten_mm - bereichOben_mm

          Dim einheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = getEinheit(re, False)
          ' A step is one unit plus the gap. For example, a unit 220 cm wide with the 50 mm gap
          ' steps 2250 mm.
          Dim schrittX_mm As Integer = CInt(einheit.Width_cm * 10 + horizontalabstand_mm)
          Dim schrittY_mm As Integer = CInt(einheit.Height_cm * 10 + vertikalabstand_mm)

          ' Negative steps walk from the right or from the bottom. versatzY_mm then lifts each
          ' unit by one step, so it lies above the start line instead of below it.
          Dim schrittXPositiv_mm As Integer = 0
          Dim versatzY_mm As Integer = 0
          Dim startX_mm As Integer = 0
          Dim startY_mm As Integer = 0
          Dim endeX_mm As Integer = 0
          Dim endeY_mm As Integer = 0

          ' Used only when the user gave a lower left corner, with no start position, no full-roof
          ' mode, and positive rows and columns. The start moves up by one unit height, so the
          ' given corner becomes the unit's lower edge.
          If addModulparameter.StartPosition Is Nothing AndAlso Not addModulparameter.DachVoll AndAlso addModulparameter.LinkeUntereGeneratoreckeVonObenLinksX_cm > 0 AndAlso addModulparameter.LinkeUntereGeneratoreckeVonObenLinksY_cm > 0 AndAlso addModulparameter.Reihen > 0 AndAlso addModulparameter.Spalten > 0 Then
            'Vom Benutzer vorgegebene linke untere Generatorecke
            startX_mm = CInt(addModulparameter.LinkeUntereGeneratoreckeVonObenLinksX_cm * 10)
            startY_mm = CInt(addModulparameter.LinkeUntereGeneratoreckeVonObenLinksY_cm * 10 - einheit.Height_cm * 10)
            ' Columns are counted in modules, two per unit, so the end spans Ceiling(Spalten / 2)
            ' steps. For example, 5 columns need 3 units.
            endeX_mm = CInt(startX_mm + Math.Ceiling(addModulparameter.Spalten / 2) * (einheit.Width_cm * 10 + horizontalabstand_mm)) - horizontalabstand_mm
            endeY_mm = CInt(startY_mm - (addModulparameter.Reihen - 1) * (einheit.Height_cm * 10 + vertikalabstand_mm)) - vertikalabstand_mm
            schrittY_mm = schrittY_mm * -1

          ElseIf addModulparameter.StartPosition IsNot Nothing AndAlso Not addModulparameter.DachVoll AndAlso addModulparameter.Reihen > 0 AndAlso addModulparameter.Spalten > 0 Then
            'Feste Anzahl Reihen und Spalten ab dem Dachrand
            Dim position As Galnelio.Dachzeichnung.Typ.StartPosition = addModulparameter.StartPosition
            ' Here rows and columns are measured from the roof edges. Right and bottom starts
            ' subtract the edge margin from the roof extent and then walk with negated steps.
            If position = Galnelio.Dachzeichnung.Typ.StartPosition.LINKSOBEN Then
              startX_mm = CInt(re.RandLinks_cm * 10)
              startY_mm = CInt(re.RandOben_cm * 10)
              endeX_mm = CInt(startX_mm + Math.Ceiling(addModulparameter.Spalten / 2) * (einheit.Width_cm * 10 + horizontalabstand_mm)) - horizontalabstand_mm
              endeY_mm = CInt(startY_mm + (addModulparameter.Reihen - 1) * (einheit.Height_cm * 10 + vertikalabstand_mm))
            ElseIf position = Galnelio.Dachzeichnung.Typ.StartPosition.LINKSUNTEN Then
              startX_mm = CInt(re.RandLinks_cm * 10)
              startY_mm = CInt(re.RoofBottom_mm - re.RandUnten_cm * 10)
              endeX_mm = CInt(startX_mm + Math.Ceiling(addModulparameter.Spalten / 2) * (einheit.Width_cm * 10 + horizontalabstand_mm)) - horizontalabstand_mm
              endeY_mm = CInt(startY_mm - (addModulparameter.Reihen - 1) * (einheit.Height_cm * 10 + vertikalabstand_mm)) - vertikalabstand_mm
              versatzY_mm = schrittY_mm
              schrittY_mm = schrittY_mm * -1
            ElseIf position = Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSOBEN Then
              startX_mm = CInt(re.Roofright_mm - re.RandRechts_cm * 10)
              startY_mm = CInt(re.RandOben_cm * 10)
              endeX_mm = CInt(re.Roofright_mm - re.RandRechts_cm * 10 - Math.Ceiling(addModulparameter.Spalten / 2) * (einheit.Width_cm * 10 + horizontalabstand_mm))
              endeY_mm = CInt(startY_mm + (addModulparameter.Reihen - 1) * (einheit.Height_cm * 10 + vertikalabstand_mm))
              schrittXPositiv_mm = schrittX_mm
              schrittX_mm = schrittX_mm * -1
            ElseIf position = Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSUNTEN Then
              startX_mm = CInt(re.Roofright_mm - re.RandRechts_cm * 10)
              startY_mm = CInt(re.RoofBottom_mm - re.RandUnten_cm * 10)
              endeX_mm = CInt(re.Roofright_mm - re.RandRechts_cm * 10 - Math.Ceiling(addModulparameter.Spalten / 2) * (einheit.Width_cm * 10 + horizontalabstand_mm))
              endeY_mm = CInt(startY_mm - (addModulparameter.Reihen - 1) * (einheit.Height_cm * 10 + vertikalabstand_mm)) - vertikalabstand_mm
              schrittXPositiv_mm = schrittX_mm
              schrittX_mm = schrittX_mm * -1
              versatzY_mm = schrittY_mm
              schrittY_mm = schrittY_mm * -1
            ElseIf position = Galnelio.Dachzeichnung.Typ.StartPosition.ZENTRIERT Then
              ' Centres as many whole units as fit. Example: width 5000 mm, gap 50 and step 2250
              ' give Floor(5050 / 2250) = 2 units using 4450 mm. The remaining 550 mm moves the
              ' start in by 275 mm and ends the loop 275 mm early.
              Dim anzahlSpalten As Integer = CInt(Math.Floor((bereichBreite_mm + horizontalabstand_mm) / schrittX_mm))
              Dim anzahlReihen As Integer = CInt(Math.Floor((bereichHoehe_mm + vertikalabstand_mm) / schrittY_mm))
              Dim belegteBreite_mm As Integer = anzahlSpalten * schrittX_mm - horizontalabstand_mm
              Dim belegteHoehe_mm As Integer = anzahlReihen * schrittY_mm - vertikalabstand_mm
              Dim restBreite_mm As Integer = bereichBreite_mm - belegteBreite_mm
              Dim restHoehe_mm As Integer = bereichHoehe_mm - belegteHoehe_mm
              startX_mm = bereichLinks_mm + CInt(restBreite_mm / 2)
              startY_mm = bereichOben_mm + CInt(restHoehe_mm / 2)
              endeX_mm = bereichRechts_mm - CInt(restBreite_mm / 2)
              endeY_mm = bereichUnten_mm - CInt(restHoehe_mm / 2)
            ElseIf position = Galnelio.Dachzeichnung.Typ.StartPosition.UNBEKANNT Then
              ' An unknown start position begins at the given coordinate and walks upward toward
              ' the top of the area.
              startX_mm = addModulparameter.StartKoordinate_mm.X
              startY_mm = addModulparameter.StartKoordinate_mm.Y
              endeX_mm = bereichRechts_mm
              endeY_mm = bereichOben_mm
              versatzY_mm = schrittY_mm
              schrittY_mm = schrittY_mm * -1
            End If

          Else
            'Bereich füllen
            Dim position As Galnelio.Dachzeichnung.Typ.StartPosition = addModulparameter.StartPosition
            ' Fill mode spans the whole area, from the chosen corner to the opposite one.
            If position = Galnelio.Dachzeichnung.Typ.StartPosition.LINKSOBEN Then
              startX_mm = bereichLinks_mm
              startY_mm = bereichOben_mm
              endeX_mm = bereichRechts_mm
              endeY_mm = bereichUnten_mm
            ElseIf position = Galnelio.Dachzeichnung.Typ.StartPosition.LINKSUNTEN Then
              startX_mm = bereichLinks_mm
              startY_mm = bereichUnten_mm
              endeX_mm = bereichRechts_mm
              endeY_mm = bereichOben_mm
              versatzY_mm = schrittY_mm
              schrittY_mm = schrittY_mm * -1
            ElseIf position = Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSOBEN Then
              startX_mm = bereichRechts_mm
              startY_mm = bereichOben_mm
              endeX_mm = bereichLinks_mm
              endeY_mm = bereichUnten_mm
              schrittXPositiv_mm = schrittX_mm
              schrittX_mm = schrittX_mm * -1
            ElseIf position = Galnelio.Dachzeichnung.Typ.StartPosition.RECHTSUNTEN Then
              startX_mm = bereichRechts_mm
              startY_mm = bereichUnten_mm
              endeX_mm = bereichLinks_mm
              endeY_mm = bereichOben_mm
              schrittXPositiv_mm = schrittX_mm
              schrittX_mm = schrittX_mm * -1
              versatzY_mm = schrittY_mm
              schrittY_mm = schrittY_mm * -1
            ElseIf position = Galnelio.Dachzeichnung.Typ.StartPosition.ZENTRIERT Then
              Dim anzahlSpalten As Integer = CInt(Math.Floor((bereichBreite_mm + horizontalabstand_mm) / schrittX_mm))
              Dim anzahlReihen As Integer = CInt(Math.Floor((bereichHoehe_mm + vertikalabstand_mm) / schrittY_mm))
              Dim belegteBreite_mm As Integer = anzahlSpalten * schrittX_mm - horizontalabstand_mm
              Dim belegteHoehe_mm As Integer = anzahlReihen * schrittY_mm - vertikalabstand_mm
              Dim restBreite_mm As Integer = bereichBreite_mm - belegteBreite_mm
              Dim restHoehe_mm As Integer = bereichHoehe_mm - belegteHoehe_mm
              startX_mm = bereichLinks_mm + CInt(restBreite_mm / 2)
              startY_mm = bereichOben_mm + CInt(restHoehe_mm / 2)
              endeX_mm = bereichRechts_mm - CInt(restBreite_mm / 2)
              endeY_mm = bereichUnten_mm - CInt(restHoehe_mm / 2)
            ElseIf position = Galnelio.Dachzeichnung.Typ.StartPosition.UNBEKANNT Then
              startX_mm = addModulparameter.StartKoordinate_mm.X
              startY_mm = addModulparameter.StartKoordinate_mm.Y
              endeX_mm = bereichRechts_mm
              endeY_mm = bereichOben_mm
              versatzY_mm = schrittY_mm
              schrittY_mm = schrittY_mm * -1
            End If
          End If

          Dim listePVModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
          ' A VB For loop with a negative Step runs while the counter is at least the end value,
          ' so right and bottom starts need no extra checks.
          For x_mm As Integer = startX_mm To endeX_mm Step schrittX_mm
            For y_mm As Integer = startY_mm To endeY_mm Step schrittY_mm
              Dim faktorX As Single = re.GetFactor()
              Dim faktorY As Single = re.GetFactor()
              ' Each cell gets a fresh unit. korrigiere moves it by the cell position minus the
              ' vertical shift and applies the roof point size.
              Dim neueEinheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = getEinheit(re, False)
              neueEinheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(neueEinheit, x_mm, y_mm - versatzY_mm, roofscale, re.OffsetXTemp_cm, re.OffsetYTemp_cm, re, re.RoofpointSize_cm)
              fuege_Einheit_und_Module_hinzu(neueEinheit, re)

              ' Stops once the roof holds at least Reihen × Spalten × 2 modules, but only when a
              ' module limit below Integer.MaxValue was given. For example, 3 rows and 4 columns
              ' stop at 24. With zero rows or columns the product is zero, so reaching AnzModul
              ' decides instead.
              If addModulparameter.AnzModul < Integer.MaxValue AndAlso re.ListePVModule.Count >= addModulparameter.Reihen * addModulparameter.Spalten * 2 AndAlso ((addModulparameter.Reihen <> 0 AndAlso addModulparameter.Spalten <> 0) OrElse addModulparameter.AnzModul <= re.ListePVModule.Count) Then
                Exit For
              End If
            Next

            ' Repeats the same test after each column, so the outer loop ends too.
            If addModulparameter.AnzModul < Integer.MaxValue AndAlso re.ListePVModule.Count >= addModulparameter.Reihen * addModulparameter.Spalten * 2 AndAlso ((addModulparameter.Reihen <> 0 AndAlso addModulparameter.Spalten <> 0) OrElse addModulparameter.AnzModul <= re.ListePVModule.Count) Then
              Exit For
            End If
          Next

          ' Resets the roof scale once all cells have been tried.
          re.RoofScale(1.0F)

        End If
        Return True
      Catch ex As Exception
        ' The units placed so far stay. True keeps the roof from laying its own grid of
        ' single modules beside them, so only the scale is reset here.
        If TypeOf (p_roofelemente) Is Galnelio.Dachzeichnung.RoofElemente Then
          CType(p_roofelemente, Galnelio.Dachzeichnung.RoofElemente).RoofScale(1.0F)
        End If
        Return True
      End Try
    End Function

    ''' <summary>
    ''' Algorithmus zum Einfügen einer Einheit und ihrer Module
    ''' </summary>
    ''' <param name="x_Pos_mm">Start X Position des generatorControl</param>
    ''' <param name="y_Pos_mm">Start Y Position des generatorControl</param>
    ''' <param name="factor">Umrechnungsfaktor cm auf Bildschrimpixel</param>
    ''' <param name="offset_X_cm">X-Punkt des Dacheinschnitts</param>
    ''' <param name="offset_y_cm">Y-Punkt des Dacheinschnitts</param>
    ''' <param name="re">RoofElement, auf dem die Einheit platziert werden soll</param>
    ''' <param name="roofpointsize_cm">RoofPointSize_cm im RoofElemente</param>
    ''' <returns>Gibt die zusammengesetzte Einheit zurück</returns>
    ''' <remarks></remarks>
    Private Shared Function korrigiere_Positionen_und_Ausrichtung_der_PV_Module(ByVal einheit As Object, ByVal x_Pos_mm As Integer, ByVal y_Pos_mm As Integer, ByVal factor As Double, ByVal offset_X_cm As Integer, ByVal offset_y_cm As Integer, ByVal re As Object, ByVal roofpointsize_cm As Single) As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit
      ' Holds the rotation added to each module when the roof is not set to parallel mounting.
      Dim d As Integer
      For Each pvModul As Galnelio.Dachzeichnung.Controls.PVModul In CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit).PV_Module
        ' The screen location is millimetres plus the cell position, times factor / 10 for the
        ' centimetre-based screen scale, plus the centimetre offset. PositionInMM is then shifted
        ' by the cell and by the roof point size in millimetres. Location reads the old
        ' PositionInMM, so these two lines must keep their order.
        pvModul.Location = New System.Drawing.Point(CInt((pvModul.PositionInMM.X + x_Pos_mm) * factor / 10 + offset_X_cm), CInt((pvModul.PositionInMM.Y + y_Pos_mm) * factor / 10 + offset_y_cm))
        pvModul.PositionInMM = New System.Drawing.Point(CInt(pvModul.PositionInMM.X + x_Pos_mm - roofpointsize_cm * 10), CInt(pvModul.PositionInMM.Y + y_Pos_mm - roofpointsize_cm * 10))

        ' On non-parallel roofs every module turns by 180 minus the roof orientation. For example,
        ' a roof at 200° gives d = −20, turning the 270° module to 250°. The result is not brought
        ' back into 0..360.
        If CType(re, Galnelio.Dachzeichnung.RoofElemente).parentRoof.Dachparallel = False Then
          d = 180 - CType(re, Galnelio.Dachzeichnung.RoofElemente).parentRoof.Ausrichtung_grad
          pvModul.Ausrichtung_Grad = pvModul.Ausrichtung_Grad + d
        End If

      Next

      Return CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)
    End Function

    ''' <summary>
    ''' Algroithmus zum einfügen einer Einheit mit ihren Modulen
    ''' </summary>
    ''' <param name="einheit"></param>
    ''' <param name="re"></param>
    ''' <remarks></remarks>
    Private Shared Sub fuege_Einheit_und_Module_hinzu(ByVal einheit As Object, ByRef re As Galnelio.Dachzeichnung.RoofElemente)
      'wenn die generatEinheit nicht passt, nichts hinzufügen
      If einheit_passt(einheit, re, False, False) = False Then
        Return
      End If

      ' Registers the unit first and then each of its modules in the roof's lists. A unit that
      ' failed the fit test above never reaches this point.
      re.PvGeneratorEinheiten.Add(CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit))
      For Each pvModul As Galnelio.Dachzeichnung.Controls.PVModul In CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit).PV_Module
        re.ListePVModule.Add(pvModul)
      Next

      'Einheit nur einmal in re hinzufügen
      If re.PvGeneratorEinheiten.Contains(CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)) = False Then
        re.PvGeneratorEinheiten.Add(CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit))
      End If
    End Sub

    ''' <summary>
    ''' Attaches p_anZahlAnzubauenderModule units beside each selected unit in one direction. Step i
    ''' places the new unit i unit sizes plus i gaps away. Example: Left 300 cm, unit width 220 cm,
    ''' gap 50 mm and RECHTS with i = 1 give x = 3000 + 50 + 2200 = 5250 mm. Units that do not fit
    ''' are skipped without stopping later ones. Roof point size 0 is passed, unlike in
    ''' platziereModule.
    ''' </summary>
    Public Overrides Function addModul(p_richtung As Galnelio.Typ.Richtung, p_anZahlAnzubauenderModule As Integer, roofElemente As Object) As Boolean
      Dim re As Galnelio.Dachzeichnung.RoofElemente = CType(roofElemente, Galnelio.Dachzeichnung.RoofElemente)
      Dim selektierteEinheiten As List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit) = re.getSelectedPvGeneratorEinheiten()
      Dim listePVModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
      Dim roofscale As Double = re.GetFactor()

      'Neben jede selektierte Einheit die gewünschte Anzahl Einheiten anbauen
      For Each selektierteEinheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit In selektierteEinheiten
        Dim horizontalabstand_mm As Integer = CInt(HorizontalAbstand_m(False) * 1000)
        Dim vertikalabstand_mm As Integer = CInt(VertikalAbstand_m(False) * 1000)

        If p_richtung = Galnelio.Typ.Richtung.LINKS Then
          For i As Integer = 1 To p_anZahlAnzubauenderModule
            Dim neueEinheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = getEinheit(re, False)
            Dim x_mm As Integer = CInt(selektierteEinheit.Left_cm * 10 - i * horizontalabstand_mm - i * neueEinheit.Width_cm * 10)
            Dim y_mm As Integer = CInt(selektierteEinheit.Top_cm * 10)
            neueEinheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(neueEinheit, x_mm, y_mm, roofscale, re.OffsetXTemp_cm, re.OffsetYTemp_cm, re, 0.0F)
            fuege_Einheit_und_Module_hinzu(neueEinheit, re)
          Next
        ElseIf p_richtung = Galnelio.Typ.Richtung.RECHTS Then
          For i As Integer = 1 To p_anZahlAnzubauenderModule
            Dim neueEinheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = getEinheit(re, False)
            Dim x_mm As Integer = CInt(selektierteEinheit.Left_cm * 10 + i * horizontalabstand_mm + i * neueEinheit.Width_cm * 10)
            Dim y_mm As Integer = CInt(selektierteEinheit.Top_cm * 10)
            neueEinheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(neueEinheit, x_mm, y_mm, roofscale, re.OffsetXTemp_cm, re.OffsetYTemp_cm, re, 0.0F)
            fuege_Einheit_und_Module_hinzu(neueEinheit, re)
          Next
        ElseIf p_richtung = Galnelio.Typ.Richtung.OBEN Then
          For i As Integer = 1 To p_anZahlAnzubauenderModule
            Dim neueEinheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = getEinheit(re, False)
            Dim x_mm As Integer = CInt(selektierteEinheit.Left_cm * 10)
            Dim y_mm As Integer = CInt(selektierteEinheit.Top_cm * 10 - i * vertikalabstand_mm - i * neueEinheit.Height_cm * 10)
            neueEinheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(neueEinheit, x_mm, y_mm, roofscale, re.OffsetXTemp_cm, re.OffsetYTemp_cm, re, 0.0F)
            fuege_Einheit_und_Module_hinzu(neueEinheit, re)
          Next
        ElseIf p_richtung = Galnelio.Typ.Richtung.UNTEN Then
          For i As Integer = 1 To p_anZahlAnzubauenderModule
            Dim neueEinheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = getEinheit(re, False)
            Dim x_mm As Integer = CInt(selektierteEinheit.Left_cm * 10)
            Dim y_mm As Integer = CInt(selektierteEinheit.Top_cm * 10 + i * vertikalabstand_mm + i * neueEinheit.Height_cm * 10)
            neueEinheit = korrigiere_Positionen_und_Ausrichtung_der_PV_Module(neueEinheit, x_mm, y_mm, roofscale, re.OffsetXTemp_cm, re.OffsetYTemp_cm, re, 0.0F)
            fuege_Einheit_und_Module_hinzu(neueEinheit, re)
          Next
        End If
      Next

      ' Redraws the roof and refreshes the project monitor before the scale is reset.
      re.UpdateRoof()
      re.UpdateProjektMonitor12(True, False, False)
      re.RoofScale(1.0F)
      Return True
    End Function

    Public Overrides ReadOnly Property ModulAbmessungEffektiv_m(ByVal p_Hochkant As Boolean) As System.Drawing.SizeF
      Get
        ' Width shrinks by the cosine of the roof pitch and height by the cosine of the tilt. For
        ' example, a 1.7 m long module at 10° becomes about 1.674 m deep.
        Dim abmessung As New System.Drawing.SizeF(CSng(CDbl(getModulBreite_m(p_Hochkant)) * Math.Cos(CDbl(Dachneigung_Grad) * Math.PI / 180)), CSng(CDbl(getModulHoehe_m(p_Hochkant)) * Math.Cos(CDbl(Aufstaenderungswinkel_Grad) * Math.PI / 180)))
        Return abmessung
      End Get
    End Property

    ''' <summary>
    ''' In portrait the module's width is the height, otherwise its length. getModulBreite_m swaps
    ''' the same two values the other way.
    ''' </summary>
    Friend Overrides Function getModulHoehe_m(ByVal p_Hochkant As Boolean) As Decimal
      If p_Hochkant Then
        Return Modul.Breite_mm / 1000D
      End If
      Return Modul.Laenge_mm / 1000D
    End Function

    Friend Overrides Function getModulBreite_m(ByVal p_Hochkant As Boolean) As Decimal
      If p_Hochkant Then
        Return Modul.Laenge_mm / 1000D
      End If
      Return Modul.Breite_mm / 1000D
    End Function

    ''' <summary>
    ''' Always writes the variant flag. The angle is written only when a calculation object exists,
    ''' stored as the integer value of the enum.
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal writer As XmlWriter)
      MyBase.WriteXml(writer)
      writer.WriteElementString("IsAluGridPlus", XmlConvert.ToString(m_isAluGridPlus))
      If m_Berechnungen IsNot Nothing Then
        writer.WriteElementString("Aufstaenderungswinkel", XmlConvert.ToString(CInt(Aufstaenderungswinkel)))
      End If
    End Sub

    Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
      Select Case p_reader.LocalName
        Case "IsAluGridPlus"
          Dim wert As String = p_reader.ReadElementString()
          m_isAluGridPlus = Galnelio.Helper.XML.XMLStringToBoolean(wert, False)
        Case "Aufstaenderungswinkel"
          ' Enum.Parse also accepts the numeric text written by WriteXml. The enum type is taken
          ' from the current property value.
          Aufstaenderungswinkel = CType(CInt([Enum].Parse(Me.Aufstaenderungswinkel.GetType(), p_reader.ReadElementString())), Global.Calnovia.Montagesysteme.AluGrid100.Berechnungen.Aufstaenderungswinkel)
        Case Else
          ' Unknown elements go to the base class, and its result is returned unchanged. Handled
          ' elements return True.
          Return MyBase.ReadXmlSelect(p_reader)
      End Select
      Return True
    End Function

    Protected Function getBefestigungsklammer(ByVal dz As PVscout.Dachzeichnung.DatenDachzeichnung) As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem
      Dim anzahl As Integer
      Dim klammer As Global.Calnovia.Artikel.Unterkonstruktion
      Dim item As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem

      anzahl = getAnzahlBefestigungsklammer(dz)
      ' One clamp per middle clamp in the demand list.
      klammer = CType(AluGrid100Funktionen.getBefestigungsklammer(), Global.Calnovia.Artikel.Unterkonstruktion)
      item = Nothing
      If klammer IsNot Nothing AndAlso anzahl > 0 Then
        item = New Galnelio.Stueckliste.BillOfMaterialsItem(-1, anzahl, klammer.Verpackungseinheit, klammer, dz.ID)
      End If

      Return item
    End Function

    Private Function getAnzahlBefestigungsklammer(ByVal dz As PVscout.Dachzeichnung.DatenDachzeichnung) As Integer
      Return dz.BedarfsListe.AnzahlMittelklemmen_St
    End Function

    Private Function getModulauflagerUntenItem(ByVal dz As PVscout.Dachzeichnung.DatenDachzeichnung) As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem
      Dim anzahl As Integer
      Dim modulauflager As Global.Calnovia.Artikel.Unterkonstruktion
      Dim item As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem

      anzahl = getAnzahlModulauflagerUnten(dz)
      ' The lower support article depends only on the calculated angle.
      modulauflager = CType(AluGrid100Funktionen.getModulauflagerUnten(Berechnungen.Aufstaenderungswinkel_Wert_Grad), Global.Calnovia.Artikel.Unterkonstruktion)
      item = Nothing
      If modulauflager IsNot Nothing AndAlso anzahl > 0 Then
        item = New Galnelio.Stueckliste.BillOfMaterialsItem(-1, anzahl, modulauflager.Verpackungseinheit, modulauflager, dz.ID)
      End If

      Return item
    End Function

    Private Function getAnzahlModulauflagerUnten(ByVal dz As PVscout.Dachzeichnung.DatenDachzeichnung) As Integer
      ' Two lower supports per middle clamp; for example, 6 middle clamps give 12.
      Return 2 * dz.BedarfsListe.AnzahlMittelklemmen_St
    End Function

    Protected Function getProKlip(ByVal dz As PVscout.Dachzeichnung.DatenDachzeichnung) As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem
      Dim anzahl As Integer
      Dim proklip As Global.Calnovia.Artikel.Unterkonstruktion
      Dim item As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem

      anzahl = getAnzahlProKlip(dz)
      proklip = CType(AluGrid100Funktionen.getProklip(), Global.Calnovia.Artikel.Unterkonstruktion)
      item = Nothing
      If proklip IsNot Nothing AndAlso anzahl > 0 Then
        item = New Galnelio.Stueckliste.BillOfMaterialsItem(-1, anzahl, proklip.Verpackungseinheit, proklip, dz.ID)
      End If

      Return item
    End Function

    Private Function getAnzahlProKlip(ByVal dz As PVscout.Dachzeichnung.DatenDachzeichnung) As Integer
      ' Two per upper support, which makes twice the middle-clamp count.
      Return getAnzahlModulauflager(dz) * 2
    End Function

    Protected Function getZange(ByVal dz As PVscout.Dachzeichnung.DatenDachzeichnung) As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem
      Dim anzahl As Integer
      Dim zange As Global.Calnovia.Artikel.Unterkonstruktion
      Dim item As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem

      anzahl = getAnzahlZange(dz)
      zange = CType(AluGrid100Funktionen.getZange(), Global.Calnovia.Artikel.Unterkonstruktion)
      item = Nothing
      If zange IsNot Nothing AndAlso anzahl > 0 Then
        item = New Galnelio.Stueckliste.BillOfMaterialsItem(-1, anzahl, zange.Verpackungseinheit, zange, dz.ID)
      End If

      Return item
    End Function

    Private Function getAnzahlZange(ByVal dz As PVscout.Dachzeichnung.DatenDachzeichnung) As Integer
      ' Exactly one tool per parts list, whatever the drawing size.
      Return 1
    End Function

    Private Overloads Shared Function einheit_passt(ByVal einheit As Object, ByVal re As Object, ByVal modulfeld_passt As Boolean, ByVal modulspalte_passt As Boolean) As Boolean
      ' a)Sind die Maße der Einheit kompatibel zur Dachdeckung? (Ist ausreichende Fläche pro Modeul vorhanden?)
      ' b)Wird die Einheit nicht blockiert?
      If einheit_passt_aufsDach(einheit, re, modulfeld_passt, modulspalte_passt) AndAlso einheit_wird_nicht_blockiert(einheit, re) Then
        Return True
      End If
      Return False
    End Function

    Private Shared Function modul_passt(ByVal m As Object, ByVal re As Object) As Boolean
      Return True
    End Function

    Private Shared Function istRegionInRoofElemente(ByVal region As Object, ByVal re As Object) As Boolean
      Dim rRoofsIntersect As Drawing.Region
      Dim rRoofs As Drawing.Region
      rRoofsIntersect = CType(region, Drawing.Region)
      rRoofs = New Drawing.Region(CType(region, Drawing.Region).GetRegionData)

      rRoofs.Intersect(rRoofsIntersect)
      rRoofsIntersect.Xor(rRoofs)
      Return rRoofsIntersect.IsEmpty(CType(re, Galnelio.Dachzeichnung.RoofElemente).Graphics)
    End Function

    Private Shared Function einheit_passt_aufsDach(ByVal einheit As Object, ByVal re As Object, ByVal modulfeld_passt As Boolean, ByVal modulspalte_passt As Boolean) As Boolean
      Dim passt As Boolean = True

      'Jedes Modul der Einheit muss auf das Dach passen.
      For Each pvModul As Galnelio.Dachzeichnung.Controls.PVModul In CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit).PV_Module
        ' Tests each module against the roof's free virtual region and its valid real region. The
        ' first failure ends the loop and rejects the whole unit.
        If CType(re, Galnelio.Dachzeichnung.RoofElemente).ModulPasst(modulfeld_passt, modulspalte_passt, pvModul, CType(re, Galnelio.Dachzeichnung.RoofElemente).GetRegionFreeVirtual(), CType(re, Galnelio.Dachzeichnung.RoofElemente).GetRegionValidReal(0D, False)) = False Then
          passt = False
          Exit For
        End If
      Next
      Return passt
    End Function

    Private Shared Function einheit_wird_nicht_blockiert(ByVal einheit As Object, ByVal re As Object) As Boolean
      Return True
    End Function

    Private Shared Function getEinheit_Region(ByVal einheit As Object) As Drawing.Region
      Dim einheitRegion As Drawing.Region = Nothing
      Dim mypath As Drawing.Drawing2D.GraphicsPath
      mypath = New Drawing.Drawing2D.GraphicsPath
      mypath.AddPolygon(CType(einheit, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit).Eckpunkte_cm)

      ' Builds a region from the unit's corner polygon in centimetres.
      einheitRegion = New Drawing.Region(mypath)
      Return einheitRegion
    End Function

    ''' <summary>
    ''' Rechnet einen Winkel in den Bereich 0..360 Grad um
    ''' </summary>
    ''' <param name="ret">any degree value</param>
    ''' <returns>the same grad value but within 0..360 degree</returns>
    ''' <remarks></remarks>
    Private Shared Function rechneAuf360Grad(ByVal ret As Double) As Double
      ' Brings a value into 0..360 by adding or subtracting whole turns, and 360 itself stays. For
      ' example, −30 gives 330 and 725 gives 5.
      Do While ret < 0
        ret += 360
      Loop
      Do While ret > 360
        ret -= 360
      Loop
      Return ret
    End Function

    Private Function getModulklemmeItem(ByVal dz As PVscout.Dachzeichnung.DatenDachzeichnung) As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem
      Dim anzahl As Integer
      Dim modulklemme As Global.Calnovia.Artikel.Klemme
      Dim item As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem

      'Klemmen
      anzahl = getAnzahlModulKlemmen(dz)
      ' Four clamps per module, so 10 modules give 40. The article is chosen by module thickness.
      modulklemme = CType(AluGrid100Funktionen.getModulklemme(CDbl(CType(dz.PVModul, Galnelio.Artikel.PVModul).Dicke_mm)), Global.Calnovia.Artikel.Klemme)
      item = Nothing
      If modulklemme IsNot Nothing AndAlso anzahl > 0 Then
        item = New Galnelio.Stueckliste.BillOfMaterialsItem(-1, anzahl, modulklemme.Verpackungseinheit, modulklemme, dz.ID)
      End If

      Return item
    End Function

    Private Function getAnzahlModulKlemmen(ByVal dz As PVscout.Dachzeichnung.DatenDachzeichnung) As Integer
      Return dz.ListePVModule.Count * 4
    End Function

    ''' <summary>
    ''' Returns the Stange6m and Stange4m rail articles sorted by bar length, longest first. Index 0
    ''' is therefore the longest bar, which the parts list uses for bar-stock positions.
    ''' </summary>
    Public Function getDatabaseCalnoviaAlugridSchienen() As List(Of Global.Calnovia.Artikel.Schiene)
      Dim cache As New List(Of Global.Calnovia.Artikel.Schiene)
      cache.Add(ModDatenbankCalnovia.getDatabaseSchieneCalnovia(Global.Calnovia.Typ.TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER.ArtikelNummerStange6m))
      cache.Add(ModDatenbankCalnovia.getDatabaseSchieneCalnovia(Global.Calnovia.Typ.TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER.ArtikelNummerStange4m))
      If cache.Count > 1 Then
        Dim rueckgabe As New List(Of Global.Calnovia.Artikel.Schiene)
        rueckgabe.AddRange(cache)
        ' Exchange sort that swaps whenever a later entry is longer, which gives descending length
        ' after the nested loops.
        For i As Integer = 0 To rueckgabe.Count - 2
          For j As Integer = i + 1 To rueckgabe.Count - 1
            If rueckgabe(i).SchienenLaenge_mm < rueckgabe(j).SchienenLaenge_mm Then
              Dim altes_i As Global.Calnovia.Artikel.Schiene = rueckgabe(i)
              rueckgabe(i) = rueckgabe(j)
              rueckgabe(j) = altes_i
            End If
          Next
        Next
        cache = rueckgabe
      End If

      Return cache
    End Function
  End Class

End Namespace
