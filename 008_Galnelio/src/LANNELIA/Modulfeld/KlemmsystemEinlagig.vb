' Builds the single-layer clamp mounting for one module field. Rails are laid over the field's
' module rows and columns, and fastening points are placed where the rails cross the roof members.
' A subset of those points is selected using a load table, and modules with too long a cantilever
' or a rail needing extension are flagged. setzeGestellsystem runs the full sequence, and
' schienenVerlaengern reruns its tail after correcting the overhang on one side. Rails and
' fastening points live in two lazily created lists that every step reads and rewrites, and they
' are later copied into the roof elements and counted for the bill of materials. The shared
' erzeugeZusammenGefassteModulFelder splits loose modules by orientation, links neighbours and
' creates one instance per connected group.
Imports PVscout.Gestellsystem.LANNELIA
Imports LANNELIA.Artikel
Imports Galnelio.Statik
Imports Galnelio.Dachzeichnung.Controls
Imports System.Collections.Generic
Imports PVscout.Gestellsystem
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Namespace LANNELIA.Modulfeld
    ''' <summary>
    ''' Overrides the hooks of StatischesModulfeld. Rails are always laid in a single layer, so
    ''' fastening points come directly from rail and roof member crossings.
    ''' </summary>
    Public Class KlemmsystemEinlagig
        Inherits StatischesModulfeld

        ''' <summary>
        ''' Backing list for Schienen. It is created on first read, so callers never see Nothing.
        ''' </summary>
        Private m_Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
        ''' <summary>
        ''' Backing list for BefestigungsPunkte, created lazily like m_Schienen. Only entries marked
        ''' Selected are counted as fasteners.
        ''' </summary>
        Private m_BefestigungsPunkte As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)

        ''' <summary>
        ''' Does nothing when no rails exist, for example after setzeGestellsystem returned early.
        ''' The end clamp distance is passed in centimetres: 0.02 m becomes 2. The helper receives
        ''' the field's modules, rails and fastening points together with all roof members on the
        ''' roof.
        ''' </summary>
        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
            Dim ModuleZumPruefen As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            If Schienen.Count <> 0 Then
                Dim useNewBfp As Boolean = Me.DachKonstruktionenAusrichtungVertikal

                ModuleZumPruefen = Me.PvModule
                GestellsystemFunktionen.fehlerhafteModuleAufVerlaengernPruefenEinlagig(ModuleZumPruefen, Me.BefestigungsPunkte, Me.Schienen, Me.RoofElemente.GesamteDachkonstruktionAufDach, _
                                                                        Me.ModulausrichtungHochkant, Me.DachKonstruktionenAusrichtungVertikal, Me.DachKonstruktionen(0).ArtDerDachkonstruktion, _
                                                                        Me.Gestellsystem.SchienenbreiteEindimensional_m, Me.RoofElemente, Me.outofroof, useNewBfp, _
                                                                        CDbl(Me.Gestellsystem.EndklemmAbstand_m * 100))
                ' The checked module list is written back through PvModule, the same pattern
                ' kragArmPruefen uses.
                Me.PvModule = ModuleZumPruefen
            End If
        End Sub

        ''' <summary>
        ''' Looks up the theoretical fasteners per square metre from the fastener's static table.
        ''' The table is keyed by roof pitch, module height along the slope, wind pressure and
        ''' ground snow load. The result defaults to 1 when no table exists. Hooks and hanger bolts
        ''' get the raw table value. Every other fastener type is raised to at least 1, so a table
        ''' value of 0.6 stays 0.6 for a hook but becomes 1 otherwise.
        ''' </summary>
        Protected Overrides Function getHakenProQmTheoretisch() As Double
            Dim Dachneigung_Grad As Double
            Dim Modulhoehe_m As Double
            Dim Windlast As Double
            Dim Schneelast As Double
            Dim ergebnis As Double

            Dachneigung_Grad = Me.UserRoofComplete.DachNeigung_grad
            ' The height along the slope is the module length in portrait and the width in
            ' landscape. A 1700 mm long module in portrait gives 1.7.
            Modulhoehe_m = CDbl(Me.UserRoofComplete.PVModul.Laenge_mm / 1000)
            If Not Me.ModulausrichtungHochkant Then
                Modulhoehe_m = CDbl(Me.UserRoofComplete.PVModul.Breite_mm / 1000)
            End If
            Windlast = CDbl(Me.Gestellsystem.Winddruck_kN_pro_m2)
            Schneelast = CDbl(Me.Gestellsystem.SchneelastAmBoden_kN_pro_m2)

            ergebnis = 1
            ' Without a table, ergebnis keeps 1, which passes every branch below unchanged.
            If Me.Gestellsystem.Befestigungsmittel.StatikWerteTabelle IsNot Nothing Then
                ergebnis = CDbl(Me.Gestellsystem.Befestigungsmittel.StatikWerteTabelle.getTabellenwert(CDec(Dachneigung_Grad), CDec(Modulhoehe_m), CDec(Windlast), CDec(Schneelast)))
            End If

            If Me.Gestellsystem.Befestigungsmittel.istHaken() Then
                Return ergebnis
            End If
            If Me.Gestellsystem.Befestigungsmittel.istStockSchraube() Then
                Return ergebnis
            End If

            ' Only reached for fastener types that are neither hooks nor hanger bolts.
            If ergebnis < 1 Then
                Return 1
            End If
            Return ergebnis
        End Function

        ''' <summary>
        ''' Extends the rails on one edge of the field in direction p_Richtung. RoofElemente first
        ''' splits the modules sharing the reference module's edge into overhang modules and modules
        ''' to extend. The overhang modules are mapped to this field's own instances and filtered.
        ''' Their overhang is then corrected, and fastening points are rebuilt from the roof members
        ''' near the field, reselected and rechecked for cantilever.
        ''' </summary>
        Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)
            Dim AktuellesModulFeld As Galnelio.Dachzeichnung.Controls.ModulField
            Dim PvModuleAufUeberstand As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim PvModuleDieVerlaengertWerden As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim PvModuleAufFeldVerlaengern As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim useByHorizontalLattenAbstand As Boolean
            Dim Dachhaken As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
            Dim ModulFeldID As Integer

            PvModuleDieVerlaengertWerden = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            PvModuleAufUeberstand = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Me.RoofElemente.setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(p_Modul, p_Richtung, PvModuleAufUeberstand, PvModuleDieVerlaengertWerden)
            PvModuleAufFeldVerlaengern = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

            For Each Modul In PvModuleAufUeberstand
                ' Finds this field's module with the same ID, so the instance that gets corrected
                ' is the one this field owns.
                Dim ModulDavor As Galnelio.Dachzeichnung.Controls.PVModul = Me.getModul(Modul.ID)
                If Me.istModulRelevantZumVerlaengern(ModulDavor, p_Richtung) Then PvModuleAufFeldVerlaengern.Add(ModulDavor)
            Next

            useByHorizontalLattenAbstand = Me.DachKonstruktionenAusrichtungVertikal

            AktuellesModulFeld = Nothing
            If PvModuleAufFeldVerlaengern IsNot Nothing AndAlso PvModuleAufFeldVerlaengern.Count > 0 Then
                ModulFeldID = -1
                ' The field is taken from the first relevant module only. With no relevant module,
                ' AktuellesModulFeld stays Nothing and the correction gets Nothing as its field.
                ModulFeldID = Me.RoofElemente.getModulFeldID(PvModuleAufFeldVerlaengern(0).ID)
                ' If looking up the field by ID throws, for example for an ID of -1, the exception
                ' is swallowed and AktuellesModulFeld remains Nothing.
                Try
                    AktuellesModulFeld = Me.RoofElemente.ListeModulFelder(ModulFeldID)
                Catch ex As Exception
                End Try
            End If

            ' Leaves before any change when the field has no roof members, because
            ' DachKonstruktionen(0) is read right below and would throw on an empty list.
            If Me.DachKonstruktionen.Count = 0 Then Exit Sub
            ' useByHorizontalLattenAbstand equals the vertical flag, so the vertical flag is
            ' effectively passed twice. The end clamp distance is converted to centimetres as in
            ' fehlerhafteModuleAufVerlaengernPruefen.
            GestellsystemFunktionen.UeberkragungKoriegierenEinlagig(PvModuleAufFeldVerlaengern, p_Richtung, _
                                                            Me.Schienen, Me.RoofElemente.GesamteDachkonstruktionAufDach, _
                                                            Me.ModulausrichtungHochkant, Me.DachKonstruktionenAusrichtungVertikal, Me.DachKonstruktionen(0).ArtDerDachkonstruktion, _
                                                            Me.Gestellsystem.SchienenbreiteEindimensional_m, useByHorizontalLattenAbstand, CDbl(Me.Gestellsystem.EndklemmAbstand_m * 100), AktuellesModulFeld)

            ' Errors are cleared only for the corrected modules and before kragArmPruefen runs on
            ' the whole field, so other modules keep their flags.
            For Each Modul In PvModuleAufFeldVerlaengern
                Modul.HasError = False
            Next

            Dachhaken = New List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
            ' Collects all roof members on the roof of the same kind as this field's first member,
            ' within the field bounds widened by one member spacing.
            For Each DK In Me.RoofElemente.GesamteDachkonstruktionAufDach
                If DK.ArtDerDachkonstruktion <> Me.DachKonstruktionen(0).ArtDerDachkonstruktion Then
                    Continue For
                End If

                If Me.DachKonstruktionenAusrichtungVertikal Then
                    ' Vertical members must fall between the field edges widened by AbstandDK_cm,
                    ' with 1 cm of slack. With Links_m 2 and a spacing of 80 cm, the lower limit
                    ' is 120, so a member with left_cm 119.5 passes because 120.5 >= 120. With
                    ' Rechts_m 6, the upper limit is 680, so right_cm 681 still passes.
                    If CDbl(DK.left_cm + 1) >= Me.Links_m * 100 - Me.AbstandDK_cm AndAlso _
                       Me.Rechts_m * 100 + Me.AbstandDK_cm >= CDbl(DK.right_cm - 1) AndAlso _
                       DK.IstVertikal() Then
                        Dachhaken.Add(DK)
                    End If
                Else
                    ' Horizontal members are checked the same way against the top and bottom
                    ' edges. Here top_cm and Bottom_cm are read with True.
                    If CDbl(DK.top_cm(True) + 1) >= Me.Oben_m * 100 - Me.AbstandDK_cm AndAlso _
                       Me.Unten_m * 100 + Me.AbstandDK_cm >= CDbl(DK.Bottom_cm(True) - 1) AndAlso _
                       DK.istHorizontal() Then
                        Dachhaken.Add(DK)
                    End If
                End If
            Next

            ' The old points are dropped so that only crossings with the widened member set in
            ' Dachhaken remain. Unlike setzeGestellsystem, the rails are kept as corrected.
            Me.BefestigungsPunkte.Clear()
            GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(Me.BefestigungsPunkte, Me.Schienen, Dachhaken, Me.RoofElemente, _
                                                                            Me.DachKonstruktionenAusrichtungVertikal, CDbl(Me.DatenZeichnung.BreiteDachkonstruktion_cm))
            Me.DachhakenSelecktieren(Dachhaken)
            Me.kragArmPruefen()
        End Sub

        ''' <summary>
        ''' Rebuilds the mounting from scratch. It clears rails and points, lays rails, places
        ''' points at member crossings, selects points, checks the cantilever and then checks
        ''' modules for extension. The order matters, because each step reads the lists the previous
        ''' step filled.
        ''' </summary>
        Public Overrides Sub setzeGestellsystem()
            Dim useNewBfp As Boolean

            useNewBfp = Me.DachKonstruktionenAusrichtungVertikal

            Me.Schienen.Clear() 'wichtig für setzeBefestigungspunkteDkKreuzungsPunkt!!!
            ' Cleared before the feasibility check, so an early return leaves both lists empty and
            ' all counts at zero.
            Me.BefestigungsPunkte.Clear()

            If Not Me.BerechnungMoeglich(Me.Gestellsystem.Modul) Then
                Return
            End If

            ' useNewBfp is true when the roof members run vertically. The indent percentage,
            ' tolerance and scale factor are passed through unchanged.
            GestellsystemFunktionen.setzeSchienenMontageSchiene(Me.Schienen, Me.ModulSpaltenVonLinks, Me.ModulReihenVonOben, _
                                                                Me.Gestellsystem.EndklemmAbstand_m, Me.Gestellsystem.SchienenbreiteEindimensional_m, _
                                                                Me.Skalierungsfaktor, Me.RoofElemente, useNewBfp, _
                                                                Me.Gestellsystem.Toleranz_m, Me.EinrueckungMontageschieneProzent)

            ' The extension check runs last because it needs both the rails and the cantilever
            ' result.
            If Me.DachKonstruktionen.Count > 0 Then
                GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(Me.BefestigungsPunkte, Me.Schienen, Me.DachKonstruktionen, Me.RoofElemente, _
                                                                                Me.DachKonstruktionenAusrichtungVertikal, CDbl(Me.DatenZeichnung.BreiteDachkonstruktion_cm))
                Me.DachhakenSelecktieren(Me.DachKonstruktionen)
                Me.kragArmPruefen()
                Me.fehlerhafteModuleAufVerlaengernPruefen()
            Else
                ' Without any roof member nothing can be fastened, so every module of the field is
                ' flagged.
                For Each Modul In Me.PvModule
                    Modul.HasError = True
                Next
            End If

        End Sub

        ''' <summary>
        ''' Hands the field's rails and points to the shared roof elements and adds its clamp and
        ''' fastener counts to the requirement list. The counts are added with +=, so several fields
        ''' accumulate, and calling this twice for the same field counts it twice.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
            r_roofElemente.ListeSchienen.AddRange(Me.Schienen)
            r_roofElemente.RafterPoints.AddRange(Me.BefestigungsPunkte)
            ' Berechnen: Anzahl Endklemmen: Anzahl Schienen mal 2
            r_bedarfsListe.AnzahlEndklemmen_St += Me.anzahlEndklemmen
            ' Mid clamps come from the module rows or columns, not from the rails.
            r_bedarfsListe.AnzahlMittelklemmen_St += Me.anzahlMittelklemmen
            ' Only selected fastening points are ordered.
            r_bedarfsListe.AnzahlBefestigungsmittel_St += Me.anzahlBefestigungsmittel
        End Sub

        ''' <summary>
        ''' Appends rails and points without clearing, so existing entries are kept alongside the
        ''' new ones.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.Rail), ByVal p_bfm As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
            Me.Schienen.AddRange(p_schienen)
            Me.BefestigungsPunkte.AddRange(p_bfm)
        End Sub

        ''' <summary>
        ''' Setting Nothing is allowed, because the next read creates a fresh empty list.
        ''' </summary>
        Public Property Schienen() As List(Of Galnelio.Dachzeichnung.Controls.Rail)
            Get
                If m_Schienen Is Nothing Then
                    m_Schienen = New List(Of Galnelio.Dachzeichnung.Controls.Rail)
                End If
                Return m_Schienen
            End Get
            Set(ByVal value As List(Of Galnelio.Dachzeichnung.Controls.Rail))
                m_Schienen = value
            End Set
        End Property

        ''' <summary>
        ''' Lazily created like Schienen, and assigning Nothing likewise yields a new empty list on
        ''' the next read.
        ''' </summary>
        Public Property BefestigungsPunkte() As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
            Get
                If m_BefestigungsPunkte Is Nothing Then
                    m_BefestigungsPunkte = New List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
                End If
                Return m_BefestigungsPunkte
            End Get
            Set(ByVal value As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
                m_BefestigungsPunkte = value
            End Set
        End Property

        ''' <summary>
        ''' Casts the drawing's rack system with CType, which throws InvalidCastException when it is
        ''' not an EinlagigesKlemmsystem.
        ''' </summary>
        Public ReadOnly Property Gestellsystem() As EinlagigesKlemmsystem
            Get
                Return CType(Me.DatenZeichnung.Gestellsystem, EinlagigesKlemmsystem)
            End Get
        End Property

        ''' <summary>
        ''' Chooses the roof members fastened to. Seams of a sheet metal roof are used when
        ''' HochsickenAnzeigen is set and fastening is on the covering, and rafters are used for
        ''' SPARRENDACH. Otherwise the horizontal members are used. The list is fetched again on
        ''' every read.
        ''' </summary>
        Private ReadOnly Property DachKonstruktionen() As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
            Get
                If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                    Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)
                ElseIf Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
                Else
                    Return getHorizontaleDk()
                End If
            End Get

        End Property

        ''' <summary>
        ''' Must match the branches of DachKonstruktionen. It is true exactly for the seam and
        ''' rafter cases, which both return vertical members.
        ''' </summary>
        Private ReadOnly Property DachKonstruktionenAusrichtungVertikal() As Boolean
            Get
                If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then Return True
                If Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then Return True
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Recomputed from the table on each read.
        ''' </summary>
        Private ReadOnly Property HakenProQm() As Double
            Get
                Return getHakenProQmTheoretisch()
            End Get
        End Property

        Private ReadOnly Property AbstandDK_cm() As Double
            Get
                ' In vertical mode with HochsickenAnzeigen set and fastening on the roof covering,
                ' the seam spacing is used; a SPARRENDACH roof fastened on its rafters uses the
                ' rafter spacing.
                If Me.DachKonstruktionenAusrichtungVertikal Then
                    If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then Return CDbl(Me.DatenZeichnung.AbstandHochSicken_cm)
                    Return CDbl(Me.DatenZeichnung.AbstandDachkonstruktion_cm)
                End If
                ' Horizontal members use the general member spacing as well.
                Return CDbl(Me.DatenZeichnung.AbstandDachkonstruktion_cm)
            End Get
        End Property

        ''' <summary>
        ''' Gives the member width with the same case split as AbstandDK_cm: the seam width for
        ''' seams, otherwise the general member width.
        ''' </summary>
        Private ReadOnly Property BreiteDK_cm() As Double
            Get
                If Me.DachKonstruktionenAusrichtungVertikal Then
                    If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then Return CDbl(Me.DatenZeichnung.BreiteHochSicke_cm)
                    Return CDbl(Me.DatenZeichnung.BreiteDachkonstruktion_cm)
                End If
                Return CDbl(Me.DatenZeichnung.BreiteDachkonstruktion_cm)
            End Get
        End Property

        ''' <summary>
        ''' Zero rails give zero end clamps.
        ''' </summary>
        Public ReadOnly Property anzahlEndklemmen() As Integer
            Get
                Return Me.Schienen.Count * 2
            End Get
        End Property

        Public ReadOnly Property anzahlMittelklemmen() As Integer
            Get
                Dim anzahl As Integer

                anzahl = 0
                ' The loop structure follows whichever of the two groupings lies along the rails.
                If Me.DachKonstruktionenAusrichtungVertikal Then
                    For Each ModulSpalte2 In Me.ModulReihenVonOben.Values
                        For Each Modulspalte In ModulSpalte2
                            ' A row or column of n modules has n - 1 joints with two mid clamps
                            ' each, e.g. 4 modules need 6. Counted along the rails: along
                            ' ModulReihenVonOben when they run horizontally (on vertical roof
                            ' members), else along ModulSpaltenVonLinks.
                            anzahl += (Modulspalte.ModuleDerReihe.Count - 1) * 2
                        Next
                    Next
                Else
                    ' Two columns of 3 and 2 modules give (3-1)*2 + (2-1)*2 = 6.
                    For Each ModulReihe In Me.ModulSpaltenVonLinks.Values
                        For Each Modulzeile In ModulReihe
                            anzahl += (Modulzeile.PVModule.Count - 1) * 2
                        Next
                    Next
                End If

                Return anzahl
            End Get
        End Property

        Public ReadOnly Property anzahlBefestigungsmittel() As Integer
            Get
                ' Unselected crossing points stay in the list for drawing but are not counted.
                Return Me.BefestigungsPunkte.FindAll(Function(bfp As Galnelio.Dachzeichnung.Controls.RafterPoint) bfp.Selected).Count
            End Get
        End Property

        ''' <summary>
        ''' Builds a new list on each read, holding every module whose HasError is set.
        ''' </summary>
        Public ReadOnly Property FehlerhafteModule() As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Get
                Dim mydat As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                For Each m In Me.PvModule
                    If m.HasError Then
                        mydat.Add(m)
                    End If
                Next
                Return mydat
            End Get
        End Property

        Private ReadOnly Property BaseGestellsystem() As PVscout.BaseGestellsystem.LANNELIA
            Get
                ' Casts the drawing's base rack system with CType and throws if it is of another
                ' type.
                Return CType(Me.DatenZeichnung.BaseGestellsystem, PVscout.BaseGestellsystem.LANNELIA)
            End Get
        End Property

        ''' <summary>
        ''' Public parameterless constructor.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Used by the shared factory to create one field per connected module group.
        ''' </summary>
        Private Sub New(ByVal p_Module As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_Roofelemente As RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
            MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        End Sub

        ''' <summary>
        ''' Selects which crossing points become fasteners. It passes the member spacing, fasteners
        ''' per square metre, the maximum fastener distance for the current module orientation, the
        ''' generator area and the edge zone sizes, all converted to Decimal.
        ''' </summary>
        Private Sub DachhakenSelecktieren(ByVal p_Dks As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion))
            GestellsystemFunktionen.selectiereBefestigungspunkte(Me.BefestigungsPunkte, Me.Schienen, p_Dks, Me.RoofElemente, _
                                CDec(Me.AbstandDK_cm), CDec(Me.HakenProQm), Me.Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(Me.ModulausrichtungHochkant), _
                                CDec(Me.GeneratorFlaeche_m2), CDec(Me.getBreiteRandbereichVertikal_m()), CDec(Me.getHoeheRandbereichHorizontal_m()), False, True, False)
        End Sub

        ''' <summary>
        ''' Runs the cantilever check over all modules of the field. mfBool stays true except on a
        ''' PFETTENDACH roof, where it is true only when HochsickenAnzeigen is set and fastening is
        ''' on the covering.
        ''' </summary>
        Private Sub kragArmPruefen()
            Dim ueberstandEindimensional As Decimal
            Dim einrueckungkV As Decimal

            Dim mfBool As Boolean

            Dim ModuleZumPruefen As List(Of Galnelio.Dachzeichnung.Controls.PVModul)

            mfBool = True
            If Me.DatenZeichnung.HochsickenAnzeigen AndAlso _
               Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso _
               Not Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                mfBool = False
            ElseIf Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso _
                   Not Me.DatenZeichnung.HochsickenAnzeigen Then
                mfBool = False
            End If

            ' This check works in millimetres, unlike the centimetres used for the extension
            ' routines: 0.3 m becomes 300.
            ueberstandEindimensional = Me.Gestellsystem.KragarmEindimensional_m * 1000
            einrueckungkV = Me.Gestellsystem.EndklemmAbstand_m * 1000

            ModuleZumPruefen = Me.PvModule
            Galnelio.Dachzeichnung.RoofElemente.UeberschrittenenKragarmPruefen(ueberstandEindimensional, einrueckungkV, ModuleZumPruefen, Me.Schienen, _
                                                        Me.BefestigungsPunkte, Me.RoofElemente, mfBool)
            Me.PvModule = ModuleZumPruefen
        End Sub

        ''' <summary>
        ''' Splits the modules by their Hochkant flag so each orientation is grouped with its own
        ''' horizontal and vertical spacing. Portrait fields come first in the result, then
        ''' landscape ones. A group with no modules contributes nothing.
        ''' </summary>
        Public Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As System.Collections.Generic.ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_HochkantAbstandHorizontal_mm As Double, ByVal p_HochkantAbstandVertikal_mm As Double, ByVal p_QuerAbstandHorizontal_mm As Double, ByVal p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As Galnelio.Dachzeichnung.UserRoofComplete, ByVal p_EinrueckungMontageschieneProzent As Double) As System.Collections.Generic.ICollection(Of IModulFeld)
            Dim ListeQuerModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim ListeHochkantModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim ListeZusammengefasst As List(Of IModulFeld)
            Dim erstelteHochkantModulfelder As ICollection(Of IModulFeld)
            Dim erstelteQuerModulfelder As ICollection(Of IModulFeld)

            ListeQuerModule = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            ListeHochkantModule = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

            'Getrennte Hochkant- und Querliste erzeugen

            For Each m In p_ListeModule
                If m.Hochkant Then
                    ListeHochkantModule.Add(m)
                Else
                    ListeQuerModule.Add(m)
                End If
            Next

            ListeZusammengefasst = New List(Of IModulFeld)

            erstelteHochkantModulfelder = erzeugeZusammenGefassteModulFelder(ListeHochkantModule, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)

            If erstelteHochkantModulfelder IsNot Nothing Then
                ListeZusammengefasst.AddRange(erstelteHochkantModulfelder)
            End If

            erstelteQuerModulfelder = erzeugeZusammenGefassteModulFelder(ListeQuerModule, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)

            If erstelteQuerModulfelder IsNot Nothing Then
                ListeZusammengefasst.AddRange(erstelteQuerModulfelder)
            End If

            Return ListeZusammengefasst

        End Function

        ''' <summary>
        ''' Links each module to its neighbours on all four sides within the given gaps, then cuts
        ''' the modules into connected groups and returns one new field per group. For an empty
        ''' input it returns Nothing.
        ''' </summary>
        Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As System.Collections.Generic.ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), _
                                                                             ByVal p_AbstandHorizontal_mm As Double, ByVal p_AbstandVertikal_mm As Double, _
                                                                             ByRef r_dach As UserRoofComplete) As System.Collections.Generic.ICollection(Of IModulFeld)
            ' Gaps are widened by 1 percent, so a 20 mm gap accepts up to 20.2 mm.
            Dim abweichungToleranz As Double = 0.01

            p_AbstandHorizontal_mm = p_AbstandHorizontal_mm * (1 + abweichungToleranz)
            p_AbstandVertikal_mm = p_AbstandVertikal_mm * (1 + abweichungToleranz)

            For Each m In p_ListeModule
                ' Neighbour lists of every module in the input are reset, so links from an earlier
                ' grouping run are lost.
                m.LinkeNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)()
                m.RechteNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)()
                m.ObereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)()
                m.UntereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)()
            Next

            Dim links As Double
            Dim rechts As Double
            Dim oben As Double
            Dim unten As Double

            Dim linksVon As Double
            Dim rechtsVon As Double
            Dim obenVon As Double
            Dim untenVon As Double

            For Each drueber In p_ListeModule

                links = drueber.PositionInMM.X
                rechts = drueber.PositionInMM.X + drueber.sizeInMM.Width
                oben = drueber.PositionInMM.Y
                unten = drueber.PositionInMM.Y + drueber.sizeInMM.Height

                For Each drunter In p_ListeModule

                    If drueber Is drunter Then
                        'NOP
                    Else

                        linksVon = drunter.PositionInMM.X
                        rechtsVon = drunter.PositionInMM.X + drunter.sizeInMM.Width
                        obenVon = drunter.PositionInMM.Y
                        untenVon = drunter.PositionInMM.Y + drunter.sizeInMM.Height

                        ' drunter is a left neighbour when its right edge lies strictly left of
                        ' drueber's left edge and no further away than the gap. With links 1000
                        ' and a gap of 20.2, rechtsVon must lie in [979.8, 1000). Vertical overlap
                        ' holds when drunter's top or bottom edge lies within drueber's vertical
                        ' span.
                        If rechtsVon + p_AbstandHorizontal_mm >= links AndAlso rechtsVon < links Then

                            If (obenVon >= oben AndAlso obenVon <= unten) OrElse (untenVon >= oben AndAlso untenVon <= unten) Then
                                ' Every pair is visited from both sides, so the Contains checks
                                ' keep each link once in each list.
                                If Not drueber.LinkeNachbarn.Contains(drunter) Then
                                    drueber.LinkeNachbarn.Add(drunter)
                                End If
                                If Not drunter.RechteNachbarn.Contains(drueber) Then
                                    drunter.RechteNachbarn.Add(drueber)
                                End If
                            End If
                        End If

                        ' Mirror of the left test: drunter's left edge lies strictly right of
                        ' drueber's right edge, within the gap.
                        If linksVon - p_AbstandHorizontal_mm <= rechts AndAlso linksVon > rechts Then

                            If (obenVon >= oben AndAlso obenVon <= unten) OrElse (untenVon >= oben AndAlso untenVon <= unten) Then
                                If Not drueber.RechteNachbarn.Contains(drunter) Then
                                    drueber.RechteNachbarn.Add(drunter)
                                End If
                                If Not drunter.LinkeNachbarn.Contains(drueber) Then
                                    drunter.LinkeNachbarn.Add(drueber)
                                End If
                            End If
                        End If

                        'Vertikal
                        If untenVon + p_AbstandVertikal_mm >= oben AndAlso untenVon < oben Then

                            ' drunter is an upper neighbour when its bottom edge lies strictly
                            ' above drueber's top, within the vertical gap, and its left or right
                            ' edge falls inside drueber's horizontal span.
                            If (linksVon >= links AndAlso linksVon <= rechts) OrElse (rechtsVon >= links AndAlso rechtsVon <= rechts) Then
                                If Not drueber.ObereNachbarn.Contains(drunter) Then
                                    drueber.ObereNachbarn.Add(drunter)
                                End If
                                If Not drunter.UntereNachbarn.Contains(drueber) Then
                                    drunter.UntereNachbarn.Add(drueber)
                                End If
                            End If

                        End If

                        ' For the lower neighbour a touching edge counts: with unten 1700, obenVon
                        ' 1700 qualifies. The other three tests require a strict gap.
                        If obenVon - p_AbstandVertikal_mm <= unten AndAlso obenVon >= unten Then

                            If (linksVon >= links AndAlso linksVon <= rechts) OrElse (rechtsVon >= links AndAlso rechtsVon <= rechts) Then
                                If Not drueber.UntereNachbarn.Contains(drunter) Then
                                    drueber.UntereNachbarn.Add(drunter)
                                End If
                                If Not drunter.ObereNachbarn.Contains(drueber) Then
                                    drunter.ObereNachbarn.Add(drueber)
                                End If
                            End If

                        End If
                    End If

                Next
            Next

            Dim unverarbeiteteModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul)

            unverarbeiteteModule = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            ' A working copy, so removing grouped modules leaves the caller's collection
            ' untouched.
            unverarbeiteteModule.AddRange(p_ListeModule)

            ' Stays Nothing when there are no modules; the public overload checks for that before
            ' adding.
            Dim r As List(Of IModulFeld) = Nothing

            ' Each pass grows the connected group from the first unprocessed module and wraps it
            ' in a new field. It then removes the group's modules from the working list.
            Do While unverarbeiteteModule.Count > 0
                Dim zusammenhaengendeModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul)

                zusammenhaengendeModule = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                zusammenhaengendeModule = PVscout.Gestellsystem.StatischesModulfeld.erzeugeZusammenhaengendesFeld(unverarbeiteteModule(0), zusammenhaengendeModule)

                If r Is Nothing Then
                    r = New List(Of IModulFeld)
                End If

                ' The new field receives the roof's elements and drawing data from r_dach.
                r.Add(New KlemmsystemEinlagig(zusammenhaengendeModule, r_dach.RoofElemente1, r_dach.DatenZeichnung))

                For Each m In zusammenhaengendeModule
                    unverarbeiteteModule.Remove(m)
                Next
            Loop

            Return r
        End Function
    End Class
End Namespace
