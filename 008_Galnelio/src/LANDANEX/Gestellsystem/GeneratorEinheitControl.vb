' Models a generator unit of PV modules on a roof drawing that knows up to four neighbouring units
' (left, right, above, below) and can turn itself into a data object. Neighbours exist in two
' forms. Integer IDs are set while reading in and resolved to unit objects in
' NachEinlesenAufrufen, searching only the units reachable through the passed modules. Object
' references are what getData turns back into IDs, with -1 for none. Modules are paired between
' the control and data sides purely by geometry, comparing their edges in millimetres within 100
' mm. So getData throws if any module of the unit has no data counterpart at about the same place.
Namespace LANDANEX.Gestellsystem
Public Class GeneratorEinheitControl
    Inherits Galnelio.Dachzeichnung.Controls.BasisEinheit

    ''' <summary>
    ''' Object links to the neighbouring units. The public setters neither update the neighbour's
    ''' opposite link nor the matching ID field, and getData reads only these links.
    ''' </summary>
    Private m_LinkerNachbar As GeneratorEinheitControl
    Private m_RechterNachbar As GeneratorEinheitControl
    Private m_ObererNachbar As GeneratorEinheitControl
    Private m_UntererNachbar As GeneratorEinheitControl

    ''' <summary>
    ''' Neighbour IDs as read in. Only values above zero denote a neighbour, and they become object
    ''' links only when NachEinlesenAufrufen runs after they are set.
    ''' </summary>
    Private m_ID_LinkerNachbar As Integer
    Private m_ID_RechterNachbar As Integer
    Private m_ID_ObererNachbar As Integer
    Private m_ID_UntererNachbar As Integer

    ' A unit the system lays anew takes the next free unit number.
    Public Sub New(ByVal pvmodule As IList(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal zusammenhaengendeElemente As IList(Of IList(Of Galnelio.Dachzeichnung.Controls.PVModul)))
        Me.New(getNextID(), pvmodule, zusammenhaengendeElemente)
    End Sub

    Public Sub New(ByVal id As Integer, _
                   ByVal pvmodule As IList(Of Galnelio.Dachzeichnung.Controls.PVModul), _
                   ByVal zusammenhaengendeElemente As IList(Of IList(Of Galnelio.Dachzeichnung.Controls.PVModul)))
        MyBase.New(id, pvmodule, zusammenhaengendeElemente)
        m_LinkerNachbar = LinkerNachbar
        m_RechterNachbar = RechterNachbar
        m_ObererNachbar = ObererNachbar
        m_UntererNachbar = UntererNachbar
    End Sub


    ''' <summary>
    ''' Each ID setter also clears m_ObjekteInitialisiert, marking the object links as stale until
    ''' NachEinlesenAufrufen resolves them again.
    ''' </summary>
    Friend WriteOnly Property ID_LinkerNachbar() As Integer
        Set(ByVal value As Integer)
            m_ObjekteInitialisiert = False
            m_ID_LinkerNachbar = value
        End Set
    End Property

    Friend WriteOnly Property ID_RechterNachbar() As Integer
        Set(ByVal value As Integer)
            m_ObjekteInitialisiert = False
            m_ID_RechterNachbar = value
        End Set
    End Property

    Friend WriteOnly Property ID_ObererNachbar() As Integer
        Set(ByVal value As Integer)
            m_ObjekteInitialisiert = False
            m_ID_ObererNachbar = value
        End Set
    End Property

    Friend WriteOnly Property ID_UntererNachbar() As Integer
        Set(ByVal value As Integer)
            m_ObjekteInitialisiert = False
            m_ID_UntererNachbar = value
        End Set
    End Property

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
    ''' These checks look only at the object links. IDs set through the write-only properties count
    ''' only once NachEinlesenAufrufen has resolved them.
    ''' </summary>
    Public ReadOnly Property hatLinkenNachbar() As Boolean
        Get
            Return LinkerNachbar IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property hatRechtenNachbar() As Boolean
        Get
            Return RechterNachbar IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property hatOberenNachbar() As Boolean
        Get
            Return ObererNachbar IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property hatUnterenNachbar() As Boolean
        Get
            Return UntererNachbar IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' Must run after the ID setters. A neighbour whose unit is not attached to any of the passed
    ''' modules cannot be found and ends up Nothing.
    ''' </summary>
    Public Overrides Sub NachEinlesenAufrufen(ByVal pvmodule As System.Collections.Generic.IEnumerable(Of Galnelio.Dachzeichnung.Controls.PVModul))
        MyBase.NachEinlesenAufrufen(pvmodule)
        '
        ' sammle alle GeneratorEinheiten
        '
        Dim einheiten As New List(Of GeneratorEinheitControl)
        ' Many modules share one unit, so each unit is added once; modules whose unit is not of
        ' this type are skipped.
        For Each PVmodul In pvmodule
            If TypeOf PVmodul.PvGeneratorEinheit Is GeneratorEinheitControl Then
                Dim einheit = TryCast(DirectCast(PVmodul.PvGeneratorEinheit, GeneratorEinheitControl), GeneratorEinheitControl)
                If Not einheiten.Contains(einheit) Then
                    einheiten.Add(einheit)
                End If
            End If
        Next
        ' The flag is set True only when at least one neighbour ID is positive, and findeEinheit
        ' clears it again if any positive ID has no unit. With all IDs zero or negative the flag
        ' is left as it was.
        If m_ID_LinkerNachbar > 0 OrElse m_ID_RechterNachbar > 0 OrElse m_ID_ObererNachbar > 0 OrElse m_ID_UntererNachbar > 0 Then
            m_ObjekteInitialisiert = True
        End If
        ' All four links are overwritten, so links set through the public properties before this
        ' call are replaced, and become Nothing for non-positive IDs.
        m_LinkerNachbar = findeEinheit(m_ID_LinkerNachbar, einheiten)
        m_RechterNachbar = findeEinheit(m_ID_RechterNachbar, einheiten)
        m_ObererNachbar = findeEinheit(m_ID_ObererNachbar, einheiten)
        m_UntererNachbar = findeEinheit(m_ID_UntererNachbar, einheiten)
    End Sub

    ''' <summary>
    ''' Builds the data counterpart of this unit with the same ID. Each control module, and each
    ''' module of every group in ZusammengehoerigeElemente, is mapped to the data module at the same
    ''' place among pvmodule, keeping list order and nesting.
    ''' </summary>
    Public Overrides Function getData(ByVal pvmodule As IEnumerable(Of Galnelio.Dachzeichnung.Data.PVModul)) As Galnelio.Dachzeichnung.Data.IGeneratoreinheit
        Dim modul_liste As New List(Of Galnelio.Dachzeichnung.Data.PVModul)
        For Each PVModulCtrl In PV_Module
            Dim PVModul = findeModul(PVModulCtrl, pvmodule)
            modul_liste.Add(PVModul)
        Next
        Dim liste_zusammengeh As New List(Of IList(Of Galnelio.Dachzeichnung.Data.PVModul))
        For Each modulliste In ZusammengehoerigeElemente
            liste_zusammengeh.Add(New List(Of Galnelio.Dachzeichnung.Data.PVModul))
            For Each ctrl_modul In modulliste
                ' The list just added at the end is cast back to List to append the module matched
                ' for this group.
                CType(liste_zusammengeh(liste_zusammengeh.Count - 1), List(Of Galnelio.Dachzeichnung.Data.PVModul)).Add(findeModul(ctrl_modul, pvmodule))
            Next
        Next

        Dim ret = New GeneratorEinheitData(ID, modul_liste, liste_zusammengeh)
        ' Back-links only the modules of PV_Module to the new data unit; modules that appear only
        ' in a group are not re-linked here.
        For Each PVModul In modul_liste
            PVModul.PvGeneratorEinheit = ret
        Next
        ' Neighbour IDs come from the object links, not from the stored ID fields.
        ret.ID_LinkerNachbar = getNachbarID(LinkerNachbar)
        ret.ID_RechterNachbar = getNachbarID(RechterNachbar)
        ret.ID_ObererNachbar = getNachbarID(ObererNachbar)
        ret.ID_UntererNachbar = getNachbarID(UntererNachbar)
        Return ret
    End Function

    ''' <summary>
    ''' Linear search that returns the first data module whose edges match the control module. If
    ''' none matches it throws, which aborts getData.
    ''' </summary>
    Private Function findeModul(ByVal pvmodul As Galnelio.Dachzeichnung.Controls.PVModul, _
                                ByVal pvmodule As IEnumerable(Of Galnelio.Dachzeichnung.Data.PVModul)) As Galnelio.Dachzeichnung.Data.PVModul
        Dim ret As Galnelio.Dachzeichnung.Data.PVModul = Nothing
        For Each PVModulData In pvmodule
            If GeneratorEinheitControl.entsprechen_Module_einander(pvmodul, PVModulData) Then
                ret = PVModulData
                Exit For
            End If
        Next
        If ret Is Nothing Then
            Throw New Exception("_x000400300_")
        End If
        Return ret
    End Function

    Private Function getNachbarID(ByVal nachbar As GeneratorEinheitControl) As Integer
        Dim ret As Integer = -1
        If nachbar IsNot Nothing Then
            ret = nachbar.ID
        End If
        Return ret
    End Function

    Private Function findeEinheit(ByVal p_ID_Nachbar As Integer, _
                                  ByVal einheiten As List(Of GeneratorEinheitControl)) As GeneratorEinheitControl
        Dim ret As GeneratorEinheitControl = Nothing
        If p_ID_Nachbar > 0 Then
            ' Only IDs above zero are looked up, so the -1 written by getNachbarID resolves to
            ' Nothing. An ID that is not found clears the flag, which NachEinlesenAufrufen sets
            ' beforehand.
            For Each einheit As GeneratorEinheitControl In einheiten
                ' If several units share an ID, the first one in the list wins.
                If einheit.ID = p_ID_Nachbar Then
                    ret = einheit
                    Exit For
                End If
            Next
            If ret Is Nothing Then m_ObjekteInitialisiert = False
        End If
        Return ret
    End Function


    ''' <summary>
    ''' Compares a control module's rectangle with a data module's corner points in millimetres.
    ''' Control values are in cm (times 10), and vertical ones are subtracted from RoofBottom_mm, so
    ''' Bottom pairs with the lowest and Top with the highest data Y. Data corners are in metres
    ''' (times 1000) from the lower left. Example: RoofBottom_mm 6000 and Bottom_cm 500 give 1000
    ''' mm, matching a lowest data corner at Y 1.0 m.
    ''' </summary>
    Private Shared Function entsprechen_Module_einander(ByVal pvmodul_ctrl As Object, ByVal pvmodul_data As Object) As Boolean
        Dim toleranz_mm = 100
        ' Both parameters are cast with CType, so an object of another type raises
        ' InvalidCastException.
        Dim delta0PV As Double = CType(pvmodul_ctrl, Galnelio.Dachzeichnung.Controls.PVModul).Left_cm * 10
        Dim delta1PV As Double = CType(pvmodul_ctrl, Galnelio.Dachzeichnung.Controls.PVModul).parentRoofElemente.RoofBottom_mm - CType(pvmodul_ctrl, Galnelio.Dachzeichnung.Controls.PVModul).Bottom_cm * 10
        Dim delta2PV As Double = CType(pvmodul_ctrl, Galnelio.Dachzeichnung.Controls.PVModul).Right_cm * 10
        Dim delta3PV As Double = CType(pvmodul_ctrl, Galnelio.Dachzeichnung.Controls.PVModul).parentRoofElemente.RoofBottom_mm - CType(pvmodul_ctrl, Galnelio.Dachzeichnung.Controls.PVModul).Top_cm * 10

        ' With these start values, the first corner sets all four extremes. With no corners they
        ' stay at plus or minus MaxValue and the comparisons below fail, so such a module never
        ' matches.
        Dim delta0WR As Double = +Double.MaxValue
        Dim delta1WR As Double = +Double.MaxValue
        Dim delta2WR As Double = -Double.MaxValue
        Dim delta3WR As Double = -Double.MaxValue

        Dim r As System.Drawing.PointF
        For Each r In CType(pvmodul_data, Galnelio.Dachzeichnung.Data.PVModul).ListeEckpunkteVonLinksUnten_m
            delta0WR = Math.Min(delta0WR, r.X * 1000)
            delta2WR = Math.Max(delta2WR, r.X * 1000)
            delta1WR = Math.Min(delta1WR, r.Y * 1000)
            delta3WR = Math.Max(delta3WR, r.Y * 1000)
        Next

        ' Each edge must lie strictly within 100 mm, and the first mismatch returns False. Left_cm
        ' 50 gives 500 mm, which matches a leftmost corner at 0.45 m (450 mm) but not one at 0.39
        ' m (390 mm, 110 mm off).
        If Not ungefaehrGleich(delta0WR, delta0PV, toleranz_mm) Then Return False
        If Not ungefaehrGleich(delta2WR, delta2PV, toleranz_mm) Then Return False
        If Not ungefaehrGleich(delta1WR, delta1PV, toleranz_mm) Then Return False
        If Not ungefaehrGleich(delta3WR, delta3PV, toleranz_mm) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' The comparison is strict, so a difference exactly equal to sig counts as unequal: 500
    ''' against 600 with sig 100 gives False.
    ''' </summary>
    Private Shared Function ungefaehrGleich(ByVal p1 As Double, ByVal p2 As Double, Optional ByVal sig As Double = 0.1) As Boolean
        Return Math.Abs(p1 - p2) < sig
    End Function


    ''' <summary>
    ''' Returns a new four-element array on each call, in the order top-left, bottom-left,
    ''' bottom-right, top-right of this unit's bounds in cm.
    ''' </summary>
    Public Overrides ReadOnly Property Eckpunkte_cm() As System.Drawing.PointF()
        Get
            Dim poths(3) As System.Drawing.PointF
            poths(0) = New System.Drawing.PointF(Me.Left_cm, Me.Top_cm)
            poths(1) = New System.Drawing.PointF(Me.Left_cm, Me.Bottom_cm)
            poths(2) = New System.Drawing.PointF(Me.Right_cm, Me.Bottom_cm)
            poths(3) = New System.Drawing.PointF(Me.Right_cm, Me.Top_cm)
            Return poths
        End Get
    End Property
End Class
End Namespace
