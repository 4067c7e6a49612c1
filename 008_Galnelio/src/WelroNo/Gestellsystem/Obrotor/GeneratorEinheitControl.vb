' Links a generator unit on the roof drawing to the units beside it on the left, right, top and
' bottom, and turns the unit into its data form and back. After loading, NachEinlesenAufrufen
' turns the stored neighbour IDs into object references. It resolves them against the units found
' on the loaded modules, and the base-class flag m_ObjekteInitialisiert records whether every ID
' given was found. getData works the other way: it matches each control module to its data module
' by comparing edge positions within a tolerance, builds a GeneratorEinheitData, and writes each
' neighbour back as its ID, or -1 when there is none.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls

Namespace PVscout.Gestellsystem.Obrotor
    ''' <summary>
    ''' Generatoreinheit-Control Obrotor
    ''' </summary>
    Public Class GeneratorEinheitControl
        Inherits Galnelio.Dachzeichnung.Controls.BasisEinheit

        ''' <summary>
        ''' Neighbour references in the four directions; Nothing means no neighbour on that side.
        ''' </summary>
        Private m_LinkerNachbar As GeneratorEinheitControl
        Private m_RechterNachbar As GeneratorEinheitControl
        Private m_ObererNachbar As GeneratorEinheitControl
        Private m_UntererNachbar As GeneratorEinheitControl
        ''' <summary>
        ''' Neighbour IDs waiting to be resolved after loading; only values greater than zero are
        ''' looked up, so 0 and -1 both mean no neighbour.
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
                       ByVal pvmodule As IList(Of PVModul), _
                       ByVal zusammenhaengendeElemente As IList(Of IList(Of PVModul)))
            MyBase.New(id, pvmodule, zusammenhaengendeElemente)
            m_LinkerNachbar = Me.LinkerNachbar
            m_RechterNachbar = Me.RechterNachbar
            m_ObererNachbar = Me.ObererNachbar
            m_UntererNachbar = Me.UntererNachbar
        End Sub

        ''' <summary>
        ''' Setting any neighbour ID clears m_ObjekteInitialisiert, so the references count as
        ''' unresolved until NachEinlesenAufrufen runs again.
        ''' </summary>
        Friend WriteOnly Property ID_LinkerNachbar As Integer
            Set(ByVal value As Integer)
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

        Public Property LinkerNachbar As GeneratorEinheitControl
            Get
                Return m_LinkerNachbar
            End Get
            Set(ByVal value As GeneratorEinheitControl)
                m_LinkerNachbar = value
            End Set
        End Property

        Public Property RechterNachbar As GeneratorEinheitControl
            Get
                Return m_RechterNachbar
            End Get
            Set(ByVal value As GeneratorEinheitControl)
                m_RechterNachbar = value
            End Set
        End Property

        Public Property ObererNachbar As GeneratorEinheitControl
            Get
                Return m_ObererNachbar
            End Get
            Set(ByVal value As GeneratorEinheitControl)
                m_ObererNachbar = value
            End Set
        End Property

        Public Property UntererNachbar As GeneratorEinheitControl
            Get
                Return m_UntererNachbar
            End Get
            Set(ByVal value As GeneratorEinheitControl)
                m_UntererNachbar = value
            End Set
        End Property

        ''' <summary>
        ''' True when a left neighbour is set; the other three hat properties check their own side
        ''' the same way.
        ''' </summary>
        Public ReadOnly Property hatLinkenNachbar As Boolean
            Get
                Return Not Me.LinkerNachbar Is Nothing
            End Get
        End Property

        Public ReadOnly Property hatRechtenNachbar As Boolean
            Get
                Return Not Me.RechterNachbar Is Nothing
            End Get
        End Property

        Public ReadOnly Property hatOberenNachbar As Boolean
            Get
                Return Not Me.ObererNachbar Is Nothing
            End Get
        End Property

        Public ReadOnly Property hatUnterenNachbar As Boolean
            Get
                Return Not Me.UntererNachbar Is Nothing
            End Get
        End Property

        ''' <summary>
        ''' Must run after all modules and their units have been read in, since neighbours can only
        ''' be found among the units those modules already point to.
        ''' </summary>
        Public Overrides Sub NachEinlesenAufrufen(ByVal pvmodule As IEnumerable(Of PVModul))
            MyBase.NachEinlesenAufrufen(pvmodule)

            'benachbarte Generatoreinheiten nachladen
            Dim einheiten As New List(Of GeneratorEinheitControl)
            ' Gathers each distinct GeneratorEinheitControl met on the passed modules; Contains
            ' stops a unit that covers several modules from being added more than once.
            For Each pvmodul As PVModul In pvmodule
                If TypeOf pvmodul.PvGeneratorEinheit Is GeneratorEinheitControl Then
                    Dim einheit As GeneratorEinheitControl = DirectCast(pvmodul.PvGeneratorEinheit, GeneratorEinheitControl)
                    If Not einheiten.Contains(einheit) Then
                        einheiten.Add(einheit)
                    End If
                End If
            Next
            ' The flag is set before the lookups so that findeEinheit can clear it again when an
            ' ID greater than zero has no matching unit. Example: right ID 7 with no unit 7 in the
            ' list gives RechterNachbar = Nothing and the flag ends False.
            If m_ID_LinkerNachbar > 0 OrElse m_ID_RechterNachbar > 0 OrElse m_ID_ObererNachbar > 0 OrElse m_ID_UntererNachbar > 0 Then
                m_ObjekteInitialisiert = True
            End If
            m_LinkerNachbar = findeEinheit(m_ID_LinkerNachbar, einheiten)
            m_RechterNachbar = findeEinheit(m_ID_RechterNachbar, einheiten)
            m_ObererNachbar = findeEinheit(m_ID_ObererNachbar, einheiten)
            m_UntererNachbar = findeEinheit(m_ID_UntererNachbar, einheiten)
        End Sub

        ''' <summary>
        ''' Builds the data object for this unit. Each control module in PV_Module and in
        ''' ZusammengehoerigeElemente is swapped for the matching entry of pvmodule, so the data
        ''' keeps the same modules and the same grouping.
        ''' </summary>
        Public Overrides Function getData(ByVal pvmodule As IEnumerable(Of Galnelio.Dachzeichnung.Data.PVModul)) As Galnelio.Dachzeichnung.Data.IGeneratoreinheit
            'Daten der Module raussuchen
            Dim m_Daten As New List(Of Galnelio.Dachzeichnung.Data.PVModul)
            For Each m_Ctrl As PVModul In PV_Module
                Dim m_Modul As Galnelio.Dachzeichnung.Data.PVModul = findeModul(m_Ctrl, pvmodule)
                m_Daten.Add(m_Modul)
            Next

            'Daten der ZusammengehörigenElemente raussuchen
            Dim m_zusammenhaengend As New List(Of IList(Of Galnelio.Dachzeichnung.Data.PVModul))
            ' Each inner group becomes its own new list, appended last, so indexing with Count - 1
            ' always fills the group just made.
            For Each elem As IEnumerable(Of Galnelio.Dachzeichnung.Controls.PVModul) In Me.ZusammengehoerigeElemente
                m_zusammenhaengend.Add(New List(Of Galnelio.Dachzeichnung.Data.PVModul))
                For Each m_Ctrl As Galnelio.Dachzeichnung.Controls.PVModul In elem
                    CType(m_zusammenhaengend(m_zusammenhaengend.Count - 1), List(Of Galnelio.Dachzeichnung.Data.PVModul)).Add(findeModul(m_Ctrl, pvmodule))
                Next
            Next

            'Daten der Einheit festlegen
            Dim m_Daten_gen_einheit As New GeneratorEinheitData(ID, _
                                                                m_Daten, _
                                                                m_zusammenhaengend)

            'ModulDaten versorgen
            For Each m_PVModul As Galnelio.Dachzeichnung.Data.PVModul In m_Daten
                ' Gives each data module a link back to its new unit, the data-side match of
                ' PvGeneratorEinheit on the control modules.
                m_PVModul.PvGeneratorEinheit = m_Daten_gen_einheit
            Next

            ' A missing neighbour is stored as -1, which findeEinheit skips when reading back
            ' because it only looks up values greater than zero.
            m_Daten_gen_einheit.ID_LinkerNachbar = getNachbarID(Me.LinkerNachbar)
            m_Daten_gen_einheit.ID_RechterNachbar = getNachbarID(Me.RechterNachbar)
            m_Daten_gen_einheit.ID_ObererNachbar = getNachbarID(Me.ObererNachbar)
            m_Daten_gen_einheit.ID_UntererNachbar = getNachbarID(Me.UntererNachbar)

            Return m_Daten_gen_einheit
        End Function

        ''' <summary>
        ''' Returns the first data module whose edges match the control module. If none matches it
        ''' throws with the generator load error text rather than returning Nothing.
        ''' </summary>
        Private Function findeModul(ByVal pvmodul As PVModul, ByVal pvmodule As IEnumerable(Of Galnelio.Dachzeichnung.Data.PVModul)) As Galnelio.Dachzeichnung.Data.PVModul
            Dim gefundenes_modul As Galnelio.Dachzeichnung.Data.PVModul = Nothing
            For Each m_Modul As Galnelio.Dachzeichnung.Data.PVModul In pvmodule
                If GeneratorEinheitControl.entsprechen_Module_einander(pvmodul, m_Modul) Then
                    gefundenes_modul = m_Modul
                    Exit For
                End If
            Next
            If gefundenes_modul Is Nothing Then Throw New Exception(My.Resources.LADE_FEHLER_GENERATOREN)
            Return gefundenes_modul
        End Function

        ''' <summary>
        ''' Turns a neighbour reference into the ID stored in the data, using -1 for Nothing.
        ''' </summary>
        Private Function getNachbarID(ByVal nachbar As GeneratorEinheitControl) As Integer
            Dim id_nachbar As Integer
            If nachbar Is Nothing Then
                id_nachbar = -1
            Else
                id_nachbar = nachbar.ID
            End If
            Return id_nachbar
        End Function

        ''' <summary>
        ''' Searches linearly for a unit with the given ID. A value of 0 or less returns Nothing
        ''' without searching and leaves the flag unchanged.
        ''' </summary>
        Private Function findeEinheit(ByVal p_ID_Nachbar As Integer, _
                                      ByVal einheiten As List(Of GeneratorEinheitControl)) As GeneratorEinheitControl
            Dim einheit As GeneratorEinheitControl = Nothing
            If p_ID_Nachbar > 0 Then
                For Each einheit_kand As GeneratorEinheitControl In einheiten
                    If einheit_kand.ID = p_ID_Nachbar Then
                        einheit = einheit_kand
                        Exit For
                    End If
                Next
                If einheit Is Nothing Then m_ObjekteInitialisiert = False
            End If
            Return einheit
        End Function

        ''' <summary>
        ''' Compares the bounding box of the data module's corner points with the control module's
        ''' edges, all in millimetres. Data points are in metres, measured from the bottom left, and
        ''' are multiplied by 1000.
        ''' </summary>
        Private Shared Function entsprechen_Module_einander(ByVal pvmodul_ctrl As Object, ByVal pvmodul_data As Object) As Boolean
            'die größten/kleinsten Koordinaten der Eckpunkte in allen Richtungen raussuchen
            Dim linkste_Kante_analysewert As Double = Double.MaxValue
            ' Each extremum starts at the opposite limit, so the first corner point sets all four
            ' values.
            Dim rechte_Kante_analysewert As Double = Double.MinValue
            Dim unterste_Kante_analysewert As Double = Double.MaxValue
            Dim oberste_Kante_analysewert As Double = Double.MinValue
            ' With no corner points the extremes stay at Double.MaxValue/MinValue, so the edge
            ' comparisons fail and no match is reported.
            For Each punkt As Drawing.PointF In DirectCast(pvmodul_data, Galnelio.Dachzeichnung.Data.Item).ListeEckpunkteVonLinksUnten_m
                linkste_Kante_analysewert = Math.Min(linkste_Kante_analysewert, punkt.X * 1000.0F)
                rechte_Kante_analysewert = Math.Max(rechte_Kante_analysewert, punkt.X * 1000.0F)
                unterste_Kante_analysewert = Math.Min(unterste_Kante_analysewert, punkt.Y * 1000.0F)
                oberste_Kante_analysewert = Math.Max(oberste_Kante_analysewert, punkt.Y * 1000.0F)
            Next

            '1. linke Kante
            Dim linkste_Kante_min As Double = DirectCast(pvmodul_ctrl, Galnelio.Dachzeichnung.Controls.PVModul).Left_cm * 10

            '2. rechte Kante
            Dim rechte_Kante_max As Double = DirectCast(pvmodul_ctrl, Galnelio.Dachzeichnung.Controls.PVModul).Right_cm * 10

            '3. untere Kante
            Dim unterste_Kante_min As Double = (DirectCast(pvmodul_ctrl, Galnelio.Dachzeichnung.Controls.Item).parentRoofElemente.RoofBottom_mm - DirectCast(pvmodul_ctrl, Galnelio.Dachzeichnung.Controls.PVModul).Bottom_cm * 10)

            '4. obere Kante
            Dim oberste_Kante_max As Double = (DirectCast(pvmodul_ctrl, Galnelio.Dachzeichnung.Controls.Item).parentRoofElemente.RoofBottom_mm - DirectCast(pvmodul_ctrl, Galnelio.Dachzeichnung.Controls.PVModul).Top_cm * 10)

            ' All four edges must each differ by less than 100 mm; one edge outside the tolerance
            ' rejects the pair.
            Return ungefaehrGleich(linkste_Kante_analysewert, linkste_Kante_min, 100) AndAlso _
                     ungefaehrGleich(rechte_Kante_analysewert, rechte_Kante_max, 100) AndAlso _
                     ungefaehrGleich(unterste_Kante_analysewert, unterste_Kante_min, 100) AndAlso _
                     ungefaehrGleich(oberste_Kante_analysewert, oberste_Kante_max, 100)
        End Function

        ''' <summary>
        ''' The comparison is strictly less than, so a gap exactly equal to sig does not count as
        ''' equal. The default of 0.1 applies only when no tolerance is passed.
        ''' </summary>
        Private Shared Function ungefaehrGleich(ByVal p1 As Double, ByVal p2 As Double, Optional ByVal sig As Double = 0.1) As Boolean
            Return Math.Abs(p1 - p2) < sig
        End Function

#Region "Bereich"

        ''' <summary>
        ''' Builds the unit's rectangle from its four edge values in centimetres, in the order
        ''' left-top, left-bottom, right-bottom, right-top. A new array is created on each read, so
        ''' changing it leaves the unit unchanged.
        ''' </summary>
        Public Overrides ReadOnly Property Eckpunkte_cm As System.Drawing.PointF()
            Get
                Dim links_oben As PointF = New PointF(Left_cm, Top_cm)
                Dim links_unten As PointF = New PointF(Left_cm, Bottom_cm)
                Dim rechts_unten As PointF = New PointF(Right_cm, Bottom_cm)
                Dim rechts_oben As PointF = New PointF(Right_cm, Top_cm)
                Dim Eckpunkte(3) As PointF
                Eckpunkte(0) = links_oben
                Eckpunkte(1) = links_unten
                Eckpunkte(2) = rechts_unten
                Eckpunkte(3) = rechts_oben
                Return Eckpunkte
            End Get
        End Property

#End Region

    End Class
End Namespace
