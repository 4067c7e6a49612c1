' Models one field of PV modules mounted on a two-layer clamp system: base rails lie on the roof,
' module-carrier rails cross them, and fastening points join the base rails to the roof structure.
' setzeGestellsystem rebuilds the field in a fixed order: it clears the three lists, lays the base
' rails (parallel to the roof structure or freely), lays the carrier rails, places and selects the
' fastening points, checks cantilevers and then checks which modules need an extension.
' schienenVerlaengern reworks the rails for one clicked module and direction and then recomputes
' the points and the cantilever check. The shared grouping functions link modules to their
' neighbours by edge gaps and build one instance per connected group.
' setzeGestellsystemInRoofelemente copies the rails and points into the roof elements and adds the
' part counts to a demand list.
Imports Galnelio
Imports System.Xml.Serialization
Imports Galnelio.Typ
Imports PVscout.Gestellsystem.LANNELIA
Imports PVscout.Gestellsystem

Namespace LANNELIA.Modulfeld

    Partial Public Class KlemmsystemZweilagig
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        ''' <summary>
        ''' Creates an empty field. The rail and point lists do not exist yet and are created on
        ''' first read through their properties.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Called by the shared erzeugeZusammenGefassteModulFelder, which passes one connected
        ''' module group with the roof elements and drawing data of the roof; the base class stores
        ''' them.
        ''' </summary>
        Private Sub New(ByVal p_Module As List(Of Dachzeichnung.Controls.PVModul), p_Roofelemente As Dachzeichnung.RoofElemente, p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
            MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        End Sub


#Region "Properties"


        ''' <summary>
        ''' Liste der primären Schienen (auf dem Dach)
        ''' </summary>
        ''' <remarks>
        ''' An die Schienen werden die Endklemmen verschraubt.
        ''' </remarks>
        Public Property GrundSchienen() As List(Of Dachzeichnung.Controls.Rail)
            Get
                ' The getter never returns Nothing. A list set to Nothing through the setter is
                ' replaced by a new empty list on the next read.
                If Me.m_GrundSchienen Is Nothing Then
                    Me.m_GrundSchienen = New List(Of Dachzeichnung.Controls.Rail)
                End If
                Return Me.m_GrundSchienen
            End Get
            Set(ByVal value As List(Of Dachzeichnung.Controls.Rail))
                Me.m_GrundSchienen = value
            End Set
        End Property
        Dim m_GrundSchienen As List(Of Dachzeichnung.Controls.Rail)

        ''' <summary>
        ''' Liste der sekundären Schienen (orthogonal zu GrundSchienen)
        ''' </summary>
        ''' <remarks>
        ''' In der Regel ist die Breite der Modulträgerschienen kleiner als die der Schienen, mit denen sie verbunden sind.
        ''' Die Verbindung der Schienen (im Kreuzungpunkt) erfolgt mittels Mittelklemmen.
        ''' </remarks>
        Public Property ModultraegerSchienen() As List(Of Dachzeichnung.Controls.Rail)
            Get
                ' Same lazy creation as GrundSchienen, so setzeGestellsystem can call Clear
                ' without a Nothing check.
                If Me.m_ModultraegerSchienen Is Nothing Then
                    Me.m_ModultraegerSchienen = New List(Of Dachzeichnung.Controls.Rail)
                End If
                Return Me.m_ModultraegerSchienen
            End Get
            Set(ByVal value As List(Of Dachzeichnung.Controls.Rail))
                Me.m_ModultraegerSchienen = value
            End Set
        End Property
        Dim m_ModultraegerSchienen As List(Of Dachzeichnung.Controls.Rail)


        ''' <summary>
        ''' Liste der Befestigungspunkte
        ''' </summary>
        Public Property BefestigungsPunkte() As List(Of Dachzeichnung.Controls.RafterPoint)
            Get
                ' Lazily created like the rail lists. setzeBefestigungsmittel and the
                ' GestellsystemFunktionen routines fill this list, and kragArmPruefen reads it.
                If Me.m_BefestigungsPunkte Is Nothing Then
                    Me.m_BefestigungsPunkte = New List(Of Dachzeichnung.Controls.RafterPoint)
                End If
                Return Me.m_BefestigungsPunkte
            End Get
            Set(ByVal value As List(Of Dachzeichnung.Controls.RafterPoint))
                Me.m_BefestigungsPunkte = value
            End Set
        End Property
        Dim m_BefestigungsPunkte As List(Of Dachzeichnung.Controls.RafterPoint)


        ''' <summary>
        ''' Casts the drawing's rack system to ZweilagigesKlemmsystem. CType throws
        ''' InvalidCastException if a different system type is set, so this field only works with
        ''' that system. It supplies the rail widths, clamp distance, cantilever limits, loads and
        ''' fastener data used throughout.
        ''' </summary>
        Public ReadOnly Property Gestellsystem() As ZweilagigesKlemmsystem
            Get
                Return CType(Me.DatenZeichnung.Gestellsystem, ZweilagigesKlemmsystem)
            End Get
        End Property

        ''' <summary>
        ''' Same cast pattern for the base rack system. It throws if the drawing holds a different
        ''' base system type.
        ''' </summary>
        Private ReadOnly Property BaseGestellsystem() As PVscout.BaseGestellsystem.LANNELIA
            Get
                Return CType(Me.DatenZeichnung.BaseGestellsystem, PVscout.BaseGestellsystem.LANNELIA)
            End Get
        End Property

#Region "HakenProQm oder Grenzlast"
        ''' <summary>
        ''' Calls getHakenProQmTheoretisch on every read, so the value follows the current roof
        ''' pitch, module orientation and loads without caching.
        ''' </summary>
        Public ReadOnly Property HakenProQm() As Double
            Get
                Return Me.getHakenProQmTheoretisch()
            End Get
        End Property

#End Region ' HakenProQm oder Grenzlast

        ''' <summary>
        ''' The branch order matches DachKonstruktionenAusrichtungVertikal. Shown seams with
        ''' fastening on the covering give vertical sheet-metal members; a rafter roof gives
        ''' vertical rafters; anything else gives horizontal members. Several methods read element
        ''' (0), so they need a non-empty result. setzeGestellsystem and schienenVerlaengern check
        ''' Count before doing so.
        ''' </summary>
        Public ReadOnly Property DachKonstruktionen() As List(Of Dachzeichnung.Controls.Dachkonstruktion)
            Get
                ' Seams only count when the base system fastens on the roof covering; otherwise
                ' the roof type decides.
                If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                    Return Me.getVertikaleDk(Dachkonstruktion.BLECHDACH)

                ElseIf Me.DatenZeichnung.DachKonstruktion = Dachkonstruktion.SPARRENDACH Then
                    Return Me.getVertikaleDk(Dachkonstruktion.SPARRENDACH)

                Else
                    Return Me.getHorizontaleDk

                End If

            End Get
        End Property

        ''' <summary>
        ''' Schienenausrichtung auf dem Dach
        ''' </summary>
        ''' <remarks>
        ''' True bedeutet: Die Schienen sind vertikal auf dem Dach ausgerichtet.
        ''' </remarks>
        Public ReadOnly Property DachKonstruktionenAusrichtungVertikal() As Boolean
            Get
                ' Returns True in exactly the cases where DachKonstruktionen asks for vertical
                ' members, so both properties must be changed together.
                Dim l_returnWert As Boolean = False

                If Me.DatenZeichnung.HochsickenAnzeigen = True AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung = True Then
                    l_returnWert = True
                ElseIf Me.DatenZeichnung.DachKonstruktion = Dachkonstruktion.SPARRENDACH Then
                    l_returnWert = True
                Else
                    l_returnWert = False
                End If

                Return l_returnWert
            End Get
        End Property

        Public ReadOnly Property anzahlEndklemmen() As Integer
            Get
                ' Two end clamps per carrier rail, one at each end. For example, 6 carrier rails
                ' give 12 end clamps.
                Return Me.ModultraegerSchienen.Count * 2
            End Get
        End Property


        Public ReadOnly Property anzahlMittelklemmen() As Integer
            Get

                ' Adjacent modules in a line share a clamp joint, and each joint counts two mid
                ' clamps, so a line of n modules adds (n - 1) * 2. For example, rows of 5 and 3
                ' modules give 8 + 4 = 12, and a single-module line adds 0.
                Dim l_pKlemme_bgr As Integer = 0

                Select Case True

                    ' Portrait modules are counted along the rows from the top. Any other
                    ' orientation is counted along the columns from the left, below.
                    Case Me.ModulausrichtungHochkant = True

                        For Each l_ListeMZ As List(Of Dachzeichnung.Controls.ModulReihe) In Me.ModulReihenVonOben.Values
                            For Each l_Modulzeile As Dachzeichnung.Controls.ModulReihe In l_ListeMZ
                                l_pKlemme_bgr += (l_Modulzeile.ModuleDerReihe.Count - 1) * 2
                            Next
                        Next

                    Case Else

                        For Each l_ListeMS As List(Of Dachzeichnung.Controls.ModulSpalte) In Me.ModulSpaltenVonLinks.Values
                            For Each l_Modulspalte As Dachzeichnung.Controls.ModulSpalte In l_ListeMS
                                l_pKlemme_bgr += (l_Modulspalte.PVModule.Count - 1) * 2
                            Next
                        Next

                End Select

                Return l_pKlemme_bgr

            End Get
        End Property

        Public ReadOnly Property anzahlBefestigungsmittel() As Integer
            Get
                Return Me.BefestigungsPunkte.Count
            End Get
        End Property


        Public ReadOnly Property anzahlKreuzungspunkte() As Integer
            Get

                ' Counts rail crossings. A carrier rail crosses a base rail when their rectangles
                ' overlap on both axes with strict inequalities, so rails that only touch at an
                ' edge are not counted. For example, a carrier rail spanning three base rails adds
                ' 3.
                Dim l_kreuzungsAnzahl As Integer = 0

                For Each l_Schiene As Dachzeichnung.Controls.Rail In Me.ModultraegerSchienen
                    Dim l_ListZugehoerigerGrundSchienen As New List(Of Dachzeichnung.Controls.Rail)
                    l_ListZugehoerigerGrundSchienen = Me.GrundSchienen.FindAll(Function(gt As Dachzeichnung.Controls.Rail) gt.Right_cm > l_Schiene.Left_cm AndAlso gt.Left_cm < l_Schiene.Right_cm AndAlso l_Schiene.Bottom_cm > gt.Top_cm AndAlso l_Schiene.Top_cm < gt.Bottom_cm)

                    l_kreuzungsAnzahl += l_ListZugehoerigerGrundSchienen.Count

                Next

                Return l_kreuzungsAnzahl
            End Get
        End Property


        ''' <summary>
        ''' Liste der Module,welche einen Fehler aufweisen;
        ''' </summary>
        Public ReadOnly Property FehlerhafteModule() As List(Of Dachzeichnung.Controls.PVModul)
            Get
                ' Builds a new list on every read from the HasError flags. setzeGestellsystem sets
                ' these flags on every module when the setup fails or there is no roof structure,
                ' and schienenVerlaengern resets them on the modules it corrects.
                Dim l_errorList As New List(Of Dachzeichnung.Controls.PVModul)

                For Each l_modul As Dachzeichnung.Controls.PVModul In Me.PvModule
                    If l_modul.HasError = True Then
                        l_errorList.Add(l_modul)
                    End If
                Next
                Return l_errorList
            End Get
        End Property


        ''' <summary>
        ''' Abstand der Dachkonstruktion // cm
        ''' </summary>
        Private ReadOnly Property AbstandDK_cm() As Double
            Get
                ' When members are vertical, seams are shown and the system fastens on the roof
                ' covering, the seam spacing is used. A rafter roof fastened on its rafters uses
                ' the rafter spacing.
                If Me.DachKonstruktionenAusrichtungVertikal = True Then
                    ' Same condition as in DachKonstruktionen: seams replace the construction
                    ' members only when the fastening is on the covering.
                    If Me.DatenZeichnung.HochsickenAnzeigen = True AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung = True Then
                        Return Me.DatenZeichnung.AbstandHochSicken_cm

                    Else
                        Return Me.DatenZeichnung.AbstandDachkonstruktion_cm

                    End If

                Else
                    ' Horizontal members always use the spacing of the roof construction.
                    Return Me.DatenZeichnung.AbstandDachkonstruktion_cm

                End If

            End Get
        End Property

        ''' <summary>
        ''' Breite der Dachkonstruktion // cm
        ''' </summary>
        Private ReadOnly Property BreiteDK_cm() As Double
            Get
                ' Uses the same branches as AbstandDK_cm. With seams and fastening on the covering
                ' it returns the seam width; otherwise it returns the construction member width.
                ' Several GestellsystemFunktionen routines take this value in cm, and
                ' setzeGrundSchienenFrei passes it in m.
                If Me.DachKonstruktionenAusrichtungVertikal = True Then

                    If Me.DatenZeichnung.HochsickenAnzeigen = True AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung = True Then
                        Return Me.DatenZeichnung.BreiteHochSicke_cm

                    Else
                        Return Me.DatenZeichnung.BreiteDachkonstruktion_cm

                    End If

                Else
                    Return Me.DatenZeichnung.BreiteDachkonstruktion_cm

                End If
            End Get
        End Property
#End Region

#Region "Methods"


#Region "Farbgebung bei fehlern"

        ''' <summary>
        ''' Hands both rail layers, all roof structure members on the roof, the orientations, the
        ''' rail width and the member width to the shared cross-rail routine. It reads
        ''' DachKonstruktionen(0), so it needs at least one member; setzeGestellsystem calls it only
        ''' inside its Count check.
        ''' </summary>
        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()

            GestellsystemFunktionen.fehlerhafteModuleAufVerlaengernPruefenKreuzverbund(Me.PvModule, _
                                                                                       Me.GrundSchienen, _
                                                                                       Me.ModultraegerSchienen, _
                                                                                       Me.RoofElemente.GesamteDachkonstruktionAufDach, _
                                                                                       Me.ModulausrichtungHochkant, _
                                                                                       Me.DachKonstruktionenAusrichtungVertikal, _
                                                                                       Me.DachKonstruktionen(0).ArtDerDachkonstruktion, _
                                                                                       Me.Gestellsystem.SchienenbreiteEindimensional_m, _
                                                                                       Me.BreiteDK_cm, _
                                                                                       Me.Skalierungsfaktor, _
                                                                                       Me.RoofElemente, _
                                                                                       Me.outofroof)
        End Sub

#End Region


        ''' <summary>
        ''' Looks up the theoretical number of hooks per square metre in the fastener's statics
        ''' table. The inputs are roof pitch, a span in metres (module length for portrait, module
        ''' width for landscape), wind pressure and ground snow load, each converted to Decimal.
        ''' Without a table the result is 1. Hooks and stock screws return the value as looked up.
        ''' Every other fastener is raised to at least 1, so a table value of 0.8 gives 0.8 for a
        ''' hook but 1 otherwise.
        ''' </summary>
        Protected Overrides Function getHakenProQmTheoretisch() As Double
            Dim l_vorhandeneHaken As Double

            Dim l_zulaessigeLastprom As Double
            Dim l_maximalAuftretendeSchneelast_kN_pro_m2 As Double
            Dim l_maximalAuftretendeWindlast_kN_pro_m2 As Double
            Dim l_Dachneigung_grad As Double

            l_Dachneigung_grad = Me.UserRoofComplete.DachNeigung_grad

            ' Converts mm to m, for example 1650 mm to 1.65. Portrait modules use their length;
            ' the next line switches to the width for landscape modules.
            l_zulaessigeLastprom = Me.UserRoofComplete.PVModul.Laenge_mm / 1000
            If Me.ModulausrichtungHochkant = False Then
                l_zulaessigeLastprom = Me.UserRoofComplete.PVModul.Breite_mm / 1000
            End If

            l_maximalAuftretendeWindlast_kN_pro_m2 = Me.Gestellsystem.Winddruck_kN_pro_m2
            l_maximalAuftretendeSchneelast_kN_pro_m2 = Me.Gestellsystem.SchneelastAmBoden_kN_pro_m2

            ' This default is used when the fastener has no statics table.
            l_vorhandeneHaken = 1

            If Not Me.Gestellsystem.Befestigungsmittel.StatikWerteTabelle Is Nothing Then
                l_vorhandeneHaken = Me.Gestellsystem.Befestigungsmittel.StatikWerteTabelle.getTabellenwert( _
                                        CDec(l_Dachneigung_grad), _
                                        CDec(l_zulaessigeLastprom), _
                                        CDec(l_maximalAuftretendeWindlast_kN_pro_m2), _
                                        CDec(l_maximalAuftretendeSchneelast_kN_pro_m2))
            End If

            If Me.Gestellsystem.Befestigungsmittel.istHaken = True Then
                Return l_vorhandeneHaken
            End If

            If Me.Gestellsystem.Befestigungsmittel.istStockSchraube = True Then
                Return l_vorhandeneHaken
            End If

            ' Only fasteners that are neither hooks nor stock screws reach this floor of 1.
            If l_vorhandeneHaken < 1 Then
                Return 1
            End If

            Return l_vorhandeneHaken

        End Function

#Region " setzen Gestell "

        ''' <summary>
        ''' Veränderung der Darstellung (Verlängerung der Schiene) entsprechend des Mausklick-Bereichs
        ''' </summary>
        ''' <param name="p_Modul">Modul im Bereich der sich eine veränderung der Schienen ergibt.</param>
        ''' <param name="p_Richtung">Richtung in welche, die Veränderung stattfinden soll.</param>
        Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Dachzeichnung.Controls.PVModul, ByVal p_Richtung As Richtung)
            Dim pRefModul_bgr As Dachzeichnung.Controls.ModulField

            Dim pverlängerungUeberschritten_bgr As Boolean
            Dim plistModuleSCHIENE_bgr As List(Of Dachzeichnung.Controls.PVModul)
            Dim plistModuleAussenkante_bgr As List(Of Dachzeichnung.Controls.PVModul)
            Dim plistUeberstandende_bgr As List(Of Dachzeichnung.Controls.PVModul)

            Dim pRichtung_bgr As Richtung

            ' First checks whether the clicked module is already listed, by ID, as extended in the
            ' requested direction. If it is, the method returns without changes, so repeated
            ' clicks do not extend the same rails again. A direction other than the four handled
            ' ones skips this check.
            pverlängerungUeberschritten_bgr = False
            pRichtung_bgr = p_Richtung

            If pRichtung_bgr = Richtung.LINKS Then

                For Each l_modulLinks As Dachzeichnung.Controls.PVModul In Me.nachLinksVerlaengertePvms
                    If l_modulLinks.ID = p_Modul.ID Then
                        pverlängerungUeberschritten_bgr = True
                        Exit For
                    End If
                Next

            ElseIf pRichtung_bgr = Richtung.RECHTS Then

                For Each l_modulRechts As Dachzeichnung.Controls.PVModul In Me.nachRechtsVerlaengertePvms
                    If l_modulRechts.ID = p_Modul.ID Then
                        pverlängerungUeberschritten_bgr = True
                        Exit For
                    End If
                Next

            ElseIf pRichtung_bgr = Richtung.UNTEN Then

                For Each l_modulUnten As Dachzeichnung.Controls.PVModul In Me.nachUntenVerlaengertePvms
                    If l_modulUnten.ID = p_Modul.ID Then
                        pverlängerungUeberschritten_bgr = True
                        Exit For
                    End If
                Next

            ElseIf pRichtung_bgr = Richtung.OBEN Then

                For Each l_modulOben As Dachzeichnung.Controls.PVModul In Me.nachObenVerlaengertePvms
                    If l_modulOben.ID = p_Modul.ID Then
                        pverlängerungUeberschritten_bgr = True
                        Exit For
                    End If
                Next

            End If

            If pverlängerungUeberschritten_bgr = True Then
                Exit Sub
            End If

            plistModuleAussenkante_bgr = New List(Of Dachzeichnung.Controls.PVModul)
            plistModuleSCHIENE_bgr = New List(Of Dachzeichnung.Controls.PVModul)

            ' Fills both lists passed in with modules that share the relevant edge of the
            ' reference module for this direction. Only the rail list is used afterwards.
            Me.RoofElemente.setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(p_Modul, p_Richtung, plistModuleSCHIENE_bgr, plistModuleAussenkante_bgr)

            plistUeberstandende_bgr = New List(Of Dachzeichnung.Controls.PVModul)

            For Each l_modulSchiene As Dachzeichnung.Controls.PVModul In plistModuleSCHIENE_bgr
                ' Resolves each module by ID through getModul, so the relevance test, the
                ' correction and the HasError reset all work on the objects getModul returns for
                ' this field.
                Dim l_pvModul As Dachzeichnung.Controls.PVModul = CType(Me.getModul(l_modulSchiene.ID), Dachzeichnung.Controls.PVModul)

                If Me.istModulRelevantZumVerlaengern(l_pvModul, p_Richtung) = True Then
                    plistUeberstandende_bgr.Add(l_pvModul)
                End If
            Next

            ' Takes the module field of the first relevant module as the reference field. If the
            ' index lookup throws, the exception is swallowed and Nothing is passed on to the
            ' correction routine.
            pRefModul_bgr = Nothing

            If Not plistUeberstandende_bgr Is Nothing AndAlso plistUeberstandende_bgr.Count > 0 Then
                Dim pid_bgr As Integer = -1
                pid_bgr = Me.RoofElemente.getModulFeldID(plistUeberstandende_bgr(0).ID)

                Try
                    pRefModul_bgr = CType(Me.RoofElemente.ListeModulFelder(pid_bgr), Dachzeichnung.Controls.ModulField)

                Catch ex As Exception

                End Try
            End If

            ' Guards the DachKonstruktionen(0) read below. With no members the method ends before
            ' any rail or point is changed.
            If Me.DachKonstruktionen.Count = 0 Then Exit Sub
            ' The correction routine gets the relevant modules, both rail layers, the members and
            ' the same four extension lists that the top of this method searches.
            GestellsystemFunktionen.UeberkragungKoriegierenKreuzverbund(plistUeberstandende_bgr, _
                                                                        p_Richtung, _
                                                                        Me.GrundSchienen, _
                                                                        Me.m_ModultraegerSchienen, _
                                                                        Me.RoofElemente.GesamteDachkonstruktionAufDach, _
                                                                        Me.ModulausrichtungHochkant, _
                                                                        Me.DachKonstruktionenAusrichtungVertikal, _
                                                                        Me.DachKonstruktionen(0).ArtDerDachkonstruktion, _
                                                                        Me.Gestellsystem.SchienenbreiteEindimensional_m, _
                                                                        Me.BreiteDK_cm, _
                                                                        Me.Skalierungsfaktor, _
                                                                        Me.RoofElemente, _
                                                                        Me.nachLinksVerlaengertePvms, _
                                                                        Me.nachRechtsVerlaengertePvms, _
                                                                        Me.nachUntenVerlaengertePvms, _
                                                                        Me.nachObenVerlaengertePvms, _
                                                                        pRefModul_bgr)

            ' The corrected modules no longer count as faulty.
            For Each l_modul As Dachzeichnung.Controls.PVModul In plistUeberstandende_bgr
                l_modul.HasError = False
            Next

            ' Clears the points first because setzeBefestigungsmittel adds to this list rather
            ' than replacing it. Points are recomputed before kragArmPruefen, which reads them
            ' together with the rails.
            Me.BefestigungsPunkte.Clear()

            Call Me.setzeBefestigungsmittel()
            Call Me.kragArmPruefen()

        End Sub


        Public Overrides Sub setzeGestellsystem()

            ' Clears all three lists first, so a rerun starts from nothing and does not duplicate
            ' parts. If BerechnungMoeglich fails, the method returns with empty lists and leaves
            ' the module error flags unchanged. Without roof structure members, every module is
            ' flagged. Any exception is written to the console, the lists are cleared again and
            ' every module is flagged, so a half-built frame is never left behind.
            Try
                Me.GrundSchienen.Clear()
                Me.ModultraegerSchienen.Clear()
                Me.BefestigungsPunkte.Clear()

                If Me.BerechnungMoeglich(Me.Gestellsystem.Modul) = False Then
                    Exit Sub

                End If

                If Me.DachKonstruktionen.Count > 0 Then

                    ' The order matters. Base rails come first because fastening points are placed
                    ' on them. The cantilever check needs both rail layers and the points. The
                    ' extension check runs last on the finished frame. The carrier rails are
                    ' derived from module rows, columns, clamp distance, tolerance and the inset
                    ' percentage, not from the base rails.
                    Me.setzeGrundSchienen()
                    GestellsystemFunktionen.setzeSchienenMontageSchiene(Me.ModultraegerSchienen, _
                                           Me.ModulSpaltenVonLinks, _
                                           Me.ModulReihenVonOben, _
                                           Me.Gestellsystem.EndklemmAbstand_m, _
                                           Me.Gestellsystem.SchienenbreiteEindimensional_m, _
                                           Me.Skalierungsfaktor, _
                                           Me.RoofElemente, _
                                           Me.ModulausrichtungHochkant, _
                                           Me.Gestellsystem.Toleranz_m, _
                                           Me.EinrueckungMontageschieneProzent)
                    Me.setzeBefestigungsmittel()
                    Me.kragArmPruefen()
                    Me.fehlerhafteModuleAufVerlaengernPruefen()

                Else

                    For Each pModul As Dachzeichnung.Controls.PVModul In Me.PvModule
                        pModul.HasError = True
                    Next

                End If

            Catch ex As Exception
                Console.WriteLine(ex.ToString())
                Me.GrundSchienen.Clear()
                Me.ModultraegerSchienen.Clear()
                Me.BefestigungsPunkte.Clear()
                For Each pModul As Dachzeichnung.Controls.PVModul In Me.PvModule
                    pModul.HasError = True
                Next
            End Try
        End Sub

        ''' <summary>
        ''' Neue Objekte erzeugen, und in entsprechender Liste aufhängen
        ''' </summary>
        ''' <param name="r_roofElemente">Liste RoofElemente</param>
        ''' <param name="r_bedarfsListe">Liste Bedarfsliste</param>
        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Dachzeichnung.BedarfsListe.BedarfsListe)

            ' Appends the field's rails and points to the roof-wide lists and adds its part counts
            ' to the demand list with +=, so totals build up across fields. It must run after
            ' setzeGestellsystem has filled the lists.
            r_roofElemente.ListeSchienen.AddRange(Me.ModultraegerSchienen)

            r_roofElemente.ListeSchienen.AddRange(Me.GrundSchienen)

            r_roofElemente.RafterPoints.AddRange(Me.BefestigungsPunkte)

            r_bedarfsListe.AnzahlEndklemmen_St += Me.anzahlEndklemmen

            r_bedarfsListe.AnzahlMittelklemmen_St += Me.anzahlMittelklemmen

            r_bedarfsListe.AnzahlBefestigungsmittel_St += Me.anzahlBefestigungsmittel

            r_bedarfsListe.AnzahlDerSchnittpunkteDerSchienen += Me.anzahlKreuzungspunkte

        End Sub


        ''' <summary>
        ''' Neue ModulFelder erzeugen
        ''' </summary>
        ''' <param name="p_schienen">Liste Rails</param>
        ''' <param name="p_bfm">Liste Befestigungsmittel</param>
        Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As List(Of Dachzeichnung.Controls.Rail), _
                                                           ByVal p_bfm As List(Of Dachzeichnung.Controls.RafterPoint))

            ' Rails marked as Grundschiene go to the base list, and every other kind goes to the
            ' carrier list. Nothing is cleared first, so calling this twice with the same rails
            ' adds them twice.
            For Each l_schiene As Dachzeichnung.Controls.Rail In p_schienen
                If l_schiene.ArtDerSchiene = Dachzeichnung.enumArtDerSchiene.Grundschiene Then
                    Me.GrundSchienen.Add(l_schiene)
                Else
                    Me.ModultraegerSchienen.Add(l_schiene)


                End If
            Next

            Me.BefestigungsPunkte.AddRange(p_bfm)

        End Sub

#Region "Grundschienen"
        ''' <summary>
        ''' Setzt die Schienen parallel/rechtwinklich zur Dachkonstruktion
        ''' </summary>
        Private Sub setzeGrundSchienenParalellZurDk(ByVal DkUnter As List(Of Dachzeichnung.Controls.Dachkonstruktion))

            ' First pass uses the full maximum fastening distance of the first dimension for the
            ' module orientation. If this yields fewer base rails than there are roof structure
            ' members, the second pass below checks the spacing of the fastening points.
            GestellsystemFunktionen.setzeGrundSchienenParalellZurDk(Me.GrundSchienen, _
                                                                    Me.PvModule, _
                                                                    DkUnter, _
                                                                    Me.MaximaleBreite_m, _
                                                                    Me.MaximaleHoehe_m, _
                                                                    Me.Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(Me.ModulausrichtungHochkant), _
                                                                    Me.Gestellsystem.SchienenbreiteZweindimensional_m, _
                                                                    Me.BreiteDK_cm, _
                                                                    Me.Skalierungsfaktor, _
                                                                    Me.RoofElemente, _
                                                                    Me.DachKonstruktionenAusrichtungVertikal, _
                                                                    0)

            If Me.GrundSchienen.Count < Me.DachKonstruktionen.Count Then

                ' Places fastening points only temporarily, to measure how they fall on the rails
                ' just laid. They are cleared again below, and setzeGestellsystem places the final
                ' points later.
                Me.setzeBefestigungsmittel()

                Dim l_maxPunktabstand As Double = 0

                For Each l_schiene As Dachzeichnung.Controls.Rail In Me.GrundSchienen

                    If l_schiene.istHorizontal Then

                        ' For a horizontal rail, takes selected points whose top lies within 10 cm
                        ' of the rail top and that overlap the rail horizontally. Each point is
                        ' measured at its centre, for example Left_cm 100 with PointSize 8 gives
                        ' 104.
                        Dim l_listeBefestigungsPunkte = Me.BefestigungsPunkte.FindAll(Function(bfm) bfm.Selected = True AndAlso Math.Abs(bfm.Top_cm - l_schiene.Top_cm) < 10 AndAlso bfm.Right_cm > l_schiene.Left_cm AndAlso bfm.Left_cm < l_schiene.Right_cm)

                        Dim l_listePunktabstand As New List(Of Double)

                        For Each l_bfm In l_listeBefestigungsPunkte
                            If l_bfm.Selected = True Then
                                l_listePunktabstand.Add(l_bfm.Left_cm + (l_bfm.PointSize * 0.5))
                            End If

                        Next

                        ' Sorted centres are passed to findeGroesstenArrayAbstand. The largest
                        ' result over all rails is kept.
                        l_listePunktabstand.Sort()

                        l_maxPunktabstand = Math.Max(GestellsystemFunktionen.findeGroesstenArrayAbstand(l_listePunktabstand.ToArray), l_maxPunktabstand)

                    Else

                        ' For a vertical rail, the same test runs on the other axis: the point's
                        ' left must be within 10 cm of the rail's left, it must overlap the rail
                        ' vertically, and its vertical centre is used.
                        Dim l_listeBefestigungsPunkte = Me.BefestigungsPunkte.FindAll(Function(bfm) bfm.Selected = True AndAlso Math.Abs(bfm.Left_cm - l_schiene.Left_cm) < 10 AndAlso bfm.Bottom_cm > l_schiene.Top_cm AndAlso bfm.Top_cm < l_schiene.Bottom_cm)

                        Dim l_listePunktabstand As New List(Of Double)

                        For Each l_bfm In l_listeBefestigungsPunkte
                            If l_bfm.Selected = True Then
                                l_listePunktabstand.Add(l_bfm.Top_cm + (l_bfm.PointSize) * 0.5)
                            End If

                        Next

                        l_listePunktabstand.Sort()

                        l_maxPunktabstand = Math.Max(GestellsystemFunktionen.findeGroesstenArrayAbstand(l_listePunktabstand.ToArray), l_maxPunktabstand)

                    End If

                Next


                Me.BefestigungsPunkte.Clear()

                ' If the largest value stays below 40 cm, the rails are laid again from scratch
                ' with half the maximum fastening distance. Otherwise the first-pass rails are
                ' kept.
                If l_maxPunktabstand < 40 Then
                    Me.GrundSchienen.Clear()
                    GestellsystemFunktionen.setzeGrundSchienenParalellZurDk(Me.GrundSchienen, _
                                                                             Me.PvModule, _
                                                                             DkUnter, _
                                                                             Me.MaximaleBreite_m, _
                                                                             Me.MaximaleHoehe_m, _
                                                                             Me.Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(Me.ModulausrichtungHochkant) / 2, _
                                                                             Me.Gestellsystem.SchienenbreiteZweindimensional_m, _
                                                                             Me.BreiteDK_cm, _
                                                                             Me.Skalierungsfaktor, _
                                                                             Me.RoofElemente, _
                                                                             Me.DachKonstruktionenAusrichtungVertikal, _
                                                                             0)

                End If

            End If


        End Sub


        ''' <summary>
        ''' Fastgelegte Schienen nach maximaler anzahl freilassend setzen.
        ''' </summary>
        Private Sub setzeGrundSchienenFrei()
            ' Lays base rails freely, without tying them to roof structure members. The routine
            ' gets the field extent, the fastening and cantilever limits, generator area, hooks
            ' per square metre, rail width, the field's top-left position, and the member width
            ' converted from cm to m (for example 12 cm to 0.12).
            Dim l_grundSchieneni_bgr As List(Of Dachzeichnung.Controls.Rail) = Me.GrundSchienen


            GestellsystemFunktionen.setzeGrundSchienenFrei(l_grundSchieneni_bgr, _
                                                           Me.PvModule, _
                                                           Me.DachKonstruktionen, _
                                                           Me.MaximaleBreite_m, _
                                                           Me.MaximaleHoehe_m, _
                                                           Me.Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(Me.ModulausrichtungHochkant), _
                                                           Me.Gestellsystem.KragarmEindimensional_m, _
                                                           Me.GeneratorFlaeche_m2, _
                                                           Me.getHakenProQmTheoretisch, _
                                                           Me.Gestellsystem.SchienenbreiteZweindimensional_m, _
                                                           Me.Links_m, _
                                                           Me.Oben_m, _
                                                           Me.BreiteDK_cm / 100, _
                                                           Me.Skalierungsfaktor, _
                                                           Me.RoofElemente, _
                                                           Me.DachKonstruktionenAusrichtungVertikal, _
                                                           Me.ModulausrichtungHochkant, _
                                                           1, _
                                                           0)

            Me.GrundSchienen = l_grundSchieneni_bgr


        End Sub

        Private Sub setzeGrundSchienen()

            ' Chooses between rails parallel to the roof structure and free placement, using the
            ' same shared rule that setzeBefestigungsmittel uses.
            Dim l_DachkonstruktionenParallel As List(Of Dachzeichnung.Controls.Dachkonstruktion)

            If GrundschieneParallelDachkonstruktion(Me.DatenZeichnung, Me.ModulausrichtungHochkant) = True Then

                l_DachkonstruktionenParallel = New List(Of Dachzeichnung.Controls.Dachkonstruktion)

                ' Keeps only members lying within the field's extent, with 2 cm tolerance on each
                ' side. Vertical members are tested on the left and right edges, horizontal
                ' members on the top and bottom. For example, with Links_m 3.00 a vertical member
                ' with left_cm 299 is kept, because 301 >= 300.
                For Each l_dk As Dachzeichnung.Controls.Dachkonstruktion In Me.DachKonstruktionen
                    If Me.DachKonstruktionenAusrichtungVertikal = True Then

                        If l_dk.left_cm + 2 >= Me.Links_m * 100 AndAlso Me.Rechts_m * 100 >= l_dk.right_cm - 2 AndAlso l_dk.IstVertikal = True Then
                            l_DachkonstruktionenParallel.Add(l_dk)
                        End If

                    Else

                        If l_dk.top_cm(True) + 2 >= Me.Oben_m * 100 AndAlso Me.Unten_m * 100 >= l_dk.Bottom_cm(True) - 2 AndAlso l_dk.istHorizontal = True Then
                            l_DachkonstruktionenParallel.Add(l_dk)
                        End If

                    End If

                Next

                Call Me.setzeGrundSchienenParalellZurDk(l_DachkonstruktionenParallel)

            Else

                Call Me.setzeGrundSchienenFrei()

            End If

        End Sub

#End Region 'Grundschienen

#Region "Befestigungsmittel"
        ''' <summary>
        ''' definiert fügt die Befestigungsmittel dem Modulfeld hinzu
        ''' </summary>
        Private Sub setzeBefestigungsmittel()

            ' In the parallel case, points are placed along the base rails on the roof structure,
            ' using the second-dimension fastening distance, cantilever limit, hooks per square
            ' metre and edge-zone sizes. Otherwise points go where base rails cross roof structure
            ' members.
            If GrundschieneParallelDachkonstruktion(Me.DatenZeichnung, Me.ModulausrichtungHochkant) = True Then

                Call GestellsystemFunktionen.setzeBefestigungspunkteFreiAufDk( _
                                                  Me.BefestigungsPunkte, _
                                                  Me.GrundSchienen, _
                                                  Me.RoofElemente, _
                                                  Me.DachKonstruktionenAusrichtungVertikal, _
                                                  Me.BreiteDK_cm, _
                                                  Me.Gestellsystem.KragarmZweidimensional_m, _
                                                  Me.getHakenProQmTheoretisch, _
                                                  Me.Gestellsystem.MaximalerBefestigungsMittelabstandZweiteDimension_m(Me.ModulausrichtungHochkant), _
                                                  Me.GeneratorFlaeche_m2, _
                                                  Me.getBreiteRandbereichVertikal_m, _
                                                  Me.getHoeheRandbereichHorizontal_m)

            Else

                ' Collects members of the same kind as the field's first member that lie within
                ' the field's extent, widened by AbstandDK_cm on each side with 1 cm tolerance.
                ' This lets members just outside the modules still carry points. For example, with
                ' Links_m 2.0 and a spacing of 80 cm, a vertical member needs left_cm >= 119. This
                ' branch reads DachKonstruktionen(0), so it needs at least one member.
                Dim l_listeDachKonstruktionen As New List(Of Dachzeichnung.Controls.Dachkonstruktion)

                For Each l_dk As Dachzeichnung.Controls.Dachkonstruktion In Me.RoofElemente.GesamteDachkonstruktionAufDach

                    If l_dk.ArtDerDachkonstruktion <> Me.DachKonstruktionen(0).ArtDerDachkonstruktion Then
                        Continue For
                    End If

                    If Me.DachKonstruktionenAusrichtungVertikal = True Then

                        If l_dk.left_cm + 1 >= Me.Links_m * 100 - Me.AbstandDK_cm AndAlso Me.Rechts_m * 100 + Me.AbstandDK_cm >= l_dk.right_cm - 1 AndAlso l_dk.IstVertikal = True Then
                            l_listeDachKonstruktionen.Add(l_dk)
                        End If

                    Else

                        If l_dk.top_cm(True) + 1 >= Me.Oben_m * 100 - Me.AbstandDK_cm AndAlso Me.Unten_m * 100 + Me.AbstandDK_cm >= l_dk.Bottom_cm(True) - 1 AndAlso l_dk.istHorizontal = True Then
                            l_listeDachKonstruktionen.Add(l_dk)
                        End If

                    End If

                Next

                GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(Me.BefestigungsPunkte, Me.GrundSchienen, l_listeDachKonstruktionen, Me.RoofElemente, Me.DachKonstruktionenAusrichtungVertikal, Me.BreiteDK_cm)

            End If

            ' Both placement branches end in this selection step. It receives the member spacing,
            ' hooks per square metre, second-dimension fastening distance, generator area and
            ' edge-zone sizes, plus three fixed flags.
            GestellsystemFunktionen.selectiereBefestigungspunkte(Me.BefestigungsPunkte, _
                                                                     Me.GrundSchienen, _
                                                                     Me.DachKonstruktionen, _
                                                                     Me.RoofElemente, _
                                                                     Me.AbstandDK_cm, _
                                                                     Me.HakenProQm, _
                                                                     Me.Gestellsystem.MaximalerBefestigungsMittelabstandZweiteDimension_m(Me.ModulausrichtungHochkant), _
                                                                     Me.GeneratorFlaeche_m2, _
                                                                     Me.getBreiteRandbereichVertikal_m, _
                                                                     Me.getHoeheRandbereichHorizontal_m, _
                                                                     False, _
                                                                     True, _
                                                                     False)

        End Sub
#End Region 'Befestigungsmittel

        ''' <summary>
        ''' Kragarm überschriten?
        ''' </summary>
        Private Sub kragArmPruefen()

            Dim ModulTraegerSchienenBeruecksichtigen_bgr As Boolean
            Dim l_schienenliste_bgr As List(Of Dachzeichnung.Controls.Rail)

            ' Collects both rail layers into one list for the cantilever check. The limits are
            ' converted from m to mm, so 0.35 m becomes 350.
            l_schienenliste_bgr = New List(Of Dachzeichnung.Controls.Rail)
            l_schienenliste_bgr.AddRange(Me.GrundSchienen)
            l_schienenliste_bgr.AddRange(Me.ModultraegerSchienen)

            ' Carrier rails count by default. The branches below turn them off for purlin roofs
            ' that are not fastened on the covering: either seams are shown but the fastening is
            ' not on the covering, or seams are not shown at all.
            ModulTraegerSchienenBeruecksichtigen_bgr = True

            If Me.DatenZeichnung.HochsickenAnzeigen = True AndAlso Me.DatenZeichnung.DachKonstruktion = Dachkonstruktion.PFETTENDACH AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung = False Then
                ModulTraegerSchienenBeruecksichtigen_bgr = False

            ElseIf Me.DatenZeichnung.DachKonstruktion = Dachkonstruktion.PFETTENDACH AndAlso Me.DatenZeichnung.HochsickenAnzeigen = False Then
                'Schiene über Kragarm nur bei Pfettendach
                ModulTraegerSchienenBeruecksichtigen_bgr = False

            End If

            Call Dachzeichnung.RoofElemente.UeberschrittenenKragarmPruefen( _
                                                Me.Gestellsystem.KragarmEindimensional_m * 1000, _
                                                Me.Gestellsystem.EndklemmAbstand_m * 1000, _
                                                Me.PvModule, _
                                                l_schienenliste_bgr, _
                                                Me.BefestigungsPunkte, _
                                                Me.RoofElemente, _
                                                ModulTraegerSchienenBeruecksichtigen_bgr)

        End Sub

#End Region ' setzen des Gestells  

        ''' <summary>
        ''' Gruppierung von Modulen in sich berührenden Reihen (Teilmodulfelder)
        ''' </summary>
        ''' <param name="p_ListeModule">Liste von Modulen, welche modulfelder bilden</param>
        ''' <param name="p_AbstandHorizontal_mm">Abstand zwischen Modulkanten in der Horizontalen</param>
        ''' <param name="p_AbstandVertikal_mm">Abstand zwischen Modulkanten in der Vertikalen</param>
        ''' <param name="r_dach">Dachkonstruktion, z.B. Zum Einlesen von Rastern</param>
        ''' <returns>
        ''' Eine Liste von ModulFeldern
        ''' </returns>
        Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Dachzeichnung.Controls.PVModul), ByVal p_AbstandHorizontal_mm As Double, ByVal p_AbstandVertikal_mm As Double, ByRef r_dach As Dachzeichnung.UserRoofComplete) As ICollection(Of IModulFeld)
            ' Widens both gaps by 1 percent so that modules laid exactly at the gap still count as
            ' neighbours despite rounding. For example, 20 mm becomes 20.2 mm. The method then
            ' links neighbours pairwise and splits the modules into connected groups, each
            ' becoming a new field. With no modules the loop never runs and Nothing is returned,
            ' which the public overload checks for.
            Dim l_newModulF As IModulFeld
            Dim l_pListZZM_bgr As List(Of Dachzeichnung.Controls.PVModul)
            'Listen Zusammen zu Fassende Module_bgr()


            Dim l_GenauigkeitsfaktorAbstand As Double = 0.01

            p_AbstandHorizontal_mm = p_AbstandHorizontal_mm * (1 + l_GenauigkeitsfaktorAbstand)
            p_AbstandVertikal_mm = p_AbstandVertikal_mm * (1 + l_GenauigkeitsfaktorAbstand)

            For Each l_modul As Dachzeichnung.Controls.PVModul In p_ListeModule
                ' Resets all four neighbour lists of every module first, so links from an earlier
                ' grouping run do not remain.
                l_modul.LinkeNachbarn = New List(Of Dachzeichnung.Controls.PVModul)
                l_modul.RechteNachbarn = New List(Of Dachzeichnung.Controls.PVModul)
                l_modul.ObereNachbarn = New List(Of Dachzeichnung.Controls.PVModul)
                l_modul.UntereNachbarn = New List(Of Dachzeichnung.Controls.PVModul)
            Next

            'Nachbarn bestimmen
            Dim l_modulLinks As Double
            Dim l_modulRechts As Double
            Dim l_modulUnten As Double
            Dim l_modulOben As Double
            For Each l_modul As Dachzeichnung.Controls.PVModul In p_ListeModule
                ' Module edges in mm, with the y axis pointing down: Oben is the smaller y, Unten
                ' the larger.
                l_modulLinks = l_modul.PositionInMM.X
                l_modulRechts = l_modul.PositionInMM.X + l_modul.sizeInMM.Width
                l_modulOben = l_modul.PositionInMM.Y
                l_modulUnten = l_modul.PositionInMM.Y + l_modul.sizeInMM.Height

                Dim l_moduleLinks As Double
                Dim l_moduleRechts As Double
                Dim l_moduleOben As Double
                Dim l_moduleUnten As Double

                For Each l_moduleXYZ As Dachzeichnung.Controls.PVModul In p_ListeModule
                    If l_modul Is l_moduleXYZ Then
                        Continue For
                    End If

                    ' Four tests follow, each compares against the current module. For a left
                    ' neighbour, the other module's right edge must lie strictly left of this
                    ' module's left edge, but no further than the gap. In addition, the other
                    ' module's top or bottom must fall inside this module's vertical span,
                    ' inclusive. Each match is recorded on both modules, so the links stay
                    ' symmetric.
                    l_moduleLinks = l_moduleXYZ.PositionInMM.X
                    l_moduleRechts = l_moduleXYZ.PositionInMM.X + l_moduleXYZ.sizeInMM.Width
                    l_moduleOben = l_moduleXYZ.PositionInMM.Y
                    l_moduleUnten = l_moduleXYZ.PositionInMM.Y + l_moduleXYZ.sizeInMM.Height

                    ' l_moduleX
                    If l_moduleRechts + p_AbstandHorizontal_mm >= l_modulLinks AndAlso l_moduleRechts < l_modulLinks Then
                        ' Links ist links von rechts

                        ' Liegt das Modul nebeneinander
                        If (l_moduleOben >= l_modulOben AndAlso l_moduleOben <= l_modulUnten) OrElse (l_moduleUnten >= l_modulOben AndAlso l_moduleUnten <= l_modulUnten) Then

                            ' Ist die Nachbarbeziehung schon im Modul enthalten? (konnte wegfallen?)
                            If Not l_modul.LinkeNachbarn.Contains(l_moduleXYZ) Then
                                l_modul.LinkeNachbarn.Add(l_moduleXYZ)
                            End If
                            ' Ist die Nachbarbeziehung schon im Modul enthalten? (konnte wegfallen?)
                            If Not l_moduleXYZ.RechteNachbarn.Contains(l_modul) Then
                                l_moduleXYZ.RechteNachbarn.Add(l_modul)
                            End If

                        End If

                    End If
                    ' Right neighbour: the other module's left edge lies strictly right of this
                    ' right edge, within the gap. For example, with a right edge at 1000 and a gap
                    ' of 20.2, a left edge at 1015 links and one at 1025 does not.
                    If l_moduleLinks - p_AbstandHorizontal_mm <= l_modulRechts AndAlso l_moduleLinks > l_modulRechts Then
                        ' Rechts ist links von links

                        ' Liegt das Modul nebeneinander
                        If (l_moduleOben >= l_modulOben AndAlso l_moduleOben <= l_modulUnten) OrElse (l_moduleUnten >= l_modulOben AndAlso l_moduleUnten <= l_modulUnten) Then

                            ' Ist die Nachbarbeziehung schon im Modul enthalten? (konnte wegfallen?)
                            If Not l_modul.RechteNachbarn.Contains(l_moduleXYZ) Then
                                l_modul.RechteNachbarn.Add(l_moduleXYZ)
                            End If
                            ' Ist die Nachbarbeziehung schon im Modul enthalten? (konnte wegfallen?)
                            If Not l_moduleXYZ.LinkeNachbarn.Contains(l_modul) Then
                                l_moduleXYZ.LinkeNachbarn.Add(l_modul)
                            End If

                        End If

                    End If


                    ' l_moduleY
                    If l_moduleUnten + p_AbstandVertikal_mm >= l_modulOben AndAlso l_moduleUnten < l_modulOben Then

                        ' Unten ist oben von Oben

                        If (l_moduleLinks >= l_modulLinks AndAlso l_moduleLinks <= l_modulRechts) OrElse (l_moduleRechts >= l_modulLinks AndAlso l_moduleRechts <= l_modulRechts) Then

                            ' Ist die Nachbarbeziehung schon im Modul enthalten? (konnte wegfallen?)
                            If Not l_modul.ObereNachbarn.Contains(l_moduleXYZ) Then
                                l_modul.ObereNachbarn.Add(l_moduleXYZ)
                            End If
                            ' Ist die Nachbarbeziehung schon im Modul enthalten? (konnte wegfallen?)
                            If Not l_moduleXYZ.UntereNachbarn.Contains(l_modul) Then
                                l_moduleXYZ.UntereNachbarn.Add(l_modul)
                            End If

                        End If

                    End If
                    ' Lower neighbour: the other module's top lies at or below this bottom edge,
                    ' within the vertical gap. Horizontal overlap is tested with the other
                    ' module's left or right edge, as for the upper neighbour.
                    If l_moduleOben - p_AbstandVertikal_mm <= l_modulUnten AndAlso l_moduleOben >= l_modulUnten Then

                        ' Unten ist oben von Unten

                        If (l_moduleLinks >= l_modulLinks AndAlso l_moduleLinks <= l_modulRechts) OrElse (l_moduleRechts >= l_modulLinks AndAlso l_moduleRechts <= l_modulRechts) Then

                            ' Ist die Nachbarbeziehung schon im Modul enthalten? (konnte wegfallen?)
                            If Not l_modul.UntereNachbarn.Contains(l_moduleXYZ) Then
                                l_modul.UntereNachbarn.Add(l_moduleXYZ)
                            End If
                            ' Ist die Nachbarbeziehung schon im Modul enthalten? (konnte wegfallen?)
                            If Not l_moduleXYZ.ObereNachbarn.Contains(l_modul) Then
                                l_moduleXYZ.ObereNachbarn.Add(l_modul)
                            End If

                        End If

                    End If

                Next
            Next

            ' A working copy, so grouped modules can be removed without changing the caller's
            ' collection.
            l_pListZZM_bgr = New List(Of Dachzeichnung.Controls.PVModul)
            l_pListZZM_bgr.AddRange(p_ListeModule)


            Dim l_listZ As List(Of Dachzeichnung.Controls.PVModul)
            Dim l_ListModulFelder As ICollection(Of IModulFeld) = Nothing

            ' Each pass takes the first remaining module, collects its connected group, creates a
            ' field for it and removes the group. Every group contains at least its starting
            ' module, so the list shrinks on each pass and the loop ends.
            While l_pListZZM_bgr.Count > 0

                l_listZ = New List(Of Dachzeichnung.Controls.PVModul)
                l_listZ = KlemmsystemZweilagig.erzeugeZusammenhaengendesFeld(l_pListZZM_bgr.Item(0), l_listZ)
                If l_ListModulFelder Is Nothing Then
                    l_ListModulFelder = New List(Of IModulFeld)
                End If

                ' Each new field gets the roof's RoofElemente1 and its drawing data, cast to
                ' DatenDachzeichnung.
                l_newModulF = New KlemmsystemZweilagig(l_listZ, r_dach.RoofElemente1, CType(r_dach.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung))
                l_ListModulFelder.Add(l_newModulF)

                For Each l_pmodul As Dachzeichnung.Controls.PVModul In l_listZ
                    l_pListZZM_bgr.Remove(l_pmodul)
                Next
            End While

            Return l_ListModulFelder
        End Function


        ''' <summary>
        ''' Gruppierung von PV-Modulen in Modulfelder
        ''' </summary>
        ''' <param name="p_ListeModule">Liste von PV-Modulen</param>
        ''' <param name="p_HochkantAbstandHorizontal_mm">Horizontaler Abstand für hochkant montierte Module</param>
        ''' <param name="p_HochkantAbstandVertikal_mm">Vertikaler Abstand für hochkant montierte Module</param>
        ''' <param name="p_QuerAbstandHorizontal_mm">Horizontaler Abstand für quer montierte Module</param>
        ''' <param name="p_QuerAbstandVertikal_mm">Vertikaler Abstand für quer montierte Module</param>
        ''' <param name="r_Dach">Dach (z.B. Zum Einlesen des Rasters)</param>
        ''' <param name="p_EinrueckungMontageschieneProzent">Prozentwert für das Einrücken von Leichtbau-Schienen</param>
        ''' <returns>Liste von ModulFeldern (IModulFeld)</returns>
        Public Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Dachzeichnung.Controls.PVModul), ByVal p_HochkantAbstandHorizontal_mm As Double, ByVal p_HochkantAbstandVertikal_mm As Double, ByVal p_QuerAbstandHorizontal_mm As Double, ByVal p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As Dachzeichnung.UserRoofComplete, ByVal p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)
            'Liste der Module in der Hochkant_Montiert vorliegt
            Dim p_ListeModulehochkant As New List(Of Dachzeichnung.Controls.PVModul)
            ' Splits modules by their Hochkant flag and groups each set separately, with its own
            ' gaps, so portrait and landscape modules never share a field. Portrait fields come
            ' first in the result. Sets with no modules return Nothing from the grouping and are
            ' skipped.
            Dim p_listeModuleQuerkant As New List(Of Dachzeichnung.Controls.PVModul)

            For Each l_modul As Dachzeichnung.Controls.PVModul In p_ListeModule
                If l_modul.Hochkant = True Then
                    p_ListeModulehochkant.Add(l_modul)
                Else
                    p_listeModuleQuerkant.Add(l_modul)
                End If
            Next

            Dim l_modulfelder As New List(Of IModulFeld)

            Dim l_ModuleFeldhochkant As ICollection(Of IModulFeld) = KlemmsystemZweilagig.erzeugeZusammenGefassteModulFelder(p_ListeModulehochkant, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)

            If Not l_ModuleFeldhochkant Is Nothing Then
                l_modulfelder.AddRange(l_ModuleFeldhochkant)
            End If

            Dim l_ModulefeldBreit As ICollection(Of IModulFeld) = KlemmsystemZweilagig.erzeugeZusammenGefassteModulFelder(p_listeModuleQuerkant, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)

            If Not l_ModulefeldBreit Is Nothing Then
                l_modulfelder.AddRange(l_ModulefeldBreit)
            End If

            Return l_modulfelder

        End Function

        ''' <summary>
        ''' Rekursive Suche von zusammenhängenden Modulnachbarn
        ''' </summary>
        ''' <param name="p_PVMdul">Ausgangs-Modul</param>
        ''' <param name="p_ZusamemnHaengendeModule">Liste der zusammengefassten Module</param>
        ''' <returns>Liste der zusammengefassten Module</returns>
        Protected Shared Function erzeugeZusammenhaengendesFeld(ByVal p_PVMdul As Dachzeichnung.Controls.PVModul, ByVal p_ZusamemnHaengendeModule As List(Of Dachzeichnung.Controls.PVModul)) As List(Of Dachzeichnung.Controls.PVModul)

            ' Depth-first walk over the neighbour links. A direction is followed only when the
            ' module's matching LiegtNachbarExakInDerFlucht flag is True. The Contains checks stop
            ' the walk from revisiting modules; without them, the symmetric left/right and
            ' top/bottom links would recurse endlessly. The same list object is filled and
            ' returned.
            If Not p_ZusamemnHaengendeModule.Contains(p_PVMdul) Then
                p_ZusamemnHaengendeModule.Add(p_PVMdul)
            End If

            ' Neighbours are added before the recursive call, so a module reachable along two
            ' paths is visited once.
            If p_PVMdul.LiegtLinkerNachbarExakInDerFlucht = True Then

                For Each pModulWinker In p_PVMdul.LinkeNachbarn

                    ' ist schon in Liste enthalten?
                    If Not p_ZusamemnHaengendeModule.Contains(pModulWinker) Then
                        p_ZusamemnHaengendeModule.Add(pModulWinker)
                        p_ZusamemnHaengendeModule = KlemmsystemZweilagig.erzeugeZusammenhaengendesFeld(pModulWinker, p_ZusamemnHaengendeModule)
                    End If

                Next

            End If

            If p_PVMdul.LiegtRechterNachbarExakInDerFlucht = True Then

                For Each pModulWinker In p_PVMdul.RechteNachbarn

                    ' ist schon in Liste enthalten?
                    If Not p_ZusamemnHaengendeModule.Contains(pModulWinker) Then
                        p_ZusamemnHaengendeModule.Add(pModulWinker)
                        p_ZusamemnHaengendeModule = KlemmsystemZweilagig.erzeugeZusammenhaengendesFeld(pModulWinker, p_ZusamemnHaengendeModule)
                    End If

                Next

            End If

            If p_PVMdul.LiegtObererNachbarExakInDerFlucht = True Then

                For Each pModulWinker In p_PVMdul.ObereNachbarn

                    ' ist schon in Liste enthalten?
                    If Not p_ZusamemnHaengendeModule.Contains(pModulWinker) Then
                        p_ZusamemnHaengendeModule.Add(pModulWinker)
                        p_ZusamemnHaengendeModule = KlemmsystemZweilagig.erzeugeZusammenhaengendesFeld(pModulWinker, p_ZusamemnHaengendeModule)
                    End If

                Next

            End If

            If p_PVMdul.LiegtUntererNachbarExakInDerFlucht = True Then

                For Each pModulWinker In p_PVMdul.UntereNachbarn

                    ' ist schon in Liste enthalten?
                    If Not p_ZusamemnHaengendeModule.Contains(pModulWinker) Then
                        p_ZusamemnHaengendeModule.Add(pModulWinker)
                        p_ZusamemnHaengendeModule = KlemmsystemZweilagig.erzeugeZusammenhaengendesFeld(pModulWinker, p_ZusamemnHaengendeModule)
                    End If

                Next

            End If

            Return p_ZusamemnHaengendeModule

        End Function

        ''' <summary>
        ''' Sind die Schienen des Typs Grundschiene Parallel zur Dachkonstruktion auszurichten
        ''' </summary>
        ''' <param name="DatenZeichnung">Dachzeichnungswerte ( Kapselt die derzeitige Ausrichtung des Daches)</param>
        ''' <param name="p_ModuleHochkantMontiert">
        ''' Ausrichtung der PV-Module auf dem Dach
        ''' True = Hochkant montierte 
        ''' </param>
        ''' <returns>True/False</returns>
        Public Shared Function GrundschieneParallelDachkonstruktion(ByVal DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung, ByVal p_ModuleHochkantMontiert As Boolean) As Boolean


            ' Returns True only in three cases: seams shown with fastening on the covering and
            ' portrait modules; a rafter roof with portrait modules; a purlin roof with landscape
            ' modules. Select Case runs only the first matching case, so when seams are shown with
            ' fastening on the covering but the modules are landscape, the result is False even on
            ' a purlin roof.
            Select Case True
                Case DatenZeichnung.HochsickenAnzeigen = True AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung = True
                    If p_ModuleHochkantMontiert = True Then
                        Return True
                    End If

                Case DatenZeichnung.DachKonstruktion = Dachkonstruktion.SPARRENDACH AndAlso p_ModuleHochkantMontiert = True
                    Return True

                Case DatenZeichnung.DachKonstruktion = Dachkonstruktion.PFETTENDACH AndAlso p_ModuleHochkantMontiert = False
                    Return True

            End Select

            Return False

        End Function

#End Region 'Methoden

    End Class

End Namespace
