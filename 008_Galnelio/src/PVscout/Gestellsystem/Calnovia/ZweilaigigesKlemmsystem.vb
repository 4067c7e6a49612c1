' Configures a two-layer clamp mounting frame: module carrier rails hold the modules, and ground
' carrier rails run beneath them. It supplies spacings, overhangs and the hook density that the
' drawing code reads, and it builds the bill of materials for a drawn roof. Both rail types hold
' static value tables that give the maximum fastener spacing; the overhangs and the hook estimate
' are derived from those spacings. When the rails are cut to length, the cutting helper's shared
' rail list and cut-article fields are set first, and the cutting pass then counts rail joints
' into per-instance counters that getStueckliste resets and reads. Rail types and the wood screw
' round-trip through XML, and the concrete rail type is recreated from its stored type name.
Imports Calnovia.Gestellsystem
Imports Galnelio
Imports Galnelio.Artikel
Imports Galnelio.Dachzeichnung
Imports Calnovia.Typ
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Interface
Imports Galnelio.Interface.Statik
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Stueckliste

Namespace PVscout.Gestellsystem.Calnovia

    Partial Public Class ZweilaigigesKlemmsystem
        Inherits BasisGestellCalnovia
        Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell
        ''' <summary>
        ''' Element and attribute names in the XML written by WriteXml and matched in ReadXmlSelect.
        ''' Both methods must use the same names, or saved data will not load back.
        ''' </summary>
        Private Const c_XML_ELEMENT_MODULTRAEGERSCHIENENTYP As String = "ModulTraegerschienentyp"
        Private Const c_XML_ELEMENT_GRUNDTRAEGERSCHIENENTYP As String = "GrundTraegerschienentyp"
        Private Const c_XML_ELEMENT_HOLZSCHRAUBE As String = "Holzschraube"
        Private Const c_XML_ATTRIBUTE_TYPE As String = "Type"
        ''' <summary>
        ''' Set once in the shared constructor before the first instance or shared member is used.
        ''' The public properties below return their own literals and do not read these fields.
        ''' </summary>
        Private Shared c_ENDKLEMMABSTAND_M As Decimal
        Private Shared c_MAX_SCHIENENLAENGE_M As Decimal
        Private Shared c_MIN_SCHIENENLAENGE_M As Decimal

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Zweilagiges Klemmsystem: die einlagige Schiene trägt die Module, die zweite Lage darunter ist der Grundträger.
        ''' Die Optionen der Dachanbindung (Sims, Zwischensims, First, Traufe, Folie, Pappe) und die Zahl der Pfetten gehören zum Aufruf; das System hält keine davon.
        ''' </summary>
        Public Sub New(ByVal p_Befestigungsmittel As Global.Calnovia.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_MitAufliegen As Boolean, _
                ByVal p_VerbindetSimsMitDach As Boolean, ByVal p_VerbindetZwischensimsMitDach As Boolean, ByVal p_VerbindetFirstMitDach As Boolean, ByVal p_MitFirstAnpassung As Boolean, _
                ByVal p_ModuleAufFolie As Boolean, ByVal p_ModuleAufPappe As Boolean, ByVal p_VerbindetTraufeMitDach As Boolean, ByVal p_MitTraufenAnpassung As Boolean, _
                ByVal p_ModulTraegerschienentyp As Global.Calnovia.Typ.Schienentyp, ByVal p_GrundTraegerschienentyp As Global.Calnovia.Typ.Schienentyp, ByVal p_Holzschraube As Global.Calnovia.Artikel.Schraube, _
                ByVal p_AnzahlPfetten As Decimal, ByVal p_AbstandDK_cm As Decimal)
            ' The base constructor receives the fastener, module, loads, pitch and the lie-on
            ' option. This class keeps only the two rail types, the wood screw and AbstandDK_cm.
            ' The roof-connection flags and the purlin count are accepted but not stored.
            MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_MitAufliegen)
            Me.ModulTraegerschienentyp = p_ModulTraegerschienentyp
            Me.GrundTraegerschienentyp = p_GrundTraegerschienentyp
            Me.Holzschraube = p_Holzschraube
            Me.AbstandDK_cm = p_AbstandDK_cm
        End Sub

        ''' <summary>
        ''' Copy constructor used by Copy. After the base constructor has copied what it handles, it
        ''' takes over the template's two rail types and its wood screw.
        ''' </summary>
        Public Sub New(ByVal p_Vorlage As ZweilaigigesKlemmsystem)
            MyBase.New(p_Vorlage)
            Me.ModulTraegerschienentyp = p_Vorlage.ModulTraegerschienentyp
            Me.GrundTraegerschienentyp = p_Vorlage.GrundTraegerschienentyp
            Me.Holzschraube = p_Vorlage.Holzschraube
        End Sub

        ''' <summary>
        ''' Rail joints counted while rails are cut in berechneListeIProfilZugesaegt. getStueckliste
        ''' sets the ground counter to zero before cutting and reads it afterwards to get the
        ''' connector quantity.
        ''' </summary>
        Private m_AnzahlGrundtraegerVerbinder As Integer
        Private m_AnzahlModultraegerVerbinder As Integer
        ''' <summary>
        ''' While one of these flags is True, every rail that berechneListeIProfilZugesaegt cuts
        ''' adds its joints to the matching counter.
        ''' </summary>
        Private m_BerechnenGrundtraegerVerbinder As Boolean
        Private m_BerechnenModultraegerVerbinder As Boolean

#Region "Konstruktoren Dekonstruktoren"

        ''' <summary>
        ''' erzeugt Systemkomponenten
        ''' </summary>
        Shared Sub New()
            'Variablen initialisieren
            'Klemmen
            c_ENDKLEMMABSTAND_M = 0.02D

            'Schienenvariablen
            c_MAX_SCHIENENLAENGE_M = 20
            c_MIN_SCHIENENLAENGE_M = 0.3D
        End Sub

#End Region

#Region "Properties"
        Private m_ModulTraegerschienentyp As Schienentyp
        ''' <summary>
        ''' gibt an, welcher Modulträger verwendet wird.
        ''' </summary>
        Public Property ModulTraegerschienentyp() As Schienentyp
            Get
                Return m_ModulTraegerschienentyp
            End Get
            Set(ByVal value As Schienentyp)
                m_ModulTraegerschienentyp = value
            End Set
        End Property


        Private m_GrundTraegerschienentyp As Schienentyp
        ''' <summary>
        ''' gibt an, welcher Grundträger verwendet wird.
        ''' </summary>
        Public Property GrundTraegerschienentyp() As Schienentyp
            Get
                Return m_GrundTraegerschienentyp
            End Get
            Set(ByVal value As Schienentyp)
                m_GrundTraegerschienentyp = value
            End Set
        End Property

        ''' <summary>
        ''' Added to the bill of materials only when it is set and the fastener is a hook.
        ''' </summary>
        Private m_Holzschraube As Global.Calnovia.Artikel.Schraube
        ''' <summary>
        ''' gibt oder setzt die Holzschraube, die zur Berechnung des Verlegefortschrittes verwendet
        ''' werden kann. (siehe Anleitung Calnovia, Seite 32).
        ''' </summary>
        Public Property Holzschraube() As Global.Calnovia.Artikel.Schraube
            Get
                Return m_Holzschraube
            End Get
            Set(ByVal value As Global.Calnovia.Artikel.Schraube)
                m_Holzschraube = value
            End Set
        End Property

        ''' <summary>
        ''' Explicit implementation of the three-argument interface form. It ignores the DK distance
        ''' and the vertical flag and returns the orientation-only lookup.
        ''' </summary>
        Private ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                Return MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
            End Get
        End Property

        ''' <summary>
        ''' Like the property above, this forwards only p_Hochkant, here to the ground rail lookup.
        ''' </summary>
        Private ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
            Get
                Return MaximalerBefestigungsMittelabstandZweiteDimension_m(p_Hochkant)
            End Get
        End Property

        REM Read Only Properties
        Public ReadOnly Property EndklemmAbstand_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.EndklemmAbstand_m
            Get
                'Abstand Endklemme zum PV-Modul
                Return 0.02D
            End Get
        End Property

        ReadOnly Property HakenProQm() As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.HakenProQm
            Get
                ' Estimates hook density on a hypothetical 100 × 100 field of upright modules. The
                ' large field makes the fixed overhangs and the two-hook minimum matter little.
                Dim AnzahlModule As Integer = 100
                Dim AnzahlModuleHorizontal As Integer = AnzahlModule
                Dim AnzahlModuleVertikal As Integer = AnzahlModule
                Dim Hochkant As Boolean = True

                ' Height is 100 module lengths plus 99 vertical gaps of 0.01 m each. For 1700 mm
                ' modules: 170 + 0.99 = 170.99 m.
                Dim FeldHoehe_m As Double = CDbl(AnzahlModuleVertikal * Modul.Laenge_mm / 1000 + (AnzahlModuleVertikal - 1) * VertikalAbstand_m(Hochkant))
                Dim FeldBreite_m As Double = CDbl(AnzahlModuleHorizontal * Modul.Breite_mm / 1000 + (AnzahlModuleHorizontal - 1) * HorizontalAbstand_m(Hochkant))

                ' Rails = ceil((height − 2 × two-dimensional overhang) / first-dimension spacing),
                ' with a minimum of 2. For example, (170.99 − 0.72) / 1.2 = 141.9, which rounds up
                ' to 142 rails.
                Dim AnzahlSchienen As Integer = CInt(Math.Max(Math.Ceiling((FeldHoehe_m - CDbl(2 * KragarmZweidimensional_m)) / CDbl(MaximalerBefestigungsMittelabstandErsteDimension_m(Hochkant))), 2))
                ' Hooks per rail come from the same ceiling rule applied to the field width, with
                ' the one-dimensional overhang and the second-dimension spacing, again with a
                ' minimum of 2.
                Dim AnzahlHakenProSchiene As Integer = CInt(Math.Max(Math.Ceiling((FeldBreite_m - CDbl(2 * KragarmEindimensional_m)) / CDbl(MaximalerBefestigungsMittelabstandZweiteDimension_m(Hochkant))), 2))

                Dim AnzahlHaken As Integer = AnzahlHakenProSchiene * AnzahlSchienen

                ' Total hooks divided by the field area in m². For example, 142 × 85 hooks over
                ' 170.99 × 101.19 m² gives about 0.70 hooks per m².
                Return CDec(AnzahlHaken / (FeldHoehe_m * FeldBreite_m))
            End Get
        End Property

        Public ReadOnly Property KragarmEindimensional_m() As Decimal Implements IEindimensionalesGestellsystem.KragarmEindimensional_m
            Get
                ' The overhang is 30 % of the module carrier spacing for upright modules. A 1.5 m
                ' spacing gives 0.45 m.
                Return CDec(getAuskragung_m(True))
            End Get
        End Property

        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                ' The module carrier's static table is looked up with roof pitch, module height
                ' for the orientation, wind pressure and ground snow load. Whatever the table
                ' returns is passed on unchanged.
                Dim Abstand As Decimal = ModulTraegerschienentyp.StatikWerteTabelle.getTabellenwert(Dachneigung_Grad, getModulHoehe_m(p_Hochkant), Winddruck_kN_pro_m2, SchneelastAmBoden_kN_pro_m2)
                Return Abstand
            End Get
        End Property

        ''' <summary>
        ''' Also sets both sides of MaximaleFelddimension_m, so a field can be at most 20 m × 20 m.
        ''' </summary>
        Public ReadOnly Property MaximaleSchienenlaenge_m() As Decimal Implements IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
            Get
                Return 20
            End Get
        End Property

        Public ReadOnly Property SchienenbreiteEindimensional_m() As Decimal Implements IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
            Get
                Return 0.1D
            End Get
        End Property

        Public ReadOnly Property Toleranz_m() As Decimal Implements IEindimensionalesGestellsystem.Toleranz_m
            Get
                ' Zero tolerance: callers get no extra allowance on the computed dimensions.
                Return 0D
            End Get
        End Property

#End Region


#Region "Methoden zur Grafikerstellung"


        Public ReadOnly Property KragarmZweidimensional_m() As Decimal Implements IZweidimensionalesGestell.KragarmZweidimensional_m
            Get
                Dim Auskragung As Decimal

                ' Starts at 30 % of the ground rail spacing for upright modules. A 2.0 m spacing
                ' gives 0.6 m.
                Auskragung = CDec(CDbl(MaximalerBefestigungsMittelabstandZweiteDimension_m(True)) * 0.3)

                ' The cap applies only above 40 cm, and 40 cm itself leaves the overhang
                ' unchanged. At 60 cm the cap is round(60 / 3 × 2 / 100, 2) = 0.40 m, and
                ' min(0.40, 0.60) = 0.40 m.
                If AbstandDK_cm > 40 Then
                    'System muss aufgrund der Installation der Unterkonstruktion weiter nach links verschoben werden
                    Auskragung = CDec(Math.Min(Math.Round(AbstandDK_cm / 3 * 2 / 100, 2), CDbl(Auskragung)))
                End If

                Return Auskragung
            End Get
        End Property

        ''' <summary>
        ''' Wenn <paramref name="p_Hochkant"/> ist, kann hier der maximale Mittelabstand der
        ''' Klemmen abgefragt werden.
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
            Get
                ' Same lookup as the first dimension, but taken from the ground rail type's table.
                Dim Abstand As Decimal = GrundTraegerschienentyp.StatikWerteTabelle.getTabellenwert(Dachneigung_Grad, getModulHoehe_m(p_Hochkant), Winddruck_kN_pro_m2, SchneelastAmBoden_kN_pro_m2)
                Return Abstand
            End Get
        End Property


        ''' <summary>
        ''' Gibt die Breite einer Profilschiene zurück.
        ''' </summary>
        Public ReadOnly Property SchienenbreiteZweindimensional_m() As Decimal Implements IZweidimensionalesGestell.SchienenbreiteZweindimensional_m
            Get
                Return 0.1D
            End Get
        End Property


        Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' Gibt den Abstand zwischen den Profilschienen zurück.
        ''' </summary>
        ''' <param name="p_Hochkant">gibt an, ob das Modul hochkant oder im Querformat montiert wird!</param>
        Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                ' For upright modules, the horizontal gap is the middle clamp's module spacing
                ' plus 2 mm, converted to metres. A 20 mm clamp spacing gives 0.022 m.
                If p_Hochkant Then
                    Dim Klemme As Global.Calnovia.Artikel.Klemme = Me.getMittelKlemme(Modul)
                    If Klemme IsNot Nothing Then
                        Return (Klemme.AbstandPVModule_mm + 2) * 0.001
                    End If
                    ' Fallback when no middle clamp matches the module, so the spacing always has
                    ' a value.
                    Return 0.012D
                Else
                    'niemals so groß werden lassen, die horizontale Position der Klemmen zeichnet sich aus dem Modul
                    'Abstand zur Klemme! (s. auchh Modul)
                    Return 0.001D
                End If
            End Get
        End Property

        ''' <summary>
        ''' The field may be as large as the maximum rail length in both directions. The minimum
        ''' below is 0 × 0, so it sets no lower limit.
        ''' </summary>
        Public Overrides ReadOnly Property MaximaleFelddimension_m() As System.Drawing.SizeF
            Get
                Dim Felddimension As New System.Drawing.SizeF(CSng(MaximaleSchienenlaenge_m), CSng(MaximaleSchienenlaenge_m))
                Return Felddimension
            End Get
        End Property

        Public Overrides ReadOnly Property MinimaleFelddimension_m() As System.Drawing.SizeF
            Get
                Dim Felddimension As New System.Drawing.SizeF(0.0F, 0.0F)
                Return Felddimension
            End Get
        End Property

        Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' Gibt die Dicke/Rahmenbreite des PV-Modules zurück.
        ''' </summary>
        ''' <param name="p_Hochkant">gibt an, ob das PV-Modul hochkant oder im Querformat
        ''' montiert wird.</param>
        Public Overloads Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                ' Mirror of HorizontalAbstand_m: a fixed 0.01 m for upright modules, and for
                ' landscape the clamp spacing + 2 mm, or 0.012 m when no middle clamp is found.
                If p_Hochkant Then
                    Return 0.01D
                Else
                    Dim Klemme As Global.Calnovia.Artikel.Klemme = getMittelKlemme(Modul)
                    If Klemme IsNot Nothing Then Return (Klemme.AbstandPVModule_mm + 2) * 0.001
                    Return 0.012D
                End If
            End Get
        End Property

        Public Overrides ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld
            Get
                ' Each call returns a new field object; no instance is cached or shared between
                ' calls.
                Return New StatischesModulfeldZweilagigesKlemmsystem()
            End Get
        End Property

#End Region

#Region "Methoden zur Stücklistenberechnung"

#Region "Methoden zur Grafikerstellung"

        ''' <summary>
        ''' Cuts the drawn cross rails from module carrier stock. The parameter p_Mittelschiene has
        ''' no effect on the result.
        ''' </summary>
        Public Function getListeQuerschienenZugesaegt_IProfil(ByVal p_ListeQuerschienen As List(Of Galnelio.Dachzeichnung.Data.Rail), ByVal p_PVModul As PVModul, ByVal p_Mittelschiene As Boolean, ByVal p_NurStangenWare As Boolean) As List(Of IProfil)
            Dim ModulTraegerSchienenListe As List(Of Global.Calnovia.Artikel.Schiene)
            ' Loads every database rail of the module carrier type for this module and frame.
            ModulTraegerSchienenListe = ModDatenbankCalnovia.getDatabaseSchieneCalnovia(ModulTraegerschienentyp, Nothing, False, p_PVModul, Me)
            Dim ListeIProfile As List(Of IProfil) = New List(Of IProfil)
            Dim schiene6m As Global.Calnovia.Artikel.Schiene = Nothing
            Dim LaengsteSchiene As Global.Calnovia.Artikel.Schiene = Nothing
            For Each schiene As Global.Calnovia.Artikel.Schiene In ModulTraegerSchienenListe
                ' Entries with a positive length are stock bars the cutter may use, and the
                ' longest one becomes the preferred bar. An entry without a length is kept as a
                ' copy to serve as the cut-to-size article; if there are several, the last one
                ' wins.
                If schiene.SchienenLaenge_mm > 0 Then
                    ListeIProfile.Add(schiene)

                    If LaengsteSchiene Is Nothing OrElse LaengsteSchiene.SchienenLaenge_mm < schiene.SchienenLaenge_mm Then
                        LaengsteSchiene = schiene
                    End If
                Else
                    schiene6m = schiene.Copy()
                End If
            Next

            ' These are shared fields on the cutting helper, so they must be set right before
            ' berechneListeIProfilZugesaegt runs. The ground rail method overwrites them with its
            ' own rail type.
            Global.Calnovia.Gestellsystem.SchienenzuschnittCalnovia.schienenListe = ListeIProfile
            Global.Calnovia.Gestellsystem.SchienenzuschnittCalnovia.zuschnitt = schiene6m

            ' If the database holds no positive-length bar, the preferred bar passed on is
            ' Nothing.
            Return berechneListeIProfilZugesaegt(p_ListeQuerschienen, LaengsteSchiene, p_NurStangenWare)
        End Function

        ''' <summary>
        ''' Cuts each drawn rail into pieces using the stock set in the cutting helper's shared
        ''' fields. The result is one flat list that holds the pieces of all rails.
        ''' </summary>
        Protected Function berechneListeIProfilZugesaegt(ByVal p_ListeSchienen As List(Of Galnelio.Dachzeichnung.Data.Rail), ByVal p_BevorzugteSchiene As IProfil, ByVal p_NurStangenWare As Boolean) As List(Of IProfil)
            Dim ListeIProfile As New List(Of IProfil)
            For Each schiene As Galnelio.Dachzeichnung.Data.Rail In p_ListeSchienen
                Dim ListeSchienen As New List(Of IProfil)
                ' Each drawn rail is converted to a profile and cut with 0.3 m passed as the
                ' length argument, preferring the given bar.
                ListeSchienen = Global.Calnovia.Gestellsystem.SchienenzuschnittCalnovia.getSchienenzuschnitt(Konverter.konvertiereRailOderCrossrailZuIProfil(schiene), p_NurStangenWare, 0.3, p_BevorzugteSchiene)

                ' A rail cut into n pieces needs n − 1 joints. Three pieces, for example, add 2 to
                ' each counter whose flag is set.
                If m_BerechnenModultraegerVerbinder Then
                    m_AnzahlModultraegerVerbinder += ListeSchienen.Count - 1
                End If
                If m_BerechnenGrundtraegerVerbinder Then
                    m_AnzahlGrundtraegerVerbinder += ListeSchienen.Count - 1
                End If

                For Each Schiene2 As IProfil In ListeSchienen
                    ' Each piece is added as its ICloneable clone, not as the object the cutter
                    ' returned.
                    ListeIProfile.Add(DirectCast(DirectCast(Schiene2, ICloneable).Clone(), IProfil))
                Next
            Next
            Return ListeIProfile
        End Function

        Public Function getListeGrundSchienenZugesaegt_IProfil(ByVal p_ListeSchienen As List(Of Galnelio.Dachzeichnung.Data.Rail), ByVal p_PVModul As PVModul, ByVal p_NurStangenWare As Boolean) As List(Of IProfil)
            Dim GrundTraegerSchienenListe As List(Of Global.Calnovia.Artikel.Schiene)
            GrundTraegerSchienenListe = ModDatenbankCalnovia.getDatabaseSchieneCalnovia(GrundTraegerschienentyp, Nothing, False, p_PVModul, Me)
            Dim ListeIProfile As List(Of IProfil) = New List(Of IProfil)
            Dim schiene6m As Global.Calnovia.Artikel.Schiene = Nothing
            Dim LaengsteSchiene As Global.Calnovia.Artikel.Schiene = Nothing
            For Each schiene As Global.Calnovia.Artikel.Schiene In GrundTraegerSchienenListe
                If schiene.SchienenLaenge_mm > 0 Then
                    ListeIProfile.Add(schiene)

                    If LaengsteSchiene Is Nothing OrElse LaengsteSchiene.SchienenLaenge_mm < schiene.SchienenLaenge_mm Then
                        LaengsteSchiene = schiene
                    End If
                Else
                    schiene6m = schiene.Copy()
                End If
            Next

            Global.Calnovia.Gestellsystem.SchienenzuschnittCalnovia.schienenListe = ListeIProfile
            Global.Calnovia.Gestellsystem.SchienenzuschnittCalnovia.zuschnitt = schiene6m

            Return berechneListeIProfilZugesaegt(p_ListeSchienen, LaengsteSchiene, p_NurStangenWare)
        End Function
#End Region

        ''' <summary>
        ''' Builds on the base bill of materials and adds, in order: clamps, wood screws, module
        ''' carrier rails and connectors, ground rails, ground connectors, crossing end caps and
        ''' module carrier end caps.
        ''' </summary>
        Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As List(Of IBillOfMaterialsItem)

            Dim Stueckliste As List(Of IBillOfMaterialsItem) _
            = MyBase.getStueckliste(p_Dachzeichung)

            ' DirectCast throws if the drawing is not a DatenDachzeichnung.
            Dim DatenDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung = _
            DirectCast(p_Dachzeichung, PVscout.Dachzeichnung.DatenDachzeichnung)

            REM Klemmen berechnen
            Dim AnzahlMittelklemmen As Integer = 0
            ' Only the module carrier rails of the upper layer count (OBERSCHIENE, as the field lays them; kinds 0
            ' and 1 are the ground rails under them). Each gets two end clamps plus floor(length / module
            ' width) − 1 middle clamps. For example, 5.2 m with 1000 mm modules gives 5 − 1 = 4.
            Dim AnzahlEndklemmen As Integer = 0

            'berechne Anzahl der Klemmen unter allen Schienen
            'obere Modulreihe
            For Each schiene As Galnelio.Dachzeichnung.Data.Rail In _
                From schiene1 As Galnelio.Dachzeichnung.Data.Rail _
                    In DatenDachzeichnung.ListeSchienen _
                    Where schiene1.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.OBERSCHIENE

                'Endklemmen
                AnzahlEndklemmen += 2
                'Mittelklemmen
                AnzahlMittelklemmen += (Math.Floor(schiene.SchienenLaenge_m / (DatenDachzeichnung.PVModul.Breite_mm / 1000))) - 1

            Next
            ' Passes the counted end and middle clamps, together with the module and drawing ID,
            ' to klemmenHinzufuegen.
            klemmenHinzufuegen(Stueckliste, Modul, AnzahlEndklemmen, AnzahlMittelklemmen, DatenDachzeichnung.ID)

            REM Artikel berechnen
            REM Eigene Artikel anzeigen
            Dim AnzahlHakenGesetzt As Integer = DatenDachzeichnung.getAnzahlGesetzterHaken()
            ' Screws are listed only when a screw type is set and the fastener is a hook. Their
            ' count comes from the number of hooks placed.
            If Holzschraube IsNot Nothing AndAlso Befestigungsmittel.istHaken() Then
                Stueckliste.Add(New BillOfMaterialsItem(-1, calcAnzahlHolzschraube(AnzahlHakenGesetzt), 1, Holzschraube, DatenDachzeichnung.ID))
            End If

            REM Bei der Berechnung der Modulträger immer die Stangenware verwenden!
            m_BerechnenModultraegerVerbinder = True
            ' Resets the module joint counter before the module carrier helper runs.
            m_AnzahlModultraegerVerbinder = 0

            Dim SummeMetervongesamtenSchienen As Decimal = 0
            Dim AnzahlStangen6m As Integer = 0
            Dim LetzteSchiene6m As Global.Calnovia.Artikel.Schiene = Nothing

            ' The helper receives the stock-bar and 6 m settings, the module carrier type and the
            ' desired bar length, and returns the module carrier rails and their connectors.
            Stueckliste.AddRange(PVscout.Gestellsystem.Calnovia.Helper.Stueckliste.GetSchienenUndVerbinderModultraeger(DatenDachzeichnung.getModulTraegerSchienen(), DatenDachzeichnung, ModPVscout.getNurStangenware(), Schiene6MeterVerwenden, ModulTraegerschienentyp, GewuenschteStangenLaengeFuerStuecklistenBerechnung_m, Me))


            REM Bei der Berechnung der Grundträger immer die Stangenware verwenden!
            m_BerechnenGrundtraegerVerbinder = True
            ' Must be zero before cutting, because berechneListeIProfilZugesaegt only adds to it.
            ' A stale value would inflate the connector quantity.
            m_AnzahlGrundtraegerVerbinder = 0
            ' Cuts only the selected ground rails. This also sets the counter used for the
            ' connector quantity below.
            Dim VerbinderSchienen As List(Of IProfil) = getListeGrundSchienenZugesaegt_IProfil(DatenDachzeichnung.getSelektierteGrundTraegerSchienen(), DatenDachzeichnung.PVModul, ModPVscout.getNurStangenware())
            For Each Schiene As IProfil In VerbinderSchienen
                ' Unless the 6 m-only option is set, every cut piece becomes its own line with
                ' quantity 1 and its length in metres.
                If Not ModPVscout.getNurStangenware() AndAlso Not ModPVscout.getNur6MeterSchienen() Then
                    Stueckliste.Add(New BillOfMaterialsItem(-1, 1, Schiene.Laenge_m, Schiene, DatenDachzeichnung.ID))
                ElseIf ModPVscout.getNurStangenware() AndAlso Not ModPVscout.getNur6MeterSchienen() Then
                    Stueckliste.Add(New BillOfMaterialsItem(-1, 1, Schiene.Laenge_m, Schiene, DatenDachzeichnung.ID))
                Else
                    ' In 6 m mode, the first stock bar the database returns for the piece's rail
                    ' type is used as the article.
                    Dim Schiene6m As Global.Calnovia.Artikel.Schiene = ModDatenbankCalnovia.getDatabaseSchieneCalnovia(DirectCast(Schiene, Global.Calnovia.Artikel.Schiene).Schienentyp, Galnelio.Typ.Unit.STANGE, Not Schiene6MeterVerwenden, DatenDachzeichnung.PVModul, Me)(0)
                    LetzteSchiene6m = Schiene6m
                    ' Piece lengths are added up in millimetres. When the next piece would bring
                    ' the sum to 4000 mm or more, one bar is listed and the sum restarts at that
                    ' piece. For example, pieces of 1.5, 2.0, 1.0 and 2.5 m give 3500 mm, then a
                    ' bar is listed and the sum restarts at 1000 mm, then 3500 mm.
                    If SummeMetervongesamtenSchienen + Schiene.Laenge_m * 1000 >= 4000 Then
                        Stueckliste.Add(New BillOfMaterialsItem(-1, 1, Schiene6m.Verpackungseinheit, Schiene6m, DatenDachzeichnung.ID))
                        SummeMetervongesamtenSchienen = Schiene.Laenge_m * 1000
                    Else
                        SummeMetervongesamtenSchienen += Schiene.Laenge_m * 1000
                    End If
                End If
            Next
            ' Lists one more bar for the remainder. In the example above, the final 3500 mm adds
            ' the second bar.
            If SummeMetervongesamtenSchienen > 0 AndAlso LetzteSchiene6m IsNot Nothing Then
                Stueckliste.Add(New BillOfMaterialsItem(-1, 1, LetzteSchiene6m.Verpackungseinheit, LetzteSchiene6m, DatenDachzeichnung.ID))
            End If

            ' Stops further ground joint counting, so later cutting passes cannot change the
            ' count.
            m_BerechnenGrundtraegerVerbinder = False

            Dim verbinderNummer As String = GrundTraegerschienentyp.getVerbinder(DatenDachzeichnung.PVModul).Artikelnummer

            ' The connector article is found by the ground rail type's connector article number.
            ' Its quantity is calcAnzahlVerbinder applied to the counted joints.
            Stueckliste.Add(New BillOfMaterialsItem(-1, calcAnzahlVerbinder(m_AnzahlGrundtraegerVerbinder), 1, ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia(verbinderNummer), DatenDachzeichnung.ID))


            ' One end cap of this fixed article number per rail crossing point, and only when a
            ' demand list exists.
            If DatenDachzeichnung.BedarfsListe IsNot Nothing Then
                Dim Endkappe As String = "V1KASS0106U04"

                Stueckliste.Add(New BillOfMaterialsItem(-1, DatenDachzeichnung.BedarfsListe.AnzahlDerSchnittpunkteDerSchienen, 1, ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia(Endkappe), DatenDachzeichnung.ID))
            End If

            ' Two end caps per module carrier rail, one at each end. They are listed only when the
            ' rail type has an end cap and at least one module carrier rail exists.
            If ModulTraegerschienentyp.getEndkappe(DatenDachzeichnung.PVModul) IsNot Nothing AndAlso DatenDachzeichnung.getModulTraegerSchienen() IsNot Nothing AndAlso DatenDachzeichnung.getModulTraegerSchienen().Count > 0 Then
                Stueckliste.Add(New BillOfMaterialsItem(-1, DatenDachzeichnung.getModulTraegerSchienen().Count * 2, 1, ModulTraegerschienentyp.getEndkappe(DatenDachzeichnung.PVModul), DatenDachzeichnung.ID))

            End If


            Return Stueckliste
        End Function

        ''' <summary>
        ''' True only when an end clamp and a middle clamp both exist for the current module.
        ''' </summary>
        Public Overrides Function gibtEsMittelUndEndKlemmen() As Boolean
            If getEndKlemme(Modul) Is Nothing OrElse getMittelKlemme(Modul) Is Nothing Then
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Scans the clamp database in order and returns the first end clamp that fits, or Nothing.
        ''' </summary>
        Protected Overrides Function getEndKlemme(ByVal p_PVModul As PVModul) As Global.Calnovia.Artikel.Klemme
            Dim ModulDicke As Double = CDbl(p_PVModul.Dicke_mm)

            ' Framed modules and modules with an unknown frame use the RAPID system when
            ' RapidKlemmeVerwenden is set and the ALUMINIUM system otherwise. The module thickness
            ' must lie within the clamp's minimum and maximum, both inclusive, and the anodised
            ' flag must match. For example, a 35 mm module fits a 30–40 mm clamp.
            If Galnelio.Typ.PVModulrahmen.Equals(p_PVModul.ModulRahmen, Galnelio.Typ.PVModulrahmen.RAHMEN) _
                OrElse Galnelio.Typ.PVModulrahmen.Equals(p_PVModul.ModulRahmen, Galnelio.Typ.PVModulrahmen.UNBEKANNT) Then

                For Each Klemme As Global.Calnovia.Artikel.Klemme In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()
                    If RapidKlemmeVerwenden Then
                        If Galnelio.Typ.KlemmenArt.Equals(Klemme.KlemmenArt, Galnelio.Typ.KlemmenArt.ENDKLEMME) _
                            AndAlso Global.Calnovia.Typ.Klemmsystem.Equals(Klemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.RAPID) _
                            AndAlso ModulDicke <= CDbl(Klemme.MaxModulDicke_mm) _
                            AndAlso ModulDicke >= CDbl(Klemme.MinModulDicke_mm) _
                            AndAlso EloxierteKlemmenVerwenden = Klemme.Eloxiert Then
                            Return Klemme
                        End If
                    Else
                        If Galnelio.Typ.KlemmenArt.Equals(Klemme.KlemmenArt, Galnelio.Typ.KlemmenArt.ENDKLEMME) _
                            AndAlso Global.Calnovia.Typ.Klemmsystem.Equals(Klemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.ALUMINIUM) _
                            AndAlso ModulDicke <= CDbl(Klemme.MaxModulDicke_mm) _
                            AndAlso ModulDicke >= CDbl(Klemme.MinModulDicke_mm) _
                            AndAlso EloxierteKlemmenVerwenden = Klemme.Eloxiert Then
                            Return Klemme
                        End If
                    End If
                Next

            ElseIf String.Equals(ModulTraegerschienentyp.Bezeichnung, "") Then

                ' Same thickness and anodising test as above, but only LAMINAT_ECO end clamps
                ' qualify, and the Rapid option is not considered.
                For Each Klemme As Global.Calnovia.Artikel.Klemme In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()
                    If Galnelio.Typ.KlemmenArt.Equals(Klemme.KlemmenArt, Galnelio.Typ.KlemmenArt.ENDKLEMME) _
                        AndAlso Global.Calnovia.Typ.Klemmsystem.Equals(Klemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.LAMINAT_ECO) _
                        AndAlso ModulDicke <= CDbl(Klemme.MaxModulDicke_mm) _
                        AndAlso ModulDicke >= CDbl(Klemme.MinModulDicke_mm) _
                        AndAlso EloxierteKlemmenVerwenden = Klemme.Eloxiert Then
                        Return Klemme
                    End If
                Next

            ElseIf String.Equals(ModulTraegerschienentyp.Bezeichnung, "") _
                OrElse String.Equals(ModulTraegerschienentyp.Bezeichnung, "") _
                OrElse String.Equals(ModulTraegerschienentyp.Bezeichnung, "") _
                OrElse String.Equals(ModulTraegerschienentyp.Bezeichnung, "") _
                OrElse String.Equals(ModulTraegerschienentyp.Bezeichnung, "") Then

                ' Here either LAMINAT_PROFI_B or LAMINAT_PROFI_S end clamps qualify, whichever
                ' comes first in the database.
                For Each Klemme As Global.Calnovia.Artikel.Klemme In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()
                    If Galnelio.Typ.KlemmenArt.Equals(Klemme.KlemmenArt, Galnelio.Typ.KlemmenArt.ENDKLEMME) _
                        AndAlso (Global.Calnovia.Typ.Klemmsystem.Equals(Klemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.LAMINAT_PROFI_B) _
                            OrElse Global.Calnovia.Typ.Klemmsystem.Equals(Klemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.LAMINAT_PROFI_S)) _
                        AndAlso ModulDicke <= CDbl(Klemme.MaxModulDicke_mm) _
                        AndAlso ModulDicke >= CDbl(Klemme.MinModulDicke_mm) _
                        AndAlso EloxierteKlemmenVerwenden = Klemme.Eloxiert Then
                        Return Klemme
                    End If
                Next

            End If

            ' Reached when no branch matches or no clamp passes the test. Callers such as
            ' HorizontalAbstand_m fall back to fixed spacings in that case.
            Return Nothing
        End Function

        ''' <summary>
        ''' Same selection as getEndKlemme for middle clamps. Framed modules must also match the
        ''' earthing setting.
        ''' </summary>
        Protected Overrides Function getMittelKlemme(ByVal p_PVModul As PVModul) As Global.Calnovia.Artikel.Klemme
            If Galnelio.Typ.PVModulrahmen.Equals(p_PVModul.ModulRahmen, Galnelio.Typ.PVModulrahmen.RAHMEN) _
                OrElse Galnelio.Typ.PVModulrahmen.Equals(p_PVModul.ModulRahmen, Galnelio.Typ.PVModulrahmen.UNBEKANNT) Then

                Dim ListeKlemmen As List(Of Global.Calnovia.Artikel.Klemme) = ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()
                For Each Klemme As Global.Calnovia.Artikel.Klemme In ListeKlemmen
                    If RapidKlemmeVerwenden Then
                        If Galnelio.Typ.KlemmenArt.Equals(Klemme.KlemmenArt, Galnelio.Typ.KlemmenArt.MITTELKLEMME) _
                            AndAlso Global.Calnovia.Typ.Klemmsystem.Equals(Klemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.RAPID) _
                            AndAlso p_PVModul.Dicke_mm <= Klemme.MaxModulDicke_mm _
                            AndAlso p_PVModul.Dicke_mm >= Klemme.MinModulDicke_mm _
                            AndAlso EloxierteKlemmenVerwenden = Klemme.Eloxiert Then

                            ' A clamp that passes the thickness test but has the wrong earthing
                            ' kind is skipped, and the scan goes on to the next clamp.
                            If Erdungsmittelklemme AndAlso Klemme.MitErdung Then
                                Return Klemme
                            ElseIf Not Erdungsmittelklemme AndAlso Not Klemme.MitErdung Then
                                Return Klemme
                            End If
                        End If
                    Else
                        If Galnelio.Typ.KlemmenArt.Equals(Klemme.KlemmenArt, Galnelio.Typ.KlemmenArt.MITTELKLEMME) _
                            AndAlso Global.Calnovia.Typ.Klemmsystem.Equals(Klemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.ALUMINIUM) _
                            AndAlso p_PVModul.Dicke_mm <= Klemme.MaxModulDicke_mm _
                            AndAlso p_PVModul.Dicke_mm >= Klemme.MinModulDicke_mm _
                            AndAlso EloxierteKlemmenVerwenden = Klemme.Eloxiert Then

                            If Erdungsmittelklemme AndAlso Klemme.MitErdung Then
                                Return Klemme
                            ElseIf Not Erdungsmittelklemme AndAlso Not Klemme.MitErdung Then
                                Return Klemme
                            End If
                        End If
                    End If
                Next

            ElseIf String.Equals(ModulTraegerschienentyp.Bezeichnung, "") Then

                ' The laminate branches check system, thickness and anodising but not earthing.
                Dim ListeKlemmen As List(Of Global.Calnovia.Artikel.Klemme) = ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()
                For Each Klemme As Global.Calnovia.Artikel.Klemme In ListeKlemmen
                    If Galnelio.Typ.KlemmenArt.Equals(Klemme.KlemmenArt, Galnelio.Typ.KlemmenArt.MITTELKLEMME) _
                        AndAlso Global.Calnovia.Typ.Klemmsystem.Equals(Klemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.LAMINAT_ECO) _
                        AndAlso p_PVModul.Dicke_mm <= Klemme.MaxModulDicke_mm _
                        AndAlso p_PVModul.Dicke_mm >= Klemme.MinModulDicke_mm _
                        AndAlso EloxierteKlemmenVerwenden = Klemme.Eloxiert Then
                        Return Klemme
                    End If
                Next

            ElseIf String.Equals(ModulTraegerschienentyp.Bezeichnung, "") _
                OrElse String.Equals(ModulTraegerschienentyp.Bezeichnung, "") _
                OrElse String.Equals(ModulTraegerschienentyp.Bezeichnung, "") _
                OrElse String.Equals(ModulTraegerschienentyp.Bezeichnung, "") _
                OrElse String.Equals(ModulTraegerschienentyp.Bezeichnung, "") Then

                Dim ListeKlemmen As List(Of Global.Calnovia.Artikel.Klemme) = ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()
                For Each Klemme As Global.Calnovia.Artikel.Klemme In ListeKlemmen
                    If Galnelio.Typ.KlemmenArt.Equals(Klemme.KlemmenArt, Galnelio.Typ.KlemmenArt.MITTELKLEMME) _
                        AndAlso (Global.Calnovia.Typ.Klemmsystem.Equals(Klemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.LAMINAT_PROFI_B) _
                            OrElse Global.Calnovia.Typ.Klemmsystem.Equals(Klemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.LAMINAT_PROFI_S)) _
                        AndAlso p_PVModul.Dicke_mm <= Klemme.MaxModulDicke_mm _
                        AndAlso p_PVModul.Dicke_mm >= Klemme.MinModulDicke_mm _
                        AndAlso EloxierteKlemmenVerwenden = Klemme.Eloxiert Then
                        Return Klemme
                    End If
                Next

            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' Returns the ground rail type's connector when the flag is set and the module carrier's
        ''' connector otherwise, cast to Unterkonstruktion.
        ''' </summary>
        Private Function getVerbinder(ByVal p_istZweilagigesGrundprofil As Boolean, ByVal p_pvmodul As PVModul) As Global.Calnovia.Artikel.Unterkonstruktion
            If p_istZweilagigesGrundprofil Then
                Return CType(GrundTraegerschienentyp.getVerbinder(p_pvmodul), Global.Calnovia.Artikel.Unterkonstruktion)
            End If
            Return CType(ModulTraegerschienentyp.getVerbinder(p_pvmodul), Global.Calnovia.Artikel.Unterkonstruktion)
        End Function

        ''' <summary>
        ''' Counts cross connectors as the crossings of ground rails and carrier rails within each
        ''' module field.
        ''' </summary>
        Private Function calcAnzahlKreuzverbinder(ByVal p_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Integer
            Dim AnzahlKreuzverbinder As Integer = 0

            ' Flat roofs need no cross connectors here.
            If p_DatenDachzeichnung.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
                Return 0
            End If

            ' Only Modulfield items are counted; any other item in the list is skipped.
            For Each Feld As Galnelio.Dachzeichnung.Data.Item In p_DatenDachzeichnung.ListeModulfelder
                If TypeOf Feld Is Galnelio.Dachzeichnung.Data.Modulfield Then
                    Dim Modulfeld As Galnelio.Dachzeichnung.Data.Modulfield = DirectCast(Feld, Galnelio.Dachzeichnung.Data.Modulfield)

                    Dim AnzahlGrundschienen As Integer = 0
                    For Each Grundschiene As Galnelio.Dachzeichnung.Data.Rail In p_DatenDachzeichnung.getGrundTraegerSchienen()
                        ' A rail counts for every field whose ID is in its field list, so a rail
                        ' shared by two fields is counted in both.
                        If Grundschiene.ModulfeldIDList.Contains(Modulfeld.ID) Then
                            AnzahlGrundschienen += 1
                        End If
                    Next

                    Dim AnzahlModultraegerschienen As Integer = 0
                    For Each Modultraegerschiene As Galnelio.Dachzeichnung.Data.Rail In p_DatenDachzeichnung.getModulTraegerSchienen()
                        If Modultraegerschiene.ModulfeldIDList.Contains(Modulfeld.ID) Then
                            AnzahlModultraegerschienen += 1
                        End If
                    Next

                    ' Each ground rail is taken to cross each carrier rail of the same field. For
                    ' example, 2 ground rails × 4 carrier rails = 8 connectors.
                    AnzahlKreuzverbinder += AnzahlGrundschienen * AnzahlModultraegerschienen
                End If
            Next

            Return AnzahlKreuzverbinder
        End Function

        ''' <summary>
        ''' 30 % of the module carrier spacing for the given orientation. KragarmEindimensional_m
        ''' uses this for upright modules.
        ''' </summary>
        Private Function getAuskragung_m(ByVal p_Hochkant As Boolean) As Double
            Dim Auskragung As Double
            Dim MaximalerAbstand As Double = CDbl(MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant))
            Auskragung = MaximalerAbstand * 0.3
            Return Auskragung
        End Function
#End Region


#Region "Operators"

        Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
            ' Base equality is checked first, and any difference there ends the comparison.
            If Not BasisGestellCalnovia.Equals(p1, p2) Then
                Return False
            End If

            ' When p1 is not this class, the base result decides.
            If Not TypeOf p1 Is ZweilaigigesKlemmsystem Then
                Return True
            Else

                Dim T1 As ZweilaigigesKlemmsystem = DirectCast(p1, ZweilaigigesKlemmsystem)
                Dim T2 As ZweilaigigesKlemmsystem = DirectCast(p2, ZweilaigigesKlemmsystem)

                ' Beyond the base fields, both rail types and the wood screw must be equal.
                If Not Schienentyp.Equals(T1.ModulTraegerschienentyp, T2.ModulTraegerschienentyp) Then
                    Return False
                End If

                If Not Schienentyp.Equals(T1.GrundTraegerschienentyp, T2.GrundTraegerschienentyp) Then
                    Return False
                End If

                If Not Global.Calnovia.Artikel.Schraube.Equals(T1.Holzschraube, T2.Holzschraube) Then
                    Return False
                End If

                Return True

            End If
        End Function

        ''' <summary>
        ''' Passes Me as the first argument, so this class's extra checks run whenever the instance
        ''' is of this type.
        ''' </summary>
        Overrides Function Equals(ByVal obj As Object) As Boolean
            Return Equals(Me, obj)
        End Function

#End Region

#Region "Interface"

#Region "IKopie"

        ''' <summary>
        ''' erzeugt eine Kopie/Dublette des Objektes und gibt diese zurück.
        ''' </summary>
        ''' <remarks>das zurückgegebene Objekt ist eine Instanz des Verwenders - das heißt
        ''' wenn Artikel.Kopie aufgerufen wird, ist an dieser Stelle ein Artikel zurückgegeben.
        ''' </remarks>
        Overrides Function Copy() As Object
            ' The copy constructor takes over the rail types and the screw on top of the base
            ' copy.
            Return New ZweilaigigesKlemmsystem(Me)
        End Function
#End Region

#Region "IXmlSerializable"
        ''' <summary>
        ''' schreibt die XmlDaten dieser Klasse
        ''' </summary>
        ''' <param name="writer">Der XmlSchreiber in den Daten geschrieben werden</param>
        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
            ' Base data is written first, then the module carrier, the ground carrier and the
            ' screw, each only when it is set.
            MyBase.WriteXml(writer)

            ' Modulträgertyp
            If Not ModulTraegerschienentyp Is Nothing Then
                writer.WriteStartElement(c_XML_ELEMENT_MODULTRAEGERSCHIENENTYP)
                ' The assembly-qualified type name lets ReadXmlSelect recreate the concrete
                ' Schienentyp subclass.
                writer.WriteAttributeString(c_XML_ATTRIBUTE_TYPE, ModulTraegerschienentyp.GetType().AssemblyQualifiedName)
                ModulTraegerschienentyp.WriteXml(writer)
                writer.WriteEndElement()
            End If

            ' Grundtraegertyp
            If Not GrundTraegerschienentyp Is Nothing Then
                writer.WriteStartElement(c_XML_ELEMENT_GRUNDTRAEGERSCHIENENTYP)
                writer.WriteAttributeString(c_XML_ATTRIBUTE_TYPE, GrundTraegerschienentyp.GetType().AssemblyQualifiedName)
                GrundTraegerschienentyp.WriteXml(writer)
                writer.WriteEndElement()
            End If

            'Holzschraube
            If Not Holzschraube Is Nothing Then
                ' No type attribute is written, because reading always creates a plain Schraube.
                writer.WriteStartElement(c_XML_ELEMENT_HOLZSCHRAUBE)
                Holzschraube.WriteXml(writer)
                writer.WriteEndElement()
            End If
        End Sub

        ''' <summary>
        ''' Called for each child element. It returns True when this class handled the element and
        ''' otherwise delegates to the base class, so the elements can come in any order.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Select Case p_reader.LocalName
                Case c_XML_ELEMENT_MODULTRAEGERSCHIENENTYP
                    Dim TypName As String = p_reader.GetAttribute(c_XML_ATTRIBUTE_TYPE)
                    ' An empty or unknown type name makes Type.GetType return Nothing. That is
                    ' traced and then thrown as TypeLoadException.
                    Dim Typ As Type = Type.GetType(TypName)

                    If Typ Is Nothing Then
                        Trace.TraceError("" & c_XML_ELEMENT_MODULTRAEGERSCHIENENTYP & "" & TypName & "")
                        Throw New TypeLoadException(TypName)
                    ElseIf Not GetType(Schienentyp).IsAssignableFrom(Typ) Then
                        Throw New InvalidCastException(TypName)
                    End If
                    ' CreateInstance through InvokeMember needs a public parameterless constructor
                    ' on the stored type.
                    Dim NeuerModulTraegerschienentyp As Schienentyp = DirectCast(Typ.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Schienentyp)
                    ModulTraegerschienentyp = NeuerModulTraegerschienentyp
                    ' The new instance is assigned first and then reads the element content
                    ' itself.
                    ModulTraegerschienentyp.ReadXml(p_reader)
                Case c_XML_ELEMENT_HOLZSCHRAUBE
                    ' Each screw element replaces any earlier screw with a new one.
                    Holzschraube = New Global.Calnovia.Artikel.Schraube()
                    Holzschraube.ReadXml(p_reader)
                Case c_XML_ELEMENT_GRUNDTRAEGERSCHIENENTYP
                    ' Handled exactly like the module carrier element, with its own element name
                    ' in the trace message.
                    Dim TypName As String = p_reader.GetAttribute(c_XML_ATTRIBUTE_TYPE)
                    Dim Typ As Type = Type.GetType(TypName)

                    If Typ Is Nothing Then
                        Trace.TraceError("" & c_XML_ELEMENT_GRUNDTRAEGERSCHIENENTYP & "" & TypName & "")
                        Throw New TypeLoadException(TypName)
                    ElseIf Not GetType(Schienentyp).IsAssignableFrom(Typ) Then
                        Throw New InvalidCastException(TypName)
                    End If
                    Dim NeuerGrundTraegerschienentyp As Schienentyp = DirectCast(Typ.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Schienentyp)
                    GrundTraegerschienentyp = NeuerGrundTraegerschienentyp
                    GrundTraegerschienentyp.ReadXml(p_reader)
                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)

            End Select
            ' Reached only for the three elements handled above.
            Return True
        End Function
#End Region

#End Region

    End Class

End Namespace
