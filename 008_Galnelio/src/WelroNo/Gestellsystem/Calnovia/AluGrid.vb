' Models a flat-roof mounting frame as a rack system that keeps one calculation object
' (Berechnungen) for module, tilt and accessories, plus a flag for the Plus variant. The
' base-class layout queries and the one-dimensional rack interface are mostly answered with fixed
' values. Assigning a module checks it against the calculation, and a rejected module starts a
' search of the module database for an approved one. The bill of materials comes from cutting the
' selected base rails into stock pieces, counting connectors through two instance fields that the
' cutting routine updates while a flag is set, and adding per-module and per-clamp items. Settings
' round-trip through XML, with the calculation written as a nested element.
Imports System.ComponentModel
Imports Galnelio.Artikel
Imports Calnovia.Artikel
Imports Calnovia.Typ
Imports Calnovia.Gestellsystem
Imports Galnelio.[Interface].Statik
Imports WelroNo.Dachzeichnung
Imports Galnelio.[Interface].BillOfMaterials

Namespace PVscout.Gestellsystem.Calnovia
Partial Public Class AluGrid
    Inherits BasisGestellsystem
    Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem

    ''' <summary>
    ''' Leeres System, wie es das Einlesen aus XML anlegt.
    ''' </summary>
    Public Sub New()
        ' Leaves m_Berechnungen as Nothing until ReadXmlSelect meets a "Berechnungen" element, so
        ' Aufstaenderungswinkel_Grad, VertikalAbstand_m and the bill of materials must not run on
        ' such an object before it has been read.
        MyBase.New()
    End Sub

    ''' <summary>
    ''' AluGrid auf dem Flachdach (ohne Dachneigung und Haken): das Modul, der Aufständerungswinkel der
    ''' Berechnungen, der Sonneneinfallswinkel und die Lasten. Der Winkel in Grad folgt aus den
    ''' Berechnungen (RealerAufstaenderungswinkel_Grad).
    ''' </summary>
    Public Sub New(ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Aufstaenderungswinkel As Global.Calnovia.Montagesysteme.AluGrid.Berechnungen.Aufstaenderungswinkel, ByVal p_Aufstaenderungswinkel_Grad As Decimal, ByVal p_SonnenEinfallswinkel_Grad As Double, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_isAluGridPlus As Boolean)
        ' The base gets Nothing as its first argument and 0D and False as its last two, so no
        ' roof-specific values are passed here.
        MyBase.New(Nothing, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, 0D, False)
        m_isAluGridPlus = p_isAluGridPlus
        ' The calculation is built from the module, the tilt choice and the sun angle, with 0
        ' passed as its third argument; the tilt in degrees is later read back from this object,
        ' not stored separately.
        m_Berechnungen = New Global.Calnovia.Montagesysteme.AluGrid.Berechnungen(p_Modul, p_Aufstaenderungswinkel, 0, p_SonnenEinfallswinkel_Grad)
    End Sub

    Public Sub New(ByVal p_Vorlage As AluGrid)
        MyBase.New(p_Vorlage)
        m_isAluGridPlus = p_Vorlage.m_isAluGridPlus
        ' This copies the reference, so the copy and its template share one Berechnungen object,
        ' and a change to it through either is seen by both.
        m_Berechnungen = p_Vorlage.m_Berechnungen
        m_BerechnenGrundtraegerVerbinder = p_Vorlage.m_BerechnenGrundtraegerVerbinder
        m_AnzahlGrundtraegerVerbinder = p_Vorlage.m_AnzahlGrundtraegerVerbinder
    End Sub


    ''' <summary>
    ''' Holds the module, tilt, shading distance, clamp article number, Windsafe sheet, end cap and
    ''' support; most properties and the bill of materials read from here.
    ''' </summary>
    Private m_Berechnungen As Global.Calnovia.Montagesysteme.AluGrid.Berechnungen
    Private m_isAluGridPlus As Boolean
    ''' <summary>
    ''' While True, berechneListeIProfilZugesaegt adds connectors to m_AnzahlGrundtraegerVerbinder;
    ''' allgemeineStuecklistenPositionenAlugrid sets it only around its own cutting pass.
    ''' </summary>
    Private m_BerechnenGrundtraegerVerbinder As Boolean
    ''' <summary>
    ''' Running connector total; it is reset to 0 before each bill of materials and then grows by
    ''' pieces-minus-one per cut rail.
    ''' </summary>
    Private m_AnzahlGrundtraegerVerbinder As Integer

    Public Shared c_ArtNrProklip_S_Kabelklip As String = Global.Calnovia.Montagesysteme.c_ArtNrProklip_S_Kabelklip
    Public Shared c_ArtNrProklip_U_Kabelklip As String = Global.Calnovia.Montagesysteme.c_ArtNrProklip_U_Kabelklip
    ''' <summary>
    ''' Gummi
    ''' </summary>
    <Artikelnummer()>
    Public Shared c_ArtNrAuflagenGummi As String = "117-294"
    Public Shared c_ArtNrBautenSchutzmatte As String = Global.Calnovia.Montagesysteme.AluGrid.c_ArtikelNummerAluGridBautenschutzmatte
    Public Shared c_ArtNrBautenSchutzmatte_Alukaschiert As String = Global.Calnovia.Montagesysteme.AluGrid.c_ArtikelNummerAluGridBautenschutzmatteAlukaschiert
    Public Shared c_ArtNrBautenSchutzmatte_Zuschnitt_Alukaschiert As String = Global.Calnovia.Montagesysteme.AluGrid.c_ArtikelNummerAluGridBautenschutzmatteZuschnittAlukaschiert
    Public Shared c_ArtNrBefestigungsKlammer As String = Global.Calnovia.Montagesysteme.AluGrid.c_ArtikelnummerBefestigungsklammer
    Public Shared c_AluGrid_Werkzeug As String = Global.Calnovia.Montagesysteme.AluGrid.c_ArtikelnummerWerkzeug
    Public Shared c_AluGrid_Werkzeug_Version_2 As String = Global.Calnovia.Montagesysteme.AluGrid.c_AluGrid_Werkzeug_Version_2
    ''' <summary>
    ''' Same value as the minimum piece length that berechneListeIProfilZugesaegt passes as a
    ''' literal 0.3 to the cutting routine.
    ''' </summary>
    Public Shared c_MIN_SCHIENENLAENGE_M As Decimal = 0.3D

#Region "Properties"

    Public Overrides Property Modul As Galnelio.Artikel.PVModul
        Get
            Return MyBase.Modul
        End Get
        Set(ByVal value As Galnelio.Artikel.PVModul)
            ' The base value is set first, so it is still valid if the search in setAluGridPVModul
            ' finds nothing and restores it from MyBase.Modul.
            MyBase.Modul = value
            ' Without a calculation there is nothing to check against, so the module is accepted
            ' as given.
            If Not Me.Berechnungen Is Nothing Then
                Me.Berechnungen.PvModul = value
                If ModulFuerAluGridZugelassen(Me.Berechnungen) = False Then
                    ' The search below assigns Modul again when it succeeds; that second pass
                    ' through this setter sees an approved module and does not start another
                    ' search.
                    setAluGridPVModul()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' zum auswaehlen des modules aus modul datenbank
    ''' </summary>
    Public Sub setAluGridPVModul()
        Dim j As Integer
        Dim liste As List(Of Galnelio.Artikel.PVModul)
        Try
            ' The message is shown before the search starts, even when a suitable module is found
            ' afterwards.
            ModMsgBox.MsgBox(Galnelio.Sprache.Sprache.getText("Bitte wählen Sie ein anderes Modulfeld."), MsgBoxStyle.Information, "", 0UI, 0US, 0)

            liste = ModWelroNo.getPVModulDatabase()
            If liste Is Nothing Then
                Return
            End If

            ' The default module from the application settings is tried first; if it is approved,
            ' the loop below does not run at all.
            Berechnungen.PvModul = ModWelroNo.g_SettingsApplication.DefaultPVM

            j = 0
            ' The condition is tested before each assignment, so the loop stops at the first
            ' available approved entry or at the end of the list. Example: entries 0 and 1
            ' unavailable and entry 2 approved gives three steps and keeps entry 2.
            While j < liste.Count AndAlso (Berechnungen.PvModul Is Nothing OrElse ModulFuerAluGridZugelassen(Me.Berechnungen) = False)
                ' An unavailable entry becomes Nothing, which keeps the loop running on to the
                ' next entry.
                Berechnungen.PvModul = DirectCast(IIf(liste(j).ArtikelIstVerfuegbar, liste(j), Nothing), Galnelio.Artikel.PVModul)
                j = j + 1
            End While

            ' When the search ends with no usable module, the calculation is set back to the
            ' module already held by the base class and nothing else changes.
            If Berechnungen.PvModul Is Nothing OrElse ModulFuerAluGridZugelassen(Me.Berechnungen) = False Then
                Berechnungen.PvModul = MyBase.Modul
                Return
            End If

            ' Goes through the Modul setter so the base class and the calculation both hold the
            ' found module before the dialog values are updated.
            Modul = Berechnungen.PvModul
            ModWelroNo.g_dlgMain_UserAuswahlModultyp_holeWerteVonGui(Nothing, Berechnungen.PvModul)
        Catch ex As Exception
            ' Errors are only written to the console; the calculation is then set back to the base
            ' module so it does not keep a half-chosen one.
            Console.WriteLine("")
            Console.WriteLine(ex.StackTrace)
            Console.WriteLine(ex.Message)
            If Not Berechnungen Is Nothing Then
                Berechnungen.PvModul = MyBase.Modul
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Prüft ob das Modul der übergebenen Berechnungen zu diesem Gestellsystem passt.
    ''' </summary>
    ''' <param name="p_Berechnungen">die Berechnungen mit dem zu prüfenden Modul</param>
    ''' <returns>True: Modul passt zu diesem Gestellsystem, False: Modul passt nicht zu diesem Gestellsystem</returns>
    Protected Overridable Function ModulFuerAluGridZugelassen(ByVal p_Berechnungen As Global.Calnovia.Montagesysteme.AluGrid.Berechnungen) As Boolean

        ' The result is built in three stages: a variant check, an acceptance path for Windsafe
        ' sheets, and finally a country check that replaces the result of the first stage when it
        ' is active.
        Dim ret As Boolean = False

        ' For the Plus variant this first stage never accepts, so only the Windsafe path or the
        ' country check can approve a module.
        If m_isAluGridPlus = True Then
            ret = False
        Else
            ' Otherwise the module passes only when its KurzeSeiteKlemmen is exactly
            ' TriState.False; True and UseDefault both fail.
            ret = (p_Berechnungen.PvModul.KurzeSeiteKlemmen = TriState.False)
        End If

        ' This is the second way in. With a Windsafe sheet, a module rejected above is accepted at
        ' once if it is 30 to 51 mm thick (both ends included), has no GARLEREN frame and is
        ' available. For example, 35 mm passes and 52 mm falls through.
        If Not p_Berechnungen.WindsafeBlech Is Nothing Then
            If ret = False Then
                If p_Berechnungen.PvModul.Dicke_mm >= 30 AndAlso p_Berechnungen.PvModul.Dicke_mm <= 51 Then
                    If p_Berechnungen.PvModul.ModulRahmen <> Galnelio.Typ.PVModulrahmen.GARLEREN Then
                        If p_Berechnungen.PvModul.ArtikelIstVerfuegbar = True Then
                            Return True
                        End If
                    End If
                End If
            End If
        End If

        ' When the country check is active, ret is not used: the answer depends only on the
        ' module's release and the user's country.
        If ModStyleVerwaltung.LaenderfreigabeAktiv() = True Then
            ' A missing calculation, module or release value counts as approved.
            If p_Berechnungen Is Nothing OrElse p_Berechnungen.PvModul Is Nothing OrElse p_Berechnungen.PvModul.Laenderfreigabe Is Nothing Then
                Return True
            End If
            ' With a release value but no user data to compare against, the module is rejected.
            If ModWelroNo.g_projekt.Anwenderdaten Is Nothing Then
                Return False
            End If
            ' Approved only when the module's release equals the user's LandLaenderfreigabe,
            ' compared with Equals.
            Return p_Berechnungen.PvModul.Laenderfreigabe.Equals(ModWelroNo.g_projekt.Anwenderdaten.LandLaenderfreigabe)
        Else
            Return ret
        End If

    End Function

#End Region

    ''' <summary>
    ''' Both this value and HakenProQm are fixed at 0 for this system and ignore all project data.
    ''' </summary>
    Public ReadOnly Property EndklemmAbstand_m() As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.EndklemmAbstand_m
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property HakenProQm() As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.HakenProQm
        Get
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' The DefaultValue attribute matches the returned constant, as it does for the other fixed
    ''' properties with attributes below.
    ''' </summary>
    <DefaultValue(99999)>
    Public ReadOnly Property KragarmEindimensional_m() As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
        Get
            Return 99999
        End Get
    End Property


    ''' <summary>
    ''' Returns the same constant for upright and landscape alike; the three-argument overload below
    ''' does the same.
    ''' </summary>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return 99999
        End Get
    End Property

    ''' <summary>
    ''' Pruefe ob der Abstand x der Dachkehr erlaubt ist
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        'Der y Abstand bei AluGrid kann immer teilweise hochgewählt werden.
        'Das passt hier schon.

        Get
            Return 99999
        End Get
    End Property

    ''' <summary>
    ''' The length of the rail pieces is limited during cutting and by the stock bars, not by this
    ''' value.
    ''' </summary>
    Public ReadOnly Property MaximaleSchienenlaenge_m() As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
        Get
            Return 99999
        End Get
    End Property

    <DefaultValue(0.1)>
    Public ReadOnly Property SchienenbreiteEindimensional_m() As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
        Get
            Return 0.1D
        End Get
    End Property

    <DefaultValue(0.001)>
    Public ReadOnly Property Toleranz_m() As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.Toleranz_m
        Get
            Return 0.001D
        End Get
    End Property

    ''' <summary>
    ''' Kopiere alle Daten in ein neues Objekt
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Das neue Objekt kann ohne bedenken geändert werden</remarks>
    Public Overrides Function Copy() As Object
        ' Builds the copy through the copy constructor, so it shares the Berechnungen object with
        ' this instance.
        Return New AluGrid(Me)
    End Function

    <DefaultValue(False)>
    Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Return False
        End Get
    End Property

    <DefaultValue(0.001)>
    Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get
            Return 0.001D
        End Get
    End Property

    Public Overrides ReadOnly Property MaximaleFelddimension_m() As System.Drawing.SizeF
        Get
            Return New System.Drawing.SizeF(9999, 9999)
        End Get
    End Property

    Public Overrides ReadOnly Property MinimaleFelddimension_m() As System.Drawing.SizeF
        Get
            Return New System.Drawing.SizeF(0, 0)
        End Get
    End Property

    <DefaultValue(True)>
    Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Return True
        End Get
    End Property

    <DefaultValue(0)>
    Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get

            ' The tilt is compared exactly with 15; any other value, such as 14.9, uses the lower
            ' minimum of 0.134 m.
            If Me.Aufstaenderungswinkel_Grad = 15 Then
                ' The shading distance comes in millimetres and is converted to metres, and the
                ' larger value wins. Example: at 15° with 100 mm, max(0.17, 0.1) gives 0.17 m; at
                ' 10° with 250 mm, max(0.134, 0.25) gives 0.25 m.
                Return Math.Max(0.17D, CDec(Me.Berechnungen.VerschattungsAbstand_mm() * 0.001))
            Else
                Return Math.Max(0.134D, CDec(Me.Berechnungen.VerschattungsAbstand_mm() * 0.001))
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property Aufstaenderungswinkel_Grad() As Decimal
        Get
            ' Read from the calculation each time, so it throws while Berechnungen is Nothing.
            Return CDec(Berechnungen.RealerAufstaenderungswinkel_Grad())
        End Get
    End Property

    ''' <summary>
    ''' Referenz auf die Berechnungen mit allen benötigten Werten für AluGrid
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Berechnungen() As Global.Calnovia.Montagesysteme.AluGrid.Berechnungen
        Get
            Return m_Berechnungen
        End Get
        Set(ByVal value As Global.Calnovia.Montagesysteme.AluGrid.Berechnungen)
            ' The Modul setter and setAluGridPVModul work on whatever object is set here, and a
            ' copy made earlier still shares the old one.
            m_Berechnungen = value
        End Set
    End Property

    Public ReadOnly Property maximaleGroesseLuecke_m() As Double
        Get
            Return 3
        End Get
    End Property

    Public Overrides ReadOnly Property IModulfeld() As Galnelio.[Interface].Gestellsystem.IModulfeld
        Get
            Return New StatischesModulfeldAluGrid()
        End Get
    End Property

    ''' <summary>
    ''' For upright mounting the result is the fixed value 1; getModulBreite_m does the same.
    ''' </summary>
    Friend Overrides Function getModulHoehe_m(ByVal p_Hochkant As Boolean) As Decimal
        If p_Hochkant = True Then
            Return 1
        End If

        Dim az As Double = Me.Berechnungen.RealerAufstaenderungswinkel_Grad()

        ' The module's width is projected onto the roof by the cosine of the real tilt. Example:
        ' 1000 mm at 10° gives 1.0 × cos 10° ≈ 0.985 m.
        Return CDec((CDec(Me.Modul.Breite_mm / 1000) * (Math.Cos(az * Math.PI / 180))))
    End Function

    Friend Overrides Function getModulBreite_m(ByVal p_Hochkant As Boolean) As Decimal
        If p_Hochkant = True Then
            Return 1
        End If

        ' The module length in metres, taken without tilt because the module is tilted about this
        ' axis.
        Return CDec((Me.Modul.Laenge_mm / 1000))
    End Function

    ''' <summary>
    ''' Stückliste: Grundschienen, Verbinder, Windsafeblech, Modulklemmen, Kabelklips, Gummi, Endkappen,
    ''' Befestigungsklammern und Werkzeug, dazu die Modulauflager
    ''' </summary>
    ''' <param name="p_Dachzeichung"></param>
    ''' <returns>Liste der Stücklistenpositionen</returns>
    Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.[Interface].BillOfMaterials.IBillOfMaterialsItem)

        ' This list is handed over ByRef and replaced inside
        ' allgemeineStuecklistenPositionenAlugrid by the base-class list, so its own contents do
        ' not matter.
        Dim ret As New List(Of IBillOfMaterialsItem)
        Dim dz As PVscout.Dachzeichnung.DatenDachzeichnung = CType(p_Dachzeichung, PVscout.Dachzeichnung.DatenDachzeichnung)

        ' Here the base items, rails, connectors and accessories are added; a missing demand list
        ' or no selected rails leave only the base items.
        allgemeineStuecklistenPositionenAlugrid(ret, dz)

        Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = dz.BedarfsListe

        If bedarf Is Nothing = False Then
            ' One module support per middle clamp in the demand list, using the article of the
            ' calculation's Modulauflager.
            ret.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, New Decimal(bedarf.AnzahlMittelklemmen_St), 1, Me.Berechnungen.Modulauflager.Artikel, dz.ID))
        End If

        Return ret
    End Function

    Protected Sub allgemeineStuecklistenPositionenAlugrid(ByRef ret As List(Of Galnelio.[Interface].BillOfMaterials.IBillOfMaterialsItem), ByVal dz As WelroNo.Dachzeichnung.DatenDachzeichnung)
        Dim anzahlSchienen As Integer
        Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe
        Dim anzahlGummi As Double
        Dim listeGrundschienen As List(Of IProfil)
        Dim gesamtlaenge_m As Decimal
        Dim laengeAktuelleStange_mm As Decimal
        Dim stange As Galnelio.Artikel.Artikel
        Dim schieneAusDatenbank As Schiene
        Dim schienenlaenge_m As Double

        ' Replaces the caller's list through ByRef, so the base-class items come first and
        ' everything below is appended to them.
        ret = MyBase.getStueckliste(dz)
        bedarf = dz.BedarfsListe

        If bedarf Is Nothing Then
            Return
        End If

        ' With no selected base rails, no rails, clamps, rubber, connectors or tool are listed.
        If dz.getSelektierteGrundTraegerSchienen().Count = 0 Then
            Return
        End If

        m_BerechnenGrundtraegerVerbinder = True
        m_AnzahlGrundtraegerVerbinder = 0
        anzahlSchienen = 0
        gesamtlaenge_m = 0
        laengeAktuelleStange_mm = 0

        ' Cuts the selected rails into pieces, choosing the protective-mat rail variant when the
        ' program setting asks for it.
        listeGrundschienen = getListeGrundSchienenZugesaegt_IProfil(dz.getSelektierteGrundTraegerSchienen(), dz.PVModul, ModWelroNo.getNurStangenware(), ModWelroNo.beiAluGridBautenschutzverwenden())

        For Each profil As IProfil In listeGrundschienen
            If ModWelroNo.getNurStangenware() = True Then
                ' Index 0 is the longest bar after the descending sort in
                ' getDatabaseCalnoviaAlugridSchienen.
                stange = getDatabaseCalnoviaAlugridSchienen()(0)
                ' Pieces are packed in order onto bars of 4000 mm: a piece that would bring the
                ' running total to 4000 or more closes the current bar (one item) and starts a new
                ' one. Example: 1.5, 2.0 and 1.0 m give 1500, then 3500, then a closed bar and
                ' 1000 left over.
                If laengeAktuelleStange_mm + profil.Laenge_m * 1000 < 4000 Then
                    laengeAktuelleStange_mm = laengeAktuelleStange_mm + profil.Laenge_m * 1000
                Else
                    ret.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 1, stange.Verpackungseinheit, stange, dz.ID))
                    laengeAktuelleStange_mm = profil.Laenge_m * 1000
                End If
                gesamtlaenge_m = gesamtlaenge_m + profil.Laenge_m
            Else
                ret.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 1, Math.Round(profil.Laenge_m, 3), DirectCast(profil, Galnelio.Artikel.Artikel), dz.ID))
                gesamtlaenge_m = gesamtlaenge_m + profil.Laenge_m
            End If
        Next
        ' Closes the last bar that is still partly used; in the example above this adds the second
        ' bar. In the other branch the running length stays 0, so nothing is added here.
        If laengeAktuelleStange_mm > 0 Then ret.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 1, stange.Verpackungseinheit, stange, dz.ID))

        m_BerechnenGrundtraegerVerbinder = False

        ' Connectors are counted as pieces minus one per rail. Example: one rail cut into 3 pieces
        ' and another left whole give 2 + 0 = 2.
        ret.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, New Decimal(m_AnzahlGrundtraegerVerbinder), 1, getVerbinder(), dz.ID))
        ' One Windsafe sheet per module, when a sheet is set.
        If Not Me.Berechnungen.WindsafeBlech Is Nothing Then
            ret.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, New Decimal(dz.ListePVModule.Count), 1, Me.Berechnungen.WindsafeBlech.Artikel, dz.ID))
        End If

        If m_isAluGridPlus = True Then
            ' Module clamps: 6 per module for the Plus variant and 4 otherwise, taking the article
            ' number from the calculation. Example: 10 modules give 60 or 40.
            ret.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, New Decimal(dz.ListePVModule.Count * 6), 1, DirectCast(getDatabaseKlemmenCalnovia(Me.Berechnungen.ArtNrModulklemme), Galnelio.Artikel.Artikel), dz.ID))
        Else
            ret.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, New Decimal(dz.ListePVModule.Count * 4), 1, DirectCast(getDatabaseKlemmenCalnovia(Me.Berechnungen.ArtNrModulklemme), Galnelio.Artikel.Artikel), dz.ID))
        End If

        ' Cable clips: two of the S type and one of the U type per module.
        ret.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, New Decimal(dz.ListePVModule.Count * 2), 1, DirectCast(getDatabaseUnterkonstruktionCalnovia(c_ArtNrProklip_S_Kabelklip), Galnelio.Artikel.Artikel), dz.ID))
        ret.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, New Decimal(dz.ListePVModule.Count), 1, DirectCast(getDatabaseUnterkonstruktionCalnovia(c_ArtNrProklip_U_Kabelklip), Galnelio.Artikel.Artikel), dz.ID))

        ' anzahlSchienen stays 0 in this method, so the rubber amount comes from the total cut
        ' length.
        anzahlGummi = 0
        If gesamtlaenge_m > 0 Then
            ' The total rail length in metres becomes the rubber quantity.
            anzahlGummi = CDbl(gesamtlaenge_m)
        ElseIf anzahlSchienen > 0 Then
            listeGrundschienen = getListeGrundSchienenZugesaegt_IProfil(dz.getSelektierteGrundTraegerSchienen(), dz.PVModul, ModWelroNo.getNurStangenware(), ModWelroNo.beiAluGridBautenschutzverwenden())
            If listeGrundschienen.Count > 0 Then
                schieneAusDatenbank = getDatabaseSchieneCalnovia(DirectCast(listeGrundschienen(0), Schiene).Artikelnummer)
                schienenlaenge_m = CDbl(schieneAusDatenbank.Laenge_m)
                anzahlGummi = anzahlSchienen * schienenlaenge_m
            End If
        End If

        ' The quantity is rounded down to whole units. Example: 7.8 m of rail gives 7.
        ret.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, New Decimal(Math.Floor(anzahlGummi)), 1, DirectCast(getDatabaseUnterkonstruktionCalnovia(c_ArtNrAuflagenGummi), Galnelio.Artikel.Artikel), dz.ID))

        ' End caps are listed only for the standard variant with an end cap set, one per end clamp
        ' in the demand list.
        If Not Me.Berechnungen.Endkappe Is Nothing AndAlso m_isAluGridPlus = False Then
            ret.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, New Decimal(bedarf.AnzahlEndklemmen_St), 1, Me.Berechnungen.Endkappe.Artikel, dz.ID))
        End If

        ' One fixing bracket per middle clamp, the same count that getStueckliste uses for module
        ' supports.
        ret.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, New Decimal(bedarf.AnzahlMittelklemmen_St), 1, DirectCast(getDatabaseUnterkonstruktionCalnovia(c_ArtNrBefestigungsKlammer), Galnelio.Artikel.Artikel), dz.ID))

        ' Exactly one tool is listed: the version 2 article when the database has it, otherwise
        ' the older one.
        If getDatabaseUnterkonstruktionCalnovia(c_AluGrid_Werkzeug_Version_2) Is Nothing Then
            ret.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 1, 1, DirectCast(getDatabaseUnterkonstruktionCalnovia(c_AluGrid_Werkzeug), Galnelio.Artikel.Artikel), dz.ID))
        Else
            ret.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 1, 1, DirectCast(getDatabaseUnterkonstruktionCalnovia(c_AluGrid_Werkzeug_Version_2), Galnelio.Artikel.Artikel), dz.ID))
        End If
    End Sub

    ''' <summary>
    ''' Für Import: Zur Verfügung stehende Produktauswahl an Grundschienen bzw. Querschienen (=nur bis 6m). 
    ''' </summary>
    ''' <remarks></remarks>
    Public Function getDatabaseCalnoviaAlugridSchienen() As List(Of Schiene)

        ' Collects the 6 m and 4 m stock bars of the through-beam profile and returns them longest
        ' first.
        Dim ret As New List(Of Schiene)

        ret.Add(getDatabaseSchieneCalnovia(TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER.ArtikelNummerStange6m))
        ret.Add(getDatabaseSchieneCalnovia(TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER.ArtikelNummerStange4m))

        'Die Tabelle wird absteigend sortiert!
        If ret.Count > 1 Then
            Dim retTemp As New List(Of Schiene)
            retTemp.AddRange(ret)
            Dim tempItem As Schiene
            For n As Integer = 0 To retTemp.Count - 2
                For m As Integer = n + 1 To retTemp.Count - 1
                    ' Exchange sort: every later entry is compared with position n and swapped in
                    ' when longer, so position 0 ends up with the longest bar.
                    If retTemp(n).SchienenLaenge_mm < retTemp(m).SchienenLaenge_mm Then
                        tempItem = retTemp(n)
                        retTemp(n) = retTemp(m)
                        retTemp(m) = tempItem
                    End If
                Next
            Next
            ret = retTemp
        End If

        Return ret

    End Function

    ''' <summary>
    ''' zum ver/zuschnitt der Querschienen
    ''' </summary>
    ''' <param name="p_ListeSchienen"></param>
    ''' <param name="p_PVModul"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getListeQuerschienenZugesaegt_IProfil(ByVal p_ListeSchienen As List(Of Galnelio.Dachzeichnung.Data.Rail), ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_NurStangenWare As Boolean, ByVal p_SchieneFuerBautenschutzmatte As Boolean) As List(Of Galnelio.[Interface].Statik.IProfil)

        Dim schienen As New List(Of Schiene)

        Dim schieneFuerBautenschutzmatte As Schiene
        ' Without protective mat the standard profile is used, with it the variant for protective
        ' mats; each gives a 6 m bar, a 4 m bar and a cut-piece article.
        If p_SchieneFuerBautenschutzmatte = False Then
            schieneFuerBautenschutzmatte = getDatabaseSchieneCalnovia(TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER.ArtikelNummerStange6m)
            schienen.Add(schieneFuerBautenschutzmatte)
            'Zuschnitte
            schieneFuerBautenschutzmatte = getDatabaseSchieneCalnovia(TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER.ArtikelNummerStange4m)
            schienen.Add(schieneFuerBautenschutzmatte)
            schieneFuerBautenschutzmatte = getDatabaseSchieneCalnovia(TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER.ArtikelNummerZuschnitt)
            schienen.Add(schieneFuerBautenschutzmatte)
        Else
            schieneFuerBautenschutzmatte = getDatabaseSchieneCalnovia(TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER_FUER_BAUTENSCHUTZ.ArtikelNummerStange6m)
            schienen.Add(schieneFuerBautenschutzmatte)

            'Zuschnitte
            schieneFuerBautenschutzmatte = getDatabaseSchieneCalnovia(TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER_FUER_BAUTENSCHUTZ.ArtikelNummerStange4m)
            schienen.Add(schieneFuerBautenschutzmatte)
            schieneFuerBautenschutzmatte = getDatabaseSchieneCalnovia(TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER_FUER_BAUTENSCHUTZ.ArtikelNummerZuschnitt)
            schienen.Add(schieneFuerBautenschutzmatte)
        End If

        Dim liste_Schienen As New List(Of IProfil)

        Dim zuschnitt As Schiene = Nothing
        Dim bevorzugteSchiene As Schiene = Nothing
        ' Entries with a positive length become stock bars and the longest of them is preferred;
        ' an entry with length 0 or less is kept as the template for cut pieces.
        For Each kandidat As Schiene In schienen
            If kandidat.SchienenLaenge_mm > 0 Then
                liste_Schienen.Add(kandidat)
                If bevorzugteSchiene Is Nothing = True OrElse bevorzugteSchiene.SchienenLaenge_mm < kandidat.SchienenLaenge_mm Then
                    bevorzugteSchiene = kandidat
                End If
            Else
                ' A copy is stored so the template handed to the cutting state is not the object
                ' returned by the database.
                zuschnitt = kandidat.Copy
            End If
        Next

        ' These are shared fields of the cutting type, so each call overwrites the bar list and
        ' the cut template left by the previous call.
        SchienenzuschnittCalnovia.schienenListe = liste_Schienen
        SchienenzuschnittCalnovia.zuschnitt = zuschnitt

        ' The preferred bar is the longest stock bar found above, or Nothing when none has a
        ' positive length.
        Return berechneListeIProfilZugesaegt(p_ListeSchienen, bevorzugteSchiene, p_NurStangenWare)

    End Function
    Protected Function berechneListeIProfilZugesaegt(ByVal p_ListeSchienen As List(Of Galnelio.Dachzeichnung.Data.Rail), ByVal p_BevorzugteSchiene As Galnelio.[Interface].Statik.IProfil, ByVal p_NurStangenWare As Boolean) As List(Of Galnelio.[Interface].Statik.IProfil)

        Dim liste_IProfil As New List(Of Galnelio.[Interface].Statik.IProfil)
        Dim listeSchienenInnerhalbDesFelsOderLage As List(Of Galnelio.[Interface].Statik.IProfil)
        For Each profilRailItem As Galnelio.Dachzeichnung.Data.Item In p_ListeSchienen

            listeSchienenInnerhalbDesFelsOderLage = New List(Of Galnelio.[Interface].Statik.IProfil)

            ' Each rail is converted to a profile and cut with a minimum piece length of 0.3 m,
            ' preferring the given bar and, when asked, using stock bars only.
            listeSchienenInnerhalbDesFelsOderLage = SchienenzuschnittCalnovia.getSchienenzuschnitt(Galnelio.Konverter.konvertiereRailOderCrossrailZuIProfil(DirectCast(profilRailItem, Galnelio.Dachzeichnung.Data.Rail)), p_NurStangenWare, 0.3, p_BevorzugteSchiene)

            If m_BerechnenGrundtraegerVerbinder = True Then
                ' Each cut rail adds its piece count minus one to the connector total, but only
                ' while the flag is set.
                m_AnzahlGrundtraegerVerbinder = m_AnzahlGrundtraegerVerbinder + listeSchienenInnerhalbDesFelsOderLage.Count - 1
            End If

            For Each profil As Galnelio.[Interface].Statik.IProfil In listeSchienenInnerhalbDesFelsOderLage

                ' Each piece is cloned, so the returned profiles do not share objects with the
                ' list returned by the cutting routine.
                liste_IProfil.Add(DirectCast(DirectCast(profil, ICloneable).Clone(), Galnelio.[Interface].Statik.IProfil))

            Next

        Next

        Return liste_IProfil

    End Function

    ''' <summary>
    ''' zum Ver/Zuschnitt der Grundschiene aufgerufen 
    ''' </summary>
    ''' <param name="p_ListeSchienen"></param>
    ''' <param name="p_PVModul"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getListeGrundSchienenZugesaegt_IProfil(ByVal p_ListeSchienen As List(Of Galnelio.Dachzeichnung.Data.Rail), ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_NurStangenWare As Boolean, ByVal p_SchieneFuerBautenschutzmatte As Boolean) As List(Of Galnelio.[Interface].Statik.IProfil)

        Dim schienen As New List(Of Schiene)

        Dim schieneFuerBautenschutzmatte As Schiene
        If p_SchieneFuerBautenschutzmatte = False Then
            schieneFuerBautenschutzmatte = getDatabaseSchieneCalnovia(TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER.ArtikelNummerStange6m)
            schienen.Add(schieneFuerBautenschutzmatte)
            'Zuschnitte
            schieneFuerBautenschutzmatte = getDatabaseSchieneCalnovia(TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER.ArtikelNummerStange4m)
            schienen.Add(schieneFuerBautenschutzmatte)
            schieneFuerBautenschutzmatte = getDatabaseSchieneCalnovia(TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER.ArtikelNummerZuschnitt)
            schienen.Add(schieneFuerBautenschutzmatte)
        Else
            schieneFuerBautenschutzmatte = getDatabaseSchieneCalnovia(TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER_FUER_BAUTENSCHUTZ.ArtikelNummerStange6m)
            schienen.Add(schieneFuerBautenschutzmatte)
            'Zuschnitte
            schieneFuerBautenschutzmatte = getDatabaseSchieneCalnovia(TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER_FUER_BAUTENSCHUTZ.ArtikelNummerStange4m)
            schienen.Add(schieneFuerBautenschutzmatte)
            schieneFuerBautenschutzmatte = getDatabaseSchieneCalnovia(TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER_FUER_BAUTENSCHUTZ.ArtikelNummerZuschnitt)
            schienen.Add(schieneFuerBautenschutzmatte)
        End If

        Dim liste_Schienen As New List(Of IProfil)

        Dim zuschnitt As Schiene = Nothing
        Dim bevorzugteSchiene As Schiene = Nothing
        For Each kandidat As Schiene In schienen

            ' A rail that the database did not return is skipped instead of being added as a
            ' candidate.
            If kandidat Is Nothing Then
                Continue For
            End If

            If kandidat.SchienenLaenge_mm > 0 Then
                liste_Schienen.Add(kandidat)
                If bevorzugteSchiene Is Nothing = True OrElse bevorzugteSchiene.SchienenLaenge_mm < kandidat.SchienenLaenge_mm Then
                    bevorzugteSchiene = kandidat
                End If
            Else
                ' As in the cross-rail variant, the non-positive-length entry becomes a copied
                ' cut-piece template.
                zuschnitt = kandidat.Copy
            End If
        Next

        ' Sets the same shared cutting state as getListeQuerschienenZugesaegt_IProfil, so the last
        ' call of either method decides what is used for the next cut.
        SchienenzuschnittCalnovia.schienenListe = liste_Schienen
        SchienenzuschnittCalnovia.zuschnitt = zuschnitt

        Return berechneListeIProfilZugesaegt(p_ListeSchienen, bevorzugteSchiene, p_NurStangenWare)

    End Function

    Private Function getVerbinder() As Global.Calnovia.Artikel.Unterkonstruktion
        ' The connector article always comes from the standard profile, even when protective-mat
        ' rails are cut.
        Return DirectCast(getDatabaseUnterkonstruktionCalnovia(TraegerProfilArt.ALUGRID_DURCHLAUFTRAEGER.ArtikelNummerVerbinder), Global.Calnovia.Artikel.Unterkonstruktion)
    End Function

    ''' <summary>
    ''' Ermittelt die Anzahl der Schienen aus noetigen Reststuecken
    ''' </summary>
    ''' <param name="stangenlaenge_m">Laenge der Stange</param>
    ''' <param name="restlaengen">Restlaengen</param>
    ''' <returns>Anzahl der Schienen aus noetigen Reststuecken</returns>
    ''' <remarks></remarks>
    Protected Function getAnzahlSchienenAusReststuecken(ByVal stangenlaenge_m As Decimal, ByVal restlaengen As List(Of Decimal)) As Integer

        ' Counts bars greedily: each pass starts a bar with the first remaining piece and adds any
        ' later piece that still fits, in list order. Example: bar 6 with pieces 4, 3, 2, 1.5
        ' packs 4 + 2 first, then 3 + 1.5, giving 2.
        Dim anzahlSchienen As Integer = 0

        'Kopiere ResteListe
        Dim kopieListeReste As New List(Of Decimal)(restlaengen)

        Do
            ' A single remaining piece takes a whole bar; Continue Do goes to the loop test, which
            ' then ends the loop on an empty list.
            If kopieListeReste.Count = 1 Then
                'letztes Reststueck - kommt immer von einem neuen Balken
                anzahlSchienen = anzahlSchienen + 1
                kopieListeReste.RemoveAt(0)
                Continue Do
            End If

            'sammle so viel Rest auf wie es geht
            Dim liste_Index_ReststueckeVerbaut As New List(Of Integer)
            ' The first piece is always taken, even if it is longer than the bar.
            Dim summe_ReststueckeVerbaut As Decimal = kopieListeReste(0)
            liste_Index_ReststueckeVerbaut.Add(0)
            For n As Integer = 1 To kopieListeReste.Count - 1
                ' A piece that does not fit is skipped, not ended with, so smaller pieces further
                ' on can still fill the gap.
                If summe_ReststueckeVerbaut + kopieListeReste(n) <= stangenlaenge_m Then
                    summe_ReststueckeVerbaut = summe_ReststueckeVerbaut + kopieListeReste(n)
                    liste_Index_ReststueckeVerbaut.Add(n)
                End If
            Next

            anzahlSchienen = anzahlSchienen + 1

            ' Removal goes from the highest index down, so the earlier indices stay valid while
            ' items are removed.
            For n As Integer = liste_Index_ReststueckeVerbaut.Count - 1 To 0 Step -1
                kopieListeReste.RemoveAt(liste_Index_ReststueckeVerbaut(n))
            Next
        Loop While kopieListeReste.Count <> 0

        Return anzahlSchienen

    End Function

#Region "IO"

    ''' <summary>
    ''' schreibt die Einstellungen
    ''' </summary>
    ''' <param name="writer"></param>
    ''' <remarks></remarks>
    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

        ' Base elements are written first, then the Plus flag, then the calculation.
        MyBase.WriteXml(writer)

        writer.WriteElementString("IsAluGridPlus", System.Xml.XmlConvert.ToString(m_isAluGridPlus))

        ' Without a calculation, no "Berechnungen" element is written, and reading the file back
        ' leaves m_Berechnungen as Nothing.
        If Not m_Berechnungen Is Nothing Then
            writer.WriteStartElement("Berechnungen")
            m_Berechnungen.WriteXml(writer)
            writer.WriteEndElement()
        End If

    End Sub

    ''' <summary>
    ''' liest das Objekt
    ''' </summary>
    ''' <param name="p_reader"></param>
    ''' <returns>True: gelesen, False: nicht gelesen</returns>
    ''' <remarks></remarks>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean

        Dim name As String
        Dim value As String

        name = p_reader.LocalName

        ' Dispatches on the element's local name; names unknown here go to the base class, which
        ' decides whether they were read.
        Select Case (name)
            Case "Berechnungen"
                ' A fresh calculation object is created, so any calculation held before is
                ' replaced, not merged.
                m_Berechnungen = New Global.Calnovia.Montagesysteme.AluGrid.Berechnungen
                m_Berechnungen.ReadXml(p_reader)
            Case "IsAluGridPlus"
                value = p_reader.ReadElementString()
                ' A value that cannot be read as a boolean falls back to False, the standard
                ' variant.
                m_isAluGridPlus = Galnelio.Helper.XML.XMLStringToBoolean(value, False)
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select

        ' True reports that one of the two elements of this class was consumed.
        Return True

    End Function

#End Region

End Class
End Namespace
