' Provides an on-screen generator unit for the AluGrid100 system that can know up to four
' neighbouring units (left, right, top, bottom) and can convert itself into a data object.
' Neighbours are stored twice: as object references used at runtime, and as integer IDs used when
' saving and loading. When loading, the ID setters come first and NachEinlesenAufrufen runs after
' them, turning those IDs back into references. getData runs the other way: it matches each
' control module to a data module by geometry, builds the data unit, points the modules at it and
' writes the neighbour IDs.
Imports PVscout.Gestellsystem.Calnovia
Imports Galnelio
Imports Galnelio.Dachzeichnung.Controls
Imports System.Linq

Namespace PVscout.Gestellsystem.Calnovia
Public Class GeneratorEinheitAluGrid100Control

    Inherits BasisEinheit

#Region "Members"

    ''' <summary>
    ''' Neighbour references used at runtime; Nothing means there is no neighbour on that side,
    ''' which is what the hat…Nachbar properties test.
    ''' </summary>
    Private m_LinkerNachbar As GeneratorEinheitAluGrid100Control
    Private m_RechterNachbar As GeneratorEinheitAluGrid100Control
    Private m_ObererNachbar As GeneratorEinheitAluGrid100Control
    Private m_UntererNachbar As GeneratorEinheitAluGrid100Control

    ''' <summary>
    ''' Neighbour IDs waiting to be resolved; only values above zero are looked up, so 0 or the -1
    ''' that getData writes both mean "no neighbour".
    ''' </summary>
    Private m_ID_LinkerNachbar As Integer
    Private m_ID_RechterNachbar As Integer
    Private m_ID_ObererNachbar As Integer
    Private m_ID_UntererNachbar As Integer

#End Region

#Region "Konstuktor(en)"

    ''' <summary>
    ''' Eine neue Einheit mit der nächsten Einheitennummer (wie die Einheiten der anderen Hersteller).
    ''' </summary>
    Public Sub New(ByVal pvmodule As IList(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal zusammenhaengendeElemente As IList(Of IList(Of Galnelio.Dachzeichnung.Controls.PVModul)))
        ' getNextID supplies a fresh unit number, so this overload is for newly created units
        ' rather than loaded ones.
        Me.New(getNextID(), pvmodule, zusammenhaengendeElemente)
    End Sub

    Public Sub New(ByVal id As Integer, _
                   ByVal pvmodule As IList(Of PVModul), _
                   ByVal zusammenhaengendeElemente As IList(Of IList(Of PVModul)))
        MyBase.New(id, pvmodule, zusammenhaengendeElemente)

        m_LinkerNachbar = LinkerNachbar
        m_RechterNachbar = RechterNachbar
        m_ObererNachbar = ObererNachbar
        m_UntererNachbar = UntererNachbar

    End Sub

#End Region

#Region "Accessors"

    Friend WriteOnly Property ID_LinkerNachbar As Integer
        Set(ByVal value As Integer)
            ' A new ID only becomes a usable reference after the next NachEinlesenAufrufen, so the
            ' unit is marked as not initialised until then.
            m_ObjekteInitialisiert = False
            m_ID_LinkerNachbar = value
        End Set
    End Property

    Friend WriteOnly Property ID_RechterNachbar As Integer
        Set(ByVal value As Integer)
            m_ObjekteInitialisiert = False
            m_ID_RechterNachbar = value
        End Set
    End Property

    Friend WriteOnly Property ID_ObererNachbar As Integer
        Set(ByVal value As Integer)
            m_ObjekteInitialisiert = False
            m_ID_ObererNachbar = value
        End Set
    End Property

    Friend WriteOnly Property ID_UntererNachbar As Integer
        Set(ByVal value As Integer)
            m_ObjekteInitialisiert = False
            m_ID_UntererNachbar = value
        End Set
    End Property

    Public Property LinkerNachbar As GeneratorEinheitAluGrid100Control
        Get
            Return m_LinkerNachbar
        End Get
        Set(ByVal value As GeneratorEinheitAluGrid100Control)
            m_LinkerNachbar = value
        End Set
    End Property

    Public Property RechterNachbar As GeneratorEinheitAluGrid100Control
        Get
            Return m_RechterNachbar
        End Get
        Set(ByVal value As GeneratorEinheitAluGrid100Control)
            m_RechterNachbar = value
        End Set
    End Property

    Public Property ObererNachbar As GeneratorEinheitAluGrid100Control
        Get
            Return m_ObererNachbar
        End Get
        Set(ByVal value As GeneratorEinheitAluGrid100Control)
            m_ObererNachbar = value
        End Set
    End Property

    Public Property UntererNachbar As GeneratorEinheitAluGrid100Control
        Get
            Return m_UntererNachbar
        End Get
        Set(ByVal value As GeneratorEinheitAluGrid100Control)
            m_UntererNachbar = value
        End Set
    End Property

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
            Return Not Me.ObererNachbar Is Nothing
        End Get
    End Property

    Public ReadOnly Property hatUnterenNachbar() As Boolean
        Get
            Return Me.UntererNachbar IsNot Nothing
        End Get
    End Property

    Public Overrides Sub NachEinlesenAufrufen(ByVal pvmodule As System.Collections.Generic.IEnumerable(Of Galnelio.Dachzeichnung.Controls.PVModul))
        MyBase.NachEinlesenAufrufen(pvmodule)
        ' Collects each AluGrid100 unit reachable through the modules once, so the ID lookups
        ' below search a list with no duplicates.
        Dim einheiten As New List(Of GeneratorEinheitAluGrid100Control)
        For Each modul As PVModul In pvmodule
            If TypeOf (modul.PvGeneratorEinheit) Is GeneratorEinheitAluGrid100Control Then
                ' The TypeOf check above makes this implicit narrowing conversion succeed.
                Dim einheit As GeneratorEinheitAluGrid100Control = modul.PvGeneratorEinheit
                If Not einheiten.Contains(einheit) Then
                    einheiten.Add(einheit)
                End If
            End If
        Next

        ' The flag is set before the lookups because findeEinheit clears it whenever a positive ID
        ' has no matching unit. It ends True only if some ID is positive and all positive IDs
        ' resolve. For example, left=5 and others 0 with unit 5 present gives True, while a
        ' missing unit 5 gives False. If every ID is 0 or less, the flag is left as it was.
        If m_ID_LinkerNachbar > 0 OrElse m_ID_RechterNachbar > 0 OrElse m_ID_ObererNachbar > 0 OrElse m_ID_UntererNachbar > 0 Then
            m_ObjekteInitialisiert = True
        End If
        m_LinkerNachbar = findeEinheit(m_ID_LinkerNachbar, einheiten)
        m_RechterNachbar = findeEinheit(m_ID_RechterNachbar, einheiten)
        m_ObererNachbar = findeEinheit(m_ID_ObererNachbar, einheiten)
        m_UntererNachbar = findeEinheit(m_ID_UntererNachbar, einheiten)
    End Sub

    ''' <summary>
    ''' Builds the data unit for this control. It uses the same ID, the matching data modules in
    ''' PV_Module order and the same row grouping as ZusammengehoerigeElemente. It throws if any
    ''' module has no geometric counterpart in pvmodule.
    ''' </summary>
    Public Overrides Function getData(ByVal pvmodule As System.Collections.Generic.IEnumerable(Of Galnelio.Dachzeichnung.Data.PVModul)) As Galnelio.Dachzeichnung.Data.IGeneratoreinheit

        Dim moduleData As New List(Of Galnelio.Dachzeichnung.Data.PVModul)
        For Each PVModul In PV_Module
            Dim dataModule As Galnelio.Dachzeichnung.Data.PVModul = findeModul(PVModul, pvmodule)
            moduleData.Add(dataModule)
        Next

        Dim zusammenhaengendeElementeData As New List(Of IList(Of Galnelio.Dachzeichnung.Data.PVModul))

        For Each Zeile In ZusammengehoerigeElemente
            zusammenhaengendeElementeData.Add(New List(Of Galnelio.Dachzeichnung.Data.PVModul))
            For Each Element In Zeile
                ' The outer list is typed as IList, so the row just added is cast back to List so
                ' that the module can be appended to it.
                DirectCast(zusammenhaengendeElementeData(zusammenhaengendeElementeData.Count - 1), List(Of Galnelio.Dachzeichnung.Data.PVModul)).Add(findeModul(Element, pvmodule))
            Next
        Next

        Dim data As New GeneratorEinheitAluGrid100Data(Me.ID, moduleData, zusammenhaengendeElementeData)

        ' Links each data module back to the new data unit, mirroring how control modules point to
        ' their unit.
        For Each befuellterPV In moduleData
            befuellterPV.PvGeneratorEinheit = data
        Next

        ' Absent neighbours become -1, which the loading side ignores because only IDs above zero
        ' are resolved.
        data.ID_LinkerNachbar = getNachbarID(Me.LinkerNachbar)
        data.ID_RechterNachbar = getNachbarID(Me.RechterNachbar)
        data.ID_ObererNachbar = getNachbarID(Me.ObererNachbar)
        data.ID_UntererNachbar = getNachbarID(Me.UntererNachbar)

        Return data
    End Function

    ''' <summary>
    ''' Takes the first data module whose outline matches the control module, searching in pvmodule
    ''' order.
    ''' </summary>
    Private Function findeModul(ByVal pvmodul As PVModul, ByVal pvmodule As IEnumerable(Of Galnelio.Dachzeichnung.Data.PVModul)) As Galnelio.Dachzeichnung.Data.PVModul
        Dim modul As Galnelio.Dachzeichnung.Data.PVModul = Nothing
        For Each pvmodul_data As Galnelio.Dachzeichnung.Data.PVModul In pvmodule
            If entsprechen_Module_einander(pvmodul, pvmodul_data) Then
                modul = pvmodul_data
                Exit For
            End If
        Next
        If modul Is Nothing Then Throw New Exception(My.Resources.de.ERR_PVMODULE_NIC_GEFUNDEN)

        Return modul
    End Function

    Private Function getNachbarID(ByVal nachbar As GeneratorEinheitAluGrid100Control) As Integer
        Dim nachbarID As Integer
        nachbarID = -1
        If Not nachbar Is Nothing Then
            nachbarID = nachbar.ID
        End If
        Return nachbarID
    End Function

    ''' <summary>
    ''' Returns Nothing for IDs of 0 or less without touching the flag. A positive ID that is not
    ''' found also returns Nothing, but marks the unit as not initialised.
    ''' </summary>
    Private Function findeEinheit(ByVal p_ID_Nachbar As Integer, ByVal einheiten As List(Of GeneratorEinheitAluGrid100Control)) As GeneratorEinheitAluGrid100Control
        Dim einheit As GeneratorEinheitAluGrid100Control = Nothing
        If p_ID_Nachbar > 0 Then
            For Each tmp_einheit As GeneratorEinheitAluGrid100Control In einheiten
                If tmp_einheit.ID = p_ID_Nachbar Then
                    einheit = tmp_einheit
                    Exit For
                End If
            Next
            If einheit Is Nothing Then m_ObjekteInitialisiert = False
        End If

        Return einheit
    End Function

    ''' <summary>
    ''' Compares both modules' outlines in millimetres. Data corners are in metres measured from the
    ''' bottom left, so they are multiplied by 1000. Control edges are in centimetres measured from
    ''' the top, so they are multiplied by 10 and flipped against RoofBottom_mm. For example, with
    ''' RoofBottom_mm 5000, Bottom_cm 300 and Top_cm 200, the expected Y range is 2000 to 3000 mm.
    ''' Data corners at 2.0 and 3.0 m match that range.
    ''' </summary>
    Private Shared Function entsprechen_Module_einander(ByVal pvmodul_ctrl As Object, ByVal pvmodul_data As Object) As Boolean
        Dim minLeft As Double = Double.MaxValue
        Dim maxRight As Double = Double.MinValue
        Dim minTop As Double = Double.MaxValue
        Dim maxBottom As Double = Double.MinValue

        ' With no corners the extremes stay at Double.MaxValue and Double.MinValue, so no
        ' comparison can pass and the result is False.
        For Each punkt In DirectCast(pvmodul_data, Galnelio.Dachzeichnung.Data.Item).ListeEckpunkteVonLinksUnten_m
            minLeft = Math.Min(minLeft, punkt.X * 1000)
            maxRight = Math.Max(maxRight, punkt.X * 1000)
            minTop = Math.Min(minTop, punkt.Y * 1000)
            maxBottom = Math.Max(maxBottom, punkt.Y * 1000)
        Next

        Dim leftOfModul_Images As Double = DirectCast(pvmodul_ctrl, Galnelio.Dachzeichnung.Controls.PVModul).parentRoofElemente.RoofBottom_mm - DirectCast(pvmodul_ctrl, Galnelio.Dachzeichnung.Controls.PVModul).Bottom_cm * 10
        Dim rightOfModul_Images As Double = DirectCast(pvmodul_ctrl, Galnelio.Dachzeichnung.Controls.PVModul).parentRoofElemente.RoofBottom_mm - DirectCast(pvmodul_ctrl, Galnelio.Dachzeichnung.Controls.PVModul).Top_cm * 10
        ' All four edges must lie less than 1000 mm from their counterparts. This tolerance is far
        ' looser than the 0.1 default of ungefaehrGleich.
        If ungefaehrGleich(minTop, leftOfModul_Images, 1000) AndAlso ungefaehrGleich(minLeft, DirectCast(pvmodul_ctrl, Galnelio.Dachzeichnung.Controls.PVModul).Left_cm * 10, 1000) AndAlso _
           ungefaehrGleich(maxBottom, rightOfModul_Images, 1000) AndAlso ungefaehrGleich(maxRight, DirectCast(pvmodul_ctrl, Galnelio.Dachzeichnung.Controls.PVModul).Right_cm * 10, 1000) Then
            Return True
        End If
        Return False
    End Function

    Private Shared Function ungefaehrGleich(ByVal p1 As Double, ByVal p2 As Double, Optional ByVal sig As Double = 0.1) As Boolean
        ' The comparison is strict, so a difference exactly equal to sig counts as unequal.
        Return Math.Abs(p1 - p2) < sig
    End Function

    ''' <summary>
    ''' 2.2  Eckpunkte in Rechteckform mit Eckvektor links oben und unten
    ''' </summary>
    Public Overrides ReadOnly Property Eckpunkte_cm() As System.Drawing.PointF()
        Get
            Dim punktLinksOben As PointF = New PointF(Me.Left_cm, Me.Top_cm)
            Dim punktLinksUnten As PointF = New PointF(Me.Left_cm, Me.Bottom_cm)
            Dim punktRechtsOben As PointF = New PointF(Me.Right_cm, Me.Top_cm)
            Dim punktRechtsUnten As PointF = New PointF(Me.Right_cm, Me.Bottom_cm)

            ' Corners are ordered so that neighbouring entries share an edge (left top, left
            ' bottom, right bottom, right top), which traces the rectangle's outline without
            ' crossing.
            Dim tmpEckpunkte(3) As PointF
            tmpEckpunkte(0) = punktLinksOben
            tmpEckpunkte(1) = punktLinksUnten
            tmpEckpunkte(2) = punktRechtsUnten
            tmpEckpunkte(3) = punktRechtsOben
            Return tmpEckpunkte
        End Get
    End Property

#End Region

End Class
End Namespace
