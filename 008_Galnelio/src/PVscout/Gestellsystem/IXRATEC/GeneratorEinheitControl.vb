' A generator-unit control on the roof drawing that groups PV module controls and can be linked to
' up to four neighbouring units: left, right, upper and lower. On load, neighbour IDs are first
' stored through the Friend ID setters. NachEinlesenAufrufen must then be called with the loaded
' modules to turn those IDs into object references, searching only the units those modules point
' to. On save, getData matches every module control to its data counterpart by edge positions
' within a 100 mm tolerance, rebuilds the grouped module lists, and writes neighbour IDs with -1
' for a missing neighbour. The saved -1 resolves back to Nothing on the next load, because only
' IDs above zero are looked up.
Option Strict On
Imports Galnelio.Auslegung.Module_Planerabgabe.Module_PvanlagenEinheit.Module_PV_GeneratorEinheit
Imports Galnelio.Auslegung.Module_Planerabgabe.Module_PvanlagenEinheit
Imports Galnelio.Dachzeichnung.Data

Namespace PVscout.Gestellsystem.IXRATEC
    Public Class GeneratorEinheitControl
        Inherits Galnelio.Dachzeichnung.Controls.BasisEinheit
        ''' <summary>
        ''' Reset to False by every ID setter, set True by NachEinlesenAufrufen when at least one
        ''' stored ID is above zero, and cleared again by findeEinheit when a positive ID has no
        ''' matching unit; after loading it is True only if some ID was given and every positive one
        ''' was resolved.
        ''' </summary>
        Private m_ObjekteInitialisiert As Boolean
        ''' <summary>
        ''' Neighbour references; Nothing means no neighbour on that side, which getNachbarID saves
        ''' as -1.
        ''' </summary>
        Private m_LinkerNachbar As GeneratorEinheitControl
        Private m_RechterNachbar As GeneratorEinheitControl
        Private m_ObererNachbar As GeneratorEinheitControl
        Private m_UntererNachbar As GeneratorEinheitControl

        ''' <summary>
        ''' Raw neighbour IDs held between loading and NachEinlesenAufrufen; values of zero or below
        ''' mean no neighbour.
        ''' </summary>
        Private m_ID_LinkerNachbar As Int32
        Private m_ID_RechterNachbar As Int32
        Private m_ID_ObererNachbar As Int32
        Private m_ID_UntererNachbar As Int32
#Region "Konstruktor"
        ' A unit the system lays anew takes the next free unit number.
        Public Sub New(ByVal pvmodule As IList(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal zusammenhaengendeElemente As IList(Of IList(Of Galnelio.Dachzeichnung.Controls.PVModul)))
            Me.New(getNextID(), pvmodule, zusammenhaengendeElemente)
        End Sub

        ''' <summary>
        ''' The neighbour references stay Nothing here; they are set through the public properties
        ''' or resolved later from the ID fields by NachEinlesenAufrufen.
        ''' </summary>
        Public Sub New(ByVal id As Int32, ByVal pvmodule As IList(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal zusammenhaengendeElemente As IList(Of IList(Of Galnelio.Dachzeichnung.Controls.PVModul)))
            MyBase.New(id, pvmodule, zusammenhaengendeElemente)
            m_LinkerNachbar = LinkerNachbar
            m_RechterNachbar = RechterNachbar
            m_ObererNachbar = ObererNachbar
            m_UntererNachbar = UntererNachbar
        End Sub

        ''' <summary>
        ''' Each ID setter only records the value and clears the resolved flag; the neighbour
        ''' reference itself does not change until NachEinlesenAufrufen runs again.
        ''' </summary>
        Friend WriteOnly Property ID_LinkerNachbar() As Int32
            Set(ByVal value As Int32)
                m_ObjekteInitialisiert = False
                m_ID_LinkerNachbar = value
            End Set
        End Property
        Friend WriteOnly Property ID_RechterNachbar() As Int32
            Set(ByVal value As Int32)
                m_ObjekteInitialisiert = False
                m_ID_RechterNachbar = value
            End Set
        End Property
        Friend WriteOnly Property ID_ObererNachbar() As Int32
            Set(ByVal value As Int32)
                m_ObjekteInitialisiert = False
                m_ID_ObererNachbar = value
            End Set
        End Property
        Friend WriteOnly Property ID_UntererNachbar() As Int32
            Set(ByVal value As Int32)
                m_ObjekteInitialisiert = False
                m_ID_UntererNachbar = value
            End Set
        End Property


        ''' <summary>
        ''' The setter links only this side; the other unit's opposite neighbour property is not
        ''' updated.
        ''' </summary>
        Public Property LinkerNachbar() As GeneratorEinheitControl
            Get
                Return m_LinkerNachbar
            End Get
            Set(ByVal value As GeneratorEinheitControl)
                m_LinkerNachbar = value
            End Set
        End Property
        Public Property RechterNachbar() As GeneratorEinheitControl
            Get
                Return m_RechterNachbar
            End Get
            Set(ByVal value As GeneratorEinheitControl)
                m_RechterNachbar = value
            End Set
        End Property
        Public Property ObererNachbar() As GeneratorEinheitControl
            Get
                Return m_ObererNachbar
            End Get
            Set(ByVal value As GeneratorEinheitControl)
                m_ObererNachbar = value
            End Set
        End Property
        Public Property UntererNachbar() As GeneratorEinheitControl
            Get
                Return m_UntererNachbar
            End Get
            Set(ByVal value As GeneratorEinheitControl)
                m_UntererNachbar = value
            End Set
        End Property

        ''' <summary>
        ''' These checks look only at the object reference, not at the stored ID, so they stay False
        ''' until the IDs have been resolved or a neighbour is assigned.
        ''' </summary>
        Public ReadOnly Property hatLinkenNachbar() As Boolean
            Get
                Return Me.LinkerNachbar IsNot Nothing
            End Get
        End Property
        Public ReadOnly Property hatRechtenNachbar() As Boolean
            Get
                Return Me.RechterNachbar IsNot Nothing
            End Get
        End Property
        Public ReadOnly Property hatOberenNachbar() As Boolean
            Get
                Return Me.ObererNachbar IsNot Nothing
            End Get
        End Property
        Public ReadOnly Property hatUnterenNachbar() As Boolean
            Get
                Return Me.UntererNachbar IsNot Nothing
            End Get
        End Property
#End Region
#Region "Laden und Speichern"

        ''' <summary>
        ''' Uebergibt dem Controll die noetigen Werte und referenzen, nachdem die PVModule geladen wurden
        ''' </summary>
        ''' <param name="pvmodule">IEnumerabel von PVModul, Alle PvModule die Dieses Control umfasst.</param>
        ''' <remarks>Aufrufer werden aufgefordert diese Methode nach dem Laden der Pvmodule aufzurufen, da sie einige Schritte, welche für das Initialisieren des Controls noetig sind, übernehmen kann.</remarks>
        Public Overrides Sub NachEinlesenAufrufen(ByVal pvmodule As System.Collections.Generic.IEnumerable(Of Galnelio.Dachzeichnung.Controls.PVModul))
            ' The base class processes the modules before the neighbours are resolved.
            MyBase.NachEinlesenAufrufen(pvmodule)
            ' The only candidates are the distinct units that the given modules belong to. A
            ' neighbour ID whose unit owns none of these modules therefore resolves to Nothing.
            ' This unit itself can also appear in the list.
            Dim einheiten As New List(Of GeneratorEinheitControl)
            For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In pvmodule
                If TypeOf modul.PvGeneratorEinheit Is GeneratorEinheitControl Then
                    Dim block_ctrl As GeneratorEinheitControl = DirectCast(modul.PvGeneratorEinheit, GeneratorEinheitControl)
                    ' Several modules usually share one unit, so duplicates are skipped.
                    If Not einheiten.Contains(block_ctrl) Then
                        einheiten.Add(block_ctrl)
                    End If
                End If
            Next


            ' The flag is raised before the lookups so that any failed lookup below can clear it
            ' again.
            If m_ID_LinkerNachbar > 0 OrElse m_ID_RechterNachbar > 0 OrElse m_ID_ObererNachbar > 0 OrElse m_ID_UntererNachbar > 0 Then
                m_ObjekteInitialisiert = True
            End If
            ' Each lookup returns Nothing for an ID of zero or below, and also for a positive ID
            ' that has no match.
            m_LinkerNachbar = findeEinheit(m_ID_LinkerNachbar, einheiten)
            m_RechterNachbar = findeEinheit(m_ID_RechterNachbar, einheiten)
            m_ObererNachbar = findeEinheit(m_ID_ObererNachbar, einheiten)
            m_UntererNachbar = findeEinheit(m_ID_UntererNachbar, einheiten)
        End Sub

        ''' <summary>
        ''' Diese Methode liefert alle Informationen der Generatoreinheit für die Serialisierung.
        ''' </summary>
        ''' <returns>Die Daten der Generatoreinheit als {IGeneratoreinheit}</returns>
        ''' <param name="pvmodule">Alle PV-Module als Daten, in denen die Module dieses Controls gesucht werden</param>
        Public Overrides Function getData(ByVal pvmodule As System.Collections.Generic.IEnumerable(Of Galnelio.Dachzeichnung.Data.PVModul)) As Galnelio.Dachzeichnung.Data.IGeneratoreinheit
            ' Data modules follow the order of PV_Module. findeModul throws if any control module
            ' has no data counterpart, so saving fails instead of producing a partial unit.
            Dim liste_data As New List(Of PVModul)
            For Each modul_ctrl As Galnelio.Dachzeichnung.Controls.PVModul In PV_Module
                Dim modul_data As PVModul = findeModul(modul_ctrl, pvmodule)
                liste_data.Add(modul_data)
            Next
            Dim zusammenhaengendeElemente As New List(Of IList(Of PVModul))
            ' Rebuilds ZusammengehoerigeElemente group by group, keeping both the group order and
            ' the module order inside each group.
            For Each listeModuleCtrl As IEnumerable(Of Galnelio.Dachzeichnung.Controls.PVModul) In Me.ZusammengehoerigeElemente
                zusammenhaengendeElemente.Add(New List(Of PVModul))
                For Each modul_ctrl As Galnelio.Dachzeichnung.Controls.PVModul In listeModuleCtrl
                    ' The cast holds because the last entry is always the List(Of PVModul) added
                    ' just above for the current group.
                    DirectCast(zusammenhaengendeElemente(zusammenhaengendeElemente.Count - 1), List(Of PVModul)).Add(findeModul(modul_ctrl, pvmodule))
                Next
            Next
            Dim data As New GeneratorEinheitData(ID, liste_data, zusammenhaengendeElemente)
            ' Every data module gets a back-reference to the new data object, replacing any unit
            ' reference it had before.
            For Each modul_data As PVModul In liste_data
                modul_data.PvGeneratorEinheit = data
            Next
            ' Missing neighbours are written as -1, which findeEinheit ignores when the data is
            ' loaded again.
            data.ID_LinkerNachbar = getNachbarID(LinkerNachbar)
            data.ID_RechterNachbar = getNachbarID(RechterNachbar)
            data.ID_ObererNachbar = getNachbarID(ObererNachbar)
            data.ID_UntererNachbar = getNachbarID(UntererNachbar)
            Return data
        End Function

        ''' <summary>
        ''' Findet das Abbild eines PV_modules in Control bzw. Data
        ''' </summary>
        ''' <param name="pvmodul">Das gesuchte Modul aus dem Control</param>
        ''' <param name="pvmodule">Die Module als Daten, in denen gesucht wird</param>
        ''' <returns>Das passende Modul als Daten</returns>
        ''' <remarks>Wirft Fehler wenn kein Modul gefunden wird</remarks>
        Private Function findeModul(ByVal pvmodul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal pvmodule As System.Collections.Generic.IEnumerable(Of Galnelio.Dachzeichnung.Data.PVModul)) As Galnelio.Dachzeichnung.Data.PVModul
            ' Linear search in which the first data module whose four edges all lie within 100 mm
            ' of the control's edges wins. With several close candidates, the enumeration order
            ' decides.
            Dim target_modul As PVModul = Nothing
            For Each modul_data As PVModul In pvmodule
                If entsprechen_Module_einander(pvmodul, modul_data) Then
                    target_modul = modul_data
                    Exit For
                End If
            Next
            If target_modul Is Nothing Then
                ' This is a plain Exception, so getData propagates it to its caller unchanged.
                Throw New Exception("Interner fehler: Konnte ein Modul beim zusammenbau der Generatoreinheit nicht finden")
            End If
            Return target_modul
        End Function

        ''' <summary>
        ''' Findet die Id des Nachbarn, oder gibt -1 zurück, wenn er nicht existiert
        ''' </summary>
        ''' <param name="nachbar">Der Nachbar</param>
        ''' <returns><c>id</c> des nachbarn</returns>
        Private Function getNachbarID(ByVal nachbar As GeneratorEinheitControl) As Integer
            ' Returns the neighbour's own ID, or -1 when there is no neighbour.
            Dim id As Integer
            If nachbar IsNot Nothing Then
                id = nachbar.ID
            Else
                id = -1
            End If
            Return id
        End Function

        ''' <summary>
        ''' Sucht die Eienheit die zu einer Id gehört und gibt sie zurück
        ''' </summary>
        ''' <param name="p_ID_Nachbar">ID die gesucht wird</param>
        ''' <param name="einheiten">Liste aus einheiten in der gesucht wird</param>
        ''' <returns>Eine einheit deren Ids mit der Id überienstimmen, oder <c>Nothing</c>, wenn nichts gefunden wurde</returns>
        Private Function findeEinheit(ByVal p_ID_Nachbar As Integer, ByVal einheiten As List(Of GeneratorEinheitControl)) As GeneratorEinheitControl
            Dim target_einh As GeneratorEinheitControl = Nothing
            ' Only positive IDs are looked up, so -1 from getNachbarID and an unset 0 both yield
            ' Nothing. A positive ID that is not found sets the flag to False.
            If p_ID_Nachbar > 0 Then
                For Each einh As GeneratorEinheitControl In einheiten
                    If einh.ID = p_ID_Nachbar Then
                        target_einh = einh
                        Exit For
                    End If
                Next
                If target_einh Is Nothing Then m_ObjekteInitialisiert = False
            End If
            Return target_einh
        End Function

        ''' <summary>
        ''' Prüft ob zwei panel elemente aus ctrl und data die selben sind
        ''' </summary>
        ''' <param name="pvmodul_ctrl">Das Modul aus dem Control</param>
        ''' <param name="pvmodul_data">Das Modul als Daten</param>
        ''' <returns><c>True</c>, wenn alle vier Kanten ungefähr übereinstimmen</returns>
        Private Shared Function entsprechen_Module_einander(ByVal pvmodul_ctrl As Galnelio.Dachzeichnung.Controls.PVModul, ByVal pvmodul_data As Galnelio.Dachzeichnung.Data.PVModul) As Boolean
            ' Each bound starts at the opposite extreme, so the first corner point sets it. With
            ' no corner points the bounds stay extreme and every edge test below fails.
            Dim pos_links_data_mm As Double = Double.MaxValue
            Dim pos_rechts_data_mm As Double = Double.MinValue
            Dim pos_unten_data_mm As Double = Double.MaxValue
            Dim pos_oben_data_mm As Double = Double.MinValue


            ' The data corners are in metres and their Y grows upward from the roof bottom. The
            ' bounding box of all corners gives the four edges.
            For Each punkt_direkt_mm As PointF In CType(pvmodul_data, Galnelio.Dachzeichnung.Data.Item).ListeEckpunkteVonLinksUnten_m
                ' Metres times 1000 gives millimetres, so that both sides can be compared in the
                ' same unit.
                pos_links_data_mm = Math.Min(pos_links_data_mm, punkt_direkt_mm.X * 1000)
                pos_rechts_data_mm = Math.Max(pos_rechts_data_mm, punkt_direkt_mm.X * 1000)
                pos_unten_data_mm = Math.Min(pos_unten_data_mm, punkt_direkt_mm.Y * 1000)
                pos_oben_data_mm = Math.Max(pos_oben_data_mm, punkt_direkt_mm.Y * 1000)
            Next


            ' Control edges are in centimetres, and times 10 gives millimetres.
            Dim pos_linke_modulkante_ctrl_mm = pvmodul_ctrl.Left_cm * 10
            Dim pos_rechte_modulkante_ctrl_mm = pvmodul_ctrl.Right_cm * 10
            ' Subtracting from RoofBottom_mm turns the control's downward-growing Y into a height
            ' above the roof bottom. For example, with RoofBottom_mm 5000 and Bottom_cm 450 the
            ' lower edge is 5000 - 4500 = 500 mm, and Top_cm 280 gives an upper edge of 2200 mm.
            Dim pos_untere_modulkante_ctrl_from_roofBottom_mm = DirectCast(pvmodul_ctrl, Galnelio.Dachzeichnung.Controls.Item).parentRoofElemente.RoofBottom_mm - pvmodul_ctrl.Bottom_cm * 10
            Dim pos_obere_modulkante_ctrl_from_roofBottom_mm = DirectCast(pvmodul_ctrl, Galnelio.Dachzeichnung.Controls.Item).parentRoofElemente.RoofBottom_mm - pvmodul_ctrl.Top_cm * 10


            ' The checks are applied in order and the first edge off by 100 mm or more rejects the
            ' match. Data edges of 450 and 2250 mm against the 500 and 2200 mm from the example
            ' differ by 50 mm each, so they match.
            If Not (ungefaehrGleich(pos_links_data_mm, pos_linke_modulkante_ctrl_mm, 100)) Then
                Return False
            End If
            If Not (ungefaehrGleich(pos_rechts_data_mm, pos_rechte_modulkante_ctrl_mm, 100)) Then
                Return False
            End If
            If Not (ungefaehrGleich(pos_unten_data_mm, pos_untere_modulkante_ctrl_from_roofBottom_mm, 100)) Then
                Return False
            End If
            If Not ungefaehrGleich(pos_oben_data_mm, pos_obere_modulkante_ctrl_from_roofBottom_mm, 100) Then
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' The test is strictly less than, so a difference exactly equal to sig fails. The default
        ''' of 0.1 applies only when sig is omitted, and every call in this class passes 100.
        ''' </summary>
        Private Shared Function ungefaehrGleich(ByVal p1 As Double, ByVal p2 As Double, Optional ByVal sig As Double = 0.1) As Boolean
            Return Math.Abs(p1 - p2) < sig
        End Function
#End Region

#Region "Berechnung"
        ''' <summary>
        ''' Returns the unit's own rectangle in centimetres: left-top, left-bottom, right-bottom,
        ''' right-top.
        ''' </summary>
        Public Overrides ReadOnly Property Eckpunkte_cm() As System.Drawing.PointF()
            Get

                Dim p1, p2, p3, p4 As PointF
                p1 = New PointF(Left_cm, Top_cm)
                p2 = New PointF(Left_cm, Bottom_cm)
                p3 = New PointF(Right_cm, Bottom_cm)
                p4 = New PointF(Right_cm, Top_cm)

                Return New PointF() {p1, p2, p3, p4}
            End Get
        End Property
#End Region

    End Class

End Namespace
