' Represents a generator unit of PV modules on a roof drawing that knows its left, right, upper
' and lower neighbour units. Each neighbour is kept twice: as an object reference used at runtime
' and as an integer ID filled in while stored data is read. After reading, NachEinlesenAufrufen
' turns the IDs into references by searching the units attached to the given modules. getData goes
' the other way: it builds a GeneratorEinheitData whose modules are matched to data modules by
' position and whose neighbour IDs come from the references. The ID setters must therefore run
' before NachEinlesenAufrufen for the links to resolve.
Imports PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio
Imports Galnelio.Dachzeichnung.Controls
Imports PVscout.Gestellsystem.Zenlalio
Imports Zenlalio.Dachzeichnung.Controls


Namespace PVscout.Gestellsystem.Zenlalio

Public Class GeneratorEinheitControl
    Inherits BasisEinheit

    ' A unit the system lays anew takes the next free unit number.
    Public Sub New(ByVal pvmodule As IList(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal zusammenhaengendeElemente As IList(Of IList(Of Galnelio.Dachzeichnung.Controls.PVModul)))
        Me.New(getNextID(), pvmodule, zusammenhaengendeElemente)
    End Sub

    Public Sub New(ByVal id As Integer, ByVal pvmodule As IList(Of PVModul), ByVal zusammenhaengendeElemente As IList(Of IList(Of PVModul)))
        MyBase.New(id, pvmodule, zusammenhaengendeElemente)

        m_LinkerNachbar = LinkerNachbar
        m_RechterNachbar = RechterNachbar
        m_ObererNachbar = ObererNachbar
        m_UntererNachbar = UntererNachbar

    End Sub

#Region "Private Variablen"
    ''' <summary>
    ''' References used at runtime; Nothing means there is no neighbour on that side, which the
    ''' hat...Nachbar properties report.
    ''' </summary>
    Private m_LinkerNachbar, m_RechterNachbar, m_ObererNachbar, m_UntererNachbar As GeneratorEinheitControl
    ''' <summary>
    ''' Stored neighbour IDs, read only by NachEinlesenAufrufen. A value of 0 or below stands for no
    ''' neighbour, and getData writes -1 for a missing one, so that meaning survives the round trip.
    ''' </summary>
    Private m_ID_LinkerNachbar, m_ID_RechterNachbar, m_ID_ObererNachbar, m_ID_UntererNachbar As Integer

#End Region
#Region "öffentliche Property"
    ''' <summary>
    ''' Each ID setter clears m_ObjekteInitialisiert, marking the references as stale until
    ''' NachEinlesenAufrufen resolves the IDs again.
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
    ''' Each hat...Nachbar check goes through the reference property, not the stored ID, so it stays
    ''' false until the IDs have been resolved.
    ''' </summary>
    Public ReadOnly Property hatLinkenNachbar() As Boolean
        Get
            Return Not LinkerNachbar Is Nothing
        End Get
    End Property
    Public ReadOnly Property hatRechtenNachbar() As Boolean
        Get
            Return Not RechterNachbar Is Nothing
        End Get
    End Property
    Public ReadOnly Property hatOberenNachbar() As Boolean
        Get
            Return Not ObererNachbar Is Nothing
        End Get
    End Property
    Public ReadOnly Property hatUnterenNachbar() As Boolean
        Get
            Return Not UntererNachbar Is Nothing
        End Get
    End Property

    ''' <summary>
    ''' -1 means no special treatment. Any value from 0 upward counts, so an ID of 0 already makes
    ''' IstGesondertBehandelt true.
    ''' </summary>
    Public Property IDfuerGesonderteBehandlung As Integer = -1
    Public ReadOnly Property IstGesondertBehandelt As Boolean
        Get
            If Me.IDfuerGesonderteBehandlung > -1 Then Return True
            Return False

        End Get
    End Property

    Public Property Modulfelddaten As Modulfelddaten

    Public Property StatusAbstandLinks As EnumStatusAbstaende = EnumStatusAbstaende.Unbekannt
    Public Property StatusAbstandRechts As EnumStatusAbstaende = EnumStatusAbstaende.Unbekannt
    Public Property StatusAbstandOben As EnumStatusAbstaende = EnumStatusAbstaende.Unbekannt
    Public Property StatusAbstandUnten As EnumStatusAbstaende = EnumStatusAbstaende.Unbekannt

    ''' <summary>
    ''' Collects the distinct known spacing statuses in the order left, right, top, bottom and skips
    ''' Unbekannt; with all four unknown the list is empty. For example, left X, right X, top
    ''' Unbekannt and bottom Y give [X, Y].
    ''' </summary>
    Public ReadOnly Property StatusAbstandKumunliert() As List(Of EnumStatusAbstaende)
        Get
            Dim neueListe As New List(Of EnumStatusAbstaende)
            ' The first entry needs no duplicate check because the list is still empty.
            If Me.StatusAbstandLinks <> EnumStatusAbstaende.Unbekannt Then
                neueListe.Add(StatusAbstandLinks)
            End If
            If Me.StatusAbstandRechts <> EnumStatusAbstaende.Unbekannt AndAlso Not neueListe.Contains(StatusAbstandRechts) Then
                neueListe.Add(StatusAbstandRechts)
            End If
            If Me.StatusAbstandOben <> EnumStatusAbstaende.Unbekannt AndAlso Not neueListe.Contains(StatusAbstandOben) Then
                neueListe.Add(StatusAbstandOben)
            End If
            If Me.StatusAbstandUnten <> EnumStatusAbstaende.Unbekannt AndAlso Not neueListe.Contains(StatusAbstandUnten) Then
                neueListe.Add(StatusAbstandUnten)
            End If
            Return neueListe
        End Get
    End Property

#End Region


#Region "übersteuert"

    ''' <summary>
    ''' Runs after the base class has read in the modules, so each module's PvGeneratorEinheit is
    ''' already available for the neighbour search.
    ''' </summary>
    Public Overrides Sub NachEinlesenAufrufen(ByVal pvmodule As System.Collections.Generic.IEnumerable(Of Galnelio.Dachzeichnung.Controls.PVModul))
        MyBase.NachEinlesenAufrufen(pvmodule)


        ' Several modules can share one unit, so the candidate list is deduplicated by reference.
        ' Modules whose unit is of another type are ignored, so a neighbour can only ever be a
        ' GeneratorEinheitControl.
        Dim generatoreinheiten As New List(Of GeneratorEinheitControl)
        For Each m In pvmodule
            If TypeOf m.PvGeneratorEinheit Is GeneratorEinheitControl Then
                Dim ctrl = DirectCast(m.PvGeneratorEinheit, GeneratorEinheitControl)
                If Not generatoreinheiten.Contains(ctrl) Then
                    generatoreinheiten.Add(ctrl)
                End If
            End If
        Next

        ' The flag is raised before the lookups because findeEinheit can only lower it. When all
        ' four IDs are 0 or below, it is left as it was.
        If m_ID_LinkerNachbar > 0 OrElse m_ID_RechterNachbar > 0 OrElse m_ID_ObererNachbar > 0 OrElse m_ID_UntererNachbar > 0 Then
            m_ObjekteInitialisiert = True
        End If
        m_LinkerNachbar = findeEinheit(m_ID_LinkerNachbar, generatoreinheiten)
        m_RechterNachbar = findeEinheit(m_ID_RechterNachbar, generatoreinheiten)
        m_ObererNachbar = findeEinheit(m_ID_ObererNachbar, generatoreinheiten)
        m_UntererNachbar = findeEinheit(m_ID_UntererNachbar, generatoreinheiten)
    End Sub

    ''' <summary>
    ''' Builds the persistable counterpart. Every control module, and every module in each connected
    ''' group, is mapped to the data module at the same position. findeModul throws if any module
    ''' has no match, so pvmodule must contain data modules for all of this unit's modules.
    ''' </summary>
    Public Overrides Function getData(ByVal pvmodule As System.Collections.Generic.IEnumerable(Of Galnelio.Dachzeichnung.Data.PVModul)) As Galnelio.Dachzeichnung.Data.IGeneratoreinheit
        Dim neueModule As New List(Of Galnelio.Dachzeichnung.Data.PVModul)
        For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In PV_Module
            Dim neuesModul = findeModul(modul, pvmodule)
            neueModule.Add(neuesModul)
        Next

        Dim neueZusammenhaengende As New List(Of System.Collections.Generic.IList(Of Galnelio.Dachzeichnung.Data.PVModul))
        For Each element In Me.ZusammengehoerigeElemente
            ' A new inner list is added first and then filled through the last index, so the
            ' groups keep their order and sizes.
            neueZusammenhaengende.Add(New List(Of Galnelio.Dachzeichnung.Data.PVModul))
            For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In element
                DirectCast(neueZusammenhaengende(neueZusammenhaengende.Count - 1), List(Of Galnelio.Dachzeichnung.Data.PVModul)).Add(findeModul(modul, pvmodule))
            Next
        Next

        Dim dataELement As New GeneratorEinheitData(ID, neueModule, neueZusammenhaengende)

        ' Back-links each data module to the new data unit, replacing whatever unit it pointed to
        ' before.
        For Each modul As Galnelio.Dachzeichnung.Data.PVModul In neueModule
            modul.PvGeneratorEinheit = dataELement
        Next

        ' Neighbours are stored by ID only, because the data unit holds no control references.
        dataELement.ID_LinkerNachbar = getNachbarID(Me.LinkerNachbar)
        dataELement.ID_RechterNachbar = Me.getNachbarID(Me.RechterNachbar)
        dataELement.ID_ObererNachbar = Me.getNachbarID(Me.ObererNachbar)
        dataELement.ID_UntererNachbar = Me.getNachbarID(Me.UntererNachbar)
        Return dataELement
    End Function

#End Region

#Region "übersteuert ohne Basisklasse"

    ''' <summary>
    ''' Returns the first data module that matches by geometry; when two lie within tolerance, the
    ''' earlier one in pvmodule wins.
    ''' </summary>
    Private Function findeModul(ByVal pvmodul As PVModul, ByVal pvmodule As System.Collections.Generic.IEnumerable(Of Galnelio.Dachzeichnung.Data.PVModul)) As Galnelio.Dachzeichnung.Data.PVModul
        Dim modul As Galnelio.Dachzeichnung.Data.PVModul = Nothing
        For Each m In pvmodule
            If entsprechen_Module_einander(pvmodul, m) Then
                modul = m
                Exit For
            End If
        Next

        If modul Is Nothing Then
            Throw New Exception("Modul konnte nicht ermittelt werden.")
        End If

        Return modul
    End Function
    ''' <summary>
    ''' Gives -1 for Nothing, which findeEinheit later reads as no neighbour.
    ''' </summary>
    Private Function getNachbarID(ByVal nachbar As GeneratorEinheitControl) As Integer
        Dim nachbarID As Integer
        nachbarID = -1
        If Not nachbar Is Nothing Then
            nachbarID = nachbar.ID
        End If
        Return nachbarID
    End Function
    ''' <summary>
    ''' An ID of 0 or below means "no neighbour" and leaves m_ObjekteInitialisiert untouched. A
    ''' positive ID that is not found clears the flag. The caller sets the flag beforehand, so after
    ''' the four calls it is true only if every neighbour with a positive ID was found.
    ''' </summary>
    Private Function findeEinheit(ByVal p_ID_Nachbar As Integer, ByVal einheiten As List(Of GeneratorEinheitControl)) As GeneratorEinheitControl
        Dim nachbar As GeneratorEinheitControl = Nothing
        If Not p_ID_Nachbar <= 0 Then
            For Each einheit In einheiten
                If einheit.ID = p_ID_Nachbar Then
                    nachbar = einheit
                    Exit For
                End If
            Next
            If nachbar Is Nothing Then m_ObjekteInitialisiert = False
        End If
        Return nachbar
    End Function

    ''' <summary>
    ''' Compares the bounding boxes of both modules in millimetres and requires a difference under
    ''' 100 mm on each of the four edges. Data corners are in metres and are scaled by 1000; control
    ''' edges are in centimetres and scaled by 10. For example, Left_cm 250 gives 2500 mm and a
    ''' smallest corner X of 2.45 m gives 2450 mm, a difference of 50, which passes.
    ''' </summary>
    Private Shared Function entsprechen_Module_einander(ByVal pvmodul_ctrl As PVModul, ByVal pvmodul_data As Galnelio.Dachzeichnung.Data.PVModul) As Boolean
        Dim Kantenabstand_pvmodul_data_lk As Double = Double.MaxValue
        Dim Kantenabstand_pvmodul_data_rk As Double = Double.MinValue
        Dim uebehang_pvmodul_data_y2 As Double = Double.MaxValue
        Dim uebehang_pvmodul_data_y1 As Double = Double.MinValue
        ' Minimum and maximum start at the opposite extremes. With no corner points the minimum
        ' stays at Double.MaxValue, and the comparison below fails.
        For Each puntk As PointF In CType(pvmodul_data, Galnelio.Dachzeichnung.Data.PVModul).ListeEckpunkteVonLinksUnten_m
            Kantenabstand_pvmodul_data_lk = Math.Min(Kantenabstand_pvmodul_data_lk, puntk.X * 1000)
            Kantenabstand_pvmodul_data_rk = Math.Max(Kantenabstand_pvmodul_data_rk, puntk.X * 1000)
            uebehang_pvmodul_data_y2 = Math.Min(uebehang_pvmodul_data_y2, puntk.Y * 1000)
            uebehang_pvmodul_data_y1 = Math.Max(uebehang_pvmodul_data_y1, puntk.Y * 1000)
        Next
        'linke KANTE des Aufstaenders muss bei pvmodul_ctrl und bei pvmodul_data uebereinstimmen (ca. Genauigkeit)
        ' kantenabstand pruefen
        Dim Kantenabstand_pvmodul_ctrl_lk As Double = pvmodul_ctrl.Left_cm * 10
        'rechte KANTE des Aufstaenders muss bei pvmodul_ctrl und bei pvmodul_data uebereinstimmen (ca. Genauigkeit)
        Dim Kantenabstand_pvmodul_ctrl_rk As Double = pvmodul_ctrl.Right_cm * 10
        'berechnung der Ueberhaenge aufgrund des Unterschiedes zwischen der Unterkante der Dachelemente
        Dim uebehang_y2 As Double = (CType(pvmodul_ctrl.parentRoofElemente, Galnelio.Dachzeichnung.RoofElemente).RoofBottom_mm - pvmodul_ctrl.Bottom_cm * 10)
        ' Subtracting from RoofBottom_mm turns the control's Y edges into distances from the roof
        ' bottom. The control's bottom edge is then compared with the data's lowest Y, and its top
        ' edge with the highest Y. parentRoofElemente must be a RoofElemente, or the cast throws.
        Dim uebehang_y1 As Double = (CType(pvmodul_ctrl.parentRoofElemente, Galnelio.Dachzeichnung.RoofElemente).RoofBottom_mm - pvmodul_ctrl.Top_cm * 10)
        'vergleich der Ueberhaenge und Abstaende
        If Not ungefaehrGleich(Kantenabstand_pvmodul_data_lk, Kantenabstand_pvmodul_ctrl_lk, 100) Then
            Return False
        End If
        If Not ungefaehrGleich(Kantenabstand_pvmodul_data_rk, Kantenabstand_pvmodul_ctrl_rk, 100) Then
            Return False
        End If
        If Not ungefaehrGleich(uebehang_pvmodul_data_y2, uebehang_y2, 100) Then
            Return False
        End If
        If Not ungefaehrGleich(uebehang_pvmodul_data_y1, uebehang_y1, 100) Then
            Return False
        End If
        Return True
    End Function
    Private Shared Function ungefaehrGleich(ByVal p1 As Double, ByVal p2 As Double, Optional ByVal sig As Double = 0.1) As Boolean
        ' The comparison is strict, so a difference of exactly sig counts as unequal.
        Return Math.Abs(p1 - p2) < sig
    End Function

    ''' <summary>
    ''' Builds a four-element array (ReDim with upper bound 3) from the unit's own edges in
    ''' centimetres. It starts at top left and continues through bottom left and bottom right.
    ''' </summary>
    Public Overrides ReadOnly Property Eckpunkte_cm() As System.Drawing.PointF()
        Get
            Dim oLO As PointF = New PointF(Me.Left_cm, Me.Top_cm)
            Dim uLO As PointF = New PointF(Me.Left_cm, Me.Bottom_cm)
            Dim uRO As PointF = New PointF(Me.Right_cm, Me.Bottom_cm)
            Dim oRO As PointF = New PointF(Me.Right_cm, Me.Top_cm)
            Dim eckpunkte As System.Drawing.PointF()

            ReDim eckpunkte(3)
            eckpunkte(0) = oLO ' 1. PUNKT = LINKS OBEN
            eckpunkte(1) = uLO ' links unten
            eckpunkte(2) = uRO ' rechts unten
            eckpunkte(3) = oRO ' rechts oben
            Return eckpunkte
        End Get
    End Property

#End Region

End Class

End Namespace
