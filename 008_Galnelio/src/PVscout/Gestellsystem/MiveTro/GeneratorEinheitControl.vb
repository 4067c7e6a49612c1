' Holds one generator unit of PV modules on the roof, along with links to the units to its left,
' right, above and below, and turns the unit into a data object. After loading, neighbour IDs
' arrive through the Friend ID properties, and NachEinlesenAufrufen resolves them against the
' units that the given modules point to; m_ObjekteInitialisiert records whether that worked.
' getData goes the other way. It pairs each module of the unit with a data module by comparing
' bounding boxes in millimetres, builds a GeneratorEinheitData, points those data modules at it,
' and writes the neighbour IDs, using -1 where there is no neighbour.
Option Explicit On
Option Strict On

Imports Galnelio.Dachzeichnung
Imports Galnelio.Wirtschaftlichkeit.TreeNodes.Helper
Imports kst = Galnelio.SpracheHelper
Imports System.Linq

Namespace PVscout.Gestellsystem.MiveTro

    ''' <summary>
    ''' Each of the four neighbour links exists twice: as an ID between loading and resolving, and
    ''' as an object reference after that.
    ''' </summary>
    Public Class GeneratorEinheitControl : Inherits Controls.BasisEinheit

#Region "  Member "
        ' A unit the system lays anew takes the next free unit number.
        Public Sub New(ByVal pvmodule As IList(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal zusammenhaengendeElemente As IList(Of IList(Of Galnelio.Dachzeichnung.Controls.PVModul)))
            Me.New(getNextID(), pvmodule, zusammenhaengendeElemente)
        End Sub

        Public Sub New(id As Integer, pvmodule As IList(Of Controls.PVModul),
                       zusammenhaengendeElemente As IList(Of IList(Of Controls.PVModul)))
            MyBase.New(id, pvmodule, zusammenhaengendeElemente)

            ' Each property reads the very field it is assigned to, so all four neighbours are
            ' still Nothing when construction ends.
            m_LinkerNachbar = LinkerNachbar
            m_RechterNachbar = RechterNachbar
            m_ObererNachbar = ObererNachbar
            m_UntererNachbar = UntererNachbar

        End Sub

#Region " Ids "
        ''' <summary>
        ''' Every ID setter clears m_ObjekteInitialisiert, so the neighbours count as unresolved
        ''' until NachEinlesenAufrufen matches the IDs again; no other member of this class reads
        ''' the ID fields.
        ''' </summary>
        Friend WriteOnly Property ID_LinkerNachbar As Integer
            Set(value As Integer)
                m_ObjekteInitialisiert = False
                m_ID_LinkerNachbar = value
            End Set
        End Property
        Private m_ID_LinkerNachbar As Integer

        Friend WriteOnly Property ID_RechterNachbar As Integer
            Set(value As Integer)
                m_ObjekteInitialisiert = False
                m_ID_RechterNachbar = value
            End Set
        End Property
        Private m_ID_RechterNachbar As Integer

        Friend WriteOnly Property ID_ObererNachbar As Integer
            Set(value As Integer)
                m_ObjekteInitialisiert = False
                m_ID_ObererNachbar = value
            End Set
        End Property
        Private m_ID_ObererNachbar As Integer

        Friend WriteOnly Property ID_UntererNachbar As Integer
            Set(value As Integer)
                m_ObjekteInitialisiert = False
                m_ID_UntererNachbar = value
            End Set
        End Property
        Private m_ID_UntererNachbar As Integer
#End Region

#Region " Nachbarn "
        ''' <summary>
        ''' getData writes out these object references, not the ID fields, and assigning a neighbour
        ''' here changes neither the stored IDs nor m_ObjekteInitialisiert.
        ''' </summary>
        Public Property LinkerNachbar As GeneratorEinheitControl
            Set(value As GeneratorEinheitControl)
                m_LinkerNachbar = value
            End Set
            Get
                Return m_LinkerNachbar
            End Get
        End Property
        Private m_LinkerNachbar As GeneratorEinheitControl


        Public Property RechterNachbar As GeneratorEinheitControl
            Set(value As GeneratorEinheitControl)
                m_RechterNachbar = value
            End Set
            Get
                Return m_RechterNachbar
            End Get
        End Property
        Private m_RechterNachbar As GeneratorEinheitControl


        Public Property ObererNachbar As GeneratorEinheitControl
            Set(value As GeneratorEinheitControl)
                m_ObererNachbar = value
            End Set
            Get
                Return m_ObererNachbar
            End Get
        End Property
        Private m_ObererNachbar As GeneratorEinheitControl


        Public Property UntererNachbar As GeneratorEinheitControl
            Set(value As GeneratorEinheitControl)
                m_UntererNachbar = value
            End Set
            Get
                Return m_UntererNachbar
            End Get
        End Property
        Private m_UntererNachbar As GeneratorEinheitControl


        ''' <summary>
        ''' Each hat property is True exactly when the matching neighbour reference is set.
        ''' </summary>
        Public ReadOnly Property hatLinkenNachbar As Boolean
            Get
                Return (Me.LinkerNachbar IsNot Nothing)
            End Get
        End Property

        Public ReadOnly Property hatRechtenNachbar As Boolean
            Get
                Return (Me.RechterNachbar IsNot Nothing)
            End Get
        End Property

        Public ReadOnly Property hatOberenNachbar As Boolean
            Get
                Return (Me.ObererNachbar IsNot Nothing)
            End Get
        End Property

        Public ReadOnly Property hatUnterenNachbar As Boolean
            Get
                Return (Me.UntererNachbar IsNot Nothing)
            End Get
        End Property
#End Region


        ''' <summary>
        ''' The base call runs first, then the stored IDs are resolved against the units found in
        ''' the given modules.
        ''' </summary>
        Public Overrides Sub NachEinlesenAufrufen(pvmodule As IEnumerable(Of Controls.PVModul))
            MyBase.NachEinlesenAufrufen(pvmodule)

            Dim nachbarn As New List(Of GeneratorEinheitControl)

            ' Collects each generator unit once, taken from the modules' PvGeneratorEinheit;
            ' modules whose unit is of another type are skipped.
            For Each mod1 As Controls.PVModul In pvmodule

                If TypeOf mod1.PvGeneratorEinheit Is GeneratorEinheitControl Then
                    Dim einheit1 As GeneratorEinheitControl = DirectCast(mod1.PvGeneratorEinheit, GeneratorEinheitControl)
                    If Not nachbarn.Contains(einheit1) Then nachbarn.Add(einheit1)
                End If

            Next

            ' ------------------------------------------------------------------------------------------
            ' Nachbarn identifizieren
            If Me.m_ID_LinkerNachbar > 0 OrElse Me.m_ID_RechterNachbar > 0 OrElse Me.m_ID_ObererNachbar > 0 OrElse Me.m_ID_UntererNachbar > 0 Then
                ' The flag is set before the lookups so that findeEinheit can clear it again when
                ' a positive ID has no matching unit. Example: left ID 3 with units 3 and 5
                ' present gives left = unit 3 and the flag True; left ID 7 gives Nothing and the
                ' flag False.
                m_ObjekteInitialisiert = True
            End If
            m_LinkerNachbar = findeEinheit(Me.m_ID_LinkerNachbar, nachbarn)
            m_RechterNachbar = findeEinheit(Me.m_ID_RechterNachbar, nachbarn)

            m_ObererNachbar = findeEinheit(Me.m_ID_ObererNachbar, nachbarn)
            m_UntererNachbar = findeEinheit(Me.m_ID_UntererNachbar, nachbarn)


        End Sub

#Region "Data"
        ''' <summary>
        ''' Fails with an exception if any module of this unit has no matching data module in
        ''' pvmodule.
        ''' </summary>
        Public Overrides Function getData(pvmodule As IEnumerable(Of Data.PVModul)) As Data.IGeneratoreinheit
            ' Liste für PVModule mit *.data füllen
            Dim mods As List(Of Data.PVModul) = New List(Of Data.PVModul)
            ' mods keeps the order of PV_Module, one data module per control module.
            For Each pvmodul As Controls.PVModul In Me.PV_Module
                Dim pv2 As Data.PVModul = findeModul(pvmodul, pvmodule)
                mods.Add(pv2)
            Next

            Dim zh As New List(Of IList(Of Data.PVModul))

            ' Builds one data list per group, in the same order as ZusammengehoerigeElemente and
            ' with the same nesting.
            For Each modList As IEnumerable(Of Controls.PVModul) In Me.ZusammengehoerigeElemente
                zh.Add(New List(Of Data.PVModul))
                For Each pvmodul As Controls.PVModul In modList
                    ' The cast holds because the last element was added as a List on the line
                    ' above.
                    DirectCast(zh(zh.Count - 1), List(Of Data.PVModul)).Add(findeModul(pvmodul, pvmodule))
                Next
            Next
            Dim einheitData As GeneratorEinheitData = New GeneratorEinheitData(Me.ID, mods, zh)


            ' Each matched data module now points at the new data unit, replacing whatever unit it
            ' held before.
            For Each mod1 As Data.PVModul In mods
                mod1.PvGeneratorEinheit = DirectCast(einheitData, Data.IGeneratoreinheit)
            Next

            ' zugehörigkeit für Nachbarn
            einheitData.ID_LinkerNachbar = getNachbarID(Me.LinkerNachbar)
            ' Like the left neighbour, each missing neighbour is written as -1; because
            ' findeEinheit only searches for IDs above zero, reading such an ID back yields
            ' Nothing.
            einheitData.ID_RechterNachbar = getNachbarID(Me.RechterNachbar)
            einheitData.ID_ObererNachbar = getNachbarID(Me.ObererNachbar)
            einheitData.ID_UntererNachbar = getNachbarID(Me.UntererNachbar)

            Return DirectCast(einheitData, Data.IGeneratoreinheit)
        End Function


        ''' <summary>
        ''' Identifiziert das passende Datenmodule
        ''' </summary>
        Private Function findeModul(pvmodul As Controls.PVModul, pvmodule As IEnumerable(Of Data.PVModul)) As Data.PVModul
            ' Linear search in which the first data module with a matching bounding box wins, so
            ' the cost grows with the number of unit modules times the number of data modules.
            Dim refobj As Data.PVModul = Nothing
            For Each pv2 As Data.PVModul In pvmodule
                If entsprechen_Module_einander(pvmodul, pv2) Then
                    refobj = pv2
                    Exit For
                End If
            Next

            If refobj Is Nothing Then Throw New Exception(kst.xxxObjektNeuAnlegen(2))
            Return refobj
        End Function

        ''' <summary>
        ''' Returns the neighbour's ID, or -1 when there is no neighbour.
        ''' </summary>
        Private Function getNachbarID(nachbar As GeneratorEinheitControl) As Integer
            Dim ret As Integer
            If nachbar IsNot Nothing Then
                ret = nachbar.ID
            Else
                ret = -1
            End If

            Return ret
        End Function

#End Region

        ''' <param name="p_ID_Nachbar">ID der identifizierten Einheit</param>
        Private Function findeEinheit(p_ID_Nachbar As Integer, einheiten As List(Of GeneratorEinheitControl)) As GeneratorEinheitControl
            Dim objekt As GeneratorEinheitControl = Nothing
            ' An ID of zero or less (the default 0 or the -1 written by getData) returns Nothing
            ' and leaves the flag as it is.
            If p_ID_Nachbar > 0 Then
                For Each einh1 As GeneratorEinheitControl In einheiten
                    If einh1.ID = p_ID_Nachbar Then
                        objekt = einh1
                        Exit For
                    End If
                Next
                If objekt Is Nothing Then m_ObjekteInitialisiert = False
            End If


            Return objekt
        End Function

        ''' <summary>
        ''' Identifiziert, ob pvmodul_data dem Modul ist, das durch pvmodul_ctrl spezifiziert ist
        ''' </summary>
        Private Shared Function entsprechen_Module_einander(pvmodul_ctrl As Object, pvmodul_data As Object) As Boolean
            ' Control coordinates are in cm and are converted to mm, with the vertical axis
            ' mirrored about RoofBottom_mm. Example: RoofBottom_mm 6000, Bottom_cm 450 and Top_cm
            ' 340 give top_ctrl 1500 and bot_ctrl 2600. Both arguments must be control and data
            ' modules, or the casts throw.
            Dim top_ctrl As Double = DirectCast(pvmodul_ctrl, Controls.Item).parentRoofElemente.RoofBottom_mm - DirectCast(pvmodul_ctrl, Controls.PVModul).Bottom_cm * 10
            Dim bot_ctrl As Double = DirectCast(pvmodul_ctrl, Controls.Item).parentRoofElemente.RoofBottom_mm - DirectCast(pvmodul_ctrl, Controls.PVModul).Top_cm * 10
            Dim lft_ctrl As Double = DirectCast(pvmodul_ctrl, Controls.PVModul).Left_cm * 10
            Dim rgt_ctrl As Double = DirectCast(pvmodul_ctrl, Controls.PVModul).Right_cm * 10

            ' The data corners are in metres and are scaled to mm. A data item without corners
            ' keeps these extreme start values and so fails every comparison below.
            Dim min_y_data As Double = Double.MaxValue
            Dim max_y_data As Double = Double.MinValue
            Dim min_x_data As Double = Double.MaxValue
            Dim max_x_data As Double = Double.MinValue

            For Each pktdata As PointF In DirectCast(pvmodul_data, Data.Item).ListeEckpunkteVonLinksUnten_m
                min_x_data = Math.Min(min_x_data, pktdata.X * 1000)
                max_x_data = Math.Max(max_x_data, pktdata.X * 1000)
                min_y_data = Math.Min(min_y_data, pktdata.Y * 1000)
                max_y_data = Math.Max(max_y_data, pktdata.Y * 1000)
            Next


            ' Each edge must lie within 100 mm. Example: Left_cm 250 gives 2500 mm, and a data
            ' minimum X of 2.46 m gives 2460 mm; the difference of 40 passes.
            If Not ungefaehrGleich(min_x_data, lft_ctrl, 100) Then Return False

            If Not ungefaehrGleich(max_x_data, rgt_ctrl, 100) Then Return False

            If Not ungefaehrGleich(min_y_data, top_ctrl, 100) Then Return False

            If Not ungefaehrGleich(max_y_data, bot_ctrl, 100) Then Return False


            Return True
        End Function

        ''' <summary>
        ''' The comparison is strict, so a difference of exactly sig counts as unequal.
        ''' </summary>
        Private Shared Function ungefaehrGleich(p1 As Double, p2 As Double, Optional sig As Double = 0.1) As Boolean
            Return (Math.Abs(p1 - p2) < sig)
        End Function
#End Region

#Region "  Propertys and Methods overridden "
        Public Overrides ReadOnly Property Eckpunkte_cm As PointF()
            Get
                ' The corners are returned in the order (Left, Top), (Left, Bottom), (Right,
                ' Bottom), (Right, Top), which walks around the rectangle edge by edge.
                Dim ucControlpunkt As New PointF(Me.Left_cm, Me.Top_cm)
                Dim topControlpunkt As New PointF(Me.Left_cm, Me.Bottom_cm)
                Dim toprightcorner As New PointF(Me.Right_cm, Me.Bottom_cm)
                Dim rightcorner As New PointF(Me.Right_cm, Me.Top_cm)

                Dim ret(3) As PointF
                ret(0) = ucControlpunkt
                ret(1) = topControlpunkt
                ret(2) = toprightcorner
                ret(3) = rightcorner
                Return ret
            End Get
        End Property
#End Region

    End Class

End Namespace
